Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls
Imports System.Web.UI


''' <summary>
''' Lists records related through TableLinkInfo in a paged grid, with the paging buttons, a
''' show/hide toggle for the selection area and a button to change the selection.
''' </summary>
Public Class ucLinkTable
    Inherits System.Web.UI.UserControl

    Protected WithEvents btnChangeSelection As System.Web.UI.HtmlControls.HtmlInputImage
    Protected WithEvents btnShowHide As System.Web.UI.HtmlControls.HtmlInputImage
    Protected WithEvents dgLT_List As System.Web.UI.WebControls.DataGrid
    Protected WithEvents divTest As System.Web.UI.WebControls.Panel
    Protected WithEvents txtExpanded As System.Web.UI.WebControls.TextBox
    Protected WithEvents lblNoRows As System.Web.UI.WebControls.Label
    Protected WithEvents btnFirst As System.Web.UI.WebControls.ImageButton
    Protected WithEvents btnPrev As System.Web.UI.WebControls.ImageButton
    Protected WithEvents btnNext As System.Web.UI.WebControls.ImageButton
    Protected WithEvents btnLast As System.Web.UI.WebControls.ImageButton
    Protected WithEvents lblPageDisplay As System.Web.UI.HtmlControls.HtmlGenericControl

    Private m_objTableLinkInfo As clsTableLinkInfo
    Private m_objPageBase As clsPageBase
    Private m_objUIFormInfo As clsUIFormInfo
    Private m_objDataView As DataView
    Private m_objButton As ImageButton
    Private m_blnHasSecurity As Boolean

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub


    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Public Property PageBase() As clsPageBase
        Get
            Return Me.m_objPageBase
        End Get
        Set(ByVal Value As clsPageBase)
            Me.m_objPageBase = Value
        End Set
    End Property

    Public Property UIFormInfo() As clsUIFormInfo
        Get
            Return m_objUIFormInfo
        End Get
        Set(ByVal Value As clsUIFormInfo)
            m_objUIFormInfo = Value
        End Set
    End Property
    Public Property TableLinkInfo() As clsTableLinkInfo
        Get
            Return Me.m_objTableLinkInfo
        End Get
        Set(ByVal Value As clsTableLinkInfo)
            Me.m_objTableLinkInfo = Value
        End Set
    End Property

    Public ReadOnly Property ButtonSelect() As HtmlControls.HtmlInputImage
        Get
            Return Me.btnChangeSelection
        End Get
    End Property
    ''' <summary>
    ''' Loads the linked list. When the loaded list has no column definitions, it falls back to the
    ''' form's RelationDataTable so the grid still has columns to bind.
    ''' </summary>
    Private Sub LoadDataTable()
        'Load the table for the current class instance
        Me.m_objTableLinkInfo.UpdateDataTable()

        If Me.m_objTableLinkInfo.LinkValues.Columns.Count = 0 Then
            Me.m_objTableLinkInfo.LinkValues = Me.UIFormInfo.RelationDataTable
        End If

    End Sub

    ''' <summary>
    ''' The link values are written as double-quoted script arguments. blnReadOnly1to1 is passed in
    ''' its text form, True or False.
    ''' </summary>
    Public Sub CreateScripts()
        'Lookup onclick
        Me.btnChangeSelection.Attributes.Add("onclick", "NewSelectTableLink(""" & Me.m_objTableLinkInfo.FieldName & """, """ & Me.m_objTableLinkInfo.ID & """ ,""" & Me.m_objTableLinkInfo.PrimeLinkField.Name & """, """ & Me.m_objTableLinkInfo.ReadOnly1to1 & """, ""Edit"");")
    End Sub
    Private Sub btnChangeSelection_ServerClick(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btnChangeSelection.ServerClick
        ' In read-only mode only a message is shown and the selection dialog is not opened.
        If CType(Me.PageBase.PageInfo, clsMaskPageInfo).MaskType = clsMaskPageInfo.enumMaskType.View Then
            Me.m_objPageBase.RegisterStartupScript("TableLinkDialog.ReadOnly", "<script>TableLinkDialog.ReadOnly('Cannot select related record within a search results record!');</script>")
        Else
            ' The records to link are picked through the search page of the linked table.
            Me.m_objPageBase.NavigateToSearchPage(New clsSearchPageInfo(clsSystemUIForms.cSEARCH, Me.m_objTableLinkInfo.ForeignTable.Name, "", New Hashtable, Nothing, Nothing, _
             Me.m_objTableLinkInfo, New clsMaskObjDictionary, clsSearchPageInfo.enumSearchType.Normal, Nothing, "", Nothing))
        End If
    End Sub
    Public Sub BindDataGrid()
        'We only need to load a new ILinkedObjList if we are rebinding;
        'if this is the first bind then the content must already be available

        ' When the list is Nothing, nothing is bound and the grid keeps what it showed before.
        If Not Me.m_objTableLinkInfo.LinkValues Is Nothing Then      'We are rebinding or we have just loaded the table for the first time
            'In the rebind, the link may have changed which would change the original select ILinkedObjList
            'If security is set to no access or browse, maskcontrol.ucSearch is hidden and the user is told they have no authority
            Me.m_blnHasSecurity = Me.PageBase.Profile.HasAccess(Me.m_objTableLinkInfo.ForeignTable.SecurityID)
            If Me.m_blnHasSecurity Then

                ' The view is kept in a field because the paging handlers and ItemCreated read its
                ' Count. Fields do not survive a postback, so this must run on each request before
                ' they use it.
                Me.m_objDataView = New DataView(Me.m_objTableLinkInfo.LinkValues)
                Me.m_objDataView.RowFilter = clsTableLinkInfo.enumTLStatus.TLStatus.ToString & " <> '" & clsTableLinkInfo.enumLinkStatus.Deleted.ToString & "'"
                Me.dgLT_List.DataSource = Me.m_objDataView

                ' The page of the list the user was on.
                Me.dgLT_List.CurrentPageIndex = Math.Min(CType(Me.PageBase.PageInfo, clsMaskPageInfo).GetPageIndex(Me.ID), Math.Max(0, (Me.m_objDataView.Count - 1) \ Me.dgLT_List.PageSize))

                ' Runs before DataBind and uses CurrentPageIndex as it stands.
                Me.EnableDisableTableNavigation()

                'Populate the values in dgLinkTable

                Me.dgLT_List.DataBind()

            End If
        End If
    End Sub
    Private Sub EnableDisableTableNavigation()
        Dim dv As DataView
        dv = Me.m_objDataView

        If Me.dgLT_List.CurrentPageIndex = 0 Then
            Me.btnFirst.Enabled = False
            Me.btnPrev.Enabled = False
        Else
            Me.btnFirst.Enabled = True
            Me.btnPrev.Enabled = True

        End If

        If dv Is Nothing Then
            Me.btnLast.Enabled = False
            Me.btnNext.Enabled = False
        ElseIf Me.dgLT_List.CurrentPageIndex = ((dv.Count - 1) \ Me.dgLT_List.PageSize) Then
            Me.btnLast.Enabled = False
            Me.btnNext.Enabled = False
        Else
            Me.btnLast.Enabled = True
            Me.btnNext.Enabled = True

        End If

        'Display the current page and total number of pages
        Me.lblPageDisplay.InnerText = Me.dgLT_List.CurrentPageIndex + 1 & " of " & ((dv.Count - 1) \ Me.dgLT_List.PageSize) + 1

    End Sub

    Private Sub dgLT_List_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles dgLT_List.ItemDataBound

        Dim btnViewTableLink As System.Web.UI.WebControls.ImageButton
        If e.Item.ItemType <> ListItemType.Header Then
            Dim intName As Integer = Me.dgLT_List.Columns.Count - 1
            ' This expects the view ImageButton to be the second control in the last column's
            ' cell. The cast fails if the template differs.
            btnViewTableLink = CType(e.Item.Cells(intName).Controls(1), System.Web.UI.WebControls.ImageButton)
            btnViewTableLink.CommandArgument = Me.m_objTableLinkInfo.PrimeLinkField.Name
            btnViewTableLink.Attributes.Add("onclick", "ViewTableLink(""" & Me.TableLinkInfo.FieldName & """ , """ & Me.TableLinkInfo.ForeignLinkField.Name & """, """ & "View" & """, """ & Me.TableLinkInfo.Level & """);")
        End If
    End Sub

    ''' <summary>The linked records in the mask, one after the other.</summary>
    Private Sub btnViewMask_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs)
        Dim colIDs As New Hashtable
        For Each objRow As DataRowView In Me.m_objDataView
            colIDs(CInt(objRow("ID"))) = CInt(objRow("ID"))
        Next
        Me.PageBase.NavigateToMaskPage(clsSystemUIForms.cMASK, clsMaskPageInfo.enumMaskType.View, Me.m_objTableLinkInfo.ForeignTable, colIDs, Nothing, False)
    End Sub

    ''' <summary>A row's View opens its record in the mask; its Remove drops the link when the record is saved.</summary>
    Private Sub dgLT_List_ItemCommand(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles dgLT_List.ItemCommand
        Dim intID As Integer = CInt(Me.dgLT_List.DataKeys(e.Item.ItemIndex))
        If e.CommandName = "Remove" Then
            For Each objRow As DataRow In Me.m_objTableLinkInfo.LinkValues.Select("ID = " & intID)
                objRow(clsTableLinkInfo.enumTLStatus.TLStatus.ToString) = If(CStr(objRow(clsTableLinkInfo.enumTLStatus.TLStatus.ToString)) = clsTableLinkInfo.enumLinkStatus.NewLink.ToString, "", clsTableLinkInfo.enumLinkStatus.Deleted.ToString)
                If CStr(objRow(clsTableLinkInfo.enumTLStatus.TLStatus.ToString)) = "" Then objRow.Delete()
            Next
            Me.m_objTableLinkInfo.LinkValues.AcceptChanges()
            Me.BindDataGrid()
        ElseIf e.CommandName = "View" Then
            Me.PageBase.NavigateToMaskPage(clsSystemUIForms.cMASK, clsMaskPageInfo.enumMaskType.View, Me.m_objTableLinkInfo.ForeignTable, New Hashtable From {{intID, intID}}, Nothing, False)
        End If
    End Sub


    'This page event occurs when the items are bound but not rendered so we can modify the current DataGrid 
    Private Sub dgLT_List_ItemCreated(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles dgLT_List.ItemCreated
        'If this is the pager row and we are allowed to use the details view, add ViewTable to the customcolumn
        'Rather than having an empty row if there is no such column.
        Dim objMaskPageInfo As clsMaskPageInfo

        objMaskPageInfo = CType(Me.PageBase.PageInfo, clsMaskPageInfo)

        ' The view button is added to the pager row only when rows exist, the mask was not opened
        ' from search results, the mask is not a view and the link's mode is not "BrowseOnly".
        If e.Item.ItemType = ListItemType.Pager AndAlso Me.m_blnHasSecurity AndAlso Me.m_objDataView.Count <> 0 AndAlso objMaskPageInfo.SearchPageInfo Is Nothing AndAlso (objMaskPageInfo.MaskType <> clsMaskPageInfo.enumMaskType.View AndAlso Me.m_objTableLinkInfo.Mode <> "BrowseOnly") Then
            Me.m_objButton = New System.Web.UI.WebControls.ImageButton
            m_objButton.ImageUrl = "view.gif"
            m_objButton.Attributes.Add("onclick", "ViewTableLink(""" & Me.TableLinkInfo.FieldName & """ , """ & Me.TableLinkInfo.ForeignLinkField.Name & """, ""View"",""1"")")
            ' The button is rebuilt each time the pager item is created, so its Click handler is
            ' wired again on every postback.
            AddHandler Me.m_objButton.Click, AddressOf btnViewMask_Click

            ' After the removal, cell 0 spans four columns and Cells(2) is the cell that was third
            ' before, which receives the button.
            e.Item.Cells.RemoveAt(1)
            e.Item.Cells(0).ColumnSpan = 4
            e.Item.Cells(0).HorizontalAlign = HorizontalAlign.Left
            e.Item.Cells(2).Controls.Add(m_objButton)
            Me.btnShowHide.Style.Add("margin-left", "100px")
        End If
    End Sub

    ''' <summary>
    ''' txtExpanded carries the toggle state across postbacks. "1" means the selection area is
    ''' currently shown.
    ''' </summary>
    Private Sub btnShowHide_ServerClick(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btnShowHide.ServerClick

        'Save the state to show the selection or remove the selection area
        If Me.txtExpanded.Text = "1" Then
            'Hide the selection area if it is shown and vice versa
            Me.SetToExpanded()
        Else
            Me.SetToUnexpanded()
        End If
        Me.m_objTableLinkInfo.IsExpanded = (Me.txtExpanded.Text = "1")
    End Sub

    ''' <summary>
    ''' Hides the selection area and stores 0, so the next toggle shows it again.
    ''' </summary>
    Private Sub SetToExpanded()
        Me.divTest.Visible = False
        Me.btnShowHide.Src = "/shared/images/btn_unhide.gif"
        Me.txtExpanded.Text = 0
    End Sub

    Private Sub SetToUnexpanded()
        Me.divTest.Visible = True
        Me.btnShowHide.Src = "/shared/images/btn_hide.gif"
        Me.txtExpanded.Text = 1
    End Sub

    Private Sub txtExpanded_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtExpanded.TextChanged

        Me.m_objTableLinkInfo.IsExpanded = (Me.txtExpanded.Text = "1")

    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The list is shown as it was left.
        If Me.m_objTableLinkInfo.IsExpanded Then Me.SetToUnexpanded() Else Me.SetToExpanded()

        ' A View mask shows its links read-only: no Remove.
        Me.dgLT_List.Columns(2).Visible = CType(Me.PageBase.PageInfo, clsMaskPageInfo).MaskType <> clsMaskPageInfo.enumMaskType.View

        ' A read-only one-to-one link hides both selection buttons.
        If Me.m_objTableLinkInfo.ReadOnly1to1 = True Then
            Me.btnChangeSelection.Visible = False
            Me.btnShowHide.Visible = False
        End If

    End Sub
    Private Sub NavigateDataGrid()
        'Get the number of pages in the datagrid
        Dim intNumPages As Integer
        CType(Me.PageBase.PageInfo, clsMaskPageInfo).AddUpdatePageIndex(Me.ID, Me.dgLT_List.CurrentPageIndex)
        ' An unset or empty view skips DataBind, leaving the grid as it was.
        If Not Me.m_objDataView Is Nothing AndAlso Me.m_objDataView.Count > 0 Then
            intNumPages = ((Me.m_objDataView.Count - 1) \ Me.dgLT_List.PageSize)
            Me.EnableDisableTableNavigation()
            Me.dgLT_List.DataBind()
        End If
    End Sub

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btnNext.Click
        'We can get the next button just by adding 1 to the CurrentPageIndex
        Me.dgLT_List.CurrentPageIndex += 1
        ' Clamps to the last page. With 20 rows and PageSize 10, an index of 2 goes back to 1.
        If Me.dgLT_List.CurrentPageIndex > ((Me.m_objDataView.Count - 1) \ Me.dgLT_List.PageSize) Then
            Me.dgLT_List.CurrentPageIndex = ((Me.m_objDataView.Count - 1) \ Me.dgLT_List.PageSize)
        End If

        'Bind the datagrid
        Me.NavigateDataGrid()

    End Sub

    Private Sub btnPrev_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btnPrev.Click

        Me.dgLT_List.CurrentPageIndex -= 1
        ' Keeps the index from going below the first page.
        If Me.dgLT_List.CurrentPageIndex < 0 Then
            Me.dgLT_List.CurrentPageIndex = 0
        End If

        'Bind the datagrid
        Me.NavigateDataGrid()

    End Sub

    Private Sub btnFirst_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btnFirst.Click

        Me.dgLT_List.CurrentPageIndex = 0

        'Bind the datagrid
        Me.NavigateDataGrid()

    End Sub

    Private Sub btnLast_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles btnLast.Click

        ' Uses the same last-index formula as the page label.
        Me.dgLT_List.CurrentPageIndex = ((Me.m_objDataView.Count - 1) \ Me.dgLT_List.PageSize)

        'Bind the datagrid
        Me.NavigateDataGrid()

    End Sub
End Class
