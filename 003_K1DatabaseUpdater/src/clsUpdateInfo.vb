Imports TORMEVEL


Public Class clsUpdateInfo

	Public Const cCURRENT_DB_VERSION As Integer = 9

	Public Shared Function BuildUpdateCollection() As clsVersionCollection
		Dim arrVersions As New clsVersionCollection

		arrVersions.Add(New clsVersionUpdate(1, "0.0.2128", "New module screens.", _
				clsVersionUpdate.enumUpdateType.UIUpdate, _
				"This update adds admin screens for new modules to Krista, and as such is considered" & Environment.NewLine & _
				"a UI update.  This means that all users of Krista will receive a prompt on Krista" & Environment.NewLine & _
				"startup indicating that Krista needs to be updated.  Krista will then close, the" & Environment.NewLine & _
				"update will take place, and Krista should be restarted once the update is complete.", _
				Nothing))
		arrVersions.Add(New clsVersionUpdate(2, "0.0.2154", "Update SP_INSERT_ITEM4 to Handle User Accounts.", _
				clsVersionUpdate.enumUpdateType.SPUpdate, _
				Nothing, Nothing))
		arrVersions.Add(New clsVersionUpdate(3, "0.0.2168", "Bug 2133: Add quantity control.", _
				clsVersionUpdate.enumUpdateType.DBUpdate, _
				Nothing, Nothing, Nothing))
		arrVersions.Add(New clsVersionUpdate(4, "0.0.2191", "Bug 2990: Fix E-Learning Regression bug.", _
				clsVersionUpdate.enumUpdateType.DBUpdate, _
				Nothing, Nothing, Nothing))
		arrVersions.Add(New clsVersionUpdate(5, "0.0.2223", "Bug 3153: E-Learning course versions.", _
				clsVersionUpdate.enumUpdateType.DBUpdate, _
				Nothing, Nothing, Nothing))
		arrVersions.Add(New clsVersionUpdate(6, "0.0.2283", "SOP UI Change", _
				clsVersionUpdate.enumUpdateType.UIUpdate, _
				"This update changes the verbiage of a few forms and adds 'Decision Log' to the available list of Form Types.  This is a UI update, so" & Environment.NewLine & _
				"clients will need to indicate that they wish to perform the update upon launching Krista.", _
				Nothing, Nothing))
		arrVersions.Add(New clsVersionUpdate(7, "0.0.2384", "MM-509", _
				clsVersionUpdate.enumUpdateType.DBUpdate, _
				Nothing, Nothing, Nothing))
		arrVersions.Add(New clsVersionUpdate(8, "0.0.2427", "Learner Confirmation", _
				clsVersionUpdate.enumUpdateType.DBUpdate, _
				Nothing, Nothing, Nothing))
		arrVersions.Add(New clsVersionUpdate(9, "0.0.2657", "MU-105", _
				clsVersionUpdate.enumUpdateType.DBUpdate, _
				Nothing, Nothing, Nothing))

		Return arrVersions
	End Function

	Public Shared Function GetConflicts(ByVal objDB As clsDB, ByVal colVersions As clsVersionCollection, ByVal intDBVersion As Integer, ByRef strMessage As String) As Hashtable
		Dim strMessages As String
		Dim arrVersion As ArrayList
		Dim arrConflicts As DataTable
		Dim objRow As DataRow
		Dim objUpdate As clsVersionUpdate
		Dim intCounter As Integer
		Dim objVersionUpdates As ArrayList

		arrVersion = colVersions.GetConflictingVersions(intDBVersion)

		' Retrieve the ones we think we are going to change
		objVersionUpdates = New ArrayList

		intCounter = colVersions.GetConflictingIndex(intDBVersion)

		For Each objUpdate In arrVersion
			objVersionUpdates.AddRange(objUpdate.Updates)
		Next

		arrConflicts = objDB.GetTableConflicts(objVersionUpdates)

		' PERFECT.  We found no conflicts
		If arrConflicts Is Nothing OrElse arrConflicts.Rows.Count = 0 Then
			strMessage = "No conflicts found."
			Return Nothing
		End If

		strMessages = "Conflicts found:"

		arrVersion = colVersions.GetConflictingVersions(intDBVersion)

		GetConflicts = New Hashtable

		' Loop through versions conditionally for verbosity, and get the updates for the version
		For Each objUpdate In arrVersion

			' Any conflicts in here?
			objVersionUpdates = New ArrayList
			objVersionUpdates.AddRange(objUpdate.Updates)
			arrConflicts = objDB.GetTableConflicts(objVersionUpdates)
			If arrConflicts Is Nothing OrElse arrConflicts.Rows.Count = 0 Then
				Continue For
			End If

			' Create the message
			strMessages = strMessages & Environment.NewLine & Environment.NewLine & "DB Version " & objUpdate.Version & "  " & objUpdate.Name

			For Each objRow In arrConflicts.Rows
				strMessages = strMessages & Environment.NewLine & vbTab & vbTab & objRow.Item("table_name") & " is " & objRow.Item("conflict_type") & ".  Process as a replacement?"
			Next

			GetConflicts.Add(intCounter.ToString, objUpdate)
			intCounter += 1

		Next

		strMessage = strMessages

	End Function

	Public Shared Function ResolveConflicts(ByVal objDB As clsDB, ByVal colVersions As clsVersionCollection, ByVal arrProblemVersions As Hashtable) As String
		Dim colStrings As Hashtable
		Dim strKey As String
		Dim objVersion As clsVersionUpdate

		For Each strKey In arrProblemVersions.Keys
			objVersion = CType(arrProblemVersions(strKey), clsVersionUpdate)
			colStrings = colVersions.GetStrings(objVersion.Version)
			If colStrings Is Nothing Then
				Continue For
			End If
			objVersion.UpdateTableNames(colStrings)
			ResolveConflicts &= "DB Version " & objVersion.Version & ": " & String.Join(", ", colStrings.Keys.Cast(Of String)()) & " renamed." & Environment.NewLine
		Next

	End Function

	' Does this specific version contain new required screens?
	Public Shared Function IsUIUpdate(ByVal objDB As clsDB, ByVal colVersions As clsVersionCollection, ByVal intDBVersion As Integer) As Boolean
		Dim arrVersion As ArrayList

		' Get updates
		arrVersion = colVersions.GetUpdates(intDBVersion)

		' Loop through versions conditionally for verbosity, and get the updates for the version
		For Each objUpdate As clsVersionUpdate In arrVersion
			If objUpdate.UpdateType = clsVersionUpdate.enumUpdateType.UIUpdate Then
				Return True
			End If
		Next

	End Function

	''' <summary>
	''' Brings the database from its version to the current one as the profile, in the clsDB's
	''' transaction: the conflicts each version meets are resolved (after the user agrees, unless
	''' silent), a UI update is announced, each version's work is done and its version recorded; all
	''' is committed, or rolled back at the first failure. strMessage tells the outcome.
	''' </summary>
	Public Shared Function UpdateDatabase(ByVal objDB As clsDB, ByVal objProfile As TORMEVEL.clsProfile, ByVal blnSilentMode As Boolean, ByRef strMessage As String) As Boolean
		Try
			Dim intDBVersion As Integer = objDB.GetCurrentDBVersion()
			Dim colVersions As clsVersionCollection = BuildUpdateCollection()
			Dim colConflicts As Hashtable = GetConflicts(objDB, colVersions, intDBVersion, strMessage)
			If colConflicts IsNot Nothing AndAlso (blnSilentMode OrElse K1MsgBox(strMessage, TORMEVEL.frmMessageBox.enumMessageBoxType.YesNo, cAPPNAME, Nothing) = TORMEVEL.frmMessageBox.enumMessageBoxResult.Yes) Then
				ResolveConflicts(objDB, colVersions, colConflicts)
			End If
			For Each objUpdate As clsVersionUpdate In colVersions.GetUpdates(intDBVersion)
				Dim strConflict As String = ""
				If objUpdate.CheckVersionConflict(objDB, strConflict) Then
					If Not blnSilentMode AndAlso K1MsgBox("DB Version " & objUpdate.Version & "  " & objUpdate.Name & ": " & strConflict & "  Process as a replacement?", _
					 TORMEVEL.frmMessageBox.enumMessageBoxType.YesNo, cAPPNAME, Nothing) <> TORMEVEL.frmMessageBox.enumMessageBoxResult.Yes Then
						Throw New OperationCanceledException("The update was cancelled at version " & objUpdate.Version & ".")
					End If
					objUpdate.ResolveVersionConflict(objDB)
				End If
			Next
			If Not blnSilentMode AndAlso IsUIUpdate(objDB, colVersions, intDBVersion) Then
				K1MsgBox("This update changes the user interface: its users must start it again once the update is complete.", TORMEVEL.frmMessageBox.enumMessageBoxType.OK, cAPPNAME, Nothing)
			End If
			RunUpdateScript(objDB, colVersions, intDBVersion, objProfile)
			objDB.EndTransaction(True)
			strMessage = "The database has been updated from version " & intDBVersion & " to version " & Math.Max(intDBVersion, cCURRENT_DB_VERSION) & "."
			Return True
		Catch ex As Exception
			objDB.EndTransaction(False)
			' A next try (the wizard's Next again) runs in a transaction of its own.
			objDB.BeginTransaction()
			strMessage = "The database was not updated: " & ex.Message
			Return False
		End Try
	End Function

	Public Shared Sub RunUpdateScript(ByVal objDB As clsDB, ByVal colVersions As clsVersionCollection, ByVal intDBVersion As Integer, ByVal objProfile As TORMEVEL.clsProfile)
		Dim arrVersion As ArrayList
		Dim arrScripts As ArrayList
		Dim intCounter As Integer

		' Get updates
		arrVersion = colVersions.GetUpdates(intDBVersion)

		' For each one, build the DS, and run the generated SQL
		For intCounter = 0 To arrVersion.Count - 1

			' The version's own work, as its class does it
			CType(arrVersion(intCounter), clsVersionUpdate).RunVersionUpdateScript(objDB, objProfile)

			' Build the DS (this will call the DS builder passing the version on)
			arrScripts = CType(arrVersion(intCounter), clsVersionUpdate).BuildAllStoredProcedures(objDB, False)

			' Execute the SQL
			For Each strSQL As String In arrScripts
				objDB.ExecuteSQL(strSQL)
			Next

			' The database has reached this version
			objDB.SetCurrentDBVersion(CType(arrVersion(intCounter), clsVersionUpdate).Version)
		Next

	End Sub

End Class
