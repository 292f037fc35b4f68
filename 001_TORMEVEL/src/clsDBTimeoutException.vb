Option Strict On
Option Explicit On

''' <summary>
 ''' Exception thrown to interrupt the execution of an operation on the database 
 ''' where a timeout has expired.
''' </summary>
''' <remarks></remarks>
Public Class clsDBTimeoutException
	Inherits Exception

	#Region "Constructor"

   ''' <summary>
   ''' Constructor - provide an error message.
   ''' </summary>
   ''' <param name="strMessage"></param>
   ''' <remarks></remarks>
   Public Sub New(ByVal strMessage As String)
     ' Unlike clsDBUserException, the message is kept as free text and is not parsed as a
     ' resource ID.
     MyBase.New(strMessage)
   End Sub

	#End Region

End Class
