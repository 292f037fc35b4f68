Imports fennedex = FennedexCom

''' <summary>
''' Every member has an empty body. In Visual Basic an empty Function returns its type's default:
''' DbVersion gives 0, CheckVersionConflict gives False and ResolveVersionConflict gives Nothing.
''' RunVersionUpdateScript performs no work.
''' </summary>
Public Class clsUpdateToVersion4
    Inherits clsUpdateToVersionBase


#Region "Update to Version 4"

    '////////////////////////////////////////////////////////////////////////////////
    ' Name:
    '  DBVersion function
    ' Purpose:
    '  Returns the schema version that this database will be updated to
    '////////////////////////////////////////////////////////////////////////////////
    Public Overrides Function DbVersion() As Integer
        Return 4
    End Function

    '////////////////////////////////////////////////////////////////////////////////
    ' Name:
    '  RunVersionUpdateScript sub
    ' Purpose:
    '  Update the database to version 4
    '////////////////////////////////////////////////////////////////////////////////
    Public Overrides Sub RunVersionUpdateScript(ByVal objDB As clsDB, ByVal objProfile As TORMEVEL.clsProfile)
        'restore the e-learning courses table.
        Me.RunTableUpdateScript(objDB, "TABLES_4001.sql")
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
        Return False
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
        Return Nothing
    End Function

#End Region

End Class
