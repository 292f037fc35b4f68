''' <summary>
''' Unlike the other field controls, this one derives straight from UserControl rather than
''' clsMaskUserControlBase. It therefore has no SetValue, Initialize or CreateScripts to
''' override.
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
    End Sub

    Public Property PageBase() As clsPageBase
        Get
            Return Nothing
        End Get
        Set(ByVal Value As clsPageBase)
        End Set
    End Property

    Public Property UIFormInfo() As clsUIFormInfo
        Get
            Return Nothing
        End Get
        Set(ByVal Value As clsUIFormInfo)
        End Set
    End Property

    Public Property FieldLink() As clsFieldLink
        Get
            Return Nothing
        End Get
        Set(ByVal Value As clsFieldLink)
        End Set
    End Property


    Public Property TableLinkInfo() As clsTableLinkInfo
        Get
            Return Nothing
        End Get
        Set(ByVal Value As clsTableLinkInfo)
        End Set
    End Property

    Public Property TableCollection() As clsTableDictionary
        Get
            Return Nothing
        End Get
        Set(ByVal Value As clsTableDictionary)
        End Set
    End Property


    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        'Put user code to initialize the page here
    End Sub

    ''' <summary>
    ''' Builds one layout cell with the given alignment and width. For example,
    ''' Unit.Percentage(50) makes the cell half the width of its table.
    ''' </summary>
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
        ' If Nothing is passed, the result is an empty cell with only alignment and width set,
        ' which can serve as a spacer. The check keeps a Nothing child out of the cell's
        ' control collection.
        If Not objControl Is Nothing Then
            objTableCell.Controls.Add(objControl)
        End If

        ' Each call returns a new cell that is not attached to anything. The caller must add
        ' it to a TableRow, or it is never rendered.
        Return objTableCell

    End Function

    Private Sub btnChangeSelection_ServerClick(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs)
    End Sub

End Class
