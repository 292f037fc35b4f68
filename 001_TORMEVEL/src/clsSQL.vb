Imports System
Imports System.Web
Imports System.Data.OleDb
Imports System.Security.Permissions
Imports System.Data.SqlClient
Imports Oracle.DataAccess.Client
Imports ISYS.Yosemite.Core

#Region "Class"


#Region "clsError"
''' <summary>
''' Records where an error happened (page and function) with its message and trace; the exception
''' constructors fill the message and trace through CreateErrorMessage, which hands the exception to
''' clsErrors.
''' </summary>
Public Class clsError
  '----------------------------------------------------------------------------------------------------------------------------------
#Region "Constructors"
  ''' <summary>
  ''' Generates an error object used to record information about
  ''' what went wrong.
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub New()
    '-------------------------------------------------------------------------------------------------------
  End Sub

  ''' <summary>
  ''' Generates an error object used to record information about
  ''' what went wrong.
  ''' </summary>
  ''' <param name="strPage">The page where the error occures</param>
  ''' <param name="strFunction">The function where the error occures</param>
  ''' <param name="strMessage">The error message</param>
  ''' <param name="strTrace">The stack trace of the error</param>
  ''' <remarks></remarks>
  Public Sub New(ByVal strPage As String, ByVal strFunction As String, ByVal strMessage As String, ByVal strTrace As String)
    '-------------------------------------------------------------------------------------------------------

    Me.ErrorPage = strPage
    Me.ErrorFunction = strFunction
    Me.ErrorMessage = strMessage
    Me.StackTrace = strTrace
  End Sub

  ''' <summary>
  ''' Generates an error object used to record information about
  ''' what went wrong.
  ''' </summary>
  ''' <param name="strPage">The page or control where the error occures</param>
  ''' <param name="strFunction">The function or event where the error occures</param>
  ''' <param name="ex">The exception object</param>
  ''' <remarks></remarks>
  Public Sub New(ByVal strPage As String, ByVal strFunction As String, ByVal ex As Exception)
    '-------------------------------------------------------------------------------------------------------
    Me.ErrorPage = strPage
    Me.ErrorFunction = strFunction
    Me.ErrorObj = ex

    ' Without a profile, no Table parameter is added.
    CreateErrorMessage()
  End Sub

  ''' <summary>
  ''' Generates an error object used to record information about
  ''' what went wrong.
  ''' </summary>
  ''' <param name="strPage">The page or control where the error occures</param>
  ''' <param name="strFunction">The function or event where the error occures</param>
  ''' <param name="ex">The exception object</param>
  ''' <param name="objProfile">The profile object</param>
  ''' <remarks></remarks>
  Public Sub New(ByVal strPage As String, ByVal strFunction As String, ByVal ex As Exception, ByVal objProfile As clsProfile)
    '-------------------------------------------------------------------------------------------------------
    Me.ErrorPage = strPage
    Me.ErrorFunction = strFunction
    Me.ErrorObj = ex

    ' The profile adds its current table's ID as the Table parameter.
    CreateErrorMessage(objProfile)

  End Sub

  ''' <summary>
  ''' Generates an error object used to record information about
  ''' what went wrong.
  ''' </summary>
  ''' <param name="strPage">The page or control where the error occures</param>
  ''' <param name="strFunction">The function or event where the error occures</param>
  ''' <param name="ex">The exception object</param>
  ''' <param name="objTable">The table object</param>
  ''' <remarks></remarks>
  Public Sub New(ByVal strPage As String, ByVal strFunction As String, ByVal ex As Exception, ByVal objProfile As clsProfile, ByVal objTable As clsTable)
    '-------------------------------------------------------------------------------------------------------

    Me.ErrorPage = strPage
    Me.ErrorFunction = strFunction
    Me.ErrorObj = ex

    ' The profile is used as in the four-argument constructor.
    CreateErrorMessage(objProfile)

  End Sub
#End Region

#Region "Declarations"
  Private m_strPage As String
  Private m_strFunction As String
  ''' <summary>
  ''' The exception the message and trace come from; CreateErrorMessage needs it set.
  ''' </summary>
  Private m_objError As Exception
  Private m_objTable As clsTable
  Private m_objProfile As clsProfile
  Private m_strMessage As String
  Private m_strTrace As String
