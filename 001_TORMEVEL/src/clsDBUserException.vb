Option Strict On
Option Explicit On

''' <summary> Exception thrown to interrupt the execution of an operation on the database where the user
''' must be presented with a user message controlled by a resource file </summary>
Public Class clsDBUserException
  Inherits Exception

  'ErrorMessageID of the message - used to identify a specific resource entry
  Private m_intErrorMessageID As Integer

#Region "Constructor"
  ''' <summary> Constructor - provide a message resource ID </summary>
  ''' <param name="strMessage"></param>
  Public Sub New(ByVal strMessage As String)
    ' The base constructor runs first, so Me.Message holds strMessage before it is parsed.
    MyBase.New(strMessage)
    ' strMessage must be integer text within Int32 range, such as "1204". Anything else makes
    ' Integer.Parse throw, and the exception object is never created.
    m_intErrorMessageID = GetErrorNumber()
  End Sub
#End Region

#Region "Properties"
  ''' <summary> ErrorMessageID of the message </summary>
  ''' <value>Integer</value>
  ''' <remarks>Read-only. Use this to identify a specific resource entry</remarks>
  Public ReadOnly Property ErrorMessageID() As Integer
    Get
      ' The ID is fixed at construction and is the key ErrorMessage uses to look up the
      ' localized text.
      Return m_intErrorMessageID
    End Get
  End Property
#End Region

#Region "Methods"
  ''' <summary> Returns the ID value of a resource message </summary>
  ''' <returns>Returns the ID value of a resource message</returns>
  ''' <remarks>Throws an error if ID is not numeric</remarks>
  Private Function GetErrorNumber() As Integer

    ' Fetch error message number from the description
    Return Integer.Parse(Me.Message)

  End Function

  ''' <summary> Run the resource entry through the resource object and return a localized result string </summary>
  ''' <param name="objProfile">clsProfile object to be used to identify a language</param>
  ''' <returns>Localized string value of the resource</returns>
  ''' <remarks>Returns the resource value </remarks>
  Public Function ErrorMessage(ByVal objProfile As clsProfile) As String

    ' Return the associated string
    Return objProfile.GetResourceString(m_intErrorMessageID)

  End Function
#End Region

End Class
