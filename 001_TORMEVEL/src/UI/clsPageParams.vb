Option Explicit On

Namespace UI

    ''' <summary>
    ''' One name and value handed to the page navigated to.
    ''' </summary>
    Public Class clsPageParams

        Public ReadOnly Name As String
        Public ReadOnly Value As String

        Public Sub New(ByVal strName As String, ByVal strValue As String)
            Name = strName
            Value = strValue
        End Sub

    End Class

End Namespace
