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
        Dim objType As Type = GetType(clsVersionUpdate).Assembly.GetType("K1DatabaseUpdater.clsUpdateToVersion" & intVersion)
        If objType IsNot Nothing Then m_objVersionClass = CType(Activator.CreateInstance(objType), clsUpdateToVersionBase)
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
    Private ReadOnly m_objVersionClass As clsUpdateToVersionBase

    Public Overrides Function DbVersion() As Integer
        Return m_intVersion
    End Function

    Public Overrides Sub RunVersionUpdateScript(ByVal objDB As clsDB, ByVal objProfile As TORMEVEL.clsProfile)
        If m_objVersionClass IsNot Nothing Then m_objVersionClass.RunVersionUpdateScript(objDB, objProfile)
    End Sub

    Public Overrides Function CheckVersionConflict(ByVal objDB As clsDB, ByRef strMessage As String) As Boolean
        Return m_objVersionClass IsNot Nothing AndAlso m_objVersionClass.CheckVersionConflict(objDB, strMessage)
    End Function

    Public Overrides Function ResolveVersionConflict(ByVal objDB As clsDB) As String
        If m_objVersionClass Is Nothing Then Return Nothing
        Return m_objVersionClass.ResolveVersionConflict(objDB)
    End Function

    Public Overrides Function UpdatingUI() As Boolean
        Return m_objVersionClass IsNot Nothing AndAlso m_objVersionClass.UpdatingUI()
    End Function

    ''' <summary>The tables the update touches take their new names.</summary>
    Public Sub UpdateTableNames(ByVal colStrings As Hashtable)
        For intLoop As Integer = 0 To m_colUpdates.Count - 1
            If colStrings.ContainsKey(m_colUpdates(intLoop)) Then m_colUpdates(intLoop) = colStrings(m_colUpdates(intLoop))
        Next
    End Sub

    ''' <summary>
    ''' The SQL of the version's stored procedures (Scripts/Version&lt;n&gt;/&lt;database type&gt;/SP_*.sql, in
    ''' name order); with blnDropOnly only the statements that drop them.
    ''' </summary>
    Public Function BuildAllStoredProcedures(ByVal objDB As clsDB, ByVal blnDropOnly As Boolean) As ArrayList
        Dim colScripts As New ArrayList
        ' Where clsScriptFromFile looks: the program's folder, up to its Scripts folder when it lies in one.
        Dim strBase As String = AppPath()
        strBase = If(strBase.IndexOf("Scripts") >= 0, strBase.Substring(0, strBase.IndexOf("Scripts")), strBase)
        Dim strFolder As String = IO.Path.Combine(strBase, "Scripts", "Version" & m_intVersion, If(objDB.DBType = DBTypeEnum.MSSQLServer, "SQLServer", "Oracle"))
        If Not IO.Directory.Exists(strFolder) Then Return colScripts
        For Each strFile As String In IO.Directory.GetFiles(strFolder, "SP_*.sql").OrderBy(Function(s) s)
            colScripts.Add(If(blnDropOnly, "DROP PROCEDURE IF EXISTS " & IO.Path.GetFileNameWithoutExtension(strFile), clsScriptFromFile.ReadScriptFromFile(strFile)))
        Next
        Return colScripts
    End Function

End Class
