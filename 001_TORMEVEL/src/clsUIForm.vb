Option Strict On
Option Explicit On

''' <summary>
''' Class to represent a UIForm.
''' </summary>
''' <remarks> Together with the logic in the ASP code this defines the layout of the user form</remarks>
Public Class clsUIForm
	Inherits clsDBObjBase

	#Region "Member variables"

	Private m_colLinkUIFormButton As clsLinkUIFormButtonDictionary
	Private m_colLinkUIFormCaption As clsLinkUIFormCaptionDictionary
	Private m_colLinkUIFormErrorMessage As clsLinkUIFormErrorMessageDictionary
	Private m_colLinkUIFormMethod As clsLinkUIFormMethodDictionary
	Private m_intUIID As Integer
	Private m_intLanguageID As Integer

	#End Region

	#Region "Constructors"

	''' <summary>
	''' Create a new UIForm object.
	''' </summary>
	''' <remarks></remarks>
	Public Sub New()

		' Nothing to do yet.

	End Sub

	''' <summary>
	''' Create an existing UIForm object.
	''' </summary>
	''' <remarks></remarks>
	Private Sub New(ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase)

		' This constructor is private, so existing forms are not built from a DataRow outside
		' this class.
		MyBase.New(objDR, objDatabase)
		m_intUIID = GetInt(objDR("UIID"))
		m_intLanguageID = GetInt(objDR("LanguageID"))

	End Sub

	#End Region

	#Region "Properties"

   ''' <summary> Collection of buttons for the form </summary>
   ''' <value></value>
   ''' <remarks></remarks>
   Public ReadOnly Property LinkUIFormButtons() As clsLinkUIFormButtonDictionary
     Get
       ' Each collection property hands back the form's own dictionary, not a copy, so changes a
       ' caller makes are seen through the form.
       Return m_colLinkUIFormButton
     End Get
   End Property

   ''' <summary> Collection of captions for the form </summary>
   ''' <value></value>
   ''' <remarks></remarks>
   Public ReadOnly Property LinkUIFormCaptions() As clsLinkUIFormCaptionDictionary
     Get
       Return m_colLinkUIFormCaption
     End Get
   End Property

   ''' <summary> Collection of error messages for the form </summary>
   ''' <value></value>
   ''' <remarks></remarks>
   Public ReadOnly Property LinkUIFormErrorMessages() As clsLinkUIFormErrorMessageDictionary
     Get
       Return m_colLinkUIFormErrorMessage
     End Get
   End Property

   ''' <summary> Collection of methods for the form </summary>
   ''' <value></value>
   ''' <remarks></remarks>
   Public ReadOnly Property LinkUIFormMethods() As clsLinkUIFormMethodDictionary
     Get
       Return m_colLinkUIFormMethod
     End Get
   End Property

   ''' <summary> ID for the form </summary>
   ''' <value></value>
   ''' <remarks></remarks>
   Public ReadOnly Property UIID() As Integer
     Get
       ' UIID is backed by an Integer field, so it reads 0 until it is assigned.
       Return m_intUIID
     End Get
   End Property

   #End Region

   ''' <summary>The language the form's texts are in.</summary>
   Public ReadOnly Property Language() As clsLanguage
     Get
       Return clsLanguage.GetItem(m_intLanguageID, m_objDatabase)
     End Get
   End Property

	#Region "Shared methods"
   ''' <summary>
   ''' The form shown at a page address, found by the page's file name (such as
   ''' "frmLogin.aspx"); Nothing when the database has no such form.
   ''' </summary>
   Public Shared Function RetrieveForm(ByVal strPath As String) As clsUIForm
     Dim strName As String = System.IO.Path.GetFileName(strPath)
     Dim dtRows As DataTable = gobjDatabase.GetDataTableByField(gobjDatabase, gobjDatabase.SystemStoredProcedure.cGETLIST, gobjDatabase.SystemTable.cUIFORM, "Name", strName)
     If dtRows.Rows.Count = 0 Then Return Nothing
     Return New clsUIForm(dtRows.Rows(0), gobjDatabase)
   End Function


   ''' <summary> Get UIform Collection</summary>
   ''' <param name="objDatabase">The database object.</param>
   ''' <param name="objTableInfo">The table information object.</param>
   ''' <returns>Populated collection of UIForms</returns>
   ''' <remarks>All UIForms are loaded irrespective of which table they are associated with.</remarks>
   Public Shared Function GetList(ByVal objDatabase As clsDatabaseBase, ByVal objTableInfo As clsTableInfo) As clsUIFormDictionary

     ' Neither argument is read here, and each call returns a new dictionary.
     GetList = New clsUIFormDictionary

   End Function
#End Region

End Class
