Option Strict Off
Option Explicit On

' **************************************************************************
'	clsCaption : a caption shown for a table, field or link; its text comes
'	through its string.
' **************************************************************************
Public Class clsCaption
	Inherits clsDBObjBase

	Public Sub New()
		MyBase.New()
	End Sub

	Private Sub New(ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase)
		MyBase.New(objDR, objDatabase)
	End Sub

	''' <summary>The caption with intCaptionID; an unknown ID leaves only the ID and database set.</summary>
	Public Sub New(ByVal intCaptionID As Integer, ByVal objDatabase As clsDatabaseBase)
		Me.New(RowByID(objDatabase.SystemTable.cCAPTION, intCaptionID, objDatabase), objDatabase)
		m_intID = intCaptionID
	End Sub

	''' <summary>The caption with intCaptionID, or Nothing when the link or field names none (ID 0).</summary>
	Public Shared Function GetCaption(ByVal intCaptionID As Integer, ByVal intTableID As Integer, ByVal objDatabase As clsDatabaseBase) As clsCaption
		If intCaptionID <= 0 Then Return Nothing
		Return New clsCaption(intCaptionID, objDatabase)
	End Function

End Class