#End Region

#Region "Properties"
  Public Property [ErrorPage]() As String
    '-------------------------------------------------------------------------------------------------------
    Get
      Return m_strPage
    End Get
    Set(ByVal Value As String)
      m_strPage = Value
    End Set
  End Property

  '-------------------------------------------------------------------------------------------------------
  Public Property [ErrorFunction]() As String
    '-------------------------------------------------------------------------------------------------------
    Get
      Return m_strFunction
    End Get
    Set(ByVal Value As String)
      m_strFunction = Value
    End Set
  End Property

  '-------------------------------------------------------------------------------------------------------
  Public Property [ErrorObj]() As Exception
    '-------------------------------------------------------------------------------------------------------
    Get
      Return m_objError
    End Get
    Set(ByVal Value As Exception)
      m_objError = Value
    End Set
  End Property

  Public Property [ErrorMessage]() As String
    '-------------------------------------------------------------------------------------------------------
    Get
      Return m_strMessage
    End Get
    Set(ByVal Value As String)
      m_strMessage = Value
    End Set
  End Property

  Public Property [StackTrace]() As String
    '-------------------------------------------------------------------------------------------------------
    Get
      Return m_strTrace
    End Get
    Set(ByVal Value As String)
      m_strTrace = Value
    End Set
  End Property
#End Region

#Region "Methods"
  ''' <summary>
  ''' Records an error at a location ("page:function") in the session's error collection, which
  ''' the error page shows.
  ''' </summary>
  Public Sub Report(ByVal strLocation As String, ByVal ex As Exception)
    ' Splits at the last colon: "Default.aspx:Page_Load" gives page "Default.aspx" and function
    ' "Page_Load", "a:b:c" gives page "a:b" and function "c", and text without a colon becomes the
    ' page with an empty function.
    Dim intColon As Integer = strLocation.LastIndexOf(":"c)
    Me.ErrorPage = If(intColon < 0, strLocation, strLocation.Substring(0, intColon))
    Me.ErrorFunction = If(intColon < 0, "", strLocation.Substring(intColon + 1))
    Me.ErrorObj = ex
    ' Message and trace are copied straight from the exception, not rebuilt through
    ' CreateErrorMessage.
    Me.ErrorMessage = ex.Message
    Me.StackTrace = ex.StackTrace
    gobjErrorCollection.Add(Me)
  End Sub

  ''' <summary>
  ''' Builds Function and Page parameters (plus Table when a profile is given) and lets clsErrors
  ''' derive the message and trimmed stack; ErrorObj must be set first, as clsErrors reads its
  ''' Message and StackTrace.
  ''' </summary>
  Public Sub CreateErrorMessage(Optional ByVal objProfile As clsProfile = Nothing)
    Dim objErr As clsErrors
    Dim colParaColl As clsParametersCollection

    colParaColl = New clsParametersCollection()
    If objProfile IsNot Nothing Then
      ' objProfile.CurrentTable must be set here, or reading its ID fails.
      colParaColl.Add("Table", objProfile.CurrentTable.ID)
    End If
    colParaColl.Add("Function", Me.ErrorFunction)
    colParaColl.Add("Page", Me.ErrorPage)
    ' Page and Function are already present, so clsErrors keeps these instead of adding its own
    ' defaults.
    objErr = New clsErrors(Me.ErrorObj, colParaColl, clsErrors.enumErrorType.User)
    ' ErrorMessage gets the clsErrors message, which carries the time after a slash.
    Me.ErrorMessage = objErr.ErrorMessage

    ' Stack is the trimmed trace that clsErrors built, not the exception's raw StackTrace.
    Me.StackTrace = objErr.Stack

  End Sub
#End Region
End Class
#End Region

#Region "clsErrorEventArgs"
''' <summary>
''' Event data naming the page and function where an error happened.
''' </summary>
Public Class clsErrorEventArgs
  Inherits EventArgs
  Private m_strPage As String
  Private m_strFunction As String
  Public Sub New()

  End Sub

  Public Sub New(ByVal strPage As String, ByVal strFunction As String)
    Me.ErrorPage = strPage
    Me.ErrorFunction = strFunction
  End Sub
  Public Property ErrorPage() As String
    Get
      Return m_strPage
    End Get
    Set(ByVal Value As String)
      m_strPage = Value
    End Set
  End Property

  Public Property ErrorFunction() As String
    Get
      Return m_strFunction
    End Get
    Set(ByVal Value As String)
      m_strFunction = Value
    End Set
  End Property

