Option Strict On
Option Explicit On

''' <summary> Exception thrown to interrupt the execution of an operation on the database 
''' where an index is corrupt </summary>
Public Class clsDBIndexException
  Inherits clsDBUserException

#Region "Constructor"

  ''' <summary> Constructor - provide a message resource ID </summary>
  ''' <param name="strMessage"></param>
  Public Sub New(ByVal strMessage As String)
    ' The message passes through to clsDBUserException, so strMessage must be a numeric resource
    ' ID or construction throws.
    MyBase.New(strMessage)
  End Sub

#End Region


End Class
