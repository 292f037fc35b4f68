''' <summary>
''' Shows the parent record that the mask's record links to, and lets the user pick another one. The
''' host must set PageBase and TableLinkInfo before Page_Load runs, because the load and the button
''' both read the mask page's info and the prime link field through them. Page_Load takes the link
''' field's current value, reads that parent row and inserts a one-row table of its Name and
''' ExternalID in front of the control's other children. The change button opens the parent table's
''' search page and hands it the same link value object.
''' </summary>
Public Class ucForeignTable
    Inherits System.Web.UI.UserControl

    Private designerPlaceholderDeclaration As System.Object
    Private m_objFieldLink As clsFieldLink
    Private m_objTableLinkInfo As clsTableLinkInfo
    Private m_objUIFormInfo As clsUIFormInfo
    Private m_objPageBase As clsPageBase
    Private m_colTables As clsTableDictionary

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    End Sub

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs)
        AddHandler btnChangeSelection.ServerClick, AddressOf btnChangeSelection_ServerClick
    End Sub

    Public Property PageBase() As clsPageBase
        Get
            Return m_objPageBase
        End Get
        Set(ByVal Value As clsPageBase)
            m_objPageBase = Value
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

    Public Property FieldLink() As clsFieldLink
        Get
            Return m_objFieldLink
        End Get
        Set(ByVal Value As clsFieldLink)
            m_objFieldLink = Value
        End Set
    End Property


    Public Property TableLinkInfo() As clsTableLinkInfo
        Get
            Return m_objTableLinkInfo
        End Get
        Set(ByVal Value As clsTableLinkInfo)
            m_objTableLinkInfo = Value
        End Set
    End Property

    Public Property TableCollection() As clsTableDictionary
        Get
            Return m_colTables
        End Get
        Set(ByVal Value As clsTableDictionary)
            m_colTables = Value
        End Set
    End Property

    ''' <summary>The value of the mask's field that refers to the parent record.</summary>
    Private ReadOnly Property LinkValue() As clsMaskControlValue
        Get
            ' PageInfo is cast to clsMaskPageInfo, so the control must sit on a mask page. The
            ' mask object is found by the name of the prime link field.
            Return CType(m_objPageBase.PageInfo, clsMaskPageInfo).MaskObjCollection(m_objTableLinkInfo.PrimeLinkField.Name).ControlValue1
        End Get
    End Property

    ''' <summary>The parent record the mask's record refers to: its name and external ID, or that there is none.</summary>
    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        'Put user code to initialize the page here
        Dim tblParent As New Table
        Dim objRow As New TableRow
        Dim objDR As DataRow = Nothing

        ' An empty link value leaves objDR as Nothing, which shows "(none)". Otherwise the text is
        ' converted with CInt as the parent's ID and the first returned row is used.
        If LinkValue.Text <> "" Then objDR = ObjectDBCommands.FirstRow(m_objTableLinkInfo.ForeignTable.Database.GetItem(m_objTableLinkInfo.ForeignTable.Name, CInt(LinkValue.Text)))
        If objDR Is Nothing Then
            objRow.Cells.Add(CreateTableCell(VerticalAlign.Top, HorizontalAlign.Left, Unit.Empty, New LiteralControl("(none)")))
        Else
            ' A column is shown only if the parent table has it. A parent table with neither
            ' column gives a row with no cells.
            For Each strColumn As String In New String() {"Name", "ExternalID"}
                If objDR.Table.Columns.Contains(strColumn) Then
                    ' Convert.ToString turns a DBNull into an empty string, and HtmlEncode keeps
                    ' the stored text from being read as markup.
                    objRow.Cells.Add(CreateTableCell(VerticalAlign.Top, HorizontalAlign.Left, Unit.Empty, New LiteralControl(System.Web.HttpUtility.HtmlEncode(Convert.ToString(objDR(strColumn))))))
                End If
            Next
        End If
        tblParent.Rows.Add(objRow)
        ' AddAt(0) puts the parent's table before the controls declared in markup, so the change
        ' button follows it.
        Me.Controls.AddAt(0, tblParent)
        ' Another parent can only be chosen on add or modify masks.
        btnChangeSelection.Visible = clsMaskPageInfo.IsAddModifyMaskType(CType(m_objPageBase.PageInfo, clsMaskPageInfo).MaskType)
    End Sub

    Private Function CreateTableCell( _
    ByVal enumVA As System.Web.UI.WebControls.VerticalAlign, _
    ByVal enumHA As System.Web.UI.WebControls.HorizontalAlign, _
    ByVal objWidth As System.Web.UI.WebControls.Unit, _
    ByVal objControl As System.Web.UI.Control) As System.Web.UI.WebControls.TableCell

        Dim objTableCell As System.Web.UI.WebControls.TableCell

        objTableCell = New System.Web.UI.WebControls.TableCell
        objTableCell.HorizontalAlign = enumHA
        objTableCell.VerticalAlign = enumVA
        objTableCell.Width = objWidth
        If Not objControl Is Nothing Then
            objTableCell.Controls.Add(objControl)
        End If

        Return objTableCell

    End Function

    ''' <summary>Another parent record, picked through the search page of the parent table.</summary>
    Private Sub btnChangeSelection_ServerClick(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs)
        ' The search runs as view-only on the foreign table and is given the link field's name and
        ' its value object.
        m_objPageBase.NavigateToSearchPage(New clsSearchPageInfo(clsSystemUIForms.cSEARCH, m_objTableLinkInfo.ForeignTable.Name, m_objTableLinkInfo.PrimeLinkField.Name, New Hashtable, _
         Nothing, LinkValue, Nothing, New clsMaskObjDictionary, clsSearchPageInfo.enumSearchType.ViewOnly, Nothing, "", Nothing))
    End Sub

End Class
