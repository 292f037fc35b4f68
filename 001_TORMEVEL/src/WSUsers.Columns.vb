''' <summary>
''' The column names of the users table that WSUsers keeps.
''' </summary>
Partial Public Class WSUsers
  ''' <summary>
  ''' The column names as text, one constant per column. Const values are copied into each caller
  ''' when it is compiled, so a renamed column reaches callers only after they are rebuilt.
  ''' </summary>
  Public Const col_userKey As String = "userKey"
  Public Const col_userStatus As String = "userStatus"
  Public Const col_userFirstName As String = "userFirstName"
  Public Const col_userLastName As String = "userLastName"
  Public Const col_userName As String = "userName"
  Public Const col_userDepartmentID As String = "userDepartmentID"
  Public Const col_userDepartmentName As String = "userDepartmentName"
  Public Const col_userSecurityID As String = "userSecurityID"
  Public Const col_userLastCheckInDateTime As String = "userLastCheckInDateTime"
End Class
