Imports System.Xml
Imports System.Web.UI.WebControls

Public Class MainMenu
    Inherits clsPageBase

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Protected WithEvents lblTitle As System.Web.UI.WebControls.Label
    Protected WithEvents lblErrorMessage As System.Web.UI.WebControls.Label
    Protected WithEvents lblAErrorMessage As System.Web.UI.WebControls.Label
    Protected WithEvents lblBErrorMessage As System.Web.UI.WebControls.Label
    Protected WithEvents lblCErrorMessage As System.Web.UI.WebControls.Label
    Protected WithEvents lblDErrorMessage As System.Web.UI.WebControls.Label
    Protected WithEvents lblEErrorMessage As System.Web.UI.WebControls.Label
    Protected WithEvents lblFErrorMessage As System.Web.UI.WebControls.Label
    Protected WithEvents lblGErrorMessage As System.Web.UI.WebControls.Label
    Protected WithEvents lblE As System.Web.UI.WebControls.Label
    Protected WithEvents lblF As System.Web.UI.WebControls.Label
    Protected WithEvents lblG As System.Web.UI.WebControls.Label
    Protected WithEvents lblUploadTransactions As System.Web.UI.WebControls.Label
    Protected WithEvents lblProcessTransactions As System.Web.UI.WebControls.Label
    Protected WithEvents lblInactiveStatus As System.Web.UI.WebControls.Label
    Protected WithEvents lblActiveStatus As System.Web.UI.WebControls.Label
    Protected WithEvents btnA As System.Web.UI.WebControls.Button
    Protected WithEvents btnB As System.Web.UI.WebControls.Button
    Protected WithEvents btnC As System.Web.UI.WebControls.Button
    Protected WithEvents btnD As System.Web.UI.WebControls.Button
    Protected WithEvents btnE As System.Web.UI.WebControls.Button
    Protected WithEvents btnF As System.Web.UI.WebControls.Button
    Protected WithEvents btnG As System.Web.UI.WebControls.Button
    Protected WithEvents btnUpload As System.Web.UI.WebControls.Button
    Protected WithEvents btnLogOff As K1Controls.ImageButton
    Protected WithEvents cboActiveStatus As System.Web.UI.WebControls.DropDownList
    Protected WithEvents cboInactiveStatus As System.Web.UI.WebControls.DropDownList
    Protected WithEvents phMessageBox As System.Web.UI.WebControls.PlaceHolder
    Protected WithEvents hdnRecordLock As System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents Button1 As System.Web.UI.WebControls.Button
    Protected WithEvents ltlUploadObj As System.Web.UI.WebControls.Literal
    Protected WithEvents panConfiguration As System.Web.UI.WebControls.Panel
    Protected WithEvents Label2 As System.Web.UI.WebControls.Label
    Protected WithEvents lblTypesFileFolder As System.Web.UI.WebControls.Label
    Protected WithEvents panTypesFileFolder As System.Web.UI.WebControls.Panel
    Protected WithEvents Label3 As System.Web.UI.WebControls.Label
    Protected WithEvents lblTypesDocument As System.Web.UI.WebControls.Label
    Protected WithEvents panTypesDocument As System.Web.UI.WebControls.Panel
    Protected WithEvents Label4 As System.Web.UI.WebControls.Label
    Protected WithEvents lblTypesBox As System.Web.UI.WebControls.Label
    Protected WithEvents panTypesBox As System.Web.UI.WebControls.Panel
    Protected WithEvents lblConfiguration As System.Web.UI.WebControls.Label
    Protected WithEvents HyperLink1 As System.Web.UI.WebControls.HyperLink
    Protected WithEvents panConfigurationTypes As System.Web.UI.WebControls.Panel
    Protected WithEvents btnConfigure As System.Web.UI.WebControls.Button
    Protected WithEvents ltlConfigureObj As System.Web.UI.WebControls.Literal
    Protected WithEvents Label1 As System.Web.UI.WebControls.Label
    Protected WithEvents Label5 As System.Web.UI.WebControls.Label
    Protected WithEvents Label6 As System.Web.UI.WebControls.Label
    Protected WithEvents Label7 As System.Web.UI.WebControls.Label
    Protected WithEvents chkFileCensusByAO As System.Web.UI.WebControls.CheckBox
    Protected WithEvents chkFileCensusByLocation As System.Web.UI.WebControls.CheckBox
    Protected WithEvents chkDocCensusByAO As System.Web.UI.WebControls.CheckBox
    Protected WithEvents chkBoxCensusByLocation As System.Web.UI.WebControls.CheckBox
    Protected WithEvents lblA As System.Web.UI.WebControls.Label
    Protected WithEvents lblB As System.Web.UI.WebControls.Label
    Protected WithEvents lblC As System.Web.UI.WebControls.Label
    Protected WithEvents lblD As System.Web.UI.WebControls.Label

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

