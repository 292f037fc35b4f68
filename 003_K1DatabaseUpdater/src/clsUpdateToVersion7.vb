Imports System.Security.Principal
Imports fennedex = FennedexCom
Imports System.Data

''' <summary>
''' The update to 7 runs one table script. The empty conflict overrides return False and Nothing.
''' </summary>
Public Class clsUpdateToVersion7
    Inherits clsUpdateToVersionBase

#Region "Update to Version 7"

    '////////////////////////////////////////////////////////////////////////////////
    ' Name:
    '  DBVersion function
    ' Purpose:
    '  Returns the schema version that this database will be updated to
    '////////////////////////////////////////////////////////////////////////////////
    Public Overrides Function DbVersion() As Integer

        Return 7

    End Function

    '////////////////////////////////////////////////////////////////////////////////
    ' Name:
    '  RunVersionUpdateScript Sub
    ' Purpose:
    '  Update the database to version 7
    '////////////////////////////////////////////////////////////////////////////////
    Public Overrides Sub RunVersionUpdateScript(ByVal objDB As clsDB, ByVal objProfile As TORMEVEL.clsProfile)

        ' Looked up under version 7 through DbVersion.
        Me.RunTableUpdateScript(objDB, "TABLES_8201.sql")

    End Sub

    '////////////////////////////////////////////////////////////////////////////////
    ' Name:
    '  GetExistingScheduledTask method
    ' Purpose:
    '  returns all scheduled tasks for a given database.
    '////////////////////////////////////////////////////////////////////////////////
    Private Function GetExistingScheduledTask(ByVal objDB As clsDB, ByVal strDatabaseName As String) As TORMEVEL.clsMaskObjDictionary

        'get the appropriate datatable.
        Dim dtRS As DataTable = objDB.GetDataTable("SELECT * FROM KTASK WHERE DATABASE_NAME = '" & Replace(strDatabaseName, "'", "''") & "'")

        'build a dictionary object.
        Dim objDictionary As New TORMEVEL.clsMaskObjDictionary

        'for each, create a label
        Dim objMask As fennedex.clsMask
        Dim objTaskName As fennedex.clsLabel
        Dim objDayOfWeek As fennedex.clsLabel
        Dim objLabels As TORMEVEL.clsLabels

        ' Each KTASK row for the database becomes one clsMask, stored in the dictionary under the
        ' row ID as text.
        For Each row As DataRow In dtRS.Rows

            objMask = New fennedex.clsMask

            ' Stored as text, matching the dictionary key used below.
            objMask.ID = row("ID").ToString
            ' The mask and its param carry the same TableID, 5801.
            objMask.TableID = 5801
            objMask.Contents = row("TASK_NAME").ToString
            objMask.DataControl = 0

            objMask.Param.ID = 5802
            objMask.Param.TableID = 5801
            objMask.Param.Description = row("DESCRIPTION").ToString
            objMask.Param.DataType = TORMEVEL.clsColumn.eDataType.ePARAM
            objMask.Param.ControlID = 0

            'updating label objects on param.
            objLabels = New TORMEVEL.clsLabels

            'first label...name.
            objTaskName = objLabels.AddLabel(1033, 100)                     'zero index.
            ' ToString turns a DBNull column into an empty string instead of throwing.
            objTaskName.Description = row("TASK_NAME").ToString
            ' Param.Labels stores only the label's string, not the label object. Description must
            ' therefore be set before ToString is taken; later changes to the label do not reach
            ' the list.
            objMask.Param.Labels().Add(objTaskName.ToString())              '1 index.

            'day of week label.
            objDayOfWeek = objLabels.AddLabel(1033, 102)                    'zero index.
            objDayOfWeek.Description = row("DAY").ToString
            ' As above: the day text is captured when ToString is called.
            objMask.Param.Labels().Add(objDayOfWeek.ToString)               '1 index.

            'appent to our scheduled task.
            objDictionary.Add(row("ID").ToString, objMask)

        Next row

        'return our dictionary
        Return objDictionary

    End Function

    '////////////////////////////////////////////////////////////////////////////////
    ' Name:
    '  CheckVersionConflict Function
    ' Purpose:
    '  Checks if the database contains a conflict with the database schema this version to be updated
    ' Inputs:
    '  clsDB object
    ' Returns:
    '  true if conflict occurred.
    '////////////////////////////////////////////////////////////////////////////////
    Public Overrides Function CheckVersionConflict(ByVal objDB As clsDB, ByRef strMessage As String) As Boolean

    End Function

    '////////////////////////////////////////////////////////////////////////////////
    ' Name:
    '  ResolveVersionConflict Function
    ' Purpose:
    '  resolves a conflict with the schema this version to be updated
    ' Inputs:
    '  clsDB object
    ' Returns:
    '  empty string if ok
    '////////////////////////////////////////////////////////////////////////////////
    Public Overrides Function ResolveVersionConflict(ByVal objDB As clsDB) As String

    End Function

#End Region

End Class
