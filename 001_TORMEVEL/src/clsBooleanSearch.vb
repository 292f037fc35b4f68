Option Strict On
Option Explicit On

Imports System.Xml
Imports Oracle.DataAccess.Client
Imports System.Data.SqlClient 
Imports System.Text.RegularExpressions

#If VS2005 = False Then
Imports Microsoft.Web.Services2
Imports Microsoft.Web.Services2.Messaging
#End If

''' <summary>
''' Class for storing a boolean search. AdvancedSearch contains all the information regarding the search structure.
''' This class converts that into a WHERE filter. So:
''' <OR>
'''  <AND_1_TO_5>
'''    <AND_1_TO_2>
'''      <SEARCH id="1001" operator="4">'TORMEVEL'</SEARCH>
'''      <SEARCH id="1002" operator="0">12</SEARCH>
'''    </AND_1_TO_2>
'''    <SEARCH id="1007" operator="0">'Bob'</SEARCH>
'''  </AND_1_TO_5>
'''</OR>
''' Becomes:
''' (F1001&lt;&gt;'TORMEVEL' AND F1002=12) OR F1007='Bob'
''' </summary>
<Serializable()> _
Public Class clsBooleanSearch
Implements IDisposable

#Region "Member variables"

  Private m_objAdvancedSearch As clsAdvancedSearch
  Private m_blnHasVariables As Boolean
  Private m_strQuery As String
  Private m_objDB As clsDatabaseBase
  Private m_strXML As String
  Private m_objIsys As ISYS.ISYSAsp
  Private m_blnExceededIsysLimit As Boolean
  Private m_colFieldAliases As Hashtable

  ''' <summary>The SQL comparison of each SEARCH operator number.</summary>
  Private Shared ReadOnly m_arrOperators() As String = {"=", ">", "<", ">=", "<>", "<="}

#End Region

#Region "Constructors"

  ''' <summary>
  ''' Create a new clsBooleanSearch object.
  ''' </summary>
  Public Sub New(ByVal objDB As clsDatabaseBase, ByVal strXML As String, ByVal objIsys As ISYS.ISYSAsp)

    ' The flag becomes True only when the root element carries an exceedIsysLimit attribute.
    m_blnExceededIsysLimit = False
    m_objDB = objDB
    m_strXML = strXML
    m_objIsys = objIsys

  End Sub

#End Region

#Region "Properties"

  ''' <summary>
  ''' The advanced search to be converted to a where filter.
  ''' </summary>
  ''' <value></value>
  ''' <remarks></remarks>
  Public Property AdvancedSearch() As clsAdvancedSearch
    Get
      Return m_objAdvancedSearch
    End Get
    Set(ByVal Value As clsAdvancedSearch)
      m_objAdvancedSearch = Value
    End Set
  End Property

  ''' <summary>
  ''' Has the search field variables.
  ''' </summary>
  ''' <value></value>
  ''' <remarks></remarks>
  Public Property hasVariables() As Boolean
    Get
      Return m_blnHasVariables
    End Get
    Set(ByVal Value As Boolean)
      m_blnHasVariables = Value
    End Set
  End Property

  ''' <summary>
  ''' Returns true if we have exceeded the internal limits of isys.
  ''' </summary>
  ''' <value></value>
  ''' <remarks></remarks>
  Public Property ExceededIsysLimit() As Boolean
    Get
      Return m_blnExceededIsysLimit
    End Get
    Set(ByVal Value As Boolean)
      m_blnExceededIsysLimit = Value
    End Set
  End Property

  #End Region

  #Region "Methods"

  ''' <summary>
  ''' Get a boolean search. This is used to get the various variables for a search. 
  ''' </summary>
  Public Shared Function GetBooleanSearch(ByVal objDB As clsDatabaseBase, ByVal strXML As String, ByVal objIsys As ISYS.ISYSAsp) As clsBooleanSearch

    Dim objXMLDoc As New System.Xml.XmlDocument
    Dim objSearchVariable As clsBooleanSearch

    ' With no resolver set, LoadXml does not fetch external DTDs or entities named in the text.
    objXMLDoc.XmlResolver = Nothing
    objSearchVariable = New clsBooleanSearch(objDB, strXML, objIsys)

    ' if an array is filtered, the XML returned will contain a null value, if actual data, load into XMLdoc object
    If strXML.StartsWith("<Null/>") = False Then

      ' Text that does not begin exactly with "<Null/>" (leading whitespace included) must be
      ' well-formed XML, or LoadXml throws XmlException. strXML must not be Nothing, since
      ' StartsWith is called on it.
      objXMLDoc.LoadXml(strXML)

      ' hasVariables is set whenever XML is present, whether or not any "?" variables turn up.
      objSearchVariable.hasVariables = True

      ' This matches only a root element named SEARCH; any other root gives Nothing and the
      ' Attributes call throws. The attribute's presence alone sets the flag, and its value is
      ' not read.
      If objXMLDoc.SelectSingleNode("SEARCH").Attributes.GetNamedItem("exceedIsysLimit") IsNot Nothing Then
        objSearchVariable.ExceededIsysLimit = True
      End If

      objSearchVariable.BuildObj()

    End If

    Return objSearchVariable

  End Function

  ''' <summary>
  ''' Build boolean search object.
  ''' </summary>
  Private Sub BuildObj()

    Dim objXMLDoc As New System.Xml.XmlDocument

    'called only once to populate the variables. This includes an advancedSearch object and any datamasks
    'which are assigned to search fields. These are collated, and then handed to the advApplet. The applet
    'subsequently passes the datamasks to DataRecords, which will render the advanced searchs HTML, and handle
    'the retrieval of values from previous requests.
    objXMLDoc.XmlResolver = Nothing
    ' The same text is parsed a second time, from m_strXML.
    objXMLDoc.LoadXml(m_strXML)


	' The root starts with no table, and each level passes its own table down unchanged; a join
	' with no table takes the one its foreign key refers to.
	m_objAdvancedSearch = CreateAdvancedSearch(objXMLDoc.SelectSingleNode("SEARCH"), Nothing)

	' The same root is walked again, this time for "?" variables.
	CreateVariables(objXMLDoc.SelectSingleNode("SEARCH"))

