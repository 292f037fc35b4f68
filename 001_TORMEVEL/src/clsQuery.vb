Imports System.Xml
''' <summary>
''' Parses a user's search text into values and variables and checks the variables against the
''' schema. Construct it, then call BreakDownQuery; Dispose closes the writers that call
''' creates.
''' </summary>
Public Class clsQuery
    Implements IDisposable

#Region " Constructor "

    ''' <summary>
    ''' Only stores its arguments; nothing is parsed until BreakDownQuery runs. objDB may be
    ''' Nothing, in which case no table name is resolved and no field is checked.
    ''' </summary>
    Public Sub New(ByVal strQuery As String, ByVal objDB As clsDatabaseBase, ByVal strBaseTable As String, ByVal objProfile As clsProfile)
        MyBase.New()
        m_strOriginalQuery = strQuery
        m_objDB = objDB
        m_strBaseTable = strBaseTable
        m_objProfile = objProfile
    End Sub

#End Region

#Region " Public Methods and Properties "

    Private m_colValues As Hashtable
    Public ReadOnly Property [OriginalQuery]() As String
        Get
            Return m_strOriginalQuery
        End Get
    End Property
    ''' <summary>
    ''' Keyed by the token text itself, for example "TITLE=report". Nothing until BreakDownQuery
    ''' runs.
    ''' </summary>
    Public ReadOnly Property [Values]() As Hashtable
        Get
            Return m_colValues
        End Get
    End Property
    Public ReadOnly Property [XML]() As String
        Get
            Return m_strXML
        End Get
    End Property
    Public ReadOnly Property HasVariables() As Boolean
        Get
            Return m_blnHasVariables
        End Get
    End Property
    Private m_colVariables As Hashtable
    ''' <summary>
    ''' Tokens that ended at a COMMA, keyed by their own text. AddTablesVariablesToXML checks
    ''' each one against the schema.
    ''' </summary>
    Public ReadOnly Property [Variables]() As Hashtable
        Get
            Return m_colVariables
        End Get
    End Property

    ''' <summary>
    ''' Same as calling New; the query is not parsed yet.
    ''' </summary>
    Public Shared Function GetQueryObject(ByVal strQuery As String, ByVal objDB As clsDatabaseBase, ByVal strBaseTable As String, _
                                    ByVal objProfile As clsProfile) As clsQuery
        Return New clsQuery(strQuery, objDB, strBaseTable, objProfile)
    End Function

#End Region

#Region " Private Methods and Properties "
    Private m_colHashTable As Hashtable
    Private m_colFields As Collection
    Private m_strOriginalQuery As String
    Private m_strQuery As String
    Private m_strXML As String
    Private m_strGroupXML As String
    Private m_intProcessStep As Integer
    Private m_strToken As String
    Private m_objSB As System.Text.StringBuilder
    Private m_objSW As System.IO.StringWriter
    Private m_objXW As System.Xml.XmlTextWriter
    Private m_eOPType As enumOpType
    Private m_intGroupLevel As Integer
    Private m_objDB As clsDatabaseBase
    Private m_strNewQuery As String
    Private m_blnHasVariables As Boolean
    Private m_strBaseTable As String
    Private m_objProfile As clsProfile
#End Region

