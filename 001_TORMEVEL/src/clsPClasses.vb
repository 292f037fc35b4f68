Option Strict Off
Option Explicit On

' **************************************************************************
'	clsPClasses : column names of a help screen's project and module, and
'	the two values they hold.
' **************************************************************************
Public Class clsPClasses

	''' <summary>
	''' Column names only, each value spelled as its constant; the two values these columns hold are
	''' wrapped by the classes below.
	''' </summary>
	Public Const ProjectName As String = "ProjectName"
	Public Const ModuleName As String = "ModuleName"

End Class

''' <summary>
''' Wraps one name string as its own type, so a project name cannot be passed where a module name is
''' expected; the string is never changed.
''' </summary>
Public Class clsProjectName
	Private ReadOnly m_strName As String

	Public Sub New(ByVal strName As String)
		m_strName = strName
	End Sub
	''' <summary>
	''' Each conversion builds a new wrapper; a Nothing string gives a wrapper whose ToString
	''' returns Nothing.
	''' </summary>
	Public Shared Narrowing Operator CType(ByVal strName As String) As clsProjectName
		Return New clsProjectName(strName)
	End Operator
	Public Overrides Function ToString() As String
		Return m_strName
	End Function
End Class

''' <summary>
''' Same shape as clsProjectName, for a module's name.
''' </summary>
Public Class clsModuleName
	Private ReadOnly m_strName As String

	Public Sub New(ByVal strName As String)
		m_strName = strName
	End Sub
	Public Shared Narrowing Operator CType(ByVal strName As String) As clsModuleName
		Return New clsModuleName(strName)
	End Operator
	Public Overrides Function ToString() As String
		Return m_strName
	End Function
End Class