End Sub

''' <summary>
''' Create a clsAdvancedSearch object.
''' </summary>
  Private Function CreateAdvancedSearch(ByVal objNode As System.Xml.XmlNode, ByVal objPrevTable As clsTable) As clsAdvancedSearch

	Dim objChildSearch As clsAdvancedSearch
    Dim objChildComponentNode As XmlNode = Nothing
    Dim objPrimaryField As clsField = Nothing
    Dim objForeignKeyField As clsField = Nothing
	Dim objChildSearchNode As XmlNode
    Dim objTable As clsTable
    objTable = Nothing

    'XPath to search from this current node
    Dim strSearchQuery As String = "linkComponent | relatedComponent | component"

    ' The union returns the first of these three children in document order.
    objChildComponentNode = objNode.SelectSingleNode(strSearchQuery)

    ' Create the DictionaryEntry objects
	If Not objChildComponentNode Is Nothing Then
		' Get the table object
      objTable = objPrevTable

		If objChildComponentNode.Name <> "component" Then
        ' uniqueComponentID must be present and numeric. A missing attribute throws
        ' NullReferenceException, and non-numeric text makes CInt throw InvalidCastException.
        objForeignKeyField = New clsField(CInt(objChildComponentNode.Attributes.GetNamedItem("uniqueComponentID").Value))
        ' With no table passed down, the join is on the table its foreign key refers to.
        If objTable Is Nothing Then objTable = New clsTable(objForeignKeyField.ForeignTableID, m_objDB, enumTableAccessType.Normal)
			' Get the primary and foreign keys for this table join
			objPrimaryField = objTable.UniqueIdentifierField
      End If
    End If

	'Create the advanced search object with the table object and the colMetaData
    Dim blnIsLinkTable As Boolean
    ' Only linkComponent marks a link table; relatedComponent gets the same keys without the
    ' flag.
    blnIsLinkTable = Not objChildComponentNode Is Nothing AndAlso objChildComponentNode.Name = "linkComponent"

	' The metadata is left Nothing here.
	CreateAdvancedSearch = New clsAdvancedSearch(Nothing, objTable, objPrimaryField, objForeignKeyField, blnIsLinkTable)

	' Set child searches
	For Each objChildSearchNode In objNode.SelectNodes("AND")

      objChildSearch = CreateAdvancedSearch(objChildSearchNode, objTable)
		' An AND child with a linkComponent or relatedComponent is a join, keyed by its
		' PrimaryField's ID, so sibling joins need distinct IDs; one without is a plain group of
		' conditions (GetWhereFilter reads it) and joins nothing.
		If objChildSearch.PrimaryField IsNot Nothing Then CreateAdvancedSearch.SearchJoins.Add(objChildSearch.PrimaryField.ID.ToString, objChildSearch)

	Next

End Function

  ''' <summary>
  ''' Create the search variables.
  ''' Recursive function that gets each variable, and grabs attributes into a Maskset object.
  ''' The object is associated with the Advanced Search object, and marked as a variable.
  ''' These variables are then passed from the isapi advApplet into objControl for more
  ''' processing.
  ''' </summary>
  ''' <param name="objNode">Current Node</param>
  ''' <remarks></remarks>
  Private Sub CreateVariables(ByVal objNode As System.Xml.XmlNode)

    Dim objSearch As XmlNode
    Dim strInnerText As String
    Dim objChildSearch As XmlNode
    Dim strType As String
    Dim objField As clsField

    'get searchFields.
    objSearch = objNode.SelectSingleNode("SEARCH")

    'Special handing for search group
    If objSearch Is Nothing = False AndAlso objSearch.InnerXml.Length > 0 Then

      ' Is the search text a varible that needs populating ?
      strInnerText = objSearch.InnerText

      ' Create the DictionaryEntry objects if required
      If strInnerText = "?" Then
        'create mask object and associate with the bool search object
        'if attributes loaded into maskset, the control can check for the empty atribute being absent and process variables
        objField = New clsField(CInt(objSearch.Attributes.GetNamedItem("id").Value))

      End If
      ' A "?" search must carry an integer id attribute, or CInt throws. The field is cleared
      ' here in either case.
      objField = Nothing
    Else

      'get child searches in current object and recurse
      For Each objChildSearch In objNode.ChildNodes

        ' This branch is reached only when there is no non-empty SEARCH child, so a node that
        ' holds one is never searched for AND children.
        strType = objChildSearch.Name

        ' Only AND children are followed, as in CreateAdvancedSearch; OR and any other element
        ' names are passed over.
        Select Case strType

          ' Recurse on all child nodes
          Case "AND"
            CreateVariables(objChildSearch)

        End Select

      Next

    End If

  End Sub

  ''' <summary>
  ''' Write query: a SEARCH element with a field id is the field's alias, its operator and its
  ''' value (a value still "?" is no condition); any other element joins the conditions of its
  ''' AND…, OR… and SEARCH children with OR when its name starts with OR, else with AND.
  ''' </summary>
  Private Sub RecurseBuildQuery(ByVal objNode As System.Xml.XmlNode)
    Dim objID As XmlNode = objNode.Attributes.GetNamedItem("id")
    If objNode.Name = "SEARCH" AndAlso objID IsNot Nothing Then
      Dim strValue As String = objNode.InnerText.Trim
      If strValue = "?" Then
        m_strQuery &= "1 = 1"
        Exit Sub
      End If
      Dim strAlias As String = CStr(If(m_colFieldAliases?(CInt(objID.Value)), "F" & objID.Value))
      Dim objOperator As XmlNode = objNode.Attributes.GetNamedItem("operator")
      m_strQuery &= strAlias & " " & m_arrOperators(If(objOperator Is Nothing, 0, CInt(objOperator.Value))) & " " & SQLValue(strValue)
      Exit Sub
    End If

    Dim colChildren As New List(Of XmlNode)
    For Each objChild As XmlNode In objNode.ChildNodes
      If objChild.Name = "SEARCH" OrElse objChild.Name.StartsWith("AND") OrElse objChild.Name.StartsWith("OR") Then colChildren.Add(objChild)
    Next
    If colChildren.Count > 1 Then m_strQuery &= "("
    For intLoop As Integer = 0 To colChildren.Count - 1
      If intLoop > 0 Then m_strQuery &= If(objNode.Name.StartsWith("OR"), " OR ", " AND ")
      RecurseBuildQuery(colChildren(intLoop))
    Next
    If colChildren.Count > 1 Then m_strQuery &= ")"
  End Sub

  ''' <summary>A value of the search as SQL: a number as written, any other text (quoted or not) as a string literal.</summary>
  Private Shared Function SQLValue(ByVal strValue As String) As String
    Dim dblNumber As Double
    If Double.TryParse(strValue, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, dblNumber) Then Return dblNumber.ToString(Globalization.CultureInfo.InvariantCulture)
    If strValue.Length >= 2 AndAlso strValue.StartsWith("'") AndAlso strValue.EndsWith("'") Then strValue = strValue.Substring(1, strValue.Length - 2).Replace("''", "'")
    Return clsDatabaseBase.SQLString(strValue)
  End Function

''' <summary>
''' Create a clsAdvancedSearch object and returns the WHERE filter for it: the search's
''' conditions with each field ID replaced by its alias in colFieldAliases (F and the ID when it
''' has none); "" when the search is empty.
''' </summary>
Public Function GetWhereFilter(ByVal colFieldAliases As Hashtable) As String

	m_colFieldAliases = colFieldAliases
	m_strQuery = ""
	If m_strXML Is Nothing OrElse m_strXML.StartsWith("<Null/>") Then Return m_strQuery
	Dim objXMLDoc As New System.Xml.XmlDocument
	objXMLDoc.XmlResolver = Nothing
	objXMLDoc.LoadXml(m_strXML)
	RecurseBuildQuery(objXMLDoc.DocumentElement)
	Return m_strQuery

  End Function


#Region " IDisposable Support "

  Public Sub Dispose() Implements IDisposable.Dispose
    ' This only suppresses finalization; the held advanced search and ISYS object are not
    ' disposed here.
    GC.SuppressFinalize(Me)
  End Sub

#End Region

#End Region

End Class