End Class
#End Region

#Region "clsErrors Class"

  Public Class clsErrors

#Region "Enumerations"

    ''' <summary>
    ''' NA is -1 and User 0; Minor, Major and Critical follow as 1, 2 and 3.
    ''' </summary>
    Enum enumErrorType
      NA = -1
      User = 0
      Minor
      Major
      Critical
    End Enum

#End Region 'Enumerations

#Region "Declarations"

    Private m_strClass As String
    Private m_strMethod As String
    Private m_arrParameters As clsParametersCollection
    Private m_strType As String
    Private m_eErrorType As enumErrorType
    Private m_intRating As Integer
    Private m_strStackTrace As String
    Private m_strMessage As String
    Private m_strHelpLink As String
    Private m_blnPublic As Boolean
    Private m_strMemberType As String
    Private m_intLastExecutionLine As Integer
    Private m_strTimeStamp As String
    Private m_strRawMessage As String
    Private m_strBaseFunction As String
    Private m_strBaseClass As String
#End Region 'Declarations

    ''' <summary>
    ''' Private, so every instance is built from an exception.
    ''' </summary>
    Private Sub New()

    End Sub

    Public Sub New(ByVal objException As Exception, _
                    ByVal colParamterCollection As clsParametersCollection)

      ' The two-argument form rates the error NA.
      Me.New(objException, colParamterCollection, enumErrorType.NA)

    End Sub

    Public Sub New(ByVal objException As Exception, _
              ByVal colParamterCollection As clsParametersCollection, _
              ByVal eErrorType As enumErrorType)

      ' TimeStamp is a String, so the current time is stored as text in the current culture's
      ' format.
      Me.TimeStamp = System.DateTime.Now
      ' The display message is the exception message, a slash and the current time;
      ' RawErrorMessage keeps the message alone.
      Me.ErrorMessage = objException.Message & "/" & System.DateTime.Now
      Me.m_strRawMessage = objException.Message
      Me.m_strHelpLink = objException.HelpLink
      Me.Parameters = colParamterCollection
      ' Type is the exception's full type name, such as System.InvalidOperationException.
      Me.m_strType = objException.GetType.FullName
      Me.m_eErrorType = eErrorType

      Dim strTempStackTrace As String, arrTempStackTrace As Array
      Dim strTempStackTraceItem As String, arrTempStackTraceItem As Array
      Dim strTempStackTraceItemMethod As String, arrWord As Array
      Dim blnMatchFound As Boolean

      ' The exception must have been thrown: an exception never thrown has no stack trace, and
      ' Split would then fail.
      strTempStackTrace = objException.StackTrace
      ' ClassName is the type declaring the method that threw, or "" when TargetSite is Nothing.
      Me.ClassName = If(objException.TargetSite Is Nothing, "", objException.TargetSite.DeclaringType.Name)
      Me.m_strStackTrace = ""

      ' The trace is split at line breaks; a single item means no break was found, and the split
      ' is retried with Environment.NewLine.
      arrTempStackTrace = strTempStackTrace.Split(vbNewLine)

      If arrTempStackTrace.Length = 1 Then
        arrTempStackTrace = strTempStackTrace.Split(System.Environment.NewLine)
      End If


      ' getLastExecutionLine always returns 0, so LastExecution is always 0.
      Me.m_intLastExecutionLine = getLastExecutionLine(arrTempStackTrace.GetValue(0))

      For Each strTempStackTraceItem In arrTempStackTrace

        If strTempStackTraceItem.IndexOf("Collections.Specialized") >= 0 Then

          strTempStackTraceItem = strTempStackTraceItem.Replace(vbVerticalTab, "")

        End If
        ' Only frames carrying the application's own "at" prefix tested here, and containing no
        ' "System" anywhere, are kept, so framework frames are dropped.
        If strTempStackTraceItem.ToString.IndexOf("at TORMEVEL") >= 0 AndAlso strTempStackTraceItem.IndexOf("System") < 0 Then
          ' Each kept frame is walked word by word, each word added as its own "Stack: at" line,
          ' with paths cut to the part after their last \ or /.
          arrTempStackTraceItem = strTempStackTraceItem.Split(" ")

          For Each strTempStackTraceItemMethod In arrTempStackTraceItem

            If blnMatchFound = False Then
              ' The word containing ClassName and one word after it are added, then the frame
              ' ends; an empty ClassName matches the first word, and blnMatchFound stays True for
              ' the rest of the trace, so each later frame adds only its first word.
              If strTempStackTraceItemMethod.IndexOf(Me.ClassName) >= 0 Then
                blnMatchFound = True
              End If

              arrWord = strTempStackTraceItemMethod.Split("\")
              If arrWord.Length <= 1 Then
                arrWord = strTempStackTraceItemMethod.Split("/")
              End If

              ' "C:\src\clsX.vb:line" becomes "clsX.vb:line".
              strTempStackTraceItemMethod = arrWord.GetValue(arrWord.Length - 1)

              Me.m_strStackTrace &= "Stack: at " & strTempStackTraceItemMethod & vbNewLine
            Else
              Me.m_strStackTrace &= "Stack: at " & strTempStackTraceItemMethod & vbNewLine
              Exit For
            End If
          Next

        End If
      Next

      ' Both helpers split the built stack at commas and look for an item containing all three
      ' searched texts; without one, the base class is "Error" and the base function "".
      Me.m_strBaseClass = getBaseClass(Me.m_strStackTrace)
      Me.m_strBaseFunction = getBaseFunction(Me.m_strStackTrace)



      'If parameters were not defined add base parameters.
      With Me.Parameters
        ' Defaults are added only for names the caller did not supply; Parameters must not be
        ' Nothing here.
        If Not .Contains("Page") Then .Add("Page", Me.ClassName)
        If Not .Contains("Function") Then .Add("Function", Me.BaseFunctionName)
      End With

    End Sub

    Public Property ClassName() As String
      '-------------------------------------------------------------------------------------------------------
      Get
        Return m_strClass
      End Get
      Set(ByVal Value As String)
        m_strClass = Value
      End Set
    End Property
    Public Property FunctionName() As String
      '-------------------------------------------------------------------------------------------------------
      Get
        Return m_strMethod
    End Get
      Set(ByVal Value As String)
        m_strMethod = Value
    End Set
    End Property
    Public Property BaseClassName() As String
      Get
        Return Me.m_strBaseClass
      End Get
      Set(ByVal value As String)
        Me.m_strBaseClass = value
      End Set
    End Property
    Public Property BaseFunctionName() As String
      Get
        Return m_strBaseFunction
      End Get
      Set(ByVal value As String)
        m_strBaseFunction = value
      End Set
    End Property
    Public ReadOnly Property Stack() As String
      '-------------------------------------------------------------------------------------------------------
      Get
        Return m_strStackTrace
      End Get
    End Property

    Public Property [Parameters]() As clsParametersCollection
      '-------------------------------------------------------------------------------------------------------
      Get
        Return m_arrParameters
      End Get
      Set(ByVal Value As clsParametersCollection)
        m_arrParameters = Value
      End Set
    End Property
    Public ReadOnly Property [Type]() As String
      '-------------------------------------------------------------------------------------------------------
      Get
        Return m_strType
      End Get
    End Property

    Public ReadOnly Property [Rating]() As enumErrorType
      '-------------------------------------------------------------------------------------------------------
      Get
        ' RateError always returns User, whatever ErrorNumber is; RatingText reports the type
        ' given to the constructor instead.
        Return RateError(Me.ErrorNumber)
      End Get
    End Property

    Public ReadOnly Property [RatingText]() As String
      '-------------------------------------------------------------------------------------------------------
      Get
        Return Me.m_eErrorType.ToString
      End Get
    End Property

    Public ReadOnly Property [ErrorNumber]() As Integer
      '-------------------------------------------------------------------------------------------------------
      Get
        ' The number is the text after the first colon of HelpLink: "help:42" gives 42, "a:b:c"
        ' tries to convert "b", and no link or no colon gives 0; non-numeric text throws
        ' InvalidCastException on conversion.
        If Me.HelpLink Is Nothing OrElse Me.HelpLink.IndexOf(":") < 0 Then Return 0
        Return Me.HelpLink.Split(":")(1)
      End Get
    End Property
    Public ReadOnly Property [HelpLink]() As String
      '-------------------------------------------------------------------------------------------------------
      Get
        Return m_strHelpLink
      End Get

    End Property

    Public Property [TimeStamp]() As String
      '-------------------------------------------------------------------------------------------------------
      Get
        Return Me.m_strTimeStamp
      End Get
      Set(ByVal Value As String)
        Me.m_strTimeStamp = Value
      End Set
    End Property


    Public ReadOnly Property [RawErrorMessage]() As String
      Get
        Return Me.m_strRawMessage
      End Get
    End Property

    Public Property [ErrorMessage]() As String
      Get

        Return Me.m_strMessage
      End Get
      Set(ByVal value As String)
        Me.m_strMessage = value
      End Set
    End Property

    Public ReadOnly Property [IsPublic]() As Boolean
      '-------------------------------------------------------------------------------------------------------
      Get
        Return Me.m_blnPublic
      End Get

    End Property

    Public ReadOnly Property [MemberType]() As String
      '-------------------------------------------------------------------------------------------------------
      Get
        Return Me.m_strMemberType
      End Get
    End Property

    Public ReadOnly Property [LastExecution]() As Integer
      '-------------------------------------------------------------------------------------------------------
      Get
        Return Me.m_intLastExecutionLine
      End Get
    End Property

    Private Function GetBaseClass(ByVal strStack As String) As String

      Dim arrStackItems As String()

      Dim strStackMember As String
      arrStackItems = strStack.Split(",")

      For Each strStackMember In arrStackItems
        If strStackMember.IndexOf("ISYS.Yosemite") > -1 AndAlso strStackMember.IndexOf(".js") > -1 AndAlso strStackMember.IndexOf(".aspx") > -1 Then
          ' Keeps the text up to and including ".aspx" (5 characters past its start), without the
          ' "Stack:" marker.
          Return strStackMember.Substring(0, strStackMember.LastIndexOf(".aspx") + 5).Replace("Stack:", "")
        End If
      Next
      Return "Error"
    End Function
    Private Function GetBaseFunction(ByVal strStack As String) As String

      Dim arrStackItems As String()
      Dim strStackMember As String
      arrStackItems = strStack.Split(",")

      For Each strStackMember In arrStackItems
        If strStackMember.IndexOf("ISYS.Yosemite") > -1 AndAlso strStackMember.IndexOf(".js") > -1 AndAlso strStackMember.IndexOf(".aspx") > -1 Then
          ' Skips ".aspx" and one more character, then trims, so "... Default.aspx Page_Load"
          ' gives "Page_Load".
          Return (strStackMember.Substring(strStackMember.LastIndexOf(".aspx") + 6)).Trim
        End If
      Next
      Return ""

    End Function

    Private Function getLastExecutionLine(ByVal strStack As String) As Integer

      Return 0

    End Function

    Private Function RateError(ByVal intErrorNumber As Integer) As enumErrorType

      Return enumErrorType.User
    End Function

  End Class
#End Region

#Region "clsExpectedMethod Class"

   ''' <summary>
   ''' Pairs a control name and method ID with an event handler; nothing in this class calls the
   ''' handler.
   ''' </summary>
   Public Class clsExpectedMethod

#Region "Declarations"

    Private m_intMethodID As Integer
    Private m_objEvent As EventHandler
    Private m_strControlName As String

#End Region 'Declarations

#Region "Constructors"

    Public Sub New()

    End Sub

    Public Sub New(ByVal strName As String, _
                    ByVal intMethodID As Integer, _
                    ByVal objEvent As EventHandler)

      m_intMethodID = intMethodID
      m_objEvent = objEvent
      m_strControlName = strName

    End Sub

#End Region 'Constructors

#Region "Properties"
    '-------------------------------------------------------------------------------------------------------
    Public ReadOnly Property [MethodID]() As Integer
      '-------------------------------------------------------------------------------------------------------
      Get
        Return m_intMethodID
      End Get
    End Property
    '-------------------------------------------------------------------------------------------------------
    Public ReadOnly Property [MethodEvent]() As EventHandler
      '-------------------------------------------------------------------------------------------------------
      Get
        Return m_objEvent
      End Get
    End Property
    '-------------------------------------------------------------------------------------------------------
    Public ReadOnly Property [ControlName]() As String
      '-------------------------------------------------------------------------------------------------------
      Get
        Return m_strControlName
      End Get
    End Property
#End Region

  End Class
#End Region

#End Region

#Region "clsSQL Class"
''' <summary>
''' Builds a SELECT from its tables, fields, filters and sort order. Fields are written
''' "table, field"; a filter compares with another "table, field" or with a value, which goes
''' into the statement as a parameter.
''' </summary>
Public Class clsSQL
  ''' <summary>
  ''' Tables, fields, filters and sort keys are kept in the order added, and the statement lists
  ''' them in that order.
  ''' </summary>
  Private ReadOnly m_colTables As New ArrayList
  Private ReadOnly m_colFields As New ArrayList
  Private ReadOnly m_colFilters As New ArrayList
  Private ReadOnly m_colOrderBy As New ArrayList
  ''' <summary>
  ''' Rebuilt by every ToString(objDatabase) call; it is empty before the first call.
  ''' </summary>
  Private ReadOnly m_colValues As New ArrayList

  ''' <summary>The tables joined so far, comma separated.</summary>
  Public ReadOnly Property Tables() As String
    Get
      ' Example: after AppendTables("a, b") this gives "a, b", names as added and not passed
      ' through SQLWord.
      Return String.Join(", ", CType(m_colTables.ToArray(GetType(String)), String()))
    End Get
  End Property

  ''' <summary>The values the filters compare with, in parameter order (p0, p1, ...).</summary>
  Public ReadOnly Property Values() As ArrayList
    Get
      Return m_colValues
    End Get
  End Property

  ''' <summary>Adds tables (comma separated); strExisting names those already there, which are not added twice.</summary>
  Public Sub AppendTables(ByVal strTables As String, Optional ByVal strExisting As String = "")
    ' Pieces are trimmed and blank ones skipped; a name already in the list (exact, case-sensitive
    ' match) is skipped, so "tblforeign, flink_fields" adds two tables and adding either again
    ' adds none.
    For Each strTable As String In strTables.Split(","c)
      If strTable.Trim <> "" AndAlso Not m_colTables.Contains(strTable.Trim) Then m_colTables.Add(strTable.Trim)
    Next
  End Sub

  Public Sub AppendFieldList(ByVal strTableField As String, Optional ByVal strAlias As String = "")
    ' An empty alias means no AS clause.
    m_colFields.Add(New String() {strTableField, strAlias})
  End Sub

  Public Sub AppendFilter(ByVal strTableField As String, ByVal strOperator As String, ByVal objValue As Object)
    ' Whether objValue is a column or a parameter is decided in ToString: a String containing a
    ' comma is a column, and anything else, such as 5 or "1", becomes a parameter.
    m_colFilters.Add(New Object() {strTableField, strOperator, objValue})
  End Sub

  Public Sub AppendOrderBy(ByVal strTableField As String)
    m_colOrderBy.Add(strTableField)
  End Sub

  ''' <summary>
  ''' The text after the last comma is the field and the text before the first comma the table: "t,
  ''' f" gives SQLWord(t) &amp; "." &amp; SQLWord(f), "*" is left unconverted, text without a comma
  ''' gives the field alone, and "a,b,c" gives table a with field c.
  ''' </summary>
  Private Shared Function Column(ByVal strTableField As String, ByVal objDatabase As clsDatabaseBase) As String
    Dim arrParts() As String = strTableField.Split(","c)
    Dim strField As String = arrParts(arrParts.Length - 1).Trim
    If strField <> "*" Then strField = objDatabase.SQLWord(strField)
    If arrParts.Length = 1 Then Return strField
    Return objDatabase.SQLWord(arrParts(0).Trim) & "." & strField
  End Function

  ''' <summary>The statement in the database's dialect.</summary>
  Public Overloads Function ToString(ByVal objDatabase As clsDatabaseBase) As String
    Dim colParts As New ArrayList
    For Each arrField As String() In m_colFields
      ' Each field becomes its Column form, followed by " AS " and the alias when one was given.
      colParts.Add(Column(arrField(0), objDatabase) & If(arrField(1) = "", "", " AS " & objDatabase.SQLWord(arrField(1))))
    Next
    Dim colTables As New ArrayList
    For Each strTable As String In m_colTables
      colTables.Add(objDatabase.SQLWord(strTable))
    Next
    ' Tables are listed comma separated, so joins come only from the WHERE conditions.
    Dim strSQL As String = "SELECT " & String.Join(", ", CType(colParts.ToArray(GetType(String)), String())) & " FROM " & String.Join(", ", CType(colTables.ToArray(GetType(String)), String()))
    ' Values is cleared and refilled as filters are written, so after this call it holds exactly
    ' this statement's parameter values, numbered from p0.
    m_colValues.Clear()
    Dim colWhere As New ArrayList
    For Each arrFilter As Object() In m_colFilters
      Dim strRight As String
      ' Example: filters ("t,a", "=", "u,b"), ("t,c", "!=", "1") and ("t,d", "=", 5) give t.a =
      ' u.b AND t.c <> p0 AND t.d = p1 with Values "1" and 5, names as SQLWord and ParameterName
      ' render them.
      If TypeOf arrFilter(2) Is String AndAlso CStr(arrFilter(2)).Contains(",") Then
        strRight = Column(CStr(arrFilter(2)), objDatabase)
      Else
        ' The parameter index is the count of values already added, so names stay consecutive even
        ' when column filters come between.
        strRight = objDatabase.ParameterName("p" & m_colValues.Count.ToString)
        m_colValues.Add(arrFilter(2))
      End If
      ' "!=" is the only operator rewritten, to "<>"; any other operator text goes into the
      ' statement as given.
      colWhere.Add(Column(CStr(arrFilter(0)), objDatabase) & " " & If(CStr(arrFilter(1)) = "!=", "<>", CStr(arrFilter(1))) & " " & strRight)
    Next
    ' All conditions are joined with AND; no WHERE is written when there are none.
    If colWhere.Count > 0 Then strSQL &= " WHERE " & String.Join(" AND ", CType(colWhere.ToArray(GetType(String)), String()))
    If m_colOrderBy.Count > 0 Then
      Dim colOrder As New ArrayList
      For Each strTableField As String In m_colOrderBy
        colOrder.Add(Column(strTableField, objDatabase))
      Next
      ' Sort keys go through Column like fields, with no direction, so the database's default
      ' ascending order applies.
      strSQL &= " ORDER BY " & String.Join(", ", CType(colOrder.ToArray(GetType(String)), String()))
    End If
    Return strSQL
  End Function
End Class
#End Region
