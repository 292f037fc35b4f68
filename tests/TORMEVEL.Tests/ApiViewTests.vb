
' **************************************************************************
'	ApiViewTests : frmApiView answers a query only behind its licence check;
'	with no licence read for the application it refuses.
' **************************************************************************
Public Class ApiViewTests

    ''' <summary>
    ''' Runs one request for the query string through Page_Load and returns the text left in
    ''' ltlDownloadObj, where each refusal below is read.
    ''' </summary>
    Private Shared Function View(ByVal strQuery As String) As String
        Dim objPage As New frmApiView
        PageRequest.Open(objPage, "frmApiView.aspx", strQuery)
        Dim ltlDownloadObj As New WebControls.Literal
        SetControl(objPage, "ltlDownloadObj", ltlDownloadObj)
        Try
            PageRequest.Run(objPage, "Page_Load", Nothing, EventArgs.Empty)
        Finally
            ' Cleared in Finally so that a Page_Load that throws still leaves no request context
            ' for the next test.
            HttpContext.Current = Nothing
        End Try
        Return ltlDownloadObj.Text
    End Function

    <Fact>
    Public Sub RefusesAnEdocTableOrAMissingRecordAndAnyTableWithoutALicence()
        Assert.Contains("The query requested is not valid.", View("TABLE=edocument&RECORDID=1"))
        Assert.Contains("The query requested is not valid.", View("TABLE=SystemVariable"))
        ' A table other than edocument with a record ID gets past the query check, and the refusal
        ' then names the programming interface.
        Assert.Contains("The Application programming interface is not valid for this database.", View("TABLE=SystemVariable&RECORDID=1"))
    End Sub

End Class