#Region " Methods "

    ''' <summary>
    ''' Rebuilds Values and Variables from the original text on every call, discarding earlier
    ''' results. With a database set, it throws when a variable names a field its table lacks,
    ''' with PAGEOFFSET as the one exception.
    ''' </summary>
    Public Sub BreakDownQuery()
        'setup initial table
        'Build Hash Table
        m_colHashTable = New Hashtable
        m_colVariables = New Hashtable
        m_colValues = New Hashtable
        m_colFields = New Collection
        m_objSB = New System.Text.StringBuilder
        m_objSW = New System.IO.StringWriter(m_objSB)
        m_objXW = New System.Xml.XmlTextWriter(m_objSW)

        Dim intIndex As Integer = 0
        ' Parsing starts by reading a field name, with an empty token.
        m_intProcessStep = enumQueryStep.STEP1
        m_strToken = ""

        'Initialize Group Level
        m_intGroupLevel = 0

        'clean out query
        m_strQuery = clsStatement.getOriginalString(m_strOriginalQuery)

        'Remove Extra Spaces
        m_strNewQuery = ""
        Dim strChar As String
        Dim intLen As Integer = m_strQuery.Length
        Dim i As Integer
        For i = 0 To intLen - 1
            strChar = m_strQuery.Substring(i, 1)
            ' A space is kept only if the last kept character is not one, so runs of spaces
            ' collapse: "a   b" becomes "a b". The operator lengths in ProcessStep4 assume
            ' single spaces between words.
            If strChar <> " " OrElse (Not m_strNewQuery.Substring(m_strNewQuery.Length - 1, 1) = " ") Then
                m_strNewQuery = m_strNewQuery + strChar
            End If
        Next
        'handle using clean query
        m_strQuery = m_strNewQuery

        'Process each token
        'this code breaks the query into Search, Variable and Values
        intLen = m_strQuery.Length
        ' Four-state reader: STEP1 reads a field name, STEP2 a value, STEP3 the character
        ' after it, and STEP4 a Boolean operator. Each step moves intIndex itself; this loop
        ' only skips spaces and stops at the end of the text.
        Do
            ' STEP3 reads the space after a value itself: that space is where an operator may follow.
            If m_intProcessStep <> enumQueryStep.STEP3 Then SkipWhiteSpace(intIndex)
            If intIndex >= intLen Then Exit Do
            Select Case m_intProcessStep
                Case enumQueryStep.STEP1
                    ProcessStep1(intIndex)
                Case enumQueryStep.STEP2
                    ProcessStep2(intIndex)
                Case enumQueryStep.STEP3
                    ProcessStep3(intIndex)
                Case enumQueryStep.STEP4
                    ProcessStep4(intIndex)
            End Select
        Loop

        ' The XML of the base table, its joins and its variables.
        AddTablesVariablesToXML()
    End Sub


#Region " Private Methods "

    ''' <summary>
    ''' Stores the current token and clears it. Hashtable.Add throws ArgumentException on a key
    ''' already present, so the same value or variable twice in one query raises that exception.
    ''' </summary>
    Private Sub GetValueTokens(ByVal eTokenType As enumTokenType)
        'called when you reach a special character
        'gets the related value and add it to the collection
        Select Case eTokenType
            Case enumTokenType.VALUE
                m_colValues.Add(m_strToken, m_strToken)
            Case enumTokenType.VARIABLE
                m_colVariables.Add(m_strToken, m_strToken)
        End Select
        m_strToken = ""
    End Sub

    ''' <summary>
    ''' Reads a field name. Suppose a space ends the name and the next non-space character is
    ''' EQUAL, QUOTE, GREATER_THAN or LESS_THAN. The token then becomes the name plus EQUAL,
    ''' upper-cased, and STEP2 reads the value: "title = report" yields "TITLE=report".
    ''' </summary>
    Private Sub ProcessStep1(ByRef intIndex As Integer)
        'Process Normal
        Dim strChar As String
        Dim intLen As Integer = m_strQuery.Length
        Do Until intIndex >= intLen
            strChar = m_strQuery.Substring(intIndex, 1)
            Select Case strChar
                Case enumQueryChars.SPACE
                    'accept everything up to the value
                    'or a special character
                    'replace space with =
                    m_strToken = Trim(m_strToken)
                    If m_strToken <> "" Then
                        'Move Through Looking for Boolean statement
                        SkipWhiteSpace(intIndex)
                        'go through all white spaces and see if it brings you to the next part of the 
                        'query, Value
                        Select Case m_strQuery.Substring(intIndex, 1)
                            Case enumQueryChars.EQUAL, enumQueryChars.QUOTE, enumQueryChars.GREATER_THAN, enumQueryChars.LESS_THAN
                                ' Only the name is in the token at this point, so the
                                ' upper-casing below leaves the value's case as typed.
                                m_strToken = m_strToken & enumQueryChars.EQUAL
                                m_intProcessStep = enumQueryStep.STEP2
                                'fix for tick 1000442
                                m_strToken = m_strToken.ToUpper
                            ' For any other next character, the name is replaced by msYes and
                            ' intIndex backs up to the space. STEP2 then appends the next word
                            ' to that token.
                            Case Else
                                m_strToken = msYes
                                m_intProcessStep = enumQueryStep.STEP2
                                intIndex = intIndex - 1
                        End Select
                        Exit Sub
                    End If
                Case enumQueryChars.LEFT_PAREN
                    intIndex = intIndex - 1
                    m_strToken = Trim(m_strToken)
                    If m_strToken <> "" Then
                        m_intProcessStep = enumQueryStep.STEP2
                        Exit Sub
                    End If
                Case enumQueryChars.RIGHT_PAREN
                    intIndex = intIndex - 1
                    m_strToken = Trim(m_strToken)
                    If m_strToken <> "" Then
                        m_intProcessStep = enumQueryStep.STEP2
                        Exit Sub
                    End If
                Case enumQueryChars.EQUAL, enumQueryChars.QUOTE, enumQueryChars.GREATER_THAN, enumQueryChars.LESS_THAN
                    m_strToken = Trim(m_strToken)
                    If m_strToken <> "" Then
                        m_intProcessStep = enumQueryStep.STEP2
                        intIndex = intIndex - 1
                        Exit Sub
                    End If
            End Select
            m_strToken = m_strToken & strChar
            intIndex = intIndex + 1
        Loop
    End Sub

    ''' <summary>
    ''' Skips only the space character; tabs and line breaks are treated as text.
    ''' </summary>
    Private Sub SkipWhiteSpace(ByRef intIndex As Integer)
        'goes through a loop until the loop finds a character that isn't white space
        'then sets up intIndex to be processed
        Dim strChar As String
        Dim intLen As Integer = m_strQuery.Length
        Do Until intIndex >= intLen
            strChar = m_strQuery.Substring(intIndex, 1)
            Select Case strChar
                Case " "
                    intIndex = intIndex + 1
                Case Else
                    Exit Sub
            End Select
        Loop
    End Sub

    ''' <summary>
    ''' Consumes at most one leading EQUAL, QUOTE, GREATER_THAN or LESS_THAN, then reads the
    ''' value. QUOTE characters are dropped and do not group words. A space after content, a
    ''' COMMA or a paren ends the value without being consumed.
    ''' </summary>
    Private Sub ProcessStep2(ByRef intIndex As Integer)
        Dim strChar As String
        Dim intLen As Integer = m_strQuery.Length
        Select Case m_strQuery.Substring(intIndex, 1)
            Case enumQueryChars.EQUAL
                intIndex = intIndex + 1
            Case enumQueryChars.QUOTE
                intIndex = intIndex + 1
            Case enumQueryChars.GREATER_THAN
                intIndex = intIndex + 1
            Case enumQueryChars.LESS_THAN
                intIndex = intIndex + 1
        End Select

        SkipWhiteSpace(intIndex)

        'Process Value to field
        Do Until intIndex >= intLen
            strChar = m_strQuery.Substring(intIndex, 1)
            Select Case strChar
                Case enumQueryChars.SPACE
                    'ONly count spaces if the string has content
                    If m_strToken = "" Then
                        intIndex = intIndex + 1
                    Else
                        Exit Do
                    End If
                Case enumQueryChars.QUOTE
                    intIndex = intIndex + 1
                Case enumQueryChars.COMMA
                    Exit Do
                Case enumQueryChars.LEFT_PAREN, enumQueryChars.RIGHT_PAREN
                    Exit Do
                Case Else
                    m_strToken = m_strToken & strChar
                    intIndex = intIndex + 1
            End Select
        Loop

        'Check for End Of Query
        If intIndex >= m_strQuery.Length Then
            ' Only a value that runs to the end of the text is stored here. Otherwise STEP3
            ' decides from the next character what the token is.
            GetValueTokens(clsQuery.enumTokenType.VALUE)
            Exit Sub
        End If

        m_intProcessStep = enumQueryStep.STEP3
        Exit Sub
    End Sub

    ''' <summary>
    ''' Branches on one character. COMMA stores the token as a variable and returns to STEP1;
    ''' RIGHT_PAREN closes a group and stores the token as a value; LEFT_PAREN opens a group.
    ''' The comma and paren cases advance intIndex past their character.
    ''' </summary>
    Private Sub ProcessStep3(ByRef intIndex As Integer)
        'handles the Boolean operators And, Or, And Not, Or Not
        Dim strChar As String
        Dim intLen As Integer = m_strQuery.Length
        strChar = m_strQuery.Substring(intIndex, 1)
        Select Case strChar
            Case enumQueryChars.SPACE
                m_intProcessStep = enumQueryStep.STEP4
            Case enumQueryChars.COMMA
                GetValueTokens(clsQuery.enumTokenType.VARIABLE)
                intIndex = intIndex + 1
                m_intProcessStep = enumQueryStep.STEP1
            Case enumQueryChars.RIGHT_PAREN
                ' The level has no lower bound, so an unmatched RIGHT_PAREN leaves it below
                ' zero.
                m_intGroupLevel = m_intGroupLevel - 1
                intIndex = intIndex + 1
                GetValueTokens(clsQuery.enumTokenType.VALUE)
            Case enumQueryChars.LEFT_PAREN
                m_intGroupLevel = m_intGroupLevel + 1
                intIndex = intIndex + 1
            Case Else
                ' Any other character: STEP4 looks for an operator from here on.
                m_intProcessStep = enumQueryStep.STEP4
        End Select
    End Sub

    ''' <summary>
    ''' Records the token in m_colFields the first time it appears and clears it otherwise, so a
    ''' repeated token never reaches Values. Collection keys compare case-insensitively, so
    ''' "A=x" and "a=X" count as the same token.
    ''' </summary>
    Private Sub ProcessStep4(ByRef intIndex As Integer)

        'This routine checks for and/or so we can only add it into the XML when
        'we add the value
        If m_strToken <> "" AndAlso Not m_colFields.Contains(m_strToken) Then
            m_colFields.Add(m_strToken, m_strToken)
        Else
            m_strToken = ""
        End If
        Dim strSearch As String = m_strQuery.Substring(intIndex)
        ' The operator the rest of the query starts with.
        For Each strOperator As String In New String() {"AND NOT ", "OR NOT ", "AND ", "OR "}
            If strSearch.ToUpper.StartsWith(strOperator) Then strSearch = strOperator : Exit For
        Next
        Select Case strSearch.ToUpper
            Case "AND "
                m_eOPType = clsQuery.enumOpType.AND
                ' Each skip is the length of the matched text including its trailing space: 4
                ' for "AND ", 3 for "OR ", 8 for "AND NOT " and 7 for "OR NOT ".
                intIndex = intIndex + 4
                m_intProcessStep = enumQueryStep.STEP1
                GetValueTokens(clsQuery.enumTokenType.VALUE)
            Case "OR "
                m_eOPType = clsQuery.enumOpType.OR
                intIndex = intIndex + 3
                m_intProcessStep = enumQueryStep.STEP1
                GetValueTokens(clsQuery.enumTokenType.VALUE)
            Case "AND NOT "
                m_eOPType = clsQuery.enumOpType.ANDNOT
                intIndex = intIndex + 8
                m_intProcessStep = enumQueryStep.STEP1
                GetValueTokens(clsQuery.enumTokenType.VALUE)
            Case "OR NOT "
                m_eOPType = clsQuery.enumOpType.ORNOT
                intIndex = intIndex + 7
                m_intProcessStep = enumQueryStep.STEP1
                GetValueTokens(clsQuery.enumTokenType.VALUE)
            Case Else
                ' No operator here, so move one character and let STEP3 look again.
                intIndex = intIndex + 1
                m_intProcessStep = enumQueryStep.STEP3
        End Select
    End Sub

    ''' <summary>
    ''' For each variable this finds its table and field, records a join for a table not seen
    ''' before, checks the field against the schema and adds a variable node.
    ''' </summary>
    Private Sub AddTablesVariablesToXML()
        'create xml node
        Dim objDoc As XmlDocument = New XmlDocument
        Dim objXMLDoc As XmlDocument = New XmlDocument
        Dim objRoot As XmlNode = objXMLDoc.CreateElement("ROOT")
        Dim objGroupRoot As XmlNode = objXMLDoc.CreateElement("GROUP")
        objRoot.AppendChild(objGroupRoot)
        Dim objValueRoot As XmlNode = objXMLDoc.CreateElement("VARIABLES")
        objRoot.AppendChild(objValueRoot)
        'cycle thru variables to create XML and syntax replacement

        Dim strTableRef As String
        Dim strTable As String
        If Not m_objDB Is Nothing Then strTable = m_objDB.GetTableName(m_strBaseTable)
        ' The other tables are joined to the base table, which is there already.
        strTableRef = strTable
        If strTable IsNot Nothing Then m_colHashTable(strTable) = strTable
        m_blnHasVariables = False
        ' The variables' group document starts at the base table's node.
        CreateTableNode(objDoc, objDoc, "TABLE", strTable, Nothing, "")

        ' strTable is declared outside the loop. A variable without a table part therefore
        ' uses the table of the last three-part variable before it, or the base table.
        For Each strField As String In Me.Variables.Values
            'break link strings into strTable and strField (the variable's name before the =)
            Dim blnColonUsed As Boolean = strField.IndexOf(":") > 0
            Dim astrFields() As String
            If Not blnColonUsed Then
                astrFields = clsGeneral.ConvertStringToArray(strField.Replace("=", "."), ".")
            Else
                astrFields = clsGeneral.ConvertStringToArray(strField.Replace("=", ":"), ":")
            End If
            ' Element 0 is never used. Three parts give the table and field from elements 1
            ' and 2, two parts give the field from element 1, and any other count keeps the
            ' whole text as the field.
            If astrFields.Length = 3 Then
                strTable = astrFields(1)
                strField = astrFields(2)
            ElseIf astrFields.Length = 2 Then
                strField = astrFields(1)
            End If

            ' Only dot-form variables are joined; colon-form variables go straight to the
            ' field check.
            If Not blnColonUsed Then
                ' m_colHashTable lists tables already joined, so each table gets at most one
                ' join node per query. The indexer returns Nothing for a missing key; with no
                ' database there is no table name, and nothing to join.
                If Not m_colHashTable Is Nothing AndAlso strTable IsNot Nothing AndAlso m_colHashTable(strTable) Is Nothing Then
                    'the table isn't in the collection, attempt to join it
                    'add a new Field Object
                    m_colHashTable.Add(strTable, strTable)
                    If Not m_objDB Is Nothing Then
                        Dim objTable As clsTable = m_objDB.TableInfo.Tables(strTable)
                        Dim aobjTableRelationship As clsFieldLink() = m_objDB.FindRelationship(objTable.Name, strTableRef, True)
                        ' A table with no relationship to the base table gets its node without one.
                        Dim objFieldLink As clsFieldLink = If(aobjTableRelationship.Length = 0, Nothing, aobjTableRelationship(0))
                        Dim objNode As XmlNode = CreateTableNode(objXMLDoc, objValueRoot, strField, strTable, objFieldLink, strTableRef)
                        objGroupRoot.AppendChild(objNode)
                    End If
                End If
            End If

            'Check Validity of Field
            If m_objDB IsNot Nothing Then
                Dim objField As clsField = m_objDB.TableInfo.Tables(strTable).Fields(strField)

                ' PAGEOFFSET passes even when the table has no such field, with no variable node.
                ' Any other unknown field throws and ends BreakDownQuery.
                Dim blnPageOffset As Boolean = (strField = "PAGEOFFSET")
                If objField IsNot Nothing OrElse _
                    blnPageOffset = True Then
                    If objField IsNot Nothing Then CreateVariableNode(objDoc, objDoc, strField, m_objDB.TableInfo.Tables(strTable), objField)
                    m_blnHasVariables = True
                Else
                    Throw (New Exception("Field " & strField & " is not a valid Field"))
                End If
            End If
        Next

        objValueRoot.AppendChild(objXMLDoc.ImportNode(objDoc.DocumentElement, True))
        m_strXML = objRoot.OuterXml
        m_strGroupXML = objGroupRoot.OuterXml
    End Sub


    ''' <summary>
    ''' Builds an element named strSearch with TABLE and TABLEREF attributes, plus LEFTSIDE and
    ''' RIGHTSIDE as "Table.Field" when a link is given. The node is appended to objRoot before
    ''' being returned, so appending it elsewhere later moves it, since an XML node has only one
    ''' parent.
    ''' </summary>
    Private Function CreateTableNode(ByVal objDoc As XmlDocument, ByVal objRoot As XmlNode, ByVal strSearch As String, _
                            ByVal strTable As String, ByVal objFieldLink As clsFieldLink, ByVal strTableRef As String) As XmlNode
        Dim objNode As XmlNode = objDoc.CreateElement(strSearch)
        Dim objAttr As XmlAttribute
        objAttr = objDoc.CreateAttribute("TABLE")
        objAttr.Value = strTable
        objNode.Attributes.Append(objAttr)
        objAttr = objDoc.CreateAttribute("TABLEREF")
        objAttr.Value = strTableRef
        objNode.Attributes.Append(objAttr)
        If Not objFieldLink Is Nothing Then
            objAttr = objDoc.CreateAttribute("LEFTSIDE")
            objAttr.Value = objFieldLink.LeftTable.Name & "." & objFieldLink.LeftField.Name
            objNode.Attributes.Append(objAttr)
            objAttr = objDoc.CreateAttribute("RIGHTSIDE")
            objAttr.Value = objFieldLink.RightTable.Name & "." & objFieldLink.RightField.Name
            objNode.Attributes.Append(objAttr)
        End If
        objRoot.AppendChild(objNode)
        Return objNode
    End Function

    ''' <summary>
    ''' Walks down FirstChild from the first child of objGroupDoc while the TABLE attribute
    ''' differs, stopping at a node without one. A match receives the variable element;
    ''' otherwise a new table element is created and the variable goes under it.
    ''' </summary>
    Private Sub CreateVariableNode(ByVal objGroupDoc As XmlDocument, ByVal objVarDoc As XmlDocument, ByVal strField As String, _
                                    ByVal objTable As clsTable, ByVal objField As clsField)
        Dim objNode As XmlNode
        Dim objGroupStartNode As XmlNode
        Dim objValueStartNode As XmlNode
        Dim objAttr As XmlAttribute

        If Not objGroupDoc Is Nothing AndAlso objTable IsNot Nothing Then
            Dim strTableName As String = objTable.Name
            'this doesn't acccount for deeper nesting yet
            Dim objTest As XmlNode = objGroupDoc.ChildNodes(0)
            'is this node a variable node
            'find out if table is already part of Group and if so get a pointer to it
            Do While (Not objTest Is Nothing) AndAlso _
                    (Not (objTest.Attributes("TABLE") Is Nothing) AndAlso _
                    objTest.Attributes("TABLE").Value.ToUpper <> strTableName.ToUpper)
                objTest = objTest.FirstChild
            Loop
            ' Table names compare case-insensitively, since both sides go through ToUpper.
            If Not objTest Is Nothing AndAlso Not (objTest.Attributes("TABLE") Is Nothing) AndAlso _
                    objTest.Attributes("TABLE").Value.ToUpper = strTableName.ToUpper Then
                'add Variable to existing tree node
                objNode = objVarDoc.CreateElement(strField)
                ' The element is named after the variable text, while FIELD holds the schema's
                ' field name and TYPE its data type.
                objAttr = objVarDoc.CreateAttribute("FIELD")
                objAttr.Value = objField.Name
                objNode.Attributes.Append(objAttr)
                objAttr = objVarDoc.CreateAttribute("TYPE")
                objAttr.Value = objField.DataType.ToString
                objNode.Attributes.Append(objAttr)
                objTest.AppendChild(objNode)
            Else
                'create new Group Structure if the Table doesn't Exist
                Dim objGroupNode As XmlNode
                objGroupStartNode = Nothing
                objValueStartNode = Nothing
                'build new objects
                objGroupNode = objGroupDoc.CreateElement(strTableName.ToUpper)
                objAttr = objGroupDoc.CreateAttribute("TABLE")
                objAttr.Value = objTable.Name
                objGroupNode.Attributes.Append(objAttr)
                If Not objGroupStartNode Is Nothing Then
                    objGroupStartNode.AppendChild(objGroupNode)
                Else
                    'append to group root
                    objGroupDoc.ChildNodes(0).AppendChild(objGroupNode)
                End If
                objNode = objVarDoc.CreateElement(strField)
                objAttr = objVarDoc.CreateAttribute("FIELD")
                objAttr.Value = objField.Name
                objNode.Attributes.Append(objAttr)
                objAttr = objVarDoc.CreateAttribute("TYPE")
                objAttr.Value = objField.DataType.ToString
                objNode.Attributes.Append(objAttr)
                objGroupNode.AppendChild(objNode)
            End If
        End If
    End Sub

    ''' <summary>
    ''' A positive scale is treated as 0. A negative scale gives the allowed places after the
    ''' point as its absolute value. With scale -2 and "12.345", InStr gives 3 and Len gives 6,
    ''' so 3 places exceed 2 and it throws. A value with no point always passes.
    ''' </summary>
    Private Sub CheckScale(ByVal objField As clsField, ByVal strValue As String, ByVal intScale As Integer, Optional ByVal intPrecision As Integer = 0)
        Dim intDec As Integer
        If intScale > 0 Then
            intScale = 0
        End If
        ' if intScale is less than zero, then that tells
        ' us the maximum number of places past the
        ' decimal this field can have...
        intDec = InStr(strValue, ".")
        If intDec > 0 Then
            'found a decimal point...How many places past the decimal
            Dim intLen As Integer

            ' For Decimal fields the given precision is compared instead of the places counted
            ' in the text.
            If objField.DataType = enumDataTypes.Decimal Then
                intLen = intPrecision
            Else
                intLen = Len(strValue) - intDec
            End If

            If intLen > Math.Abs(intScale) Then
                Throw New System.Exception(gstrERR_DATASCALE & _
                                           "Field: " & objField.Name & "Scale = " & _
                                           enumDataTypes.AsString(objField.DataType, _
                                                                  intScale))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Both limits are inclusive: a value equal to dblMin or dblMax passes. CDbl reads the text
    ''' in the current culture and throws InvalidCastException on text that is not a number.
    ''' </summary>
    Private Sub CheckRange(ByVal objField As clsField, strValue As String, ByVal dblMin As Double, ByVal dblMax As Double)
        Dim dblValue As Double
        dblValue = CDbl(strValue)
        If dblValue < dblMin Then
            Throw New System.Exception(gstrERR_DATAMINLIMIT & _
                                            "Value locate in Field " & objField.Name & ": " & _
                                            strValue & _
                                            ".  " & "Minimum Value for field Type '" & _
                                            enumDataTypes.AsString(objField.DataType) & "'" & _
                                            " is " & _
                                            CType(dblMin, String) & ".")

        End If
        If dblValue > dblMax Then
            Throw New System.Exception(gstrERR_DATAMAXLIMIT & _
                                            "Value locate in Field " & objField.Name & ": " & _
                                            strValue & _
                                            ".  " & "Maximum Value for data type '" & _
                                            enumDataTypes.AsString(objField.DataType) & "'" & _
                                            " is " & _
                                            CType(dblMax, String) & ".")

        End If
    End Sub

    ''' <summary>
    ''' Order matters: (KEY, BIGINT) matches but (BIGINT, KEY) does not. With no As clause the
    ''' result is Object; a pair not listed falls through to Nothing, which reads as False.
    ''' </summary>
    Private Function DataTypesEqual(ByVal eValType1 As enumValueType, ByVal eValType2 As enumValueType)
        If eValType1 = enumValueType.DATEONLY Then
            If IsDateType(eValType2) Then
                Return True
            End If
        End If
        If eValType1 = enumValueType.DATETIME Then
            If IsDateType(eValType2) Then
                Return True
            End If
        End If
        If eValType1 = enumValueType.KEY Then
            If eValType2 = enumValueType.BIGINT Or eValType2 = enumValueType.INTEGER Then
                Return True
            End If
        End If
        If eValType1 = enumValueType.TEXT Then
            If IsTextType(eValType2) Then
                Return True
            End If
        End If
    End Function

    Private Function IsDateType(ByVal eValType As enumValueType)
        If eValType = enumValueType.DATEONLY OrElse eValType = enumValueType.DATETIME OrElse eValType = enumValueType.TIMEONLY Then Return True
    End Function

    Private Function IsTextType(ByVal eValType As enumValueType)
        If eValType = enumValueType.MULTILINE OrElse eValType = enumValueType.TEXT Then Return True
    End Function

