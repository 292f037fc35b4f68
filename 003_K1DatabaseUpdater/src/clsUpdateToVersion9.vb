Imports fennedex = FennedexCom

''' <summary>
''' RunVersionUpdateScript has an empty body and nothing else is overridden. Moving to 9 runs no
''' script, and conflict checks and UI use the base defaults.
''' </summary>
Public Class clsUpdateToVersion9
    Inherits clsUpdateToVersionBase


#Region "Update to Version 9"

    '////////////////////////////////////////////////////////////////////////////////
    ' Name:
    '  DBVersion function
    ' Purpose:
    '  Returns the schema version that this database will be updated to
    '////////////////////////////////////////////////////////////////////////////////
    Public Overrides Function DbVersion() As Integer

        Return 9

    End Function

    '////////////////////////////////////////////////////////////////////////////////
    ' Name:
    '  RunVersionUpdateScript sub
    ' Purpose:
    '  Update the database to version 9
    '////////////////////////////////////////////////////////////////////////////////
    Public Overrides Sub RunVersionUpdateScript(ByVal objDB As clsDB, ByVal objProfile As TORMEVEL.clsProfile)
        ' MU-105 changes nothing in the database: reaching version 9 is recorded.
    End Sub

#End Region

End Class
