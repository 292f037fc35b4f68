Option Explicit On

''' <summary>
''' The licence of one product kept in application state: its seats in use.
''' </summary>
Public Class clsLicenceInfo

End Class
