Imports System.Data.OleDb
Imports TORMEVEL.K1DatabaseCommon
Imports K1Controls.clsConversion
Imports K1Controls.K1TextBox
Imports System.Web.UI.WebControls
Imports System.Web
Imports System.Security.Cryptography

''' <summary>
''' One link field and the records linked through it. LinkValues holds the candidate rows, each
''' with a TLStatus of NewLink, Unchanged or Deleted and an ENABLED flag. The ID tables group
''' those rows' fiRecID values by status for saving edits.
''' </summary>
Public Class clsTableLinkInfo
	Implements IDisposable
#Region " Member Variables "

	Private m_objPrimeLinkField As clsField
	Private m_objForeignLinkField As clsField
	Private m_objForeignTable As clsTable
	Private m_objLinkTable As clsTable
	Private m_objPrimeTable As clsTable
	Private m_dtLinkValues As DataTable
	Private m_strFieldName As String
	Private m_blnReload As Boolean
	Private m_intID As Integer
	Private m_blnIsExpanded As Boolean
	Private m_intSortOrder As Integer
	'--- for save edit link
	Private m_colInsertedLinkIDs As Hashtable
	Private m_colDeletedLinkIDs As Hashtable
	Private m_colExistingLinkIDs As Hashtable
	Private m_colTempInsertedLinkIDs As Hashtable
	Private m_colTempDeletedLinkIDs As Hashtable
	Private m_objCaption As clsCaption

	''' <summary>
	''' Statuses are stored in the TLStatus column as their names via ToString, so renaming a
	''' member changes what is written and what is compared.
	''' </summary>
	''' <summary>The column of a link row that holds its enumLinkStatus.</summary>
	Public Enum enumTLStatus
		TLStatus
	End Enum

	Public Enum enumLinkStatus
		NewLink
		Unchanged
		Deleted
	End Enum

#End Region

#Region "Constructors"

	Public Sub New()
	End Sub

	''' <summary>
	''' CreateIDCollection runs at the end. When dtLinkValues is Nothing it returns at once, and
	''' the three ID tables stay Nothing.
	''' </summary>
	Private Sub New(ByVal objPrimeLinkField As clsField, _
					ByVal objForeignLinkField As clsField, _
					ByVal objForeignTable As clsTable, _
					ByVal objLinkTable As clsTable, _
					ByVal objPrimeTable As clsTable, _
					ByVal dtLinkValues As DataTable, _
					ByVal strFieldName As String, _
					ByVal intID As Integer, _
					ByVal intSortOrder As Integer, _
					ByVal objCaption As clsCaption)

		Me.m_objPrimeLinkField = objPrimeLinkField
		Me.m_objForeignLinkField = objForeignLinkField
		Me.m_objForeignTable = objForeignTable
		Me.m_objLinkTable = objLinkTable
		Me.m_objPrimeTable = objPrimeTable
		Me.m_dtLinkValues = dtLinkValues
		Me.m_strFieldName = strFieldName
		Me.m_intID = intID
		Me.m_intSortOrder = intSortOrder
		Me.m_objCaption = objCaption

		'--- create collection list of inserted, deleted, and existing linkIDs...
		Me.CreateIDCollection()

	End Sub

#End Region

