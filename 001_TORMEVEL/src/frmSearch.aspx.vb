Option Explicit On

''' <summary>
''' The search page (clsSystemUIForms.cSEARCH): the records of a table that the signed-in profile
''' may see, a page at a time, filtered by a text per field, with rows to select for the table's
''' methods and its export. Its state (filters, sort, position, selection) is the
''' clsSearchPageInfo of the page history.
''' </summary>
Public Class frmSearch
    Inherits clsPageBase

    Protected WithEvents phTopBar As System.Web.UI.WebControls.PlaceHolder
    Protected WithEvents phMessageBox As System.Web.UI.WebControls.PlaceHolder
    Protected WithEvents lblTitle As System.Web.UI.WebControls.Label
    Protected WithEvents tblFilter As System.Web.UI.WebControls.Table
    Protected WithEvents btnFind As K1Controls.ImageButton
    Protected WithEvents dgResults As System.Web.UI.WebControls.DataGrid
    Protected WithEvents lblPage As System.Web.UI.WebControls.Label
    Protected WithEvents btnPrevPage As K1Controls.ImageButton
    Protected WithEvents btnNextPage As K1Controls.ImageButton
    Protected WithEvents tblMethods As System.Web.UI.WebControls.Table
    Protected WithEvents btnBack As K1Controls.ImageButton
    Protected WithEvents btnSelect As K1Controls.ImageButton
    Protected WithEvents cboSavedSearch As System.Web.UI.WebControls.DropDownList
    Protected WithEvents btnLoadSearch As System.Web.UI.WebControls.Button

    Protected WithEvents phTypeSelect As System.Web.UI.WebControls.PlaceHolder

    Private m_objMessageBox As ucMessageBox
    Private m_objTypeSelect As ucTypeSelect

    ' Rows shown on one page.
    Private Const m_cPAGE_SIZE As Integer = 10
    Private Const m_cFILTER_PREFIX As String = "txtFilter_"
    ' The name of the rows' selection check boxes.
    Private Const m_cSELECT As String = "chkSelect"

