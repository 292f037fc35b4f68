' Describes one link from a prime table to a foreign table, read from a tsubTableLink row.
' GetLinkTables fetches every link whose prime table is the given table, joined to both tables'
' names and to the caption row. It turns each row into an instance through the private DataRow
' constructor and keeps only the visible links, keyed by sort order. Each instance creates its own
' clsCaption, which Dispose releases.
Imports System.Data.OleDb

Public Class clsTableLink
	Implements IDisposable

	Private m_intID As Integer
	Private m_strExternalID As String
	Private m_intPrimeTableID As Integer
	Private m_intForeignTableID As Integer
	Private m_intForeignFieldID As Integer
	Private m_strPrimeTable As String
	Private m_strForeignTable As String
	Private m_blnIsVisible As Boolean
	Private m_intSortOrder As Integer
	Private m_intCaptionID As Integer
	Private m_objCaption As clsCaption
	Private m_objDatabase As clsDatabaseBase

	Private m_colTypeFieldLinkInfos As clsTypeFieldLinkInfoDictionary

	Public Sub New()
	End Sub

	''' <summary>
	''' Reads each column by name. A DBNull in any of them makes its conversion throw, so the query
	''' must supply every column.
	''' </summary>
	Private Sub New(ByVal objDR As DataRow, ByVal objDatabase As clsDatabaseBase)
		Me.m_intID = CType(objDR.Item("fitableLinkID"), Integer)
		Me.m_strExternalID = CStr(objDR.Item("fmtableLinkExtID"))
		Me.m_intPrimeTableID = CType(objDR.Item("fiPrimeTableID"), Integer)
		Me.m_intForeignTableID = CType(objDR.Item("fiForeignTableID"), Integer)
		Me.m_intForeignFieldID = CType(objDR.Item("fitableLinkFieldID"), Integer)
		Me.m_strPrimeTable = CStr(objDR.Item("fmPrimeTable"))
		Me.m_strForeignTable = CStr(objDR.Item("fmForeignTable"))
		' Any nonzero value counts as visible: 1 and -1 both give True.
		Me.m_blnIsVisible = CBool(CType(objDR.Item("fiVisibleInd"), Integer))
		Me.m_intSortOrder = CType(objDR.Item("fiSortOrder"), Integer)
		Me.m_intCaptionID = CType(objDR.Item("fiCaptionID"), Integer)
		' The caption is built from the caption ID just read and belongs to this link until
		' Dispose.
		Me.m_objCaption = New clsCaption(Me.m_intCaptionID, objDatabase)
		Me.m_objDatabase = objDatabase

	End Sub

	Public ReadOnly Property ID() As Integer
		Get
			Return Me.m_intID
		End Get
	End Property
	Public ReadOnly Property ExternalID() As String
		Get
			Return Me.m_strExternalID
		End Get
	End Property
	Public ReadOnly Property PrimeTableID() As Integer
		Get
			Return Me.m_intPrimeTableID
		End Get
	End Property
	Public ReadOnly Property ForeignTableID() As Integer
		Get
			Return Me.m_intForeignTableID
		End Get
	End Property
	Public ReadOnly Property ForeignFieldID() As Integer
		Get
			Return Me.m_intForeignFieldID
		End Get
	End Property
	Public ReadOnly Property PrimeTableName() As String
		Get
			Return Me.m_strPrimeTable
		End Get
	End Property
	Public ReadOnly Property ForeignTableName() As String
		Get
			Return Me.m_strForeignTable
		End Get
	End Property
	Public ReadOnly Property IsVisible() As Boolean
		Get
			Return Me.m_blnIsVisible
		End Get
	End Property
	Public ReadOnly Property SortOrder() As Integer
		Get
			Return Me.m_intSortOrder
		End Get
	End Property

	Public ReadOnly Property Caption() As clsCaption
		Get
			Return Me.m_objCaption
		End Get
	End Property
	Public ReadOnly Property TypeFieldLinkInfos() As clsTypeFieldLinkInfoDictionary
		Get
			Return Me.m_colTypeFieldLinkInfos
		End Get
	End Property

#Region " IDisposable Implementation "
	''' <summary>
	''' Guarded because the parameterless constructor leaves the caption Nothing.
	''' </summary>
	Public Overridable Overloads Sub Dispose() Implements IDisposable.Dispose
		If Me.m_objCaption IsNot Nothing Then Me.m_objCaption.Dispose()
	End Sub
#End Region

	Public Shared Function GetLinkTables(ByVal objTable As clsTable, ByVal objDatabase As clsDatabaseBase) As clsTableLinkDictionary
		'--- create and return a sorted collection of 
		'--- table objects that have a link to this one.
		'--- (make always visible except for workflow...)

		Dim colTableLinks As New clsTableLinkDictionary

		' tsubTable is joined twice, as p and f, so both table names arrive under the aliases the
		' constructor reads. b.* supplies the link columns, and the single ? is bound to
		' objTable.ID.
		Dim strSQL As String = _
		"SELECT b.*, p.fmDBTable fmPrimeTable, f.fmDBTable fmForeignTable, c.*" & vbCrLf & _
		"FROM tsubTableLink b, tsubTable p, tsubTable f, tsubFieldCaption c" & vbCrLf & _
		"WHERE b.fiPrimeTableID = p.fiTableID" & vbCrLf & _
		"AND b.fiForeignTableID = f.fiTableID" & vbCrLf & _
		"AND c.fiCaptionID  = b.fiCaptionID" & vbCrLf & _
		"AND b.fiPrimeTableID = ?" & vbCrLf & _
		"ORDER BY b.fiSortOrder"


		' Uses the given database, not the default connection.
		With New clsDataConnection(objDatabase)
			.SQLstatement = strSQL
			.Parameters.Add(.MakeParameter(New OleDbParameter, "tableID", objTable.ID))

			'--- Execute the query.
			Dim dt As DataTable = .GetDataTable

			' When the query yields no DataTable, the empty dictionary is returned.
			If Not dt Is Nothing Then
				'--- For each row in the DataTable add a TableLink object to the collection.
				Dim objTableLink As clsTableLink
				Dim intIndex As Integer
				For intIndex = 0 To dt.Rows.Count - 1
					Dim objDR As DataRow = dt.Rows(intIndex)
					objTableLink = New clsTableLink(objDR, objDatabase)

					'--- only add linked tables that are visible...
					If objTableLink.IsVisible Then
						' The key drops the sign, so a link with sort order -3 is filed under "3",
						' the same key as a link with sort order 3.
						colTableLinks.Add(Math.Abs(objTableLink.SortOrder).ToString, objTableLink)
					Else
						' A hidden link is disposed at once so that its caption is released.
						objTableLink.Dispose()
					End If

				Next

				' The DataTable is disposed only after every row has been copied into a link
				' object.
				dt.Dispose()
			End If
		End With

		Return colTableLinks
	End Function
End Class
