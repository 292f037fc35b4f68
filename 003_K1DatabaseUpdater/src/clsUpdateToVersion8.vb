Imports fennedex = FennedexCom
Imports System.Data

''' <summary>
''' Runs the 7a step and then UpdateBoxID again. Every KGROUP row is rewritten twice: once before
''' TABLES_8101_LateDef.sql and once after it.
''' </summary>
Public Class clsUpdateToVersion8
    Inherits clsUpdateToVersionBase

    ''' <summary>
    ''' This field is private and only read in this class, so BOXID and the GetLabel lookup always
    ''' get the Integer default 0.
    ''' </summary>
    Private m_intBoxTypeID As Integer

#Region "Update to Version 8"

    '////////////////////////////////////////////////////////////////////////////////
    ' Name:
    '  DBVersion function
    ' Purpose:
    '  Returns the schema version that this database will be updated to
    '////////////////////////////////////////////////////////////////////////////////
    Public Overrides Function DbVersion() As Integer

        ' TABLES_8101_LateDef.sql is looked up under this version number.
        Return 8

    End Function

    '////////////////////////////////////////////////////////////////////////////////
    ' Name:
    '  RunVersionUpdateScript sub
    ' Purpose:
    '  Update the database to version 8
    '////////////////////////////////////////////////////////////////////////////////
    Public Overrides Sub RunVersionUpdateScript(ByVal objDB As clsDB, ByVal objProfile As TORMEVEL.clsProfile)

        'update tables for the version 7a changes.
        ' The groups get the metadata profile type of the boxes.
        m_intBoxTypeID = CInt(objDB.ExecuteSqlScalar("SELECT ID FROM Type WHERE Name = 'Box'"))
        Me.RunVersion7aUpdateScript(objDB, objProfile)

        'update boxid.
        Me.UpdateBoxID(objDB)

    End Sub

    '////////////////////////////////////////////////////////////////////////////////
    ' Name:
    '  RunVersion7aUpdateScript sub
    ' Purpose:
    '  Update the database to version 7 sprint 1
    '////////////////////////////////////////////////////////////////////////////////
    Private Sub RunVersion7aUpdateScript(ByVal objDB As clsDB, ByVal objProfile As TORMEVEL.clsProfile)

        'perform this update here for the open groups.
        Me.UpdateBoxID(objDB)

        'making our changes for the late definitions.
        Me.RunTableUpdateScript(objDB, "TABLES_8101_LateDef.sql")

    End Sub

    '////////////////////////////////////////////////////////////////////////////////
    ' Name:
    '  UpdateBoxID sub
    ' Purpose:
    '  sets the boxID's of the groups to pass the check for next version.
    '////////////////////////////////////////////////////////////////////////////////
    Private Sub UpdateBoxID(ByVal objDB As clsDB)

        'get our public open groups.
        Dim dtRS As DataTable = objDB.GetDataTable("SELECT * FROM KGROUP")

        'loop thru and update the DATACONTROL column to be profile 1
        Dim strSql As String
        Dim strDesc As String
        ' The rows are loaded into a DataTable first, so the UPDATEs below do not disturb this
        ' loop. An empty KGROUP makes the loop a no-op.
        For Each row As DataRow In dtRS.Rows

            strDesc = GetLabel(Me.m_intBoxTypeID, TORMEVEL.clsLabels.clsLabelIndex.eGroup, row("ID").ToString)
            ' Every group gets the same BOXID and DATACONTROL 1; only NAME varies. The ID is
            ' embedded unquoted, so it must be numeric.
            strSql = "UPDATE KGROUP SET KGROUP.BOXID = " & CStr(Me.m_intBoxTypeID) & ", KGROUP.DATACONTROL = 1 , KGROUP.NAME = '" & Replace(strDesc, "'", "''") & "' WHERE KGROUP.ID = " & CStr(row("ID"))
            objDB.ExecuteNonQuery(strSql)

        Next row

    End Sub

#End Region

End Class