#Region " Page "

    ''' <summary>The state of this search: the current page info.</summary>
    Public ReadOnly Property SearchPageInfo() As clsSearchPageInfo
        Get
            Return TryCast(Me.PageInfo, clsSearchPageInfo)
        End Get
    End Property

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init

        '* A table opened from the start page begins a new history with its search
        If Not IsPostBack AndAlso Request.QueryString("tableid") <> "" AndAlso Me.Profile IsNot Nothing Then
            Dim objTable As clsTable = CType(Application("Tables"), clsTableDictionary).Item(CInt(Request.QueryString("tableid")))
            PageInfos.Clear()
            AddPageInfo(New clsSearchPageInfo(clsSystemUIForms.cSEARCH, objTable.Name, "", New Hashtable, Nothing, Nothing, Nothing, _
             New clsMaskObjDictionary, clsSearchPageInfo.enumSearchType.Normal, Nothing, "", Nothing), False)
        End If

        Me.CheckSessionTimedout = True
        Me.PageBase_Load(phTopBar)
        If Me.Profile Is Nothing Then Return
        If SearchPageInfo Is Nothing Then
            Response.Redirect(clsSystemUIForms.cMAIN)
            Return
        End If

        Me.CreateMessageBox(m_objMessageBox, phMessageBox)
        CreateFilterFields()
        CreateColumns()
        Me.AddMethodsToTable(tblMethods, ExpectedMethods(), Me.Profile)

        '* Add asks for the record type first where the table's records have types
        Dim btnAdd As K1Controls.ImageButton = CType(tblMethods.FindControl("btnAdd"), K1Controls.ImageButton)
        If btnAdd IsNot Nothing Then
            m_objTypeSelect = CType(LoadControl("ucTypeSelect.ascx"), ucTypeSelect)
            m_objTypeSelect.PageBase = Me
            m_objTypeSelect.SearchPageInfo = SearchPageInfo
            phTypeSelect.Controls.Add(m_objTypeSelect)
            m_objTypeSelect.CreateScripts(btnAdd)
        End If

    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If Me.Profile Is Nothing OrElse SearchPageInfo Is Nothing Then Return
        If IsPostBack Then
            UpdateSelection()
        Else
            lblTitle.Text = System.Web.HttpUtility.HtmlEncode(If(PageTable.CaptionClass Is Nothing, PageTable.Name, PageTable.CaptionClass.Name))
            LoadButton(btnFind, clsDBConstants.Buttons.cFRMSEARCH_FIND)
            LoadButton(btnPrevPage, clsDBConstants.Buttons.cBTNPREVPAGE)
            LoadButton(btnNextPage, clsDBConstants.Buttons.cBTNNEXTPAGE)
            LoadButton(btnBack, clsDBConstants.Buttons.cBTNBACK)
            LoadButton(btnSelect, clsDBConstants.Buttons.cBTNOK)
            btnSelect.Visible = IsSelection()
            LoadSavedSearches()
            BindGrid()
        End If

    End Sub

    ''' <summary>The table's methods this page offers, each with its handler.</summary>
    Private Function ExpectedMethods() As clsExpectedMethodCollection

        Dim colMethods As New clsExpectedMethodCollection
        colMethods.Add(New clsExpectedMethod("btnAdd", clsDBConstants.Methods.cADD, AddressOf btnAdd_Click))
        colMethods.Add(New clsExpectedMethod("btnView", clsDBConstants.Methods.cVIEW, AddressOf btnView_Click))
        colMethods.Add(New clsExpectedMethod("btnModify", clsDBConstants.Methods.cMODIFY, AddressOf btnModify_Click))
        colMethods.Add(New clsExpectedMethod("btnDelete", clsDBConstants.Methods.cDELETE, AddressOf btnDelete_Click))
        colMethods.Add(New clsExpectedMethod("btnExport", clsDBConstants.Methods.cEXPORT, AddressOf btnExport_Click))
        colMethods.Add(New clsExpectedMethod("btnClone", clsDBConstants.Methods.cCLONE, AddressOf btnClone_Click))
        colMethods.Add(New clsExpectedMethod("btnMove", clsDBConstants.Methods.cMOVE, AddressOf btnMove_Click))
        colMethods.Add(New clsExpectedMethod("btnRequest", clsDBConstants.Methods.cREQUEST, AddressOf btnRequest_Click))
        colMethods.Add(New clsExpectedMethod("btnMetadata", clsDBConstants.Methods.cMETADATA, AddressOf btnMetadata_Click))
        colMethods.Add(New clsExpectedMethod("btnRange", clsDBConstants.Methods.cRANGE, AddressOf btnRange_Click))
        colMethods.Add(New clsExpectedMethod("btnSaveSearch", clsDBConstants.Methods.cSAVESEARCH, AddressOf btnSaveSearch_Click))
        Return colMethods

    End Function

#End Region

