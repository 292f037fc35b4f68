Namespace WebService
	''' <summary>
	''' This XML namespace identifies the service in its WSDL and SOAP messages. Changing it breaks
	''' client proxies generated against it.
	''' </summary>
	<System.Web.Services.WebService([Namespace]:="http://tempuri.org/K1WS/BoolSearch")> _
	Public Class BoolSearch
		Inherits clsWebServiceBase
#Region "Column Constants"
		''' <summary>
		''' These are public column-name strings. Code that looks up columns by these names must
		''' keep the same text, including case where the lookup is case-sensitive.
		''' </summary>
		Public Const g_cCOL_BOOL_FIELD As String = "Field"
		Public Const g_cCOL_BOOL_CAPTION As String = "Caption"
		Public Const g_cCOL_BOOL_SORT As String = "SortOrder"
		Public Const g_cCOL_BOOL_DATATYPE As String = "DataType"
		Public Const g_cCOL_BOOL_ISFKEY As String = "isForeignKey"
		Public Const g_cCOL_BOOL_FKEYTABLE As String = "ForeignKeyTable"
		Public Const g_cCOL_BOOL_DATETYPE As String = "DateType"
		Public Const g_cCOL_BOOL_ISMULTILINE As String = "isMultiLine"
		Public Const g_cCOL_BOOL_LENGTH As String = "Length"
		Public Const g_cCOL_BOOL_SCALE As String = "Scale"
#End Region

#Region " Web Services Designer Generated Code "

		'This call is required by the Web Services Designer.
		<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
			'CODEGEN: This procedure is required by the Web Services Designer
			'Do not modify it using the code editor.
		End Sub

		'Required by the Web Services Designer
		Private components As System.ComponentModel.IContainer

		'Required by the Web Services Designer
		Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		End Sub

#End Region

		''' <summary>
		''' intFirstRow and strSort are ByRef, so SOAP sends their values back to the caller in the
		''' response. Clients must read them from the reply rather than keep their own copy.
		''' </summary>
		<System.Web.Services.WebMethod(enableSession:=True)> Public Function GetDataPage(ByVal strTableName As String, ByVal intProfileID As Int32, _
   ByVal strSearchField As String, ByVal blnForward As Boolean, ByVal intPageSize As Int32, ByVal intRecordCount As Int32, _
   ByRef intFirstRow As Integer, ByVal strFilterValue As String, ByVal intRecordID As Integer, ByRef strSort As String, _
   ByVal blnSortDate As Boolean, ByVal blnEqualTo As Boolean) As DataSet
			Return Nothing
		End Function

		<System.Web.Services.WebMethod(enableSession:=True)> Public Function GetTableFieldInfo(ByVal strTableName As String, ByVal intUserProfileID As Integer) As DataSet
			Return Nothing
		End Function

		''' <summary>
		''' strException, strXML and blnHasVariables are ByRef, so they are returned to the caller
		''' in the SOAP response together with the Boolean.
		''' </summary>
		<System.Web.Services.WebMethod(enableSession:=True)> Public Function CheckSyntax(ByVal strQuery As String, ByRef strException As String, _
			ByRef strXML As String, ByRef blnHasVariables As Boolean, ByVal strBaseTable As String, ByVal intProfileID As Integer) As Boolean
			Return False
		End Function

		<System.Web.Services.WebMethod(enableSession:=True)> Public Function GetVariableXML( _
		ByRef strXML As String, ByVal objDS As DataSet, ByRef strException As String) As Boolean
			Return False
		End Function

		''' <summary>
		''' intID is ByRef, so the caller gets back whatever ID value the method leaves in it.
		''' </summary>
		<System.Web.Services.WebMethod(enableSession:=True)> Public Function SaveSearch( _
			ByRef intID As Integer, ByVal strName As String, ByVal strXML As String, _
			ByVal intProfileID As Integer, ByVal strTable As String, ByVal intSecurityID As Integer, ByRef strException As String) As Object
			Return Nothing
		End Function

		<System.Web.Services.WebMethod(enableSession:=True)> Public Function GetSavedSearchList( _
			ByVal intProfileID As Integer, ByVal strTable As String, ByRef strException As String) As DataSet
			Return Nothing
		End Function

		<System.Web.Services.WebMethod(enableSession:=True)> Public Function LoadSavedSearch( _
		ByVal intID As Integer, ByRef strException As String) As String
			Return Nothing
		End Function

		<System.Web.Services.WebMethod(enableSession:=True)> Public Function LoadVariables(ByVal strQuery As String, _
		ByRef strException As String, ByVal strBaseTable As String, ByVal intProfileID As Integer) As ArrayList
			Return Nothing
		End Function

	End Class

End Namespace
