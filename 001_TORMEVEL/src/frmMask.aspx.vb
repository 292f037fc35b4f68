Option Explicit On 

Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Xml
Imports TORMEVEL.Functions
Imports TORMEVEL.K1Constants
Imports Microsoft.Web.Services2.Saml
Imports System.Collections.Specialized

''' <summary>
''' The designer file holds the other half of this partial class and declares the page's controls. A
''' control removed from the markup must also leave that file, or this class will still refer to it.
''' </summary>
Public Class frmMask
    Inherits clsPageBase

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub


    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

#End Region


#Region "Properties"


    Private Property MaskPageInfo() As clsMaskPageInfo
        Get
        End Get
        Set(Value As clsMaskPageInfo)
        End Set
    End Property

#End Region

    ' Private variables
    Private m_colMaskObjs As clsMaskObjDictionary

    ''' <summary>
    ''' Both link collections share the clsTableLinkInfoDictionary type. The type alone does not
    ''' tell them apart, so keep each collection with the method that fills it.
    ''' </summary>
    Private m_colTableLinkInfos As clsTableLinkInfoDictionary
    Private m_colForeignTableInfos As clsTableLinkInfoDictionary
    Private m_dtMaskOrder As DataTable
    Private m_objMaskPageInfo As clsMaskPageInfo

    ''' <summary>
    ''' This is held as ucMessageBox, the user control type, rather than as a generic Control.
    ''' </summary>
    Private m_objMessageBox As ucMessageBox

#Region " Page Load "

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

#End Region

#Region "Shared Support Functions"

    ''' <summary>
    ''' Members start at 1, so a variable of this type that is never assigned holds 0, which matches
    ''' no member. A Select Case over it falls through every named case. The same holds for the
    ''' other enums below.
    ''' </summary>
    Public Enum enumFieldSearchType
        NORMAL = 1
        RANGE = 2
    End Enum

    ''' <summary>
    ''' NORMAL is the default that GetMaskOrderDataTable uses when its caller gives no sort type.
    ''' </summary>
    Public Enum enumMaskSortType
        NORMAL = 1
        ONLYVISIBLE = 2
        ALL = 3
    End Enum

    Public Enum enumSavedSearchType
        FILTER = 1
        ADVANCED = 2
        ''' <summary>
        ''' Boolean is a Visual Basic keyword, so this member must stay in brackets wherever it is
        ''' declared or referenced.
        ''' </summary>
        [BOOLEAN] = 3
    End Enum

    ''' <summary>
    ''' These five names line up with the five values CreateDataRow takes: sort order, object type,
    ''' key, ID and visibility. They are Public, so other classes can look up these columns by the
    ''' same strings. Changing the text here changes the name every such lookup must use.
    ''' </summary>
    Public Const m_cCOL_SORTORDER As String = "SortOrder"
    Public Const m_cCOL_OBJTYPE As String = "ObjType"
    Public Const m_cCOL_KEY As String = "Key"
    Public Const m_cCOL_ID As String = "ID"
    Public Const m_cCOL_VISIBLE As String = "Visible"

    ''' <summary>
    ''' Each member pairs with one control builder. MASKOBJ goes with CreateMaskObjectControl,
    ''' ONETOMANY with CreateOneToManyLinkControl and MANYTOMANY with CreateManyToManyLinkControl.
    ''' This is the type CreateDataRow takes as eObjType.
    ''' </summary>
    Public Enum enumObjectType
        MASKOBJ = 1
        ONETOMANY = 2
        MANYTOMANY = 3
    End Enum

    ''' <summary>
    ''' Create a DataTable containing information about the Mask page.
    ''' </summary>
    Public Shared Function GetMaskOrderDataTable(ByVal objMaskPageInfo As clsMaskPageInfo, ByVal objTable As clsTable, Optional ByVal eSortType As enumMaskSortType = enumMaskSortType.NORMAL) As DataTable
    End Function

    ''' <summary>
    ''' Shared, so it works only on the DataTable passed in and not on any page field.
    ''' </summary>
    Private Shared Function CreateDataRow(ByVal dtMaskOrder As DataTable, ByVal intSortOrder As Integer, ByVal eObjType As enumObjectType, ByVal strKey As String, ByVal intID As Integer, ByVal blnVisible As Boolean) As DataRow
    End Function

    ''' <summary>
    ''' Update the label and infobutton based on the current Mask page
    ''' </summary>
    Protected Sub UpdateUIControls()
    End Sub

    ''' <summary>
    ''' Get the maskobjects (fields), FieldLinks and TableLinks that are unique to
    ''' The selected and current table.
    ''' </summary>
    Private Sub GetObjectCollections()
    End Sub

    ''' <summary>
    ''' Get the maskobjects (fields) that are unique to the selected and current table.
    ''' </summary>
    Private Sub GetMaskCollection()
    End Sub

    ''' <summary>
    ''' Retrieves the Selected table ID
    ''' </summary>
    Private Function GetTableID() As Integer
    End Function

    ''' <summary>
    ''' Get all FieldLinks that Link to unique FK Tables from the Current Mask table.  
    ''' These are FieldLinks that originate from this mask's table 
    ''' (either Group or Select).
    ''' </summary>
    ''' <remarks>This is a list of one to many links to the parent object.</remarks>
    Private Sub GetForeignTableCollection()
    End Sub

    ''' <summary>
    ''' Get all FieldLinks that Link to Unqiue tables, that were created as link and not
    ''' as the child table in a select FieldLink
    ''' </summary>
    ''' <remarks>This is a list of one to many links according to the child object</remarks>
    Private Sub GetLinkTableCollection()
    End Sub

#End Region

#Region " Link Management"

    ''' <summary>
    ''' The link table object is loaded from the table link indicated by the intSelectedID.
    ''' This function will retrieve all tablelink objects where the intSelectedID is the child, but they were never 
    ''' assigned by link name to the selected mask.  These links are associated with the 'Many' objects in Many to One relationships.
    ''' </summary>
    ''' <param name="intSelectedID">Using the SelectedID instead of SelectedTable is important, because a mask could have more than one tablelink Child to itself.</param>
    Private Sub LoadCloneLinkTables(ByVal intSelectedID As Integer)
    End Sub

    ''' <summary>
    ''' Add all client-side scripts to the page.
    ''' </summary>
    Public Sub AddClientScripts()
    End Sub

    ''' <summary>
    ''' Create a string of code to initialize all clone addresses
    ''' associated with main controls on this page.
    ''' </summary>
    Private Function AddWindowOnloadCS() As String
    End Function

    ''' <summary>
    ''' Create an array of consts in javascript which is used
    ''' to toggle onscreen calendar elements.
    ''' </summary>
    Private Function CreateMonthArray() As String
    End Function
    ''' <summary>
    ''' Pass the JavaScript function to each checkbox.
    ''' </summary>
    Public Function AddCheckBoxScript() As String
    End Function
    ''' <summary>
    ''' ToggleSpell
    ''' This function renames references to SpellCheck instances on clone pages
    ''' so that individual objects can change the names of their toolbars.
    ''' </summary>
    Public Function AddSpellCheckScript() As String
    End Function


    Private Function AddValidationScript(ByVal eMaskType As clsMaskPageInfo.enumMaskType) As String
    End Function