#Region " Filters and rows "

    ''' <summary>The fields a search filters and shows: all but documents and encrypted fields, in their sort order.</summary>
    Private Function SearchFields() As ArrayList

        Dim colFields As New ArrayList
        Dim colOrder As New ArrayList
        For Each objField As clsField In PageTable.Fields
            Select Case objField.DataType
                Case SqlDbType.Image, SqlDbType.VarBinary, SqlDbType.Binary
                Case Else
                    If objField.IsEncrypted Then Continue For
                    colFields.Add(objField)
                    colOrder.Add(objField.SortOrder * 100000 + objField.ID)
            End Select
        Next
        Dim arrFields() As Object = colFields.ToArray
        Array.Sort(colOrder.ToArray, arrFields)
        Return New ArrayList(arrFields)

    End Function

    ''' <summary>A filter text box for each field, holding the search's filter of that field.</summary>
    Private Sub CreateFilterFields()

        For Each objField As clsField In SearchFields()
            Dim objRow As New TableRow
            Dim objLabel As New TableCell
            Dim objCell As New TableCell
            Dim txtFilter As New TextBox

            objLabel.Text = System.Web.HttpUtility.HtmlEncode(objField.CaptionText)
            txtFilter.ID = m_cFILTER_PREFIX & objField.Name
            If SearchPageInfo.FilterData.Contains(objField.Name) Then txtFilter.Text = SearchPageInfo.FilterData(objField.Name).ControlValue1.Text
            objCell.Controls.Add(txtFilter)
            objRow.Cells.Add(objLabel)
            objRow.Cells.Add(objCell)
            tblFilter.Rows.Add(objRow)
        Next

    End Sub

    ''' <summary>A column for the selection, then one per field, sorted by a click on its heading.</summary>
    Private Sub CreateColumns()

        dgResults.Columns.Add(New BoundColumn)
        For Each objField As clsField In SearchFields()
            Dim objColumn As New BoundColumn
            objColumn.HeaderText = System.Web.HttpUtility.HtmlEncode(objField.CaptionText)
            objColumn.DataField = objField.Name
            objColumn.SortExpression = objField.Name
            dgResults.Columns.Add(objColumn)
        Next

    End Sub

    ''' <summary>The filters entered, as the search's mask values; an empty filter is none.</summary>
    Private Sub ReadFilters()

        Dim colFilters As New clsMaskObjDictionary
        For Each objField As clsField In SearchFields()
            Dim txtFilter As TextBox = CType(tblFilter.FindControl(m_cFILTER_PREFIX & objField.Name), TextBox)
            If txtFilter.Text.Trim <> "" Then
                Dim objMask As New clsMaskObj(objField, Nothing, clsMaskPageInfo.enumMaskType.View)
                objMask.ControlValue1 = New clsMaskControlValue(txtFilter.Text.Trim)
                colFilters.Add(objField.Name, objMask)
            End If
        Next
        SearchPageInfo.FilterData = colFilters

    End Sub

    ''' <summary>The sort of the search: the chosen field, then the ID so that pages do not overlap.</summary>
    Private Function SortObjs() As clsSortObjCollection

        If SearchPageInfo.SortObjCollection Is Nothing Then
            SearchPageInfo.SortObjCollection = New clsSortObjCollection
            SearchPageInfo.SortObjCollection.Add(New clsSortObj("ID", "ID", Nothing), "ID")
        End If
        Return SearchPageInfo.SortObjCollection

    End Function

    ''' <summary>
    ''' The records the profile may see: those with no security ID, or with one it has access to.
    ''' The IDs it may see are added to colValues, the statement's parameters.
    ''' </summary>
    Private Function SecurityFilter(ByVal colValues As ArrayList) As String

        Dim strTable As String = gobjDatabase.SQLWord(PageTable.Name)
        If Not gobjDatabase.GetDataTableBySQL("SELECT * FROM " & strTable & " WHERE 1 = 0").Columns.Contains("SecurityID") Then Return ""

        Dim strFilter As String = "SecurityID IS NULL OR SecurityID <= 0"
        For Each objDR As DataRow In gobjDatabase.GetDataTableBySQL("SELECT DISTINCT SecurityID FROM " & strTable & " WHERE SecurityID > 0").Rows
            If Me.Profile.HasAccess(CInt(objDR(0))) Then
                strFilter &= " OR SecurityID = " & gobjDatabase.ParameterName("p" & colValues.Count)
                colValues.Add(CInt(objDR(0)))
            End If
        Next
        Return strFilter

    End Function

    ''' <summary>Counts the records of the search and shows the page of them that starts at FirstRow.</summary>
    Private Sub BindGrid()

        Dim objInfo As clsSearchPageInfo = SearchPageInfo
        Dim colValues As New ArrayList
        Dim objSelect As New clsSelectInfo(PageTable, Me.Profile, objInfo.FilterData, objInfo.AdvancedSearch, objInfo.FirstRow + m_cPAGE_SIZE, Nothing, _
         Nothing, SortObjs(), objInfo.Forward, clsSelectInfo.enumSelectType.COUNT, objInfo.BoolSearch)

        objSelect.WhereString = SecurityFilter(colValues)
        objInfo.CountSQL = gobjDatabase.BuildSQL(objSelect)
        objInfo.RecordCount = CInt(gobjDatabase.GetDataTableByValues(objInfo.CountSQL, colValues).Rows(0)(0))

        '* The rows up to the end of the page, less those before its first
        objSelect.SelectType = clsSelectInfo.enumSelectType.PAGE
        objInfo.SQL = gobjDatabase.BuildSQL(objSelect)
        Dim dtRows As DataTable = gobjDatabase.GetDataTableByValues(objInfo.SQL, colValues)
        For intLoop As Integer = Math.Min(objInfo.FirstRow, dtRows.Rows.Count) - 1 To 0 Step -1
            dtRows.Rows.RemoveAt(intLoop)
        Next
        objInfo.DataTable = dtRows

        dgResults.DataSource = dtRows
        dgResults.DataBind()
        lblPage.Text = If(objInfo.RecordCount = 0, "No records.", "Records " & (objInfo.FirstRow + 1) & " to " & (objInfo.FirstRow + dtRows.Rows.Count) & " of " & objInfo.RecordCount & ".")
        btnPrevPage.Visible = objInfo.FirstRow > 0
        btnNextPage.Visible = objInfo.FirstRow + m_cPAGE_SIZE < objInfo.RecordCount

    End Sub

    ''' <summary>Each row's selection check box, then its values.</summary>
    Private Sub dgResults_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles dgResults.ItemDataBound

        If e.Item.ItemType <> ListItemType.Item AndAlso e.Item.ItemType <> ListItemType.AlternatingItem Then Exit Sub

        Dim objDRV As DataRowView = CType(e.Item.DataItem, DataRowView)
        Dim intID As Integer = CInt(objDRV("ID"))
        e.Item.Cells(0).Text = "<input type=""checkbox"" name=""" & m_cSELECT & """ value=""" & intID & """" _
         & If(SearchPageInfo.SelectedIDs.ContainsKey(intID), " checked=""checked""", "") & " />"
        For intLoop As Integer = 1 To dgResults.Columns.Count - 1
            ' A date as the mask shows it: day/month/year.
            Dim objValue As Object = objDRV(CType(dgResults.Columns(intLoop), BoundColumn).DataField)
            e.Item.Cells(intLoop).Text = System.Web.HttpUtility.HtmlEncode(If(TypeOf objValue Is Date, CDate(objValue).ToString("dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture), Convert.ToString(objValue)))
        Next

    End Sub

    ''' <summary>The rows of the page shown are selected as their check boxes were posted.</summary>
    Private Sub UpdateSelection()

        Dim colPosted As New ArrayList(If(Request.Form.GetValues(m_cSELECT), New String() {}))
        If SearchPageInfo.DataTable Is Nothing Then Exit Sub
        For Each objDR As DataRow In SearchPageInfo.DataTable.Rows
            Dim intID As Integer = CInt(objDR("ID"))
            If colPosted.Contains(intID.ToString) Then
                SearchPageInfo.SelectedIDs(intID) = intID
            Else
                SearchPageInfo.SelectedIDs.Remove(intID)
            End If
        Next

    End Sub

