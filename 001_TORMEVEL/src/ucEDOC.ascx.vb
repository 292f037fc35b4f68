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
   End Sub

     Private m_intPageIndex As Integer
   Private m_objProfile As clsProfile

   Public Property ButtonView() As System.Web.UI.WebControls.ImageButton
       Get
           Return Nothing
       End Get
       Set(ByVal Value As System.Web.UI.WebControls.ImageButton)
       End Set
   End Property

   Public Property PageIndex() As Integer
       Get
           Return 0
       End Get
       Set(ByVal Value As Integer)
       End Set
   End Property

   Public ReadOnly Property FileExists() As System.Web.UI.HtmlControls.HtmlInputHidden
       Get
           Return Nothing
       End Get
       
   End Property

   Public Property Profile() As clsProfile
       Get
           Return Nothing
       End Get
       Set(ByVal Value As clsProfile)
       End Set
   End Property

   Public Property ScanButton() As System.Web.UI.WebControls.ImageButton
       Get
           Return Nothing
       End Get
       Set(ByVal Value As System.Web.UI.WebControls.ImageButton)
       End Set
   End Property

   Public Property UploadButton() As System.Web.UI.WebControls.ImageButton
       Get
           Return Nothing
       End Get
       Set(ByVal Value As System.Web.UI.WebControls.ImageButton)
       End Set
   End Property

   Public ReadOnly Property DisplayScan() As Boolean
       Get
           Return False
       End Get
   End Property

   Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs)
   End Sub
	
	Public Overrides Sub SetValue()
		
	End Sub
	
	Public Overrides Sub Initialize()
		
	End Sub
	
	Private Function BuildLanguageString() As String
		
		Return Nothing
		
	End Function
	
   Public Overrides Sub CreateScripts()
	
	End Sub

   Private Sub btnScan_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs)
   End Sub

   Private Sub btnUpload_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs)
   End Sub

   Private Sub CreateDownloadObject(ByVal intDownloadType As Integer)

   End Sub

   Private Sub CheckFileNameExists(ByVal strFileName As String)

   End Sub

   Private Sub SetNewEDOC()
   End Sub

   Private Sub btnNewDOC_Click(ByVal sender As Object, ByVal e As System.EventArgs)
   End Sub

   Private Sub btnPickEDOC_Click(ByVal sender As Object, ByVal e As System.EventArgs)
   End Sub
End Class
