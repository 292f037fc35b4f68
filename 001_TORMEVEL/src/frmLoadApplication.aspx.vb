Imports System.Web
Imports System.Web.Caching
Imports System.Xml

Public Class frmLoadApplication
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private designerPlaceholderDeclaration As System.Object

    'NOTE: The following procedure is required by the Web Form Designer
    'It can be modified using the Web Form Designer.  
    'Do not modify it using the code editor.
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private m_objThread As System.Threading.Thread

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '// Reload the application state: the variables from the database, then the rest
        OutputResult("Loading the application variables, tables, views, user functions and help.")
        Application.Remove("AppVariables")
        Application.Remove("AppVariablesXML")
        LoadAppVariables(Application, True)
        BeginLoad()
        m_objThread.Join()
        OutputResult("The application is loaded: " & CType(Application("Tables"), clsTableDictionary).Count & " tables, " _
         & CType(Application("AppVariables"), clsAppVariableDictionary).Count & " variables.")
    End Sub

    ''' <summary>
    ''' Flushing after each message lets the browser show progress while loading continues.
    ''' </summary>
    Private Sub OutputResult(ByVal strMessage As String)

        Me.Response.Write(strMessage & "<br/>")
        Me.Response.Flush()

    End Sub

    ''' <summary>
    ''' Starts ThreadProcedure on a separate thread, so the loading is not tied to the request
    ''' thread.
    ''' </summary>
    Private Sub BeginLoad()

        Dim objThread As System.Threading.Thread
        Dim ThreadStart As System.Threading.ThreadStart

        ThreadStart = New System.Threading.ThreadStart(AddressOf ThreadProcedure)
        objThread = New System.Threading.Thread(ThreadStart)

        ' As a background thread, it does not keep the process alive at shutdown.
        objThread.IsBackground = True
        objThread.Start()
        m_objThread = objThread

    End Sub

    Private Sub ThreadProcedure()

        Dim colVariables As clsAppVariableDictionary
        Dim objElement As XmlElement
        Dim objIDList As XmlNodeList
        Dim objNode As XmlNode
        Dim lngCount As Long
        Dim lngCount2 As Long
        Dim objXMLDoc As XmlDocument
        Dim pintUploadLimit As Integer

        Dim colTables As clsTableDictionary = New clsTableDictionary(Application)

        '// load app variables to session (userinfo)
        objXMLDoc = CType(Application("AppVariablesXML"), XmlDocument)
        If Not objXMLDoc.DocumentElement Is Nothing Then
            objElement = objXMLDoc.DocumentElement
        End If

        '	'// AppVariables
        colVariables = New clsAppVariableDictionary
        ' "*" selects the document element. Each of its child nodes becomes a variable keyed by
        ' its Name with its InnerXml as the value, e.g. <r><A>1</A></r> gives A = "1".
        objIDList = objXMLDoc.SelectNodes("*")

        For lngCount = 0 To objIDList.Count - 1
            objNode = objIDList(lngCount)
            For lngCount2 = 0 To objNode.ChildNodes.Count - 1
                If objNode.ChildNodes(lngCount2).Name IsNot Nothing Then
                    colVariables.Add(objNode.ChildNodes(lngCount2).Name, objNode.ChildNodes(lngCount2).InnerXml)
                End If
            Next
        Next

        objXMLDoc = Nothing

        '	'// Store Application Variables
        RegisterApplicationObject("AppVariables", colVariables)

        '	'// Store Table Dictionary, Load all available tables 
        colTables.LoadAll()

        RegisterApplicationObject("Tables", colTables)

        '// The images of the buttons and tables
        CreateK1BaseImages(colTables, Application)

        '// Store the views dictionary
        CreateViewDictionary(Application)

        '// Store the userfunctions dictionary
        CreateUserFunctionDictionary(gobjDatabase, Application)

        '// Store the help dictionary
        CreateHelpDictionary(gobjDatabase, Application)

        '// Set the Max Request Length - that is the maximum upload filesize allowed
        pintUploadLimit = GetMaxRequestLength()

        ' The upload limit is written only outside TORMEVEL access mode and only when it is above
        ' 0.
        If gblnK1AccessMode Then

        ElseIf pintUploadLimit > 0 Then
            '// write the uploadLimit to the AppVariables collection in the app object
            colVariables.Item("uploadLimit") = CStr(pintUploadLimit)
        End If

        ' Runs last, after the variables, tables, views, user functions and help have all been
        ' stored.
        UpdateCaches(Application, gobjDatabase)

    End Sub

    ''' <summary>
    ''' Returns gobjDatabase, the object ThreadProcedure passes to the user function and help
    ''' dictionaries.
    ''' </summary>
    Public Shared Function GetDatabase() As clsDatabaseBase


        Return gobjDatabase


    End Function

    ''' <summary>Keeps an object in application state under a name.</summary>
    Private Sub RegisterApplicationObject(ByVal strName As String, ByVal objValue As Object)
        Application.Lock()
        Application(strName) = objValue
        Application.UnLock()
    End Sub

    ''' <summary>The views of the tables, filled as they are opened.</summary>
    Friend Shared Sub CreateViewDictionary(ByVal Application As System.Web.HttpApplicationState)
        Application("Views") = New Hashtable
    End Sub

    ''' <summary>The database's stored procedures, which users call as functions.</summary>
    Friend Shared Sub CreateUserFunctionDictionary(ByVal objDatabase As clsDatabaseBase, ByVal Application As System.Web.HttpApplicationState)
        Application("UserFunctions") = clsStoredProcedure.GetList(objDatabase)
    End Sub

    ''' <summary>The help screens, which clsHelpScreen.GetHelpFile reads.</summary>
    Friend Shared Sub CreateHelpDictionary(ByVal objDatabase As clsDatabaseBase, ByVal Application As System.Web.HttpApplicationState)
        Application("HelpScreens") = clsHelpScreen.GetList(objDatabase)
    End Sub

    ''' <summary>Keeps the application database object where the pages and services look for it.</summary>
    Public Shared Sub UpdateCaches(ByVal Application As System.Web.HttpApplicationState, ByVal objDatabase As clsDatabaseBase)
        Application("Database") = objDatabase
    End Sub

    ''' <summary>
    ''' Returns at once if either AppVariables or AppVariablesXML is already in Application.
    ''' </summary>
    Public Shared Sub LoadAppVariables(ByRef Application As System.Web.HttpApplicationState, ByVal blnFullReload As Boolean)

        '// If appvariables exists then exit
        If Not Application("AppVariables") Is Nothing Then Exit Sub
        If Not Application("AppVariablesXML") Is Nothing Then Exit Sub

        '// The variables are the SystemVariable rows: one element per variable, named by it,
        '// holding its value.
        Dim objXMLDoc As New XmlDocument
        objXMLDoc.AppendChild(objXMLDoc.CreateElement("AppVariables"))
        For Each objDR As DataRow In gobjDatabase.GetList(clsSystemVariables.cTABLE_NAME, "", 0).Rows
            objXMLDoc.DocumentElement.AppendChild(objXMLDoc.CreateElement(XmlConvert.EncodeName(CStr(objDR("Name"))))).InnerText = CStr(IfNull(objDR("Value"), ""))
        Next
        Application("AppVariablesXML") = objXMLDoc

    End Sub

    ''' <summary>
    ''' Keeps the application's buttons in application state and writes the images of the
    ''' buttons and tables where the pages load them.
    ''' </summary>
    Public Shared Sub CreateK1BaseImages(ByVal colTables As TORMEVEL.clsTableDictionary, ByRef Application As System.Web.HttpApplicationState)

        Dim colButtons As clsButtonCollection = clsButton.GetList(gobjDatabase)

        Application("Buttons") = colButtons
        For Each objButton As clsButton In colButtons
            SaveButton(objButton)
        Next
        For Each objTable As clsTable In colTables.Values
            SaveIcon(objTable)
        Next

    End Sub

    Public Shared Sub SaveIcon(ByVal objTable As TORMEVEL.clsTable)
        SaveIconImages(objTable.Icon)
    End Sub
    Public Shared Sub SaveButton(ByVal objButton As TORMEVEL.clsButton)
        SaveIconImages(objButton.Icon)
    End Sub

    ''' <summary>Writes the up, hover and down images of an icon to their files.</summary>
    Private Shared Sub SaveIconImages(ByVal objIcon As clsIcon)
        If objIcon Is Nothing Then Exit Sub
        For Each objEDOC As clsEDOC In New clsEDOC() {objIcon.UpEDOC, objIcon.HoverEDOC, objIcon.DownEDOC}
            If objEDOC IsNot Nothing Then
                Dim strFile As String = IO.Path.Combine(HttpRuntime.AppDomainAppPath, ImageUrl(objEDOC).Substring(2))
                IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(strFile))
                IO.File.Delete(strFile)
                objEDOC.SaveImageToFile(strFile)
            End If
        Next
    End Sub

    ''' <summary>The address of the image file of a stored document (an image of a button or table).</summary>
    Public Shared Function ImageUrl(ByVal objEDOC As clsEDOC) As String
        Return "~/images/K1/" & objEDOC.ID & "." & objEDOC.FileExtension
    End Function

    ''' <summary>The largest request (in KB) that web.config's httpRuntime lets through.</summary>
    Private Shared Function GetMaxRequestLength() As Integer

        Return CType(System.Web.Configuration.WebConfigurationManager.GetSection("system.web/httpRuntime"), System.Web.Configuration.HttpRuntimeSection).MaxRequestLength

    End Function

    Public Shared Sub LoadTableInfo(ByVal objDatabase As TORMEVEL.clsDatabaseBase, ByVal objTableInfo As TORMEVEL.clsTableInfo)

        '// Tables and fields of the database, its stored procedures and link tables.
        objTableInfo.Tables = New clsTableDictionary
        objTableInfo.Tables.LoadAll()
        objTableInfo.Fields = New clsFieldDictionary
        For Each objDR As DataRow In objDatabase.GetList(objDatabase.SystemTable.cFIELD, "", 0).Rows
            objTableInfo.Fields.Add(objDR("ID").ToString, CType(ObjectDBCommands.CreateFromRow(GetType(clsField), objDR, objDatabase), clsField))
        Next
        objTableInfo.StoredProcedures = clsStoredProcedure.GetList(objDatabase)
        objTableInfo.LinkTables = objDatabase.GetDataTable(objDatabase.SystemStoredProcedure.cLINKTABLE_GETLIST)

    End Sub

End Class