#End Region

#Region " Buttons "

    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        ReadFilters()
        SearchPageInfo.FirstRow = 0
        SearchPageInfo.Forward = True
        BindGrid()
    End Sub

    Private Sub btnNextPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNextPage.Click
        SearchPageInfo.FirstRow += m_cPAGE_SIZE
        SearchPageInfo.Forward = True
        BindGrid()
    End Sub

    Private Sub btnPrevPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrevPage.Click
        SearchPageInfo.FirstRow = Math.Max(0, SearchPageInfo.FirstRow - m_cPAGE_SIZE)
        SearchPageInfo.Forward = False
        BindGrid()
    End Sub

    Private Sub dgResults_SortCommand(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridSortCommandEventArgs) Handles dgResults.SortCommand
        SearchPageInfo.SortObjCollection = New clsSortObjCollection
        SearchPageInfo.SortObjCollection.Add(New clsSortObj(e.SortExpression, e.SortExpression, Nothing), e.SortExpression)
        If e.SortExpression <> "ID" Then SearchPageInfo.SortObjCollection.Add(New clsSortObj("ID", "ID", Nothing), "ID")
        SearchPageInfo.FirstRow = 0
        BindGrid()
    End Sub

    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        Me.NavigateBack()
    End Sub

    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As EventArgs)
        Me.NavigateToMaskPage(clsSystemUIForms.cMASK, clsMaskPageInfo.enumMaskType.Add, PageTable, New Hashtable, SearchPageInfo, False)
    End Sub

    Private Sub btnView_Click(ByVal sender As Object, ByVal e As EventArgs)
        OpenSelection(clsMaskPageInfo.enumMaskType.View)
    End Sub

    Private Sub btnModify_Click(ByVal sender As Object, ByVal e As EventArgs)
        OpenSelection(clsMaskPageInfo.enumMaskType.Modify)
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As EventArgs)
        OpenSelection(clsMaskPageInfo.enumMaskType.Delete)
    End Sub

    ''' <summary>
    ''' The mask over the selected records (of the table named, or of this one); without a
    ''' selection the user is told to make one.
    ''' </summary>
    Private Sub OpenSelection(ByVal eType As clsMaskPageInfo.enumMaskType, Optional ByVal strTable As String = "")
        If SearchPageInfo.SelectedIDs.Count = 0 Then
            SearchPageInfo.MessageInfo = New clsMessageInfo("Select one or more records first.")
            BindGrid()
        Else
            Me.NavigateToMaskPage(clsSystemUIForms.cMASK, eType, If(strTable = "", PageTable, CType(Application("Tables"), clsTableDictionary).Item(strTable)), _
             New Hashtable(SearchPageInfo.SelectedIDs), SearchPageInfo, False)
        End If
    End Sub

    Private Sub btnExport_Click(ByVal sender As Object, ByVal e As EventArgs)
        Response.Redirect("frmExport.aspx?tableid=" & PageTable.ID)
    End Sub

    Private Sub btnClone_Click(ByVal sender As Object, ByVal e As EventArgs)
        OpenSelection(clsMaskPageInfo.enumMaskType.Clone)
    End Sub

    ''' <summary>A movement, or a request, of each selected record: the mask of the movement or request table.</summary>
    Private Sub btnMove_Click(ByVal sender As Object, ByVal e As EventArgs)
        OpenSelection(clsMaskPageInfo.enumMaskType.Move, gobjDatabase.SystemTable.cMOVEMENT)
    End Sub

    Private Sub btnRequest_Click(ByVal sender As Object, ByVal e As EventArgs)
        OpenSelection(clsMaskPageInfo.enumMaskType.Request, gobjDatabase.SystemTable.cREQUEST)
    End Sub

    ''' <summary>The fields ticked in the mask are written into every selected record.</summary>
    Private Sub btnMetadata_Click(ByVal sender As Object, ByVal e As EventArgs)
        OpenSelection(clsMaskPageInfo.enumMaskType.Metadata)
    End Sub

    ''' <summary>The mask as a search form: ranges, or a search to save.</summary>
    Private Sub btnRange_Click(ByVal sender As Object, ByVal e As EventArgs)
        Me.NavigateToMaskPage(clsSystemUIForms.cMASK, clsMaskPageInfo.enumMaskType.Range, PageTable, New Hashtable, SearchPageInfo, False)
    End Sub

    Private Sub btnSaveSearch_Click(ByVal sender As Object, ByVal e As EventArgs)
        Me.NavigateToMaskPage(clsSystemUIForms.cMASK, clsMaskPageInfo.enumMaskType.SaveSearch, PageTable, New Hashtable, SearchPageInfo, False)
    End Sub

#End Region

#Region " Selection for a mask "

    ''' <summary>Whether the search picks records for the mask before it: a linked record, links or a document.</summary>
    Private Function IsSelection() As Boolean
        Return SearchPageInfo.LinkedObj IsNot Nothing OrElse SearchPageInfo.TableLinkInfo IsNot Nothing OrElse SearchPageInfo.SearchType = clsSearchPageInfo.enumSearchType.SelectEDOC
    End Function

    ''' <summary>
    ''' The records chosen go back to the mask: each as a new link, or the one record as the linked
    ''' record or the document.
    ''' </summary>
    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        Dim colIDs As New ArrayList(SearchPageInfo.SelectedIDs.Values)
        If SearchPageInfo.TableLinkInfo IsNot Nothing Then
            If SearchPageInfo.TableLinkInfo.TempInsertedLinkIDs Is Nothing Then SearchPageInfo.TableLinkInfo.TempInsertedLinkIDs = New Hashtable
            For Each intID As Integer In colIDs
                SearchPageInfo.TableLinkInfo.TempInsertedLinkIDs(intID.ToString) = intID.ToString
            Next
        ElseIf colIDs.Count <> 1 Then
            SearchPageInfo.MessageInfo = New clsMessageInfo("Select one record.")
            BindGrid()
            Return
        ElseIf SearchPageInfo.SearchType = clsSearchPageInfo.enumSearchType.SelectEDOC Then
            CType(PageInfos(PageInfos.Count - 2), clsMaskPageInfo).SelectedEDOCID = CInt(colIDs(0))
        Else
            SearchPageInfo.LinkedObj.Text = CStr(colIDs(0))
        End If
        Me.NavigateBack()
    End Sub