#End Region

#Region " Create Controls "

    ''' <summary>
    ''' Creates controls on the page via a PlaceHolder, usually a PlaceHolder.
    ''' </summary>
    Private Sub CreateControlList()
    End Sub

#Region " Create MaskObj Controls "

    ''' <summary>
    ''' Determines whether a MaskObj should have a TextBox created for it, based on its ViewControl
    ''' and other attributes.
    ''' </summary>
    Private Function IsFieldVisible(ByVal objMaskObj As clsMaskObj, ByVal objMaskPageInfo As clsMaskPageInfo) As Boolean
    End Function
    ''' <summary>
    ''' Checks to make certain that a blob's values are in the proper form for binary data saving.
    ''' </summary>
    ''' <param name="objMaskObj">The mask object's definition</param>
    Private Function InvalidBlob(ByVal objMaskObj As clsMaskObj) As Boolean
    End Function
    ''' <summary>
    ''' if a mask object is a field (as opposed to a link) - create 
    ''' a label &amp; validated text box (if not pertinent info)
    ''' Make sure that the columns are in correct sort order.
    ''' </summary>
    Private Sub CreateMaskObjectControl(ByVal objMaskObj As clsMaskObj)
    End Sub

#End Region


#Region " Create FieldLink Controls "

    ''' <summary>
    ''' Create a single object to show a one to many link with some kind of data grid.
    ''' </summary>
    Private Sub CreateOneToManyLinkControl(ByVal objLink As clsFieldLink)
    End Sub

#End Region



#Region " Create TableLink Controls "

    ''' <summary>
    ''' Adds the table link objects onto the page.
    ''' </summary>
    Private Sub CreateManyToManyLinkControl(ByVal objLink As clsTableLink)
    End Sub