#Region " Methods "

	Public Property LinkValues() As DataTable
		Get
			Return Me.m_dtLinkValues
		End Get
		Set(ByVal Value As DataTable)
			Me.m_dtLinkValues = Value
		End Set
	End Property

	Public Property PrimeLinkField() As clsField
		Get
			Return Me.m_objPrimeLinkField
		End Get
		Set(ByVal Value As clsField)
			Me.m_objPrimeLinkField = Value
		End Set
	End Property

	Public Property ForeignLinkField() As clsField
		Get
			Return Me.m_objForeignLinkField
		End Get
		Set(ByVal Value As clsField)
			Me.m_objForeignLinkField = Value
		End Set
	End Property

	Public Property ForeignTable() As clsTable
		Get
			Return Me.m_objForeignTable
		End Get
		Set(ByVal Value As clsTable)
			Me.m_objForeignTable = Value
		End Set
	End Property

	Public Property LinkTable() As clsTable
		Get
			Return Me.m_objLinkTable
		End Get
		Set(ByVal Value As clsTable)
			Me.m_objLinkTable = Value
		End Set
	End Property

	Public Property PrimeTable() As clsTable
		Get
			Return Me.m_objPrimeTable
		End Get
		Set(ByVal Value As clsTable)
			Me.m_objPrimeTable = Value
		End Set
	End Property

	Public ReadOnly Property FieldName() As String
		Get
			Return Me.m_strFieldName
		End Get
	End Property

	Public Property Reload() As Boolean
		Get
			Return Me.m_blnReload
		End Get
		Set(ByVal Value As Boolean)
			Me.m_blnReload = Value
		End Set
	End Property

	Public ReadOnly Property ID() As Integer
		Get
			Return Me.m_intID
		End Get
	End Property

	Public Property IsExpanded() As Boolean
		Get
			Return Me.m_blnIsExpanded
		End Get
		Set(ByVal Value As Boolean)
			Me.m_blnIsExpanded = Value
		End Set
	End Property

	Public ReadOnly Property SortOrder() As Integer
		Get
			Return Me.m_intSortOrder
		End Get
	End Property

	Public Property DeletedLinkIDs() As Hashtable
		Get
			Return Me.m_colDeletedLinkIDs
		End Get
		Set(ByVal Value As Hashtable)
			Me.m_colDeletedLinkIDs = Value
		End Set
	End Property

	Public Property InsertedLinkIDs() As Hashtable
		Get
			Return Me.m_colInsertedLinkIDs
		End Get
		Set(ByVal Value As Hashtable)
			Me.m_colInsertedLinkIDs = Value
		End Set
	End Property

	Public Property ExistingLinkIDs() As Hashtable
		Get
			Return Me.m_colExistingLinkIDs
		End Get
		Set(ByVal Value As Hashtable)
			Me.m_colExistingLinkIDs = Value
		End Set
	End Property

	Public ReadOnly Property Caption() As clsCaption
		Get
			Return Me.m_objCaption
		End Get
	End Property

	Public Property TempDeletedLinkIDs() As Hashtable
		Get
			Return Me.m_colTempDeletedLinkIDs
		End Get
		Set(ByVal Value As Hashtable)
			Me.m_colTempDeletedLinkIDs = Value
		End Set
	End Property

	Public Property TempInsertedLinkIDs() As Hashtable
		Get
			Return Me.m_colTempInsertedLinkIDs
		End Get
		Set(ByVal Value As Hashtable)
			Me.m_colTempInsertedLinkIDs = Value
		End Set
	End Property

	''' <summary>Whether the link is a read-only one-to-one link, whose selection cannot be changed.</summary>
	Public Property ReadOnly1to1() As Boolean

	''' <summary>How deep the link stands in the mask (a link of a linked record is one deeper).</summary>
	Public Property Level() As Integer

	''' <summary>How the link list may be used; "BrowseOnly" lists the records without opening them.</summary>
	Public Property Mode() As String

	''' <summary>
	''' Disposes every field, table and caption this object references. That includes tables
	''' taken from the caller's dictionary in CreateForeignTableInfo, so call this only when
	''' nothing else still uses them.
	''' </summary>
	Public Overridable Overloads Sub Dispose() Implements IDisposable.Dispose
		If Not Me.m_dtLinkValues Is Nothing Then Me.m_dtLinkValues.Dispose()
		If Not Me.PrimeLinkField Is Nothing Then Me.PrimeLinkField.Dispose()
		If Not Me.PrimeTable Is Nothing Then Me.PrimeTable.Dispose()
		If Not Me.LinkTable Is Nothing Then Me.LinkTable.Dispose()
		If Not Me.ForeignTable Is Nothing Then Me.ForeignTable.Dispose()
		If Not Me.ForeignLinkField Is Nothing Then Me.ForeignLinkField.Dispose()
		If Not Me.m_objCaption Is Nothing Then Me.m_objCaption.Dispose()
	End Sub

	''' <summary>
	''' Builds one entry, keyed by field name, for each link field on this table that the
	''' profile may browse (fibrowse = 1). The entries have no foreign link field or link values
	''' yet, so CreateDataTable cannot run on them until ForeignLinkField is set.
	''' </summary>
	Public Shared Function CreateTableLinkInfoCollection(ByVal objTable As clsTable, ByVal intID As Integer, ByVal objProfile As clsProfile, ByVal intTypeID As Integer) As clsTableLinkInfoDictionary
		Dim colTableLinkInfos As New clsTableLinkInfoDictionary
		Dim objDB As clsDatabaseBase = objTable.Database

		Dim objDC As New clsDataConnection
		With objDC
			' The two SELECTs differ only in taking fields from vsysField or from tfmField,
			' and UNION drops rows present in both. A link with no foreign field (NULL) pairs
			' with the tsubTableLinkField row whose fiForeignFieldID is -1. The caption joined
			' is the one whose ID is the field's sort order negated, so sort order -12 uses
			' caption 12.
			.SQLstatement = _
			"SELECT a.fitableID tableID, a.fiFieldID fieldID, l.fiForeignFieldID linkFieldID, l.fmExposedField expFieldID," & vbCrLf & _
			"l.fiForeignTableID foreignTableID, f.fmDBTable foreignTable," & vbCrLf & _
			"a.fmFieldName fieldName, l.fmExposedField expField," & vbCrLf & _
			"l.fiTableLinkID linkID, lt.fiPrimeFieldID primeFieldID,ft.fiTableLinkFieldID foreignFieldID, " & vbCrLf & _
			"a.fiSortOrder sortOrder, '-' + convert(varchar(10),c.fiCaptionID) captionID, c.*" & vbCrLf & _
			"FROM tsubLink l," & vbCrLf & _
			"vsysField a," & vbCrLf & _
			"tsubTable f," & vbCrLf & _
			"tsubTableLink lt," & vbCrLf & _
			"tsubTableLinkField ft," & vbCrLf & _
			"tsubFieldCaption c" & vbCrLf & _
			"WHERE l.fiPrimeFieldID = a.fiFieldID" & vbCrLf & _
			"AND l.fiForeignTableID = f.fiTableID" & vbCrLf & _
			"AND l.fiTableLinkID = lt.fiTableLinkID" & vbCrLf & _
			"AND ft.fiTableLinkID = l.fiTableLinkID" & vbCrLf & _
			"AND  (ft.fiForeignFieldID = l.fiForeignFieldID OR" & vbCrLf & _
			"	(ft.fiForeignFieldID = -1 AND l.fiForeignFieldID IS NULL))" & vbCrLf & _
			"AND c.fiCaptionID = -1 * a.fiSortOrder" & vbCrLf & _
			"AND lt.fiPrimeTableID = ?" & vbCrLf & _
			"AND l.fiRecID IN ( SELECT fiRecID FROM tsubLinkProfile" & vbCrLf & _
			"                   WHERE fiProfileID = ? AND fibrowse = 1)" & vbCrLf & _
			"UNION" & vbCrLf & _
			"SELECT a.fitableID tableID, a.fiFieldID fieldID, l.fiForeignFieldID linkFieldID, l.fmExposedField expFieldID," & vbCrLf & _
			"l.fiForeignTableID foreignTableID, f.fmDBTable foreignTable," & vbCrLf & _
			"a.fmFieldName fieldName, l.fmExposedField expField," & vbCrLf & _
			"l.fiTableLinkID linkID, lt.fiPrimeFieldID primeFieldID,ft.fiTableLinkFieldID foreignFieldID, " & vbCrLf & _
			"a.fiSortOrder sortOrder, '-' + convert(varchar(10),c.fiCaptionID) captionID, c.*" & vbCrLf & _
			"FROM tsubLink l," & vbCrLf & _
			"tfmField a," & vbCrLf & _
			"tsubTable f," & vbCrLf & _
			"tsubTableLink lt," & vbCrLf & _
			"tsubTableLinkField ft," & vbCrLf & _
			"tsubFieldCaption c" & vbCrLf & _
			"WHERE l.fiPrimeFieldID = a.fiFieldID" & vbCrLf & _
			"AND l.fiForeignTableID = f.fiTableID" & vbCrLf & _
			"AND l.fiTableLinkID = lt.fiTableLinkID" & vbCrLf & _
			"AND ft.fiTableLinkID = l.fiTableLinkID" & vbCrLf & _
			"AND  (ft.fiForeignFieldID = l.fiForeignFieldID OR" & vbCrLf & _
			"	(ft.fiForeignFieldID = -1 AND l.fiForeignFieldID IS NULL))" & vbCrLf & _
			"AND c.fiCaptionID = -1 * a.fiSortOrder" & vbCrLf & _
			"AND lt.fiPrimeTableID = ?" & vbCrLf & _
			"AND l.fiRecID IN ( SELECT fiRecID FROM tsubLinkProfile" & vbCrLf & _
			"                   WHERE fiProfileID = ? AND fibrowse = 1)" & vbCrLf & _
			"ORDER BY sortOrder" & vbCrLf

			.Parameters.Add(.MakeParameter(New OleDbParameter, "strPrimeTableID", objTable.ID))	'parameter of VSYSFIELD select
			.Parameters.Add(.MakeParameter(New OleDbParameter, "strProfileID", objProfile.ID))	'parameter of TSUBLINKPROFILE select
			.Parameters.Add(.MakeParameter(New OleDbParameter, "strPrimeTableID", objTable.ID))	'parameter of TFMFIELD select
			.Parameters.Add(.MakeParameter(New OleDbParameter, "strProfileID", objProfile.ID))	'parameter of TSUBLINKPROFILE select

			Dim dt As DataTable = .GetDataTable

			If Not dt Is Nothing Then
				For Each objDR As DataRow In dt.Rows

					Dim intTableID As Integer = CType(objDR.Item("tableID"), Integer)
					Dim intFieldID As Integer = CType(objDR.Item("fieldID"), Integer)
					Dim intForeignTableID As Integer = CType(objDR.Item("foreignTableID"), Integer)
					Dim intForeignFieldID As Integer = CType(objDR.Item("linkFieldID"), Integer)
					Dim strForeignTable As String = CType(objDR.Item("foreignTable"), String)
					Dim strFieldName As String = CType(objDR.Item("fieldName"), String)
					' intID is reused for each row's link ID, so the value passed in is not
					' kept.
					intID = CType(objDR.Item("linkID"), Integer)
					Dim strExposedField As String = CType(objDR.Item("expField"), String)
					Dim intSortOrder As Integer = CType(objDR.Item("sortOrder"), Integer)

					Dim objPrimeLinkField As clsField = New clsField(intTableID, intFieldID, objDB)
					Dim objForeignTable As clsTable = New clsTable(intForeignTableID, objProfile, objDB, enumTableAccessType.Normal)
					' The caption kept is the foreign table's, not the one joined in the
					' query.
					Dim objCaption As clsCaption = objForeignTable.CaptionClass

					Dim objTableLinkInfo As clsTableLinkInfo
					objTableLinkInfo = New clsTableLinkInfo(objPrimeLinkField, _
															Nothing, _
															objForeignTable, _
															New clsTable(objDR.Item("primeFieldID"), objDB, enumTableAccessType.Normal), _
															New clsTable(intTableID, objDB, enumTableAccessType.Normal), _
															Nothing, _
															strFieldName, _
															intID, _
															intSortOrder, _
															objCaption)

					colTableLinkInfos.Add(strFieldName, objTableLinkInfo)
				Next

				dt.Dispose()
			End If
		End With

		Return colTableLinkInfos
	End Function

	''' <summary>
	''' Builds one entry for each field link of field intID, for the table that field points to,
	''' keyed by the prime link field's name. Returns an empty dictionary when the
	''' field is not in objTable or its foreign table is not in colTables.
	''' </summary>
	Public Shared Function CreateForeignTableInfoCollection(ByVal objTable As clsTable, ByVal intID As Integer, ByVal colTables As clsTableDictionary, ByVal intTypeID As Integer) As clsTableLinkInfoDictionary

		Dim colForeignTableInfos As New clsTableLinkInfoDictionary
		Dim objField As clsField = objTable.Fields.Item(intID)

		If Not objField Is Nothing Then

			Dim objFieldLink As clsFieldLink
			Dim objForeignTableInfo As clsTableLinkInfo
			Dim objTable2 As clsTable = colTables.Item(objField.ForeignTableID)

			If Not objTable2 Is Nothing Then

				For Each objFieldLink In objField.FieldLinks

					If Not (objFieldLink.ID = -1) Then

						' The caption comes from the exposed field's entry in the foreign
						' table.
						Dim objCaption As clsCaption = objTable2.Fields.Item(objFieldLink.RightField.ID).Caption
						objForeignTableInfo = clsTableLinkInfo.CreateForeignTableInfo( _
																objTable2, _
																objCaption, _
																objCaption.ID, _
																colTables, _
																objFieldLink)

						colForeignTableInfos.Add(objForeignTableInfo.PrimeLinkField.Name, objForeignTableInfo)
					End If
				Next
			End If
		End If

		Return colForeignTableInfos
	End Function

	''' <summary>
	''' The table passed in becomes LinkTable. The table holding the exposed field, looked up in
	''' colTables, becomes ForeignTable. PrimeTable stays Nothing, and the entry starts
	''' collapsed.
	''' </summary>
	Public Shared Function CreateForeignTableInfo(ByVal objTable As clsTable, _
												  ByVal objCaption As clsCaption, _
												  ByVal intID As Integer, _
												  ByVal colTables As clsTableDictionary, _
												  ByVal objFieldLink As clsFieldLink) As clsTableLinkInfo

		Dim objForeignTableInfo As clsTableLinkInfo
		Dim objTable2 As clsTable = colTables.Item(objFieldLink.RightField.TableID)
		objForeignTableInfo = New clsTableLinkInfo( _
								objFieldLink.LeftField, _
								objFieldLink.RightField, _
								objTable2, _
								objTable, _
								Nothing, _
								Nothing, _
								objFieldLink.RightField.Name, _
								objFieldLink.ID, _
								objFieldLink.RightField.SortOrder, _
								objCaption)

		objForeignTableInfo.IsExpanded = False

		' Not necessary.
		objForeignTableInfo.CreateDataTable(-1, False, enumLinkStatus.NewLink)
		' This is needed because the constructor ran CreateIDCollection while LinkValues was
		' still Nothing. After CreateDataTable it files every row by status.
		objForeignTableInfo.CreateIDCollection()

		Return objForeignTableInfo
	End Function

	''' <summary>
	''' Loads LinkValues for this link, adding to the rows already there. When
	''' ForeignLinkField.SourceTable has a name, the rows come from the link table joined to
	''' that source table, each copied into a new row marked NewLink. Otherwise the fetched rows
	''' are used as they are. Rows are disabled when their link or display field is fixed. When
	''' blnExists is False, the links stored for record intID are then looked up and matching
	''' rows get eDefault.
	''' </summary>
	Public Sub CreateDataTable(ByVal intID As Integer, ByVal blnExists As Boolean, ByVal eDefault As enumLinkStatus)
		' ForeignLinkField must be set, because every step below reads it.
		Dim objDB As clsDatabaseBase = Me.ForeignLinkField.Database
		Dim blnEdit As Boolean

		Dim objDC As New clsDataConnection
		With objDC

			Dim objLinkField As clsField
			Dim objDisplayField As clsField


			' !!! CAREFUL!!! Hack... For a tLinkTable ID of 77 the Foreign Field ID is not necessarily 6.
			'   It can be determined by looking up fiTableLinkFieldID in tsubTableLinkField. When
			'   creating the tabbed control we set the link ID to 77 and since everything else relies
			'   on this link ID we look up the tabbed field ID and store it in the tmpID of the field
			'   here.

			Dim strSQL1 As String = _
			"SELECT sf.fiPrimeFieldID, sf.fiForeignFieldID, sf.fmExposedField, f.fmFieldName" & vbCrLf & _
			"FROM tsubLink sf, tsubField f" & vbCrLf & _
			"WHERE sf.fiPrimeFieldID = f.fiFieldID" & vbCrLf & _
			"AND sf.fisequence = 1" & vbCrLf & _
			"AND f.fitypeID = ?" & vbCrLf & _
			"AND sf.fiTableLinkID = ?" & vbCrLf & _
			"ORDER BY sf.fiPrimeFieldID"

			' Link for standard.
			Dim strSQL2 As String = _
			"SELECT v.*, f.fiPrimeFieldID, f.fiForeignFieldID, f.fmExposedField, f.fmFieldName" & vbCrLf & _
			"FROM tsubLink f," & vbCrLf & _
			Me.LinkTable.Name & " v" & vbCrLf & _
			"WHERE f.fiRecID = v.fiRecID" & vbCrLf & _
			"AND f.fiTableLinkID = ?" & vbCrLf

			' Link for selection list.
			Dim strSQL3 As String = _
			"SELECT v.*, f.fiPrimeFieldID, f.fiForeignFieldID, f.fmExposedField, f.fmFieldName" & vbCrLf & _
			"FROM tsubLink f, " & vbCrLf & _
			Me.LinkTable.Name & " v, " & vbCrLf & _
			Me.ForeignLinkField.SourceTable.Name & " s" & vbCrLf & _
			"WHERE f.fiRecID = v.fiRecID" & vbCrLf & _
			"AND f.fiTableLinkID = ?" & vbCrLf & _
			"AND f.fiForeignTableID = ?" & vbCrLf & _
			"AND f.fiTableLinkID = ?" & vbCrLf & _
			"AND v.fiRecID = s.fiRecID" & vbCrLf

			' Different ones for select and edit.
			If Me.ForeignLinkField.SourceTable.Name <> "" Then
				' Link for select.
				.SQLstatement = strSQL3
			Else
				' Link for standard.
				blnEdit = True
				.SQLstatement = strSQL2
			End If

			' The connection object is reused for several statements and OLE DB binds ?
			' markers by position, so the list is cleared before each statement is filled.
			.Parameters.Clear()

			If Me.ForeignLinkField.SourceTable.Name <> "" Then
				' These match strSQL3's three markers in order: link ID, source table ID, then
				' link ID again.
				.Parameters.Add(.MakeParameter(New OleDbParameter, "primeID", Me.ID))
				.Parameters.Add(.MakeParameter(New OleDbParameter, "foreignTableID", Me.ForeignLinkField.SourceTable.ID))
				.Parameters.Add(.MakeParameter(New OleDbParameter, "primeID", Me.ID))
			Else
				.Parameters.Add(.MakeParameter(New OleDbParameter, "primeID", Me.ID))
			End If

			Dim dt As DataTable = .GetDataTable()

			If Me.ForeignLinkField.SourceTable.Name <> "" Then
				.SQLstatement = strSQL1
			End If

			.Parameters.Clear()

			If Me.ForeignLinkField.SourceTable.Name <> "" Then
				.Parameters.Add(.MakeParameter(New OleDbParameter, "intTypeID", Me.ForeignLinkField.TypeID))
				.Parameters.Add(.MakeParameter(New OleDbParameter, "primeID", Me.ID))
			Else
				.Parameters.Add(.MakeParameter(New OleDbParameter, "intTypeID", Me.ForeignLinkField.TypeID))
				.Parameters.Add(.MakeParameter(New OleDbParameter, "primeID", Me.ID))
			End If

			Dim dt2 As DataTable = .GetDataTable()

			Dim blnFixed As Boolean
			Dim dr2 As DataRow
			Dim dr As DataRow
			For Each dr In dt2.Rows

				If Not blnEdit Then
					' In select mode every row gets a fresh row in dt. The link table must
					' therefore supply columns named by enumTLStatus.TLStatus, ENABLED and
					' fibackup, besides the exposed field.
					dr2 = dt.NewRow()
				End If

				' CType to Integer and CStr both throw on DBNull, so each row needs values in
				' these four columns.
				Dim intForeignKey As Integer = CType(dr.Item(Me.ForeignLinkField.Name), Integer)
				Dim intForeignField As Integer = CType(dr.Item("fiForeignFieldID"), Integer)
				Dim intPrimeField As Integer = CType(dr.Item("fiPrimeFieldID"), Integer)
				Dim strExposedField As String = CStr(dr.Item("fmExposedField"))

				objLinkField = New clsField(Me.ForeignLinkField.ForeignTableID, intForeignField, objDB)
				objDisplayField = New clsField(Me.ForeignLinkField.ForeignTableID, intPrimeField, objDB)
				'--- make sure that display field exists... 
				'if not, just go w/identity field...

				blnFixed = (objLinkField.IsFixedField OrElse objDisplayField.IsFixedField)

				If Not blnEdit Then
					dr2.Item(strExposedField) = dr.Item(strExposedField)
					dr2.Item(enumTLStatus.TLStatus.ToString) = enumLinkStatus.NewLink.ToString
					dr2.Item("ENABLED") = True
					dr2.Item("fibackup") = dr.Item("fibackup")
					dt.Rows.Add(dr2)
				Else
					dr2 = dr
				End If

				' A row whose link or display field is fixed is shown disabled; all other rows
				' are enabled. This overrides the True set just above.
				If blnFixed Then
					dr2.Item("ENABLED") = False
				Else
					dr2.Item("ENABLED") = True
				End If
			Next

			' Only when blnExists is False are the links already stored for record intID read
			' and matched against the rows.
			If Not blnExists Then

				Dim intTempID As Integer = -1

				If Me.ForeignLinkField.SourceTable.Name <> "" Then

					.SQLstatement = _
					"SELECT s.fiForeignFieldID, s.fiPrimeFieldID, f.* FROM " & _
					Me.LinkTable.Name & " f, " & _
					Me.ForeignLinkField.SourceTable.Name & " s " & _
					"WHERE f.fiRecID = s.fiRecID " & _
					"AND s.fiTableLinkID = ? " & _
					"AND f.fiRecID = ?"
					.Parameters.Clear()
					.Parameters.Add(.MakeParameter(New OleDbParameter, "primeID", Me.ID))
					.Parameters.Add(.MakeParameter(New OleDbParameter, "recID", intID))

				Else

					.SQLstatement = _
						"SELECT l.fiForeignFieldID, l.fiPrimeFieldID, f.* " & _
						"FROM " & _
							Me.LinkTable.Name & " f, " & _
							"tsubLink l " & _
						"WHERE f.fiRecID = l.fiRecID " & _
							"AND l.fiTableLinkID = ? " & _
							"AND l.fiRecID = ?"

					.Parameters.Clear()
					.Parameters.Add(.MakeParameter(New OleDbParameter, "primeID", Me.ID))
					.Parameters.Add(.MakeParameter(New OleDbParameter, "recID", intID))

				End If

				Dim dt3 As DataTable = .GetDataTable()

				For Each dr In dt3.Rows

					' Get the linked field ID.
					Dim intForeignKey As Integer = CType(dr.Item(Me.ForeignLinkField.Name), Integer)
					Dim intForeignField As Integer = CType(dr.Item("fiForeignFieldID"), Integer)
					Dim intPrimeField As Integer = CType(dr.Item("fiPrimeFieldID"), Integer)

					objLinkField = New clsField(Me.ForeignLinkField.ForeignTableID, intForeignField, objDB)
					objDisplayField = New clsField(Me.ForeignLinkField.ForeignTableID, intPrimeField, objDB)

					blnFixed = (objLinkField.IsFixedField OrElse objDisplayField.IsFixedField)

					' Determine if the link is "Inherited" through a One-one link.
					Dim eStatus As enumLinkStatus = eDefault

					' A NewLink default means rows found already linked become Unchanged.
					' Deleted and Unchanged are applied as given.
					If eDefault = enumLinkStatus.NewLink Then
						eStatus = enumLinkStatus.Unchanged
					End If

					' Only the first matching row takes the status; later rows with the same
					' values keep theirs.
					For Each dr2 In dt.Rows

						' With a source table, rows match on the link field and, unless that
						' field is fixed, also on the display field. Without a source table,
						' the row's display field is compared as an Integer with the stored
						' foreign key; when fixed, its link field is compared instead.
						If Me.ForeignLinkField.SourceTable.Name <> "" Then
							If Not blnFixed Then
								' Use display field to match.
								If dr2.Item(objLinkField.Name) = dr.Item(objLinkField.Name) AndAlso _
									dr2.Item(objDisplayField.Name) = dr.Item(objDisplayField.Name) Then
									dr2.Item(enumTLStatus.TLStatus.ToString) = eStatus.ToString()
									Exit For
								End If
							Else
								If dr2.Item(objLinkField.Name) = dr.Item(objLinkField.Name) Then
									dr2.Item(enumTLStatus.TLStatus.ToString) = eStatus.ToString()
									Exit For
								End If
							End If
						Else
							If Not blnFixed Then
								' Use display field to match.
								If CType(dr2.Item(objDisplayField.Name), Integer) = intForeignKey Then
									dr2.Item(enumTLStatus.TLStatus.ToString) = eStatus.ToString()
									Exit For
								End If
							Else
								If CType(dr2.Item(objLinkField.Name), Integer) = intForeignKey Then
									dr2.Item(enumTLStatus.TLStatus.ToString) = eStatus.ToString()
									Exit For
								End If
							End If
						End If

					Next
				Next

			End If

			' Adds the rows to LinkValues (becomes it when there is none yet) but leaves the ID
			' tables untouched, so call CreateIDCollection afterwards to refile the rows.
			If Me.m_dtLinkValues Is Nothing Then Me.m_dtLinkValues = dt Else Me.m_dtLinkValues.Merge(dt)

		End With
	End Sub

	''' <summary>
	''' Refiles every row of LinkValues by TLStatus: NewLink goes into inserted, Deleted into
	''' deleted, and anything else, including Unchanged, into existing. Keys and values are
	''' fiRecID as text. When LinkValues is Nothing it exits before replacing the old tables.
	''' </summary>
	Public Sub CreateIDCollection()

		' Hashtable to hold the ID of all added links, new or existing.
		Dim colInsertedIDs, colDeletedIDs, colExistingIDs As New Hashtable
		If Me.m_dtLinkValues Is Nothing Then Exit Sub
		Dim dr As DataRow
		Dim str As String

		For Each dr In Me.m_dtLinkValues.Rows
			str = CType(dr.Item("fiRecID"), String)
			If CType(dr.Item(enumTLStatus.TLStatus.ToString), String) = clsTableLinkInfo.enumLinkStatus.NewLink.ToString Then
				' Hashtable.Add throws ArgumentException on a repeated key, so two rows with
				' the same fiRecID in the same group make this fail.
				colInsertedIDs.Add(str, str)
			ElseIf CType(dr.Item(enumTLStatus.TLStatus.ToString), String) = clsTableLinkInfo.enumLinkStatus.Deleted.ToString Then
				colDeletedIDs.Add(str, str)
			Else
				colExistingIDs.Add(str, str)
			End If
		Next

		' Save in clsTableLinkInfo.
		Me.m_colInsertedLinkIDs = colInsertedIDs
		Me.m_colDeletedLinkIDs = colDeletedIDs
		Me.m_colExistingLinkIDs = colExistingIDs

	End Sub

	''' <summary>
	''' Rebuilds LinkValues from the four ID tables in turn. Inserted IDs load as NewLink,
	''' deleted as Deleted and existing as Unchanged, with stored links looked up; temp inserted
	''' load as NewLink with blnExists True. Each table is emptied as it is replayed.
	''' </summary>
	Public Sub UpdateDataTable()
		'--- assume that this routine will be called in menu action when we want to 
		'--- "accept" all edits to given link into database...
		Dim colInsertedIDs, colDeletedIDs, colExistingIDs As New Hashtable

		If Me.m_dtLinkValues Is Nothing Then
			' When no table is loaded yet, one key of TempInsertedLinkIDs seeds it. Hashtable
			' key order is unspecified, so which key is used is not fixed. TempInsertedLinkIDs
			' must then be set and non-empty, or this throws.
			CreateDataTable(CType(Me.TempInsertedLinkIDs.Item((New ArrayList(Me.TempInsertedLinkIDs.Keys))(0)), Integer), False, clsTableLinkInfo.enumLinkStatus.NewLink)
		End If

		'clear dtatable as it is going to start to re-enter it through record selects.
		Me.m_dtLinkValues.Rows.Clear()

		If Not Me.m_colInsertedLinkIDs Is Nothing Then
			Dim strKey As String
			' The keys are copied first because removing from a Hashtable while enumerating
			' its Keys invalidates the enumerator.
			Dim arr As Object = New ArrayList(Me.m_colInsertedLinkIDs.Keys)
			Dim objKey As Object
			For Each objKey In arr
				strKey = CStr(objKey)
				Me.m_colInsertedLinkIDs.Remove(strKey)
				CreateDataTable(CType(strKey, Integer), False, clsTableLinkInfo.enumLinkStatus.NewLink)
			Next
		End If

		If Not Me.m_colDeletedLinkIDs Is Nothing Then
			Dim strKey As String
			Dim arr As Object = New ArrayList(Me.m_colDeletedLinkIDs.Keys)
			Dim objKey As Object
			For Each objKey In arr
				strKey = CStr(objKey)
				Me.m_colDeletedLinkIDs.Remove(strKey)
				CreateDataTable(CInt(strKey), False, clsTableLinkInfo.enumLinkStatus.Deleted)
			Next
		End If

		If Not Me.m_colExistingLinkIDs Is Nothing Then
			Dim strKey As String
			Dim arr As Object = New ArrayList(Me.m_colExistingLinkIDs.Keys)
			Dim objKey As Object
			For Each objKey In arr
				strKey = CStr(objKey)
				Me.m_colExistingLinkIDs.Remove(strKey)
				CreateDataTable(CInt(strKey), False, clsTableLinkInfo.enumLinkStatus.Unchanged)
			Next
		End If

		If Not Me.m_colTempInsertedLinkIDs Is Nothing Then
			Dim strKey As String
			Dim arr As Object = New ArrayList(Me.m_colTempInsertedLinkIDs.Keys)
			Dim objKey As Object
			For Each objKey In arr
				strKey = CStr(objKey)
				Me.m_colTempInsertedLinkIDs.Remove(strKey)
				CreateDataTable(CInt(strKey), True, clsTableLinkInfo.enumLinkStatus.NewLink)
			Next
		End If

	End Sub
#End Region

End Class
