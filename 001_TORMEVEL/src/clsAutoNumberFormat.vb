' Describes an auto-number format as a string of literal text and bracketed keywords, and uses it
' to build an input mask, check a typed value and generate new values. CreateMask, Validate,
' Generate, Compare and IsSequenceAutoNumber each first split the format into tokens. They then
' walk the tokens in order, while a position counter advanced by TokenMaskLength tracks where each
' token sits in the mask string. Formats without date keywords draw numbers from a counter, either
' the format's own SequentialNumberLastValue or one per multiple-sequence row, and store it at
' once through Save or the caller's transaction. Formats with date keywords draw no counter and
' are checked against the database's day instead.
Imports System.Text.RegularExpressions
Imports K1Controls.clsSharedConstants

Public Class clsAutoNumberFormat
  Inherits clsDBObjBase
  Private m_strFormat As String
  ''' <summary>
  ''' The number of digits the [SEQUENCE] keyword takes in the mask, and the width passed to
  ''' PadNumber; zero or less gives the keyword no mask characters and no generated number.
  ''' </summary>
  Private m_intSequentialNumberLength As Integer
  Private m_blnSequentialNumberPad As Boolean
  ''' <summary>
  ''' The last number handed out for this format; GetNextSequenceNumber raises it by one and stores
  ''' it before returning, and Save's own UPDATE writes this column.
  ''' </summary>
  Private m_intSequentialNumberLastValue As Integer
  ''' <summary>
  ''' A non-empty value switches the format to one counter per multiple-sequence row instead of
  ''' SequentialNumberLastValue (see IsMultipleSequence).
  ''' </summary>
  Private m_strMultipleSequenceMask As String

  Private m_colAutoNumberFormatMultipleSequences As clsAutoNumberFormatMultipleSequenceDictionary

  ''' <summary>
  ''' The tokens of m_strFormat, indexed from 1, with text runs and bracketed keywords in format
  ''' order; each TokeniseFormatString call rebuilds them from scratch.
  ''' </summary>
  Private m_Tokens As Collection

  'Set when using Clone_AllObjects attribute to remember original value
  Private m_strRollbackValue As String

  Public Property Format() As String
    Get
      Format = Me.m_strFormat
    End Get
    Set(Value As String)
      Me.m_strFormat = Value
    End Set
  End Property
  Public Property SequentialNumberLength() As Integer
    Get
      SequentialNumberLength = Me.m_intSequentialNumberLength
    End Get
    Set(Value As Integer)
      Me.m_intSequentialNumberLength = Value
    End Set
  End Property
  Public Property SequentialNumberPad() As Boolean
    Get
      SequentialNumberPad = Me.m_blnSequentialNumberPad
    End Get
    Set(Value As Boolean)
      Me.m_blnSequentialNumberPad = Value
    End Set
  End Property
  Public Property SequentialNumberLastValue() As Integer
    Get
      SequentialNumberLastValue = Me.m_intSequentialNumberLastValue
    End Get
    Set(Value As Integer)
      Me.m_intSequentialNumberLastValue = Value
    End Set
  End Property
  Public Property MultipleSequenceMask() As String
    Get
      MultipleSequenceMask = Me.m_strMultipleSequenceMask
    End Get
    Set(Value As String)
      Me.m_strMultipleSequenceMask = Value
    End Set
  End Property

  Public ReadOnly Property AutoNumberFormatMultipleSequences() As clsAutoNumberFormatMultipleSequenceDictionary
    Get
      Return Me.m_colAutoNumberFormatMultipleSequences
    End Get
  End Property

  ''' <summary>
  ''' Generate writes the counter here, as text, before it draws any number.
  ''' </summary>
  Public Property RollbackValue As String
    Get
      Return Me.m_strRollbackValue
    End Get
    Set(value As String)
      Me.m_strRollbackValue = value
    End Set
  End Property

  Public Sub New()
    MyBase.New()

  End Sub

  ''' <summary>
  ''' Loads a format from a data row; CBool on the pad column needs a non-null value, because
  ''' converting DBNull to Boolean throws.
  ''' </summary>
  Private Sub New(objDR As System.Data.DataRow, objDatabase As clsDatabaseBase)
    MyBase.New(objDR, objDatabase)
    With objDatabase.SystemField
      m_strFormat = GetString(objDR(.cFORMAT))
      m_intSequentialNumberLength = GetInt(objDR(.cSEQUENTIALNUMBERLENGTH))
      m_blnSequentialNumberPad = CBool(objDR(.cSEQUENTIALNUMBERPAD))
      m_intSequentialNumberLastValue = GetInt(objDR(.cSEQUENTIALNUMBERLASTVALUE))
      m_strMultipleSequenceMask = GetString(objDR(.cMULTIPLESEQUENCEMASK))
    End With
  End Sub

  ''' <summary>The common columns, then the counter: what Generate and Validate keep of a format.</summary>
  Public Overrides Sub Save(ByVal objTransaction As clsTransaction)
    MyBase.Save(objTransaction)
    ' The base Save runs first, then this UPDATE writes the counter, with p0 and p1 bound in array
    ' order to the counter and the ID, and it is handed objTransaction.
    Me.Database.ExecuteByValues("UPDATE " & Me.Database.SQLWord(Me.TableName) & " SET SequentialNumberLastValue = " & Me.Database.ParameterName("p0") _
     & " WHERE ID = " & Me.Database.ParameterName("p1"), New Object() {m_intSequentialNumberLastValue, Me.ID}, objTransaction)
  End Sub

  Public Shared Function GetItem(intID As Integer, objDatabase As clsDatabaseBase) As clsAutoNumberFormat
    Dim objAutoNumberFormat As clsAutoNumberFormat

    objAutoNumberFormat = objDatabase.ExecSP_fnclsAutoNumberFormat_Get(clsOrigin.OriginTypes.giORIGIN_DATABASE, intID)

    Return objAutoNumberFormat
  End Function

  Public Shared Function GetList(objDatabase As clsDatabaseBase) As clsAutoNumberFormatDictionary
    Dim colclsAutoNumberFormats As clsAutoNumberFormatDictionary

    colclsAutoNumberFormats = objDatabase.ExecSPCol_fnclsAutoNumberFormats_Get(clsOrigin.OriginTypes.giORIGIN_DATABASE)

    Return colclsAutoNumberFormats
  End Function

  ''' <summary>
  ''' Example: "INV-[YY]-[SEQUENCE]" gives the tokens "INV-", "[YY]", "-" and "[SEQUENCE]". An empty
  ''' format gives no tokens, because the loop condition 1 &lt;= 0 fails at once.
  ''' </summary>
  Private Sub TokeniseFormatString()
    'Purpose:
    '  To break up the format string into keywords and text.
    Dim intStartPosition As Integer
    Dim intFoundPosition As Integer
    Dim intLength As Integer
    Dim strToken As String

    m_Tokens = New Collection

    intLength = Len(m_strFormat)
    intStartPosition = 1

    Do While intStartPosition <= intLength
      intFoundPosition = InStr(intStartPosition, m_strFormat, "[")

      If intFoundPosition Then
        ' Text before the bracket becomes its own token only when there is some; a bracket at the
        ' start position goes straight to the keyword, and the "]" search then begins at that "[".
        If intFoundPosition > intStartPosition Then
          strToken = Mid$(m_strFormat, intStartPosition, intFoundPosition - intStartPosition)
          m_Tokens.Add(strToken)
          intStartPosition = intFoundPosition
        End If

        intFoundPosition = InStr(intStartPosition, m_strFormat, "]")

        If intFoundPosition Then
          ' The keyword token keeps both brackets so it can be matched against the
          ' clsFormatSpecifier constants as it is; bracketed text that is not a keyword, such as
          ' "[X]", stays whole and is later handled as literal text.
          strToken = Mid$(m_strFormat, intStartPosition, intFoundPosition - intStartPosition + 1)
          m_Tokens.Add(strToken)
          intStartPosition = intFoundPosition + 1
        Else
          'Error - Closing square bracket missing.
          'Treat as text and add the rest of the format.

          strToken = Mid$(m_strFormat, intStartPosition)
          m_Tokens.Add(strToken)
          intStartPosition = intLength + 1
        End If
      Else
        strToken = Mid$(m_strFormat, intStartPosition)
        m_Tokens.Add(strToken)
        intStartPosition = intLength + 1
      End If
    Loop

  End Sub

  ''' <summary>
  ''' Turns the format into a mask: A for a letter, 9 for a digit, * for any character,
  ''' SequentialNumberLength zeros for the sequence, 00 for each day, month or two-digit year
  ''' keyword and 0000 for a four-digit year. Example: "INV-[YY][SEQUENCE]" with length 4 gives
  ''' "INV-" &amp; "00" &amp; "0000" = "INV-000000". TokenMaskLength must give each token the same
  ''' width as here, or Validate and Generate read the wrong characters.
  ''' </summary>
  Public Function CreateMask() As String
    Dim strMask As String
    Dim intLoop As Integer
    Dim strToken As String

    TokeniseFormatString()

    strMask = ""

    For intLoop = 1 To m_Tokens.Count
      strToken = CStr(m_Tokens(intLoop))

      Select Case strToken
        Case clsFormatSpecifier.cLETTER
          strMask = strMask & "A"

        Case clsFormatSpecifier.cNUMBER
          strMask = strMask & "9"

        Case clsFormatSpecifier.cANY
          strMask = strMask & "*"

        Case clsFormatSpecifier.cSEQUENCE
          If m_intSequentialNumberLength > 0 Then
            strMask = strMask & New String("0"c, m_intSequentialNumberLength)
          End If

        Case clsFormatSpecifier.cD
          strMask = strMask & "00"

        Case clsFormatSpecifier.cDD
          strMask = strMask & "00"

        Case clsFormatSpecifier.cM
          strMask = strMask & "00"

        Case clsFormatSpecifier.cMM
          strMask = strMask & "00"

        Case clsFormatSpecifier.cYY
          strMask = strMask & "00"

        Case clsFormatSpecifier.cYYYY
          strMask = strMask & "0000"

        Case Else
          ' CChar takes the token's first character, so a text token that starts with [, ] or \
          ' gets one backslash in front of the whole token; for example, an unclosed "[AB" becomes
          ' "\[AB".
          If IsControlChar(CChar(strToken)) Then
            strMask = strMask & "\"
          End If

          strMask = strMask & strToken
      End Select
    Next intLoop

    Return strMask

  End Function

  ''' <summary>
  ''' Checks objMask's SequenceMask against the format. Then, when the value holds a sequence
  ''' number, it either stores the counter or checks the date. Errors are reported through
  ''' objMask.ValueAutoNumberError before the method returns. objMultipleSequence is ByRef because a
  ''' newly created multiple-sequence row replaces it.
  ''' </summary>
  Public Sub Validate(Application As System.Web.HttpApplicationState, objMask As clsMaskObj, ByRef objMultipleSequence As clsAutoNumberFormatMultipleSequence, objTransaction As clsTransaction)
    Dim intLoop As Integer
    Dim blnOK As Boolean
    Dim strToken As String
    Dim valueAutoNumberError As clsValueAutoNumberError
    Dim intID As Integer

    TokeniseFormatString()

    'Fault 5080
    '  Need to validate that the length of the number is the same as that of the mask.
    '  For some reason a mask of "A990" allows a value of "A9990", and, a mask of "A9990" 
    '  allows a value of "A990" and the clsMasks.validate does not pick up the problem.
    If Len(Me.CreateMask()) <> Len(objMask.SequenceMask) Then
      objMask.ValueAutoNumberError = 1

      valueAutoNumberError = New clsValueAutoNumberError
      valueAutoNumberError.DuplicateCheck = False
      valueAutoNumberError.ErrorAlert = clsValueAutoNumberError.ErrorAlertTypes.Stop
      valueAutoNumberError.ErrorText = Replace(clsAutoNumberFormat.clsErrorMessage.cINCOMPLETE, "[FIELD]", objMask.Caption)
      ' FormatCaption is overwritten with Me.Format only below, so this message shows the caption
      ' the mask already carried.
      valueAutoNumberError.ErrorText = Replace(valueAutoNumberError.ErrorText, "[FORMAT]", objMask.FormatCaption)
      objMask.ValueAutoNumberError(1) = valueAutoNumberError
      Exit Sub
    End If

    objMask.FormatCaption = Me.Format
    ' The mask gets the format text and the current counter before the per-token checks, so the
    ' later messages name this format.
    objMask.SequentialNumberLastValue = Me.SequentialNumberLastValue

    ' intPosition is the 1-based index into SequenceMask where the current token starts, and it
    ' advances by TokenMaskLength after every token, including literal text and [ANY]. Example: in
    ' "A[NUMBER]" the keyword is checked at position 2, since "A" takes one character.
    Dim intPosition As Integer = 1
    For intLoop = 1 To m_Tokens.Count
      blnOK = True
      strToken = CStr(m_Tokens(intLoop))

      Select Case strToken
        Case clsFormatSpecifier.cLETTER

          ' A letter, number or date keyword turns an OvertypeMatch mask into Any; other tokens
          ' leave ValidUsing alone.
          If objMask.ValidUsing = clsMaskConstants.ValidUsingTypes.OvertypeMatch Then
            objMask.ValidUsing = clsMaskConstants.ValidUsingTypes.Any
          End If

          ' The character at the token's position in SequenceMask.
          If Not IsLetter(objMask.SequenceMask.Substring(intPosition - 1, 1)) Then
            blnOK = False
          End If

        Case clsFormatSpecifier.cNUMBER

          If objMask.ValidUsing = clsMaskConstants.ValidUsingTypes.OvertypeMatch Then
            objMask.ValidUsing = clsMaskConstants.ValidUsingTypes.Any
          End If

          If Not IsNumber(objMask.SequenceMask.Substring(intPosition - 1, 1)) Then
            blnOK = False
          End If

        Case clsFormatSpecifier.cANY

          'Do nothing.

        Case clsFormatSpecifier.cSEQUENCE

          'Do nothing.

        Case clsFormatSpecifier.cD, clsFormatSpecifier.cM, clsFormatSpecifier.cDD, clsFormatSpecifier.cMM, clsFormatSpecifier.cYY, clsFormatSpecifier.cYYYY

          If objMask.ValidUsing = clsMaskConstants.ValidUsingTypes.OvertypeMatch Then
            objMask.ValidUsing = clsMaskConstants.ValidUsingTypes.Any
          End If

          ' Date keywords are checked by the mask itself through PartMatchesMask, which gets the
          ' keyword and the whole SequenceMask rather than the character at intPosition.
          blnOK = objMask.PartMatchesMask(strToken, objMask.SequenceMask)

      End Select
      intPosition += TokenMaskLength(strToken)

      ' The first failing token ends the check with the general cDEFAULT message, and later tokens
      ' are not examined.
      If Not blnOK Then
        objMask.ValueAutoNumberError = 1

        valueAutoNumberError = New clsValueAutoNumberError
        valueAutoNumberError.DuplicateCheck = False
        valueAutoNumberError.ErrorAlert = clsValueAutoNumberError.ErrorAlertTypes.Stop
        valueAutoNumberError.ErrorText = Replace(clsAutoNumberFormat.clsErrorMessage.cDEFAULT, "[FIELD]", objMask.Caption)
        valueAutoNumberError.ErrorText = Replace(valueAutoNumberError.ErrorText, "[FORMAT]", objMask.FormatCaption)
        objMask.ValueAutoNumberError = valueAutoNumberError
        Exit Sub
      End If
    Next intLoop

    'Fault 5009 - Check if sequence already exists
    If HasSequenceBeenEntered(objMask.Value) = True Then
      If IsSequenceAutoNumber() = True Then
        'Call Save for sequences of an auto number.
        If IsMultipleSequence() Then
          ' A zero ID means the association lookup did not give exactly one row, or the
          ' transaction refused the save.
          intID = CreateMultipleSequenceValue(Application, objMultipleSequence.ExternalID, objTransaction)

          If intID Then
            objMultipleSequence = clsAutoNumberFormatMultipleSequence.GetItem(intID, Me.Database)
          Else
            objMask.ValueAutoNumberError = 1

            valueAutoNumberError = New clsValueAutoNumberError
            valueAutoNumberError.DuplicateCheck = False
            valueAutoNumberError.ErrorAlert = clsValueAutoNumberError.ErrorAlertTypes.Stop
            valueAutoNumberError.ErrorText = Replace(clsAutoNumberFormat.clsErrorMessage.cINVALIDMULTIPLESEQUENCES, "[FIELD]", objMask.Caption)
            valueAutoNumberError.ErrorText = Replace(valueAutoNumberError.ErrorText, "[FORMAT]", objMask.FormatCaption)
            ' This branch does not exit; blnOK is reassigned only by Compare, so here it keeps the
            ' value the token loop left.
            objMask.ValueAutoNumberError(1) = valueAutoNumberError
          End If
        Else
          Save()
        End If
      Else
        ' Formats with dates are not stored; instead, the value must contain today's date parts
        ' (see Compare).
        blnOK = Compare(objMask)
      End If

      If Not blnOK Then
        objMask.ValueAutoNumberError = 1

        valueAutoNumberError = New clsValueAutoNumberError
        valueAutoNumberError.DuplicateCheck = False
        valueAutoNumberError.ErrorAlert = clsValueAutoNumberError.ErrorAlertTypes.Stop
        valueAutoNumberError.ErrorText = Replace(clsAutoNumberFormat.clsErrorMessage.cDEFAULT, "[FIELD]", objMask.Caption)
        valueAutoNumberError.ErrorText = Replace(valueAutoNumberError.ErrorText, "[FORMAT]", objMask.FormatCaption)
        objMask.ValueAutoNumberError = valueAutoNumberError
        Exit Sub
      End If
    End If

  End Sub

  ''' <summary>
  ''' Builds a new value from the format and writes it to objMask.Value. Letter, number and any
  ''' keywords copy the character at the token's position in SequenceMask, and literal text is
  ''' copied as it is. Date keywords use the database's day. The sequence keyword draws and stores
  ''' the next counter only for formats without dates.
  ''' </summary>
  Public Sub Generate(Application As System.Web.HttpApplicationState, _
                      objMask As clsMaskObj, objTable As clsTable, _
                      ByRef objMultipleSequence As clsAutoNumberFormatMultipleSequence, _
                      objTransaction As clsTransaction)
    Dim intLoop As Integer
    Dim strToken As String
    Dim strValue As String
    Dim strNumericCharacters As String
    Dim strNumber As String
    Dim dtToday As Date
    Dim strSequenceMask As String
    Dim intID As Integer

    'Remember original last assigned value
    RollbackValue = Me.SequentialNumberLastValue.ToString

    TokeniseFormatString()

    strSequenceMask = objMask.SequenceMask
    strValue = ""

    Dim intPosition As Integer = 1
    For intLoop = 1 To m_Tokens.Count
      strToken = CStr(m_Tokens(intLoop))

      Select Case strToken
        Case clsAutoNumberFormat.clsFormatSpecifier.cLETTER, clsAutoNumberFormat.clsFormatSpecifier.cNUMBER, clsAutoNumberFormat.clsFormatSpecifier.cANY
          ' Mid$ past the end of SequenceMask returns an empty string, so a short mask leaves that
          ' character out.
          strValue = strValue & Mid$(strSequenceMask, intPosition, 1)

        Case clsAutoNumberFormat.clsFormatSpecifier.cSEQUENCE
          ' The run of "0" characters at the token's position in the mask.
          strNumericCharacters = objMask.GetConsecutiveMaskCharacters("0"c, intPosition - 1, strSequenceMask)

          ' For a format with dates, the [SEQUENCE] keyword adds nothing to the value.
          If Me.SequentialNumberLength > 0 Then
            ' IsSequenceAutoNumber tokenises again and replaces m_Tokens while this loop runs; the
            ' loop still sees the same tokens as long as m_strFormat is unchanged.
            If IsSequenceAutoNumber() = True Then
              If Me.IsMultipleSequence() Then
                ' Each draw raises and stores a counter at once, so a number is used up even if
                ' the value is later replaced. Example: a last value of 41 and a length of 4 draw
                ' 42, which is passed to PadNumber with width 4.
                strNumber = CStr(GetNextMultipleSequenceNumber(objMultipleSequence.ID, objTransaction))
              Else
                strNumber = CStr(GetNextSequenceNumber(objTransaction))
              End If

              strValue = strValue & PadNumber(strNumber, Me.SequentialNumberLength)
            End If
          End If

        Case clsAutoNumberFormat.clsFormatSpecifier.cD
          ' Today is shifted by the day offset the database returns, and each date keyword repeats
          ' this call.
          dtToday = DateAdd(DateInterval.Day, gobjDatabase.ExecSP_fnlngGetTodaysDateOffset(clsOrigin.OriginTypes.giORIGIN_DATABASE), Today)
          ' [D] and [DD] produce the same text here, as do [M] and [MM].
          strValue = strValue & PadNumber(dtToday.Day.ToString)

        Case clsAutoNumberFormat.clsFormatSpecifier.cDD
          dtToday = DateAdd(DateInterval.Day, gobjDatabase.ExecSP_fnlngGetTodaysDateOffset(clsOrigin.OriginTypes.giORIGIN_DATABASE), Today)
          strValue = strValue & PadNumber(dtToday.Day.ToString)

        Case clsAutoNumberFormat.clsFormatSpecifier.cM
          dtToday = DateAdd(DateInterval.Day, gobjDatabase.ExecSP_fnlngGetTodaysDateOffset(clsOrigin.OriginTypes.giORIGIN_DATABASE), Today)
          strValue = strValue & PadNumber(dtToday.Month.ToString)

        Case clsAutoNumberFormat.clsFormatSpecifier.cMM
          dtToday = DateAdd(DateInterval.Day, gobjDatabase.ExecSP_fnlngGetTodaysDateOffset(clsOrigin.OriginTypes.giORIGIN_DATABASE), Today)
          strValue = strValue & PadNumber(dtToday.Month.ToString)

        Case clsAutoNumberFormat.clsFormatSpecifier.cYY
          dtToday = DateAdd(DateInterval.Day, gobjDatabase.ExecSP_fnlngGetTodaysDateOffset(clsOrigin.OriginTypes.giORIGIN_DATABASE), Today)
          ' Right keeps the last two digits of the year; [YYYY] writes the year whole.
          strValue = strValue & Right(dtToday.Year.ToString, 2)

        Case clsAutoNumberFormat.clsFormatSpecifier.cYYYY
          dtToday = DateAdd(DateInterval.Day, gobjDatabase.ExecSP_fnlngGetTodaysDateOffset(clsOrigin.OriginTypes.giORIGIN_DATABASE), Today)
          strValue = strValue & dtToday.Year.ToString

        Case Else
          strValue = strValue & strToken
      End Select
      ' Advancing by the mask width rather than by what was appended keeps intPosition aligned
      ' with SequenceMask, even when a token added nothing.
      intPosition += TokenMaskLength(strToken)
    Next intLoop

    ' Date-free formats store the counter, the same as in Validate. Formats with dates call
    ' Generate again, which again overwrites RollbackValue and draws no counter, until a pass
    ' gives the value the pass before it gave.
    If HasSequenceBeenEntered(strValue) Then
      If IsSequenceAutoNumber() = True Then
        'Call Save for sequences of an auto number.
        If IsMultipleSequence() Then
          ' As in Validate, a new multiple-sequence row is created and handed back through the
          ' ByRef argument; a zero ID leaves objMultipleSequence unchanged.
          intID = CreateMultipleSequenceValue(Application, objMultipleSequence.ExternalID, objTransaction)

          If intID Then
            objMultipleSequence = clsAutoNumberFormatMultipleSequence.GetItem(intID, Me.Database)
          Else
            'Should not happen.
          End If
        ElseIf objTransaction Is Nothing Then
          Save()
        Else
          objTransaction.SaveObject(Me)
        End If
      ElseIf objMask.Value <> strValue Then
        'Loop around an re-generate
        objMask.Value = strValue
        ' The recursion ends when a pass builds the value already in objMask.Value, or when the
        ' built value holds no sequence number.
        Generate(Application, objMask, objTable, objMultipleSequence, objTransaction)
        Exit Sub
      End If
    End If

    objMask.Value = strValue

  End Sub

  ''' <summary>
  ''' Raises the format's counter by one and stores it, through Save or the caller's transaction,
  ''' before returning; the number is returned even when the transaction's save reports False.
  ''' Example: a last value of 41 returns 42 and leaves 42 stored.
  ''' </summary>
  Private Function GetNextSequenceNumber(objTransaction As clsTransaction) As Integer
    Dim intNextSequence As Integer

    Me.SequentialNumberLastValue = Me.SequentialNumberLastValue + 1
    intNextSequence = Me.SequentialNumberLastValue

    If objTransaction Is Nothing Then
      Save()
    Else
      If Not objTransaction.SaveObject(Me) Then
        'An error should already have been raised.. .
      End If
    End If

    Return intNextSequence
  End Function

  ''' <summary>
  ''' Works like GetNextSequenceNumber, but on the multiple-sequence row with ID intID, which is
  ''' reloaded first so the increment starts from the stored counter rather than the caller's copy.
  ''' </summary>
  Private Function GetNextMultipleSequenceNumber(intID As Integer, objTransaction As clsTransaction) As Integer
    Dim intNextSequence As Integer
    Dim objAutoNumberFormatMultipleSequence As clsAutoNumberFormatMultipleSequence

    objAutoNumberFormatMultipleSequence = clsAutoNumberFormatMultipleSequence.GetItem(intID, Me.Database)
    objAutoNumberFormatMultipleSequence.MultipleSequenceLastValue = objAutoNumberFormatMultipleSequence.MultipleSequenceLastValue + 1
    intNextSequence = objAutoNumberFormatMultipleSequence.MultipleSequenceLastValue

    If objTransaction Is Nothing Then
      objAutoNumberFormatMultipleSequence.Save()
    Else
      If Not objTransaction.SaveObject(objAutoNumberFormatMultipleSequence) Then
        'An error should already have been raised. . .
      End If
    End If

    Return intNextSequence
  End Function

  ''' <summary>
  ''' Creates a multiple-sequence row for this format under strExternalID and returns its ID, or 0.
  ''' The row's ID is taken from ValueY of the single association listed for this format. No
  ''' association or more than one returns 0 through Exit Function, which leaves the Integer result
  ''' at its default.
  ''' </summary>
  Private Function CreateMultipleSequenceValue(Application As System.Web.HttpApplicationState, strExternalID As String, objTransaction As clsTransaction) As Integer
    Dim objAutoNumberFormatMultipleSequence As clsAutoNumberFormatMultipleSequence

    objAutoNumberFormatMultipleSequence = New clsAutoNumberFormatMultipleSequence
    objAutoNumberFormatMultipleSequence.AutoNumberFormatID = Me.ID

    'Set the ID to be the same as that in ASSOCIATIONS
    Dim oCol As New clsAssociations
    oCol = clsAssociations.GetList(Application, "fdopnlnkAssociations", CStr(Me.ID))
    If oCol.Count <> 1 Then
      Exit Function
    End If

    objAutoNumberFormatMultipleSequence.ExternalID = strExternalID
    objAutoNumberFormatMultipleSequence.ID = CInt(oCol(0).ValueY)

    If objTransaction Is Nothing Then
      objAutoNumberFormatMultipleSequence.Save()
      Return objAutoNumberFormatMultipleSequence.ID
    Else
      If objTransaction.SaveObject(objAutoNumberFormatMultipleSequence) Then
        Return objAutoNumberFormatMultipleSequence.ID
      End If
    End If

    Return 0
  End Function

  ''' <summary>How many characters of the mask (CreateMask) a token takes.</summary>
  Private Function TokenMaskLength(strToken As String) As Integer
    Select Case strToken
      Case clsFormatSpecifier.cLETTER, clsFormatSpecifier.cNUMBER, clsFormatSpecifier.cANY
        Return 1
      Case clsFormatSpecifier.cSEQUENCE
        ' A negative length counts as zero, matching CreateMask, which then adds no zeros.
        Return Math.Max(m_intSequentialNumberLength, 0)
      Case clsFormatSpecifier.cD, clsFormatSpecifier.cDD, clsFormatSpecifier.cM, clsFormatSpecifier.cMM, clsFormatSpecifier.cYY
        Return 2
      Case clsFormatSpecifier.cYYYY
        Return 4
      Case Else
        ' Literal text counts its own length plus one for the backslash CreateMask puts before a
        ' token starting with [, ] or \; for example, "[X]" counts 4, the length of "\[X]".
        Return Len(strToken) + If(IsControlChar(CChar(strToken)), 1, 0)
    End Select
  End Function

  ''' <summary>
  ''' Marks the three characters that CreateMask and TokenMaskLength escape with a backslash.
  ''' </summary>
  Public Function IsControlChar(chrValue As Char) As Boolean

    Select Case chrValue
      Case "["
        Return True

      Case "]"
        Return True

      Case "\"
        Return True

      Case Else
        Return False
    End Select
  End Function

  ''' <summary>Whether the format numbers several sequences, one for each value of its multiple-sequence mask.</summary>
  Public Function IsMultipleSequence() As Boolean
    Return Not String.IsNullOrEmpty(m_strMultipleSequenceMask)
  End Function

  ''' <summary>
  ''' For a format with dates: whether the mask's value carries today's date (the database's
  ''' day) as the format's date keywords write it.
  ''' </summary>
  Public Function Compare(objMask As clsMaskObj) As Boolean
    Dim dtToday As Date = DateAdd(DateInterval.Day, Me.Database.ExecSP_fnlngGetTodaysDateOffset(clsOrigin.OriginTypes.giORIGIN_DATABASE), Today)
    Dim strDatePart As String = ""
    Dim intLoop As Integer

    TokeniseFormatString()
    ' Only date keywords contribute, in format order, and the text between them is left out.
    ' Example: "[D]/[M]" on day 5 of month 3 gives "53", which must appear in the value as it
    ' stands.
    For intLoop = 1 To m_Tokens.Count
      Select Case CStr(m_Tokens(intLoop))
        Case clsFormatSpecifier.cD : strDatePart &= dtToday.Day.ToString
        Case clsFormatSpecifier.cDD : strDatePart &= PadNumber(dtToday.Day.ToString)
        Case clsFormatSpecifier.cM : strDatePart &= dtToday.Month.ToString
        Case clsFormatSpecifier.cMM : strDatePart &= PadNumber(dtToday.Month.ToString)
        Case clsFormatSpecifier.cYY : strDatePart &= Right(dtToday.Year.ToString, 2)
        Case clsFormatSpecifier.cYYYY : strDatePart &= dtToday.Year.ToString
      End Select
    Next intLoop

    ' A format with no date keyword gives an empty date part, which every non-null value contains.
    Return objMask.Value IsNot Nothing AndAlso objMask.Value.Contains(strDatePart)
  End Function

  Public Function IsSequenceAutoNumber() As Boolean
    'Returns False if the format of the auto number has a ToDate or ToTime,
    'i.e. every time the format(or mask) changes the value changes, and True
    'if the format does not have a ToDate nor a ToTime, i.e. the mask and format
    'change but the value does not.
    Dim intLoop As Integer

    TokeniseFormatString()

    For intLoop = 1 To m_Tokens.Count
      Select Case CStr(m_Tokens(intLoop))
        Case clsFormatSpecifier.cD
          Return False

        Case clsFormatSpecifier.cDD
          Return False

        Case clsFormatSpecifier.cM
          Return False

        Case clsFormatSpecifier.cMM
          Return False

        Case clsFormatSpecifier.cYY
          Return False

        Case clsFormatSpecifier.cYYYY
          Return False
      End Select
    Next intLoop

    Return True
  End Function

  ''' <summary>
  ''' A throwaway mask reads the sequence number from strValue at the auto-number cursor position;
  ''' the result is True only when that string is non-empty, since "" &gt; "" is False.
  ''' </summary>
  Public Function HasSequenceBeenEntered(strValue As String) As Boolean
    'Returns True, if a sequence has been entered, False otherwise
    Dim objMask As New clsMaskObj

    objMask.Value = strValue
    objMask.CursorPosition = clsMaskObj.AutoNumberCursorPosition()
    objMask.UseCursorPositionForSequenceNumber = True

    Return (objMask.SequenceNumber > "")
  End Function

  ''' <summary>
  ''' Two throwaway masks parse the values, which count as equal when both their sequence parts and
  ''' their date parts match.
  ''' </summary>
  Public Function NewValueOldValueEqual(strOldValue As String, strNewValue As String) As Boolean
    'Returns True, if a values match on the auto number and date., False otherwise
    Dim objMaskOldValue As New clsMaskObj
    Dim objMaskNewValue As New clsMaskObj

    objMaskOldValue.Value = strOldValue
    objMaskNewValue.Value = strNewValue

    Return (objMaskOldValue.SequencePart = objMaskNewValue.SequencePart) AndAlso (objMaskOldValue.DatePart = objMaskNewValue.DatePart)

  End Function

  ''' <summary>
  ''' The format keywords exactly as tokenising produces them, brackets included; other bracketed
  ''' text falls through to literal handling.
  ''' </summary>
  Public Class clsFormatSpecifier

    Public Const cLETTER As String = "[LETTER]"
    Public Const cNUMBER As String = "[NUMBER]"
    Public Const cANY As String = "[ANY]"
    Public Const cSEQUENCE As String = "[SEQUENCE]"
    Public Const cD As String = "[D]"
    Public Const cDD As String = "[DD]"
    Public Const cM As String = "[M]"
    Public Const cMM As String = "[MM]"
    Public Const cYY As String = "[YY]"
    Public Const cYYYY As String = "[YYYY]"

  End Class

  ''' <summary>
  ''' Message templates; Validate replaces [FIELD] with the mask's caption and [FORMAT] with its
  ''' format caption.
  ''' </summary>
  Public Class clsErrorMessage

    Public Const cDEFAULT As String = "[FIELD] is an auto-number format field but has an invalid value. The field should be in the format [FORMAT]."
    Public Const cINCOMPLETE As String = "[FIELD] is an auto-number format field but it has not been completed. The field should be in the format [FORMAT]."
    Public Const cLETTER As String = "[FIELD] is an auto-number format field and does not have a letter where one is expected. The field should be in the format [FORMAT]."
    Public Const cNUMBER As String = "[FIELD] is an auto-number format field and does not have a number where one is expected. The field should be in the format [FORMAT]."
    Public Const cSEQUENCE As String = "[FIELD] is an auto-number format field with a sequence but the [SEQUENCE] keyword was not found. The field should be in the format [FORMAT]."

    Public Const cNOMULTIPLESEQUENCES As String = "[FIELD] is an auto-number format field that requires a multiple sequence but none have been defined. Please contact your TORMEVEL Administrator. The field should be in the format [FORMAT]."
    Public Const cINVALIDMULTIPLESEQUENCES As String = "[FIELD] is an auto-number format field that requires a multiple sequence but the one you have entered has not been defined. Please contact your TORMEVEL Administrator. The field should be in the format [FORMAT]."

  End Class

End Class
