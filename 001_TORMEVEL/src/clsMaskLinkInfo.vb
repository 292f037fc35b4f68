Option Explicit On

''' <summary>
''' What a record page's link field links to.
''' </summary>
Public Class clsMaskLinkInfo

End Class
