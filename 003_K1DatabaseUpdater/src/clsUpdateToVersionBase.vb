Imports fennedex = FennedexCom

''' <summary>
''' Each version class supplies DbVersion and RunVersionUpdateScript. By default it reports no
''' conflict and does not handle the UI.
''' </summary>
Public MustInherit Class clsUpdateToVersionBase

    'intention of this class is to provide an infrastructure for each
    'version update which is MUCH more understandable, manageable,
    'transferable and ANSI compliant.

    '2 methods must be maintained by the actual derived class:
    ' - DbVersion function
    ' - RunVersionUpdateScript


    '////////////////////////////////////////////////////////////////////////////////
    ' Name:
    '  DBVersion function
    ' Purpose:
    '  Returns the schema version that this database will be updated to
    '////////////////////////////////////////////////////////////////////////////////
    Public MustOverride Function DbVersion() As Integer

    '////////////////////////////////////////////////////////////////////////////////
    ' Name:
    '  RunVersionUpdateScript sub
    ' Purpose:
    '  Update the database to this version no
    '////////////////////////////////////////////////////////////////////////////////
    Public MustOverride Sub RunVersionUpdateScript(ByVal objDB As clsDB, ByVal objProfile As TORMEVEL.clsProfile)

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
    Public Overridable Function CheckVersionConflict(ByVal objDB As clsDB, ByRef strMessage As String) As Boolean

        ' Default: no conflict. strMessage is left as the caller passed it.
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
    Public Overridable Function ResolveVersionConflict(ByVal objDB As clsDB) As String

        ' Default returns Nothing, meaning no resolution message.
        Return Nothing

    End Function

    '////////////////////////////////////////////////////////////////////////////////
    ' Name:
    '  UpdatingUI function
    ' Purpose:
    '  determine if the Updater deals with the user interface for this version
    ' Returns:
    '  True if the UI is dealt with
    '////////////////////////////////////////////////////////////////////////////////
    Public Overridable Function UpdatingUI() As Boolean

        ' Default False: this version does not handle the UI itself.
        Return False

    End Function

    '////////////////////////////////////////////////////////////////////////////////
    ' Name:
    '  RunTableUpdateScript sub
    ' Purpose:
    '  generic table update
    ' Inputs:
    '  clsDB object, script file name
    ' Notes:
    '   - script file path and extension, is all to be handled here.
    '////////////////////////////////////////////////////////////////////////////////
    Protected Sub RunTableUpdateScript(ByVal objDB As clsDB, ByVal strScriptName As String)

        ' Scripts are looked up by this instance's DbVersion. A subclass whose DbVersion returns
        ' the Integer default 0 is looked up under version 0.
        objDB.RunUpdateScript(Me.DbVersion, strScriptName)

    End Sub

    '////////////////////////////////////////////////////////////////////////////////
    ' Name:
    '  RunStoredProcedureUpdateScript sub
    ' Purpose:
    '  runs stored procedure update
    ' Inputs:
    '  clsDB object, script file name
    '////////////////////////////////////////////////////////////////////////////////
    Protected Sub RunStoredProcedureUpdateScript(ByVal objDB As clsDB, ByVal strScriptName As String)

        Return

    End Sub

End Class
