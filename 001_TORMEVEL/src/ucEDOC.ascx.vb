Imports Microsoft.VisualBasic
Imports System.Web.HttpContext
Imports System.Security.Principal
Imports System.Web

''' <summary>
''' Control for an electronic document field. It overrides SetValue, Initialize and
''' CreateScripts from clsMaskUserControlBase, so any change to those signatures in the base
''' class must be matched here.
''' </summary>
Public Class ucEDOC
     Inherits clsMaskUserControlBase

   Private designerPlaceholderDeclaration As System.Object

   <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
   End Sub

   Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs)
       AddHandler btnUpload.Click, AddressOf btnUpload_Click
       AddHandler btnScan.Click, AddressOf btnScan_Click
       AddHandler btnNewDOC.Click, AddressOf btnNewDOC_Click
       AddHandler btnPickEDOC.Click, AddressOf btnPickEDOC_Click
       ' A file goes up with the form.
       Me.Page.Form.Enctype = "multipart/form-data"
   End Sub

     Private m_intPageIndex As Integer
   Private m_objProfile As clsProfile

   ''' <summary>The names of the file inputs the browser sends the document and the scan in.</summary>
   Private ReadOnly Property UploadInputName() As String
       Get
           Return Me.UniqueID & "$file"
       End Get
   End Property
   Private ReadOnly Property ScanInputName() As String
       Get
           Return Me.UniqueID & "$scan"
       End Get
   End Property

   ''' <summary>The field's ID, under which its uploaded file waits for the save.</summary>
   Private ReadOnly Property FieldID() As String
       Get
           Return m_objMask.Field.ID.ToString
       End Get
   End Property

   Public Property ButtonView() As System.Web.UI.WebControls.ImageButton
       Get
           Return btnView
       End Get
       Set(ByVal Value As System.Web.UI.WebControls.ImageButton)
           btnView = Value
       End Set
   End Property

   Public Property PageIndex() As Integer
       Get
           Return m_intPageIndex
       End Get
       Set(ByVal Value As Integer)
           m_intPageIndex = Value
       End Set
   End Property

   Public ReadOnly Property FileExists() As System.Web.UI.HtmlControls.HtmlInputHidden
       Get
           Return hdnFileExists
       End Get
   End Property

   Public Property Profile() As clsProfile
       Get
           Return If(m_objProfile, m_objPage.Profile)
       End Get
       Set(ByVal Value As clsProfile)
           m_objProfile = Value
       End Set
   End Property

   Public Property ScanButton() As System.Web.UI.WebControls.ImageButton
       Get
           Return btnScan
       End Get
       Set(ByVal Value As System.Web.UI.WebControls.ImageButton)
           btnScan = Value
       End Set
   End Property

   Public Property UploadButton() As System.Web.UI.WebControls.ImageButton
       Get
           Return btnUpload
       End Get
       Set(ByVal Value As System.Web.UI.WebControls.ImageButton)
           btnUpload = Value
       End Set
   End Property

   ''' <summary>A profile that may scan sees the scan button.</summary>
   Public ReadOnly Property DisplayScan() As Boolean
       Get
           Return Me.Profile.EnableScan
       End Get
   End Property

   ''' <summary>A request that asks for the field's document gets the stored file.</summary>
   Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs)
       If Request.QueryString("download") <> m_objMask.Field.Name OrElse hdnFileExists.Value <> "1" Then Exit Sub

       Dim objTable As clsTable = m_objMask.Field.SourceTable
       Dim objMaskPageInfo As clsMaskPageInfo = m_objMask.MaskPageInfo
       Dim colIDs As New ArrayList(objMaskPageInfo.SelectedIDs.Values)
       colIDs.Sort()
       Dim intID As Integer = CInt(colIDs(Math.Min(objMaskPageInfo.PageIndex, colIDs.Count - 1)))
       Dim strFile As String = IO.Path.GetTempFileName()

       gobjDatabase.ReadBLOB(Nothing, objTable.Name, m_objMask.Field.Name, intID, strFile)
       Response.Clear()
       Response.ContentType = If(MaskValue("ContentType"), "application/octet-stream")
       Response.AppendHeader("Content-Disposition", "attachment; filename=""" & If(MaskValue("FileName"), objTable.Name & "_" & intID) & """")
       Response.BinaryWrite(IO.File.ReadAllBytes(strFile))
       IO.File.Delete(strFile)
       Response.End()
   End Sub

   ''' <summary>The value of another field of the record (such as its FileName); Nothing when it has none.</summary>
   Private Function MaskValue(ByVal strField As String) As String
       Dim colMasks As clsMaskObjDictionary = m_objMask.MaskPageInfo.MaskObjCollection
       If colMasks Is Nothing OrElse Not colMasks.Contains(strField) OrElse colMasks(strField).ControlValue1.Text = "" Then Return Nothing
       Return colMasks(strField).ControlValue1.Text
   End Function

	''' <summary>Whether the field holds a document (its value is the document's size).</summary>
	Public Overrides Sub SetValue()
		hdnFileExists.Value = If(Me.MaskControlValue.Text <> "" AndAlso Me.MaskControlValue.Text <> "0", "1", "0")
	End Sub

	''' <summary>The stored document to download; where the mask takes an entry, a new file to upload, scan or pick.</summary>
	Public Overrides Sub Initialize()
		Me.SetValue()
		trEDOC.Visible = Not IsReadOnly
		btnScan.Visible = DisplayScan
		Me.CreateDownloadObject(0)
	End Sub

	Private Function BuildLanguageString() As String
		Return Nothing
	End Function

   ''' <summary>
   ''' The browser's objects: a file input for the upload and, as the scanner's stand-in, one
   ''' that takes an image file the user picks.
   ''' </summary>
   Public Overrides Sub CreateScripts()
		ltlUploadObj.Text = "<input type=""file"" name=""" & UploadInputName & """ />"
		ltlScanObj.Text = If(DisplayScan, "<input type=""file"" accept=""image/*"" name=""" & ScanInputName & """ />", "")
	End Sub

   Private Sub btnScan_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs)
       TakeFile(ScanInputName)
   End Sub

   Private Sub btnUpload_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs)
       TakeFile(UploadInputName)
   End Sub

   ''' <summary>
   ''' The posted file waits in the session's temporary file of the field (as the smart client's
   ''' chunks do) until the record is saved; the record's file fields take its name, type and size.
   ''' </summary>
   Private Sub TakeFile(ByVal strInputName As String)
       Dim objPosted As HttpPostedFile = Request.Files(strInputName)
       If objPosted Is Nothing OrElse objPosted.ContentLength = 0 Then
           m_objPage.PageInfo.MessageInfo = New clsMessageInfo("Choose a file first.")
           Exit Sub
       End If
       Dim arrBytes(objPosted.ContentLength - 1) As Byte
       objPosted.InputStream.Read(arrBytes, 0, arrBytes.Length)

       Dim strName As String = IO.Path.GetFileName(objPosted.FileName)
       Dim objFileInfo As New clsFileInfo("", objPosted.ContentType, arrBytes.Length, m_intPageIndex, FieldID, Now, objPosted.FileName, strName)
       objFileInfo.FileAndPath = clsFileInfo.SaveTempFileForProfile(objFileInfo, arrBytes, Session.SessionID, m_intPageIndex.ToString, FieldID)
       clsFileInfo.AddFileInfoCollectionToApplication(Application, Session.SessionID, FieldID, objFileInfo)
       CheckFileNameExists(strName)
       m_objMask.SetEDOCFields(objFileInfo)
       Me.MaskControlValue.Text = arrBytes.Length.ToString
       Me.SetValue()
       Me.CreateDownloadObject(1)
   End Sub

   ''' <summary>The link to the stored document (type 0), or the name of the file waiting for the save (type 1).</summary>
   Private Sub CreateDownloadObject(ByVal intDownloadType As Integer)
       Dim strName As String = If(MaskValue("FileName"), m_objMask.Field.CaptionText)
       If intDownloadType = 1 Then
           ltlDownloadObj.Text = System.Web.HttpUtility.HtmlEncode(strName) & " is saved with the record."
       ElseIf hdnFileExists.Value = "1" AndAlso Not clsMaskPageInfo.IsAddMaskType(m_objMask.MaskType) Then
           ltlDownloadObj.Text = "<a href=""" & clsSystemUIForms.cMASK & "?download=" & System.Web.HttpUtility.UrlEncode(m_objMask.Field.Name) & """>Download " & System.Web.HttpUtility.HtmlEncode(strName) & "</a>"
       Else
           ltlDownloadObj.Text = ""
       End If
   End Sub

   ''' <summary>Tells the user when a stored document already has the file's name.</summary>
   Private Sub CheckFileNameExists(ByVal strFileName As String)
       If gobjDatabase.GetDataTableByValues("SELECT ID FROM " & gobjDatabase.SQLWord(gobjDatabase.SystemTable.cEDOC) & " WHERE FileName = " & gobjDatabase.ParameterName("p0"), _
        New Object() {strFileName}).Rows.Count > 0 Then
           m_objPage.PageInfo.MessageInfo = New clsMessageInfo("A document named " & strFileName & " is already stored.")
       End If
   End Sub

   ''' <summary>A new file takes the place of a document picked before.</summary>
   Private Sub SetNewEDOC()
       m_objMask.MaskPageInfo.SelectedEDOCID = 0
       trEDOC.Visible = True
   End Sub

   Private Sub btnNewDOC_Click(ByVal sender As Object, ByVal e As System.EventArgs)
       SetNewEDOC()
   End Sub

   ''' <summary>A stored document, picked through the search of the document table, becomes the field's when the record is saved.</summary>
   Private Sub btnPickEDOC_Click(ByVal sender As Object, ByVal e As System.EventArgs)
       m_objPage.NavigateToSearchPage(New clsSearchPageInfo(clsSystemUIForms.cSEARCH, gobjDatabase.SystemTable.cEDOC, "", New Hashtable, Nothing, Nothing, Nothing, _
        New clsMaskObjDictionary, clsSearchPageInfo.enumSearchType.SelectEDOC, Nothing, "", Nothing))
   End Sub

End Class
