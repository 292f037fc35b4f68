Option Strict Off
Option Explicit On

' **************************************************************************
'	clsErrorCollection : the errors reported during one session, shown by
'	the error page. Each collection has its own number, under which the
'	error page copies it to application state.
' **************************************************************************
Public Class clsErrorCollection
	Inherits CollectionBase

	Private Shared m_intLastNumber As Integer
	Private ReadOnly m_intNumber As Integer

	Public Sub New()
		m_intNumber = System.Threading.Interlocked.Increment(m_intLastNumber)
	End Sub

	Public ReadOnly Property Number() As Integer
		Get
			Return m_intNumber
		End Get
	End Property

	Default Public ReadOnly Property Item(ByVal intIndex As Integer) As clsError
		Get
			Return CType(List.Item(intIndex), clsError)
		End Get
	End Property

	Public Function Add(ByVal objError As clsError) As Integer
		Return List.Add(objError)
	End Function

End Class

''' <summary>
''' How the error page shows errors: with DetailMode, the function and stack trace as well.
''' </summary>
Public Class clsErrorConverter

	Public Property DetailMode() As Boolean

End Class
