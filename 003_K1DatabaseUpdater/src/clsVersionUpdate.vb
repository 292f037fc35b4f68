''' <summary>
''' One version of the database as the update list (clsUpdateInfo) describes it: its number,
''' build, name, kind of update, the tables it touches and the new names of those that conflict.
''' It is in the version collection with the classes per version (clsUpdateToVersionN), and runs
''' through the class of its version where there is one.
''' </summary>
Public Class clsVersionUpdate
    Inherits clsUpdateToVersionBase

    Public Enum enumUpdateType
        UIUpdate
        SPUpdate
        DBUpdate
    End Enum

    Private ReadOnly m_intVersion As Integer
    Private ReadOnly m_colUpdates As New ArrayList

    Public Sub New(ByVal intVersion As Integer, ByVal strBuild As String, ByVal strName As String, ByVal eUpdateType As enumUpdateType, ByVal strDescription As String, _
     ByVal colUpdates As ICollection, Optional ByVal colStrings As Hashtable = Nothing)
        m_intVersion = intVersion
        Build = strBuild
        Name = strName
        UpdateType = eUpdateType
        Description = strDescription
        If colUpdates IsNot Nothing Then m_colUpdates.AddRange(colUpdates)
        Strings = colStrings
    End Sub

    Public ReadOnly Property Version() As Integer
        Get
            Return m_intVersion
        End Get
    End Property

    Public ReadOnly Property Build As String
    Public ReadOnly Property Name As String
    Public ReadOnly Property UpdateType As enumUpdateType
    Public ReadOnly Property Description As String

    ''' <summary>The tables the update touches (checked for conflicts before it runs).</summary>
    Public ReadOnly Property Updates() As ArrayList
        Get
            Return m_colUpdates
        End Get
    End Property

    ''' <summary>The new names of the tables that conflict (old name to new name), when the list gives them.</summary>
    Public Property Strings As Hashtable

    ''' <summary>The class of this version (clsUpdateToVersionN), when there is one.</summary>
    Private ReadOnly Property VersionClass() As clsUpdateToVersionBase
        Get
            Dim objType As Type = GetType(clsVersionUpdate).Assembly.GetType("K1DatabaseUpdater.clsUpdateToVersion" & m_intVersion)
            If objType Is Nothing Then Return Nothing
            Return CType(Activator.CreateInstance(objType), clsUpdateToVersionBase)
        End Get
    End Property

    Public Overrides Function DbVersion() As Integer
        Return m_intVersion
    End Function

    Public Overrides Sub RunVersionUpdateScript(ByVal objDB As clsDB, ByVal objProfile As TORMEVEL.clsProfile)
        Dim objVersion As clsUpdateToVersionBase = VersionClass
        If objVersion IsNot Nothing Then objVersion.RunVersionUpdateScript(objDB, objProfile)
    End Sub

    ''' <summary>The tables the update touches take their new names.</summary>
    Public Sub UpdateTableNames(ByVal colStrings As Hashtable)
        For intLoop As Integer = 0 To m_colUpdates.Count - 1
            If colStrings.ContainsKey(m_colUpdates(intLoop)) Then m_colUpdates(intLoop) = colStrings(m_colUpdates(intLoop))
        Next
    End Sub

    ''' <summary>The SQL of the version's scripts (Scripts/Version&lt;n&gt;/&lt;database type&gt;/*.sql), in name order.</summary>
    Public Function BuildAllStoredProcedures(ByVal objDB As clsDB, ByVal blnDropOnly As Boolean) As ArrayList
        Dim colScripts As New ArrayList
        Dim strFolder As String = IO.Path.Combine(AppPath(), "Scripts", "Version" & m_intVersion, If(objDB.DBType = DBTypeEnum.MSSQLServer, "SQLServer", "Oracle"))
        If Not IO.Directory.Exists(strFolder) Then Return colScripts
        For Each strFile As String In IO.Directory.GetFiles(strFolder, "*.sql").OrderBy(Function(s) s)
            colScripts.Add(clsScriptFromFile.ReadScriptFromFile(strFile))
        Next
        Return colScripts
    End Function

End Class
