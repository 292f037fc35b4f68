Option Strict Off
Option Explicit On

Public Class clsMetadataProfile
	Inherits clsDBObjBase

  Private m_objLastMovement As clsDBObjBase


  ''' <summary>
  ''' Binds this object to the metadata profile table; no row data is loaded here.
  ''' </summary>
  Public Sub New()
    MyBase.new()

    m_strTableName = cnstrMetadataProfileTableName

  End Sub


  Public Sub New(ByVal objDatabase As clsDatabaseBase, ByVal intID As Integer _
  , ByVal strExternalID As String, ByVal intSecurityID As Integer)

    Me.New()

  End Sub

  ''' <summary>The name of the system variable holding which types are file folders, documents and boxes.</summary>
  Private Const cMDPTYPES_VARIABLE As String = "MDPTypes"

  ''' <summary>The types of the metadata profile table, all of them, whatever their security.</summary>
  Public Shared Function GetTypes(ByVal objDatabase As clsDatabaseBase) As DataTable
    Dim dtTypes As DataTable = objDatabase.GetDataTableByValues("SELECT t.* FROM " & objDatabase.SQLWord(objDatabase.SystemTable.cTYPE) & " t, " & _
     objDatabase.SQLWord(objDatabase.SystemTable.cTABLE) & " b WHERE t.TableID = b.ID AND b.Name = " & objDatabase.ParameterName("p0") & " ORDER BY t.ID", _
     New Object() {cnstrMetadataProfileTableName})
    dtTypes.TableName = objDatabase.SystemTable.cTYPE
    Return dtTypes
  End Function

  ''' <summary>
  ''' Which metadata profile types are file folders, documents and boxes:
  ''' &lt;MDPTypes&gt;&lt;FileTypes&gt;&lt;Type ID="n"&gt;name&lt;/Type&gt;...&lt;/FileTypes&gt;&lt;DocumentTypes/&gt;&lt;BoxTypes/&gt;&lt;/MDPTypes&gt;,
  ''' kept in a system variable; an empty MDPTypes element when none is kept.
  ''' </summary>
  Public Shared Function GetTypesXML(ByVal objDatabase As clsDatabaseBase) As String
    Dim dtRows As DataTable = objDatabase.GetDataTableByValues("SELECT Value FROM " & objDatabase.SQLWord(clsSystemVariables.cTABLE_NAME) & _
     " WHERE Name = " & objDatabase.ParameterName("p0"), New Object() {cMDPTYPES_VARIABLE})
    If dtRows.Rows.Count = 0 OrElse IsDBNull(dtRows.Rows(0)(0)) Then Return "<MDPTypes />"
    Return CStr(dtRows.Rows(0)(0))
  End Function

  ''' <summary>Keeps the types XML, which must be well formed.</summary>
  Public Shared Sub SaveTypesXML(ByVal objDatabase As clsDatabaseBase, ByVal strXML As String)
    Dim objXMLDoc As New System.Xml.XmlDocument
    objXMLDoc.LoadXml(strXML)
    Dim strTable As String = objDatabase.SQLWord(clsSystemVariables.cTABLE_NAME)
    If objDatabase.ExecuteByValues("UPDATE " & strTable & " SET Value = " & objDatabase.ParameterName("p0") & " WHERE Name = " & objDatabase.ParameterName("p1"), _
     New Object() {objXMLDoc.OuterXml, cMDPTYPES_VARIABLE}, Nothing) = 0 Then
      objDatabase.ExecuteByValues("INSERT INTO " & strTable & " (Name, Value) VALUES (" & objDatabase.ParameterName("p0") & ", " & objDatabase.ParameterName("p1") & ")", _
       New Object() {cMDPTYPES_VARIABLE, objXMLDoc.OuterXml}, Nothing)
    End If
  End Sub


End Class