#End Region

#Region " Data Display "

    Private Function CreateTableCell(ByVal enumVA As VerticalAlign, ByVal enumHA As HorizontalAlign, ByVal objWidth As Unit, ByVal objControl As Control) As TableCell
    End Function

#End Region

#End Region

#Region " Mask MaskObj Data Display "

    ''' <summary>
    ''' Checks a MaskObj against the hidden field list for this page and either displays
    ''' its column name or the display name.
    ''' </summary>
    ''' <param name="objMask">Mask object from which to take the field or header.</param>
    ''' <param name="eMaskType">Which list to use for hidden fields.</param>
    Public Function CreateHeaderLabel(ByVal objMask As clsMaskObj, ByVal eMaskType As clsMaskPageInfo.enumMaskType) As Label
    End Function

    Public Function CreateMandatoryElement(ByVal objMask As clsMaskObj) As Label
    End Function

#Region " Link Header Labels "

    ''' <summary>
    ''' Create a label for a many to many link.
    ''' </summary>
    ''' <param name="objLink">The link</param>
    ''' <param name="objTableLinkInfo">The related link info object</param>
    Public Function CreateLinkTableLabel(ByVal objLink As clsTableLink, ByVal objTableLinkInfo As clsTableLinkInfo) As Label
    End Function

    ''' <summary>
    ''' Create a label for a one to many foreign table link.
    ''' </summary>
    ''' <param name="objFieldLink">Original fieldlink</param>
    ''' <param name="objTLI">Linked TLI from the fieldlink</param>
    Public Function CreateForeignTableLabel(ByVal objFieldLink As clsFieldLink, ByVal objTLI As clsTableLinkInfo) As Label
    End Function

#End Region

    Public Function CreateRangeLabel(ByVal intID As Integer) As Label
    End Function

    Public Function CreateHeightControl(ByVal strAddition As String, ByVal objField As clsField) As HtmlGenericControl
    End Function

#End Region

#Region " Data Save "

    ''' <summary>
    ''' Determines whether a requestsatisfied type field has a value
    ''' Updates to the current time if it does
    ''' </summary>
    Private Sub UpdateRequestSatisfiedDate(ByVal objMaskPageInfo As clsMaskPageInfo, ByVal objTransaction As clsTransaction)

    End Sub

