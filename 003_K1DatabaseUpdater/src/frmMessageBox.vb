Namespace Global.TORMEVEL

    ''' <summary>
    ''' The message box of TORMEVEL's Windows programs: its kinds and answers, shown through
    ''' WinForms' own message box.
    ''' </summary>
    Public Class frmMessageBox
        Inherits Form

        Public Enum enumMessageBoxType
            OK
            YesNo
        End Enum

        Public Enum enumMessageBoxResult
            OK
            Yes
            No
        End Enum

    End Class

    Public Module modMessageBox

        ''' <summary>Shows the message (as an error when blnErrorMessage) and appends it to strLogFile when one is given.</summary>
        Public Function MsgBox(ByVal strMessage As String, ByVal blnErrorMessage As Boolean, ByVal eType As frmMessageBox.enumMessageBoxType, ByVal strLogFile As String) As frmMessageBox.enumMessageBoxResult
            Return MsgBox(strMessage, eType, If(blnErrorMessage, K1DatabaseUpdater.modMain.cAPPNAME & " - Error", K1DatabaseUpdater.modMain.cAPPNAME), strLogFile)
        End Function

        Public Function MsgBox(ByVal strMessage As String, ByVal eType As frmMessageBox.enumMessageBoxType, ByVal strTitle As String, ByVal strLogFile As String) As frmMessageBox.enumMessageBoxResult
            ' Asked on a worker thread (the update's), the box is shown on the windows' thread, so the windows it disables meanwhile (their timers too) come back there.
            Dim objOwner As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault()
            If objOwner IsNot Nothing AndAlso objOwner.InvokeRequired Then Return CType(objOwner.Invoke(New Func(Of frmMessageBox.enumMessageBoxResult)(Function() MsgBox(strMessage, eType, strTitle, strLogFile))), frmMessageBox.enumMessageBoxResult)
            If strLogFile <> "" Then IO.File.AppendAllText(strLogFile, Date.Now.ToString("s") & " " & strMessage & Environment.NewLine)
            Select Case MessageBox.Show(strMessage, strTitle, If(eType = frmMessageBox.enumMessageBoxType.YesNo, MessageBoxButtons.YesNo, MessageBoxButtons.OK))
                Case DialogResult.Yes : Return frmMessageBox.enumMessageBoxResult.Yes
                Case DialogResult.No : Return frmMessageBox.enumMessageBoxResult.No
                Case Else : Return frmMessageBox.enumMessageBoxResult.OK
            End Select
        End Function

    End Module

End Namespace
