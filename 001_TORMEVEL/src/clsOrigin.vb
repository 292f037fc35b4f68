Option Explicit On

''' <summary>
''' Where the auto-number and auto-fill procedures take their values from.
''' </summary>
Public Class clsOrigin

    Public Enum OriginTypes
        giORIGIN_DATABASE = 1
    End Enum

End Class