#Region " Standard BackEnd Processes "

    Private Sub btnBack_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs)


    End Sub

    Private Sub btnOK_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub SaveData()

    End Sub

    ''' <summary>
    ''' Check In the attached files.
    ''' </summary>
    Private Sub CheckInEDOC(ByVal objTransaction As clsTransaction)
    End Sub

#End Region

    ''' <summary>
    ''' Checks the current criteria to see if there was already a linked search in the system,
    ''' then updates if there was, otherwise insert a new record.
    ''' </summary>
    Protected Sub CreateUpdateLinkedSearch(ByVal objMaskPageInfo As clsMaskPageInfo)
    End Sub

    ''' <summary>
    ''' Creates a linked search if one doesn't exist when the save was triggered
    ''' </summary>
    Private Sub CreateLinkedSearch(ByVal objMaskPageInfo As clsMaskPageInfo)
    End Sub

    ''' <summary>
    ''' This saves links between tables, both one to many and many-to-many.
    ''' This version will be used if an existing transaction does not exist.
    ''' </summary>
    Private Sub SaveLinks(ByVal intID As Integer, ByVal objMaskPageInfo As clsMaskPageInfo)
    End Sub
    ''' <summary>
    ''' This saves links between tables, both one to many and many-to-many.
    ''' This version will be used if an existing transaction exists.
    ''' </summary>
    Private Sub SaveLinks(ByVal intID As Integer, ByVal objMaskPageInfo As clsMaskPageInfo, ByVal objTransaction As clsTransaction)
    End Sub

    ''' <summary>
    ''' Inserts, deletes or updates empty arrays, then sends the arrays 
    ''' to the database to be stored in the binary column.
    ''' </summary>
    Private Sub PopulateBinaryFields()
    End Sub

    'returns a namevaluecollection of rowdata indexed by objaddress
    'to be updated into a search run from employee.security or employee.regions
    Private Function UpdateMultipleSelection(ByVal objMaskPageInfo As clsMaskPageInfo) As NameValueCollection
    End Function

    'returns a namevaluecollection of rowdata indexed by objaddress
    'to be updated into a search run from non-default maskORDER.
    Private Function UpdateMoveRequestSelection(ByVal objMaskPageInfo As clsMaskPageInfo) As NameValueCollection
    End Function

    ''' <summary>
    ''' For add-mode record, current select links need to be added to a search
    ''' OR a save-search with the links as criteria created.
    ''' </summary>
    Private Function CreateSelectionObject(ByVal colMasks As clsMaskObjDictionary, ByVal intID As Integer) As clsSelectInfo
    End Function


    ''' <summary>
    ''' The handler takes ImageClickEventArgs because btnNext and btnPrev are ImageButton controls,
    ''' not plain Buttons.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs)


    End Sub

    Private Sub btnPrev_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs)


    End Sub

    Private Function GetTypeID(ByVal intID As Integer) As Integer
    End Function

    Private Sub CreateAuditTrailRecord(ByVal eMaskType As clsMaskPageInfo.enumMaskType, ByVal intID As Integer, ByVal strExternalID As String)

    End Sub

    ''' <summary>
    ''' This overload takes a clsTransaction from the caller, while the one above takes none.
    ''' SaveLinks is split the same way.
    ''' </summary>
    Private Sub CreateAuditTrailRecord(ByVal eMaskType As clsMaskPageInfo.enumMaskType, ByVal intID As Integer, ByVal strExternalID As String, ByVal objTransaction As clsTransaction)

    End Sub

#Region " Create Linked Search: Adapted from Search Code "

    ''' <summary>
    ''' Create SearchXML for this object.
    ''' </summary>
    Private Function CreateSavedSearchXML(ByVal objSPI As clsSearchPageInfo) As String

    End Function

    ''' <summary>
    ''' Use recursion to populate the conditions.  Handle only QueryGroups and 
    ''' allow the base object to set the Criteria objects from their Filters.
    ''' Simultaneously build the XML to save the advanced search
    ''' </summary>
    Private Sub RecurseAddSavedSearchXML(ByVal objXW As XmlTextWriter, ByVal objAS As clsAdvancedSearch)

    End Sub

#End Region

    ''' <summary>
    ''' Add to the xml writer object directly on the object.
    ''' Spool the XML Fields for each member of the DG.
    ''' </summary>
    Private Sub AddSavedSearchFieldsXML(ByVal objXW As XmlTextWriter, ByVal colMetadata As clsMaskObjDictionary)

    End Sub

    Private Function GetMaskValue(ByVal eType As SqlDbType, ByVal objValue As Object) As Object

    End Function

    ''' <summary>
    ''' btnYesSelectSequence and btnNoSelectSequence are plain Buttons, so their handlers take only
    ''' EventArgs.
    ''' </summary>
    Private Sub btnYesSelectSequence_Click(ByVal sender As Object, ByVal e As EventArgs)


    End Sub

    Private Sub btnNoSelectSequence_Click(ByVal sender As Object, ByVal e As EventArgs)


    End Sub

#End Region

End Class