#End Region

#Region " Saved searches "

    ''' <summary>The searches of the table the profile saved.</summary>
    Private Sub LoadSavedSearches()
        cboSavedSearch.DataSource = gobjDatabase.GetDataTableByValues("SELECT ID, Name FROM " & gobjDatabase.SQLWord(gobjDatabase.SystemTable.cSAVEDSEARCH) & " WHERE TableID = " _
         & gobjDatabase.ParameterName("p0") & " AND ProfileID = " & gobjDatabase.ParameterName("p1") & " ORDER BY Name", New Object() {PageTable.ID, Me.Profile.ID})
        cboSavedSearch.DataTextField = "Name"
        cboSavedSearch.DataValueField = "ID"
        cboSavedSearch.DataBind()
        cboSavedSearch.Visible = cboSavedSearch.Items.Count > 0
        btnLoadSearch.Visible = cboSavedSearch.Visible
    End Sub

    ''' <summary>A saved search's filters (frmMask.CreateSavedSearchXML) become the search's.</summary>
    Private Sub btnLoadSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadSearch.Click
        Dim dtSearch As DataTable = gobjDatabase.GetItem(gobjDatabase.SystemTable.cSAVEDSEARCH, CInt(cboSavedSearch.SelectedValue))
        SearchPageInfo.FilterData = frmMask.ReadSavedSearchXML(CStr(dtSearch.Rows(0)("SearchXML")), PageTable)
        ' A boolean search (BoolSearch.asmx's SaveSearch) filters by its XML.
        SearchPageInfo.BoolSearch = If(intConvToInt(dtSearch.Rows(0)("SearchType")) = frmMask.enumSavedSearchType.BOOLEAN, _
         clsBooleanSearch.GetBooleanSearch(gobjDatabase, CStr(dtSearch.Rows(0)("SearchXML")), Nothing), Nothing)
        SearchPageInfo.FirstRow = 0
        Response.Redirect(SearchPageInfo.URL)
    End Sub

#End Region

End Class