#End Region

#Region " Class Level Declarations "

    ''' <summary>
    ''' These are per-request instance fields and do not persist between requests.
    ''' </summary>
    Private m_objMaskObj As clsMaskObj
    Private m_objFileInfo As clsFileInfo
    Private m_arrErrorReport As ArrayList
    Private m_objMessageInfo As clsMessageInfo
    Private m_objMessageBox As ucMessageBox

    ''' <summary>
    ''' There is one table per item kind: file folder, document and box. Web Forms builds a new page
    ''' instance for each request, so these fields start as Nothing on every postback unless they
    ''' are filled again.
    ''' </summary>
    Private m_objFileTypeHashTable As Hashtable
    Private m_objDocumentTypeHashTable As Hashtable
    Private m_objBoxTypeHashTable As Hashtable

    ''' <summary>
    ''' These keep the three type names in one place. The text must match exactly wherever these
    ''' names are looked up.
    ''' </summary>
    Private Const cFileTypes As String = "FileTypes"
    Private Const cDocumentTypes As String = "DocumentTypes"
    Private Const cBoxTypes As String = "BoxTypes"

    ''' <summary>
    ''' There are seven values, 0 to 6, in declaration order, held as Short. Any value stored or
    ''' compared as a number depends on this order staying fixed.
    ''' </summary>
    Private Enum enumTransactionTypes As Short
        cA = 0
        cB = 1
        cC = 2
        cD = 3
        cE = 4
        cF = 5
        cG = 6
    End Enum

    ''' <summary>
    ''' These are zero-based positions of the parts within one transaction: type 0, timestamp 1,
    ''' owner barcode 2, item barcode 3. Reordering or renumbering the members changes which part
    ''' each index reads.
    ''' </summary>
    Private Enum enumTransactionParts As Short
        [cType] = 0
        cTimestamp = 1
        cOwnerBarcode = 2
        cItemBarcode = 3
    End Enum

#End Region

#Region " Page Event Handlers "

    ''' <summary>
    ''' There is no Handles clause here either. Page events reach this method only through
    ''' name-based wiring.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

#End Region

