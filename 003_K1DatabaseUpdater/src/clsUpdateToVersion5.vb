Imports fennedex = FennedexCom

''' <summary>
''' Every member has an empty body. In Visual Basic an empty Function returns its type's default:
''' DbVersion gives 0, CheckVersionConflict gives False and ResolveVersionConflict gives Nothing.
''' RunVersionUpdateScript performs no work.
''' </summary>
Public Class clsUpdateToVersion5
    Inherits clsUpdateToVersionBase

    Private Const cCOURSEVERSIONS As String = "ELearningCourseVersion"


#Region "Update to Version 5"

    '////////////////////////////////////////////////////////////////////////////////
    ' Name:
    '  DBVersion function
    ' Purpose:
    '  Returns the schema version that this database will be updated to
    '////////////////////////////////////////////////////////////////////////////////
    Public Overrides Function DbVersion() As Integer
        Return 5
    End Function

    '////////////////////////////////////////////////////////////////////////////////
    ' Name:
    '  RunVersionUpdateScript sub
    ' Purpose:
    '  Update the database to version 5
    '////////////////////////////////////////////////////////////////////////////////
    Public Overrides Sub RunVersionUpdateScript(ByVal objDB As clsDB, ByVal objProfile As TORMEVEL.clsProfile)
        'create the course versions table.
        Me.RunTableUpdateScript(objDB, "TABLES_5001.sql")
    End Sub

    '////////////////////////////////////////////////////////////////////////////////
    ' Name:
    '  CheckVersionConflict function
    ' Purpose:
    '  Checks if the database contains a conflict with the schema this version to be updated
    ' Inputs:
    '  clsDB object
    ' Returns:
    '  true if conflict occurred.
    '////////////////////////////////////////////////////////////////////////////////
    Public Overrides Function CheckVersionConflict(ByVal objDB As clsDB, ByRef strMessage As String) As Boolean
        ' The course versions table is new: one already there stands in its way.
        If objDB.GetTableConflicts(New ArrayList From {cCOURSEVERSIONS}).Rows.Count = 0 Then Return False
        strMessage = cCOURSEVERSIONS & " already exists."
        Return True
    End Function

    '////////////////////////////////////////////////////////////////////////////////
    ' Name:
    '  ResolveVersionConflict function
    ' Purpose:
    '  resolves a conflict with the schema this version to be updated
    ' Inputs:
    '  clsDB object
    ' Returns:
    '  empty string if ok
    '////////////////////////////////////////////////////////////////////////////////
    Public Overrides Function ResolveVersionConflict(ByVal objDB As clsDB) As String
        ' The table there is kept as OLD_<name>.
        Dim strMessage As String = Nothing
        objDB.RenameTable(cCOURSEVERSIONS, strMessage)
        Return strMessage
    End Function

#End Region

End Class
