''' <summary>
''' The column names of the users table that WSUsers keeps.
''' </summary>
Partial Public Class WSUsers
  Public Const col_userKey As String = "userKey"
  Public Const col_userLastCheckInDateTime As String = "userLastCheckInDateTime"
End Class
