Option Explicit On

''' <summary>
''' Writes the pages' log messages to the trace listeners of the application.
''' </summary>
Public Class clsLogger

    Public Sub WriteVerbose(ByVal strMessage As String)
        System.Diagnostics.Trace.WriteLine(strMessage, "Verbose")
    End Sub

End Class