#Region " Private Methods "

    Private Sub LoadTypes()

    End Sub

    Private Function GetMDPType(ByVal objXMLDoc As XmlDocument, ByVal strXPath As String, ByVal lblDisplay As Label) As Hashtable

    End Function

    Private Sub InactivateControls()

    End Sub

    Private Sub LoadUploadUC()

    End Sub

    Private Sub LoadConfigureUC()

    End Sub

    Public Sub btnUpload_Click(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    ''' <summary>
    ''' There is no Handles clause, so this runs only if the markup or AutoEventWireup wires it by
    ''' name. Declaring the button WithEvents does not attach it on its own.
    ''' </summary>
    Public Sub btnA_Click(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    Public Sub btnB_Click(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    Public Sub btnC_Click(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    Public Sub btnD_Click(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    Public Sub btnE_Click(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    Public Sub btnF_Click(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    Public Sub btnG_Click(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    Private Function InsertMovementRecord(ByVal strExternalId As String, _
                                          ByVal strMetaDataProfileId As String, _
                                          ByVal dteMoveDate As DateTime, _
                                          ByVal strRecieverField As String, _
                                          ByVal intRecieverValue As Integer) As Boolean

        InsertMovementRecord = True
    End Function

    Private Function UpdateMetaDataProfileRecord(ByVal intId As Integer, _
                                                 ByVal intStatusId As Integer, _
                                                 ByVal strStatus As String, _
                                                 ByVal blnRemoveFromBox As Boolean) As Boolean

    End Function

    Private Function GetDateAndTimeFormat(ByVal strDateAndTime As String) As DateTime

    End Function

    Private Function FormatField(ByVal strValue As String) As String

    End Function

    Private Function FormatAO(ByVal strAO As String) As String

    End Function

    Private Function FormatLocation(ByVal strLoc As String) As String

    End Function

    Private Sub PopulateStatusComboBoxes()

    End Sub

    ''' <summary>
    ''' The Boolean result reports the match and the id comes back through the ByRef argument. The
    ''' caller's variable is written by this call.
    ''' </summary>
    Private Function MatchToUserProfile(ByVal strTransactionAOCode As String, ByVal strTransactionFileFolderCode As String, ByRef intPersonId As Integer) As Boolean

    End Function

    ''' <summary>
    ''' Both arguments are String, but the file folder code comes first here while
    ''' MatchToUserProfile and MatchToLocation take it second. A swapped call still compiles, so
    ''' check the argument order at every call site.
    ''' </summary>
    Private Function MatchToMetadataProfile(ByVal strTransactionFileFolderCode As String, ByVal strTransactionAOCode As String, ByRef intMetaDataProfileId As Integer, ByVal objTypeHashTable As Hashtable) As Boolean

    End Function

    Private Function MatchToLocation(ByVal strTransactionLocationCode As String, ByVal strTransactionFileFolderCode As String, ByRef intLocationId As Integer) As Boolean

    End Function

    Private Function GetTransactionsFromFile() As ArrayList
    End Function

    Private Function WriteTransactionsToFile(ByVal arrTransactions As ArrayList) As Boolean

    End Function

    ''' <summary>
    ''' A Microsoft.VisualBasic.Collection is indexed from 1, while the ArrayList passed in is
    ''' indexed from 0. Index arithmetic cannot be carried between the two unchanged.
    ''' </summary>
    Private Function GetTransactionsByType(ByVal strTransactionType As String, ByVal arrTransactions As ArrayList) As Microsoft.VisualBasic.Collection

    End Function

    Private Function SortTransactionsInFile() As Boolean

    End Function

    ''' <summary>
    ''' ByRef lets this method replace the caller's collection reference, not only change its items.
    ''' A caller holding the old reference elsewhere would no longer see the same object.
    ''' </summary>
    Private Sub ProcessActionOfficerMovements(ByVal eTransactionType As enumTransactionTypes, ByRef colTransactions As Microsoft.VisualBasic.Collection)

    End Sub

    Private Sub ProcessLocationMovements(ByVal eTransactionType As enumTransactionTypes, ByRef colTransactions As Microsoft.VisualBasic.Collection)

    End Sub

    Private Sub ProcessArchiveBoxMovements(ByVal eTransactionType As enumTransactionTypes, ByVal intStatusID As Integer, ByVal strStatus As String, ByRef colTransactions As Microsoft.VisualBasic.Collection)

    End Sub

    Private Sub AddFileToBox(ByVal intBoxID As Integer, ByVal intFileFolderID As Integer, ByVal strFileBarcode As String, ByVal dtTransactionDateTime As Date, ByVal intStatusID As Integer, ByVal strStatus As String)

    End Sub

    Private Sub RemoveFileFromBox(ByVal intBoxID As Integer, ByVal strBoxBarcode As String, ByVal intFileFolderID As Integer, ByVal strFileBarcode As String, ByVal dtTransactionDateTime As Date, ByVal intStatusID As Integer, ByVal strStatus As String)

    End Sub

    Private Function GetDefaultLocation() As Integer

    End Function

    ''' <summary>
    ''' Unlike the movement methods, the collection is passed ByVal here. The census can still
    ''' change the items in it, but it cannot hand the caller a different collection.
    ''' </summary>
    Private Sub PerformCensus(ByVal eTransactionType As enumTransactionTypes, ByVal colTransactions As Microsoft.VisualBasic.Collection, ByVal objTypesHashTable As Hashtable)

    End Sub


    Private Sub PrintErrorReport(ByVal strTransactionType As String)

    End Sub

    Private Function GetHTMLErrorReport() As String

    End Function

    Private Sub btnLogOff_Click(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    Private Sub LogOff()

    End Sub

    Private Sub UpdateUIControls()

    End Sub

    Public Sub AddClientScripts()

    End Sub

    Private Sub AddLoadConfigurationScript()
    End Sub

    Private Function GroupTransactions(ByVal eTransactionType As enumTransactionTypes, ByVal colTransactions As Microsoft.VisualBasic.Collection) As Hashtable

    End Function

    Private Sub BtnConfigure_Click(sender As Object, e As EventArgs)

    End Sub

    Private Function Implode(ByVal objCollection As ICollection, Optional ByVal strGlue As String = ", ") As String

    End Function

#End Region


End Class
