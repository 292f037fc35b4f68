Option Explicit On

Namespace Exceptions

    ''' <summary>
    ''' An error inside a user control, wrapping the exception that caused it.
    ''' </summary>
    Public Class ComponentException
        Inherits Exception

        Public Sub New(ByVal strMessage As String, ByVal exInner As Exception)
            MyBase.New(strMessage, exInner)
        End Sub

    End Class

End Namespace