#End Region

#Region " Enumerations "

    ''' <summary>
    ''' Members after BIT number on consecutively, so INTEGER is 17. Inserting a member
    ''' renumbers every later one.
    ''' </summary>
    Public Enum enumValueType
        'eventually consolidate and remove the enumDataTypes structure.
        '[INTEGER] in case i need to expand the BIGINT to a decimal size
        BIT = 1
        DATETIME
        KEY
        TEXT
        BIGINT
        MULTILINE
        DATEONLY
        TIMEONLY
        IMAGE
        SMALLINT
        TINYINT
        [DECIMAL]
        FLOAT
        REAL
        MONEY
        SMALLMONEY
        [INTEGER]
    End Enum

    Public Enum enumTokenType
        VALUE = 0
        VARIABLE = 1
    End Enum

    Public Enum enumOpType
        NONE = 0
        [AND] = 1
        [OR] = 2
        ANDNOT = 3
        ORNOT = 4
    End Enum

    Public Enum enumValueOpType
        EQUAL = 1
        GREATER_THAN = 2
        LESS_THAN = 3
        GREATER_THAN_EQUAL = 4
        LESS_THAN_EQUAL = 5
    End Enum
#End Region

#End Region
#Region "IDisposable Support"

    ''' <summary>
    ''' Closes the XmlTextWriter before the StringWriter under it. Both are created only by
    ''' BreakDownQuery, and the fields are set to Nothing afterwards, so a second call does
    ''' nothing.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If m_objXW IsNot Nothing Then m_objXW.Close()
        If m_objSW IsNot Nothing Then m_objSW.Close()
        m_objSB = Nothing
        m_objXW = Nothing
        m_objSW = Nothing
    End Sub

#End Region

End Class
