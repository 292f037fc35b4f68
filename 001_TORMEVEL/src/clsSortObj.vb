''' <summary>
''' One entry in a user's sort list: the field, its caption, its position and direction, and the
''' text box and check box shown for it on the sort page.
''' </summary>
Public Class clsSortObj
	Private m_intSortOrder As Integer
	Private m_strField As String
	Private m_strDisplayName As String
	Private m_objTextBox As System.Web.UI.WebControls.TextBox
	Private m_objUC As clsPageBase
	Private m_objDirection As ComponentModel.ListSortDirection
	Private m_objCheckBox As System.Web.UI.WebControls.CheckBox

	Public Sub New()

	End Sub

	Public Sub New(ByVal strField As String, ByVal strDisplayName As String, ByVal objUC As clsPageBase)
		Me.m_strField = strField
		Me.m_strDisplayName = strDisplayName
		Me.m_objUC = objUC
	End Sub

	''' <summary>
	''' intSortOrder is zero-based. A negative value marks a field that is listed but not chosen
	''' for sorting.
	''' </summary>
	Public Sub New(ByVal strField As String, ByVal strDisplayName As String, ByVal objUC As clsPageBase, ByVal intSortOrder As Integer)
		Me.m_strField = strField
		Me.m_strDisplayName = strDisplayName
		Me.m_objUC = objUC
		Me.m_intSortOrder = intSortOrder
	End Sub

	''' <summary>
	''' sort order
	''' </summary>
	Public Property SortOrder() As Integer
		Get
			Return Me.m_intSortOrder
		End Get
		Set(ByVal Value As Integer)
			Me.m_intSortOrder = Value
		End Set
	End Property

	''' <summary>
	''' field sorted on
	''' </summary>
	Public Property Field() As String
		Get
			Return Me.m_strField
		End Get
		Set(ByVal Value As String)
			Me.m_strField = Value
		End Set
	End Property

	''' <summary>
	''' displayed field name
	''' </summary>
	Public Property DisplayName() As String
		Get
			Return Me.m_strDisplayName
		End Get
		Set(ByVal Value As String)
			Me.m_strDisplayName = Value
		End Set
	End Property

	''' <summary>
	''' sort order text box
	''' </summary>
	Public Property TextBox() As System.Web.UI.WebControls.TextBox
		Get
			Return Me.m_objTextBox
		End Get
		Set(ByVal Value As System.Web.UI.WebControls.TextBox)
			Me.m_objTextBox = Value
		End Set
	End Property

	''' <summary>
	''' sort order check box
	''' </summary>
	Public Property CheckBox() As System.Web.UI.WebControls.CheckBox
		Get
			Return Me.m_objCheckBox
		End Get
		Set(ByVal Value As System.Web.UI.WebControls.CheckBox)
			Me.m_objCheckBox = Value
		End Set
	End Property

	Public Property SortDirection() As ComponentModel.ListSortDirection
		Get
			Return Me.m_objDirection
		End Get
		Set(ByVal Value As ComponentModel.ListSortDirection)
			Me.m_objDirection = Value
		End Set
	End Property

	''' <summary>
	''' Returns Profile or Search-Related Sort Collection by looking up Profile ID 
	''' in table tsubSort or tsubSearchSort. Depending on whether or not Search Field 
	''' is passed in, the SQL statement returns either Sort Fields associated with 
	''' that Search Field, or all fields found in tsubSort.
	''' Returned collection will always have type SortObj.
	''' </summary>
	Public Shared Function GetSortList(ByVal objTable As clsTable, ByVal objUC As clsPageBase, ByVal objProfile As clsProfile, ByVal strSearchField As String) As clsSortObjCollection
		' Returns a list keyed by field name. It holds first the fields read for the profile,
		' then any identity or fixed backup field of objTable not already listed.
		Dim colList As New clsSortObjCollection(objUC)

		With colList
			Dim objDC As New clsDataConnection
			Dim objDR As System.Data.DataRow

			' An empty strSearchField reads the profile's sort fields for this table from
			' tsubSort. Otherwise it reads the fields tied to that search field from
			' tsubSearchSort. In both cases the first SELECT returns chosen fields (fiSort =
			' 1) with their stored order. The second returns the rest with a negative order
			' taken from a ROWNUM series of at most kintSortLimit rows. ORDER BY 5 sorts on
			' sortOrder, so negative rows arrive first.
			If strSearchField = "" Then
				Dim strSQL As String = _
				"SELECT ss.fmsort, ss.fmdirection, isDisplayMember display, fmField field, fmSortOrder sortOrder" & vbCrLf & _
				"	FROM tsubSort ss, tfmField" & vbCrLf & _
				"	WHERE fiSort = 1" & vbCrLf & _
				"		AND ss.fmsort = tfmField.fmField " & vbCrLf & _
				"		AND tfmField.fitableID = ? " & vbCrLf & _
				"		AND ss.fiProfileID = ? " & vbCrLf & _
				"UNION" & vbCrLf & _
				"SELECT ss.fmsort, ss.fmdirection, '' display, fmField field, -sn.rn sortOrder" & vbCrLf & _
				"	FROM tsubSort ss, tfmField, " & vbCrLf & _
				"	(SELECT ROWNUM as rn FROM tsubSort 	WHERE ROWNUM<=" & TORMEVEL.kintSortLimit & ") sn" & vbCrLf & _
				"	WHERE NOT EXISTS " & vbCrLf & _
				"	(SELECT s.fmsort	FROM tsubSort s WHERE fiSort = 1" & vbCrLf & _
				"	AND s.fmsort = tfmField.fmField AND s.fiProfileID = ss.fiProfileID )" & vbCrLf & _
				"	AND ss.fmsort = tfmField.fmField " & vbCrLf & _
				"	AND tfmField.fitableID = ?  " & vbCrLf & _
				"	AND ss.fiProfileID = ?  " & vbCrLf & _
				"ORDER BY 5" & vbCrLf

				' OLE DB binds ? markers by position, not by name, so the parameters go in the
				' order the markers appear: table, then profile, once for each half of the
				' UNION.
				With objDC
					.SQLstatement = strSQL
					.Parameters.Add(objDC.MakeParameter(New System.Data.OleDb.OleDbParameter, "tableID", objTable.ID))
					.Parameters.Add(objDC.MakeParameter(New System.Data.OleDb.OleDbParameter, "profileID", objProfile.ID))
					.Parameters.Add(objDC.MakeParameter(New System.Data.OleDb.OleDbParameter, "tableID", objTable.ID))
					.Parameters.Add(objDC.MakeParameter(New System.Data.OleDb.OleDbParameter, "profileID", objProfile.ID))
					objDR = .GetDataRow
				End With

			Else
				Dim strSQL As String = _
				"SELECT ss.fmsort, ss.fmdirection, isDisplayMember display, fmField field, fmSortOrder sortOrder" & vbCrLf & _
				"	FROM tsubSearchSort ss, tfmField" & vbCrLf & _
				"	WHERE fiSort = 1" & vbCrLf & _
				"		AND ss.fmsort = tfmField.fmField " & vbCrLf & _
				"		AND ss.fmsearchfield = ?" & vbCrLf & _
				"		AND ss.fiProfileID = ?" & vbCrLf & _
				"UNION" & vbCrLf & _
				"SELECT ss.fmsort, ss.fmdirection, '' display, fmField field, -sn.rn sortOrder" & vbCrLf & _
				"	FROM tsubSearchSort ss, tfmField," & vbCrLf & _
				"  (SELECT ROWNUM as rn FROM tsubSearchSort WHERE ROWNUM<=" & TORMEVEL.kintSortLimit & ") sn" & vbCrLf & _
				"	WHERE NOT EXISTS " & vbCrLf & _
				"	(SELECT s.fmsort	FROM tsubSearchSort s WHERE fiSort = 1" & vbCrLf & _
				"	AND s.fmsort = tfmField.fmField AND s.fiProfileID = ss.fiProfileID )" & vbCrLf & _
				"	AND ss.fmsort = tfmField.fmField " & vbCrLf & _
				"	AND ss.fmsearchfield = ?" & vbCrLf & _
				"	AND ss.fiProfileID = ?" & vbCrLf & _
				"ORDER BY 5" & vbCrLf

				' The same positional order applies here: search field, then profile, once per
				' half.
				With objDC
					.SQLstatement = strSQL
					.Parameters.Add(objDC.MakeParameter(New System.Data.OleDb.OleDbParameter, "strSearchField", strSearchField))
					.Parameters.Add(objDC.MakeParameter(New System.Data.OleDb.OleDbParameter, "profileID", objProfile.ID))
					.Parameters.Add(objDC.MakeParameter(New System.Data.OleDb.OleDbParameter, "strSearchField", strSearchField))
					.Parameters.Add(objDC.MakeParameter(New System.Data.OleDb.OleDbParameter, "profileID", objProfile.ID))
					objDR = .GetDataRow
				End With
			End If

			Dim objSortObj As clsSortObj
			' Unchosen rows are renumbered -1, -2, -3 in the order read, replacing the ROWNUM
			' value. Each one stays distinct and below every chosen order.
			Dim intBlankOrder As Integer = -1

			While Not objDR Is Nothing
				Dim blnEmpty As Boolean = CBool(objDR.Item("sortOrder") < 0)
				Dim intSortOrder As Integer = CType(IIf(blnEmpty, intBlankOrder, objDR.Item("sortOrder")), Integer)
				objSortObj = New clsSortObj(CStr(objDR.Item("field")), CStr(objDR.Item("display")), objUC, intSortOrder)

				' Unchosen fields get no text box, only a check box.
				If blnEmpty Then
					intBlankOrder -= 1
					objSortObj.TextBox = Nothing
				Else
					objSortObj.TextBox = objSortObj.CreateTextBox
				End If
				objSortObj.CheckBox = objSortObj.CreateCheckBox
				' An fmdirection of "0" means descending; any other value gives ascending.
				objSortObj.SortDirection = CType(IIf(CStr(objDR.Item("fmdirection")) = "0", System.ComponentModel.ListSortDirection.Descending, System.ComponentModel.ListSortDirection.Ascending), System.ComponentModel.ListSortDirection)

				.Add(objSortObj, objSortObj.Field)
				' The loop ends only when this returns Nothing, so the default-field block
				' below always runs.
				objDR = objDC.GetDataRow
			End While

			'--- get fixed field... 
			objTable.Fields.GetIdentityField()

			'--- if total number of sort fields < kintSortDefaultLimit, 
			'--- then fill in sort object list with fields...
			'--- by default identity field and first n fields unchecked...
			If objDR Is Nothing Then
				Dim objField As clsField
				Dim intSortOrder As Integer = 0
				Dim intBackupSortOrder As Integer = 0

				' Fields already in colList are skipped. Every identity or fixed backup field
				' still missing is therefore added in the first pass, with intSortOrder 0 and
				' the caption "Order By: ", and later passes add nothing.
				Do While intSortOrder < TORMEVEL.kintSortDefaultLimit
					For Each objField In objTable.Fields

						If objField.IsIdentityField Or objField.IsFixedBackupSort Then
							'--- special case for qreconply
							'--- have backup sort on qreplylist, but NOT on qreply
							'--- blnValidSort = FALSE case... from saved list (ituple), sort on replyID...
							'--- row number for Items Page II = replyID ASC.... but for editSorts, checkbox unchecked
							'--- fixed sort #1... 0, 1, 2,...
							'--- fixed sort #2... (replyID... 1, 2, 3,...) 
							'--- for qreply remove field qreplylist, and # 2

							If objField.IsInDB Then
								Dim objFieldSortObj As clsSortObj = colList.Item(objField.Name)

								If objFieldSortObj Is Nothing Then

									'--- Add Sort Object to List. Name = strField, DisplayName = strDisplayName, UserControl
									'--- = objUC, and SortOrder = intSortOrder
									Dim strDisplayName As String
									If intSortOrder = 0 Then strDisplayName = "Order By: "

									' With kintSortDefaultLimit 3, the first pass gives 0 - 3
									' - 1 = -4, and the text box shows -3.
									objFieldSortObj = New clsSortObj(objField.Name, strDisplayName, objUC, intSortOrder - TORMEVEL.kintSortDefaultLimit - 1)
									objFieldSortObj.TextBox = objFieldSortObj.CreateTextBox()

									' Fixed backup fields take orders 0, 1, 2 in field order
									' instead. The counter runs across all passes.
									If objField.IsFixedBackupSort Then
										'--- for screw-ball case of qreply sorting on field qreplylist.reply ID...
										objFieldSortObj.SortOrder = intBackupSortOrder
										intBackupSortOrder = intBackupSortOrder + 1
									End If

									objFieldSortObj.CheckBox = objFieldSortObj.CreateCheckBox
									' As above, a DefaultSortOrder of "0" means descending.
									objFieldSortObj.SortDirection = CType(IIf(objField.DefaultSortOrder = "0", System.ComponentModel.ListSortDirection.Descending, System.ComponentModel.ListSortDirection.Ascending), System.ComponentModel.ListSortDirection)
									.Add(objFieldSortObj, objFieldSortObj.Field)
								End If
							End If
						End If
					Next

					intSortOrder = intSortOrder + 1
				Loop
			End If
		End With

		Return colList
	End Function

	''' <summary>
	''' Creates a Text Box to put in the UserCtrlSort.
	''' </summary>
	Public Function CreateTextBox() As System.Web.UI.WebControls.TextBox
		Dim objTextBox As New System.Web.UI.WebControls.TextBox
		objTextBox.Width = New System.Web.UI.WebControls.Unit(30)
		' Shows the zero-based order as one-based: 0 displays "1" and -4 displays "-3".
		objTextBox.Text = CStr(Me.m_intSortOrder + 1)
		objTextBox.EnableViewState = False
		' The ID comes from the field name, so field names must be unique on a page. The
		' control must also be recreated with the same ID on each postback for its posted
		' value and TextChanged to be matched.
		objTextBox.ID = "sort_" & Me.m_strField & "_textbox"
		AddHandler objTextBox.TextChanged, AddressOf TextChanged
		Me.m_objTextBox = objTextBox
		Return objTextBox
	End Function

	''' <summary>
	''' Creates a CheckBox to control whether this sort field is used in the sort.
	''' </summary>
	Public Function CreateCheckBox() As System.Web.UI.WebControls.CheckBox
		Dim objCheckBox As New System.Web.UI.WebControls.CheckBox
		objCheckBox.EnableViewState = False
		objCheckBox.ID = "sort_" & Me.m_strField & "_checkbox"
		objCheckBox.Text = Me.DisplayName
		AddHandler objCheckBox.CheckedChanged, AddressOf CheckedChanged
		Me.m_objCheckBox = objCheckBox
		Return objCheckBox
	End Function

	''' <summary>
	''' Any change to the check box or the sort text disables the view of the owning page's sub
	''' control.
	''' </summary>
	Private Sub CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
		Me.m_objUC.SubControl.DisableView()
	End Sub

	Private Sub TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
		Me.m_objUC.SubControl.DisableView()
	End Sub
End Class
