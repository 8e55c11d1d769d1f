''' <summary>
''' Cancels requests through the rendered page and checks the outcome in the database and in the
''' page's messages. The first test cancels a new request in department mode and expects exactly one
''' audit row whose date equals the one shown on the page, whose user and hospital come from the
''' signed-in session and whose machine is the loopback address; the request then opens with no
''' lines. The second test seeds an authorisation record of the mode's own stage and expects a
''' refusal that leaves the request live and unlogged.
''' </summary>
Public Class CancelTests
    <Fact>
    Public Sub CancelStoresTheAuditRowAndTheRequestShowsNoLines()
        Dim SrcSlno As String = TestData.NewRequest("TI1")
        Dim Browser As New Site()
        Browser.Open(TestData.Url(SrcSlno, "D"))
        ' The page's shown time is parsed so the audit row's date can be matched exactly.
        Dim Shown As Date = Date.ParseExact(Browser.Text("div_date"), "dd/MM/yyyy hh:mm:ss tt", Globalization.CultureInfo.InvariantCulture)
        Browser.PostBack("DeleteButton", "hdnDeleteReason", "ordered twice")
        Assert.Equal("ShowError('Info','Data deleted successfully');", Browser.Message())
        Assert.Contains("ReMsg();", Browser.Html)
        Dim Log As DataTable = TestData.Query("SELECT apc_module, apd_docdate, apc_type, apc_before, apc_action, apc_after, pt_no, us_code, apc_reason," &
            " created_us_code, apc_mhcode, apc_machine, apc_modulefrom FROM applog WHERE apc_docno = @slno", "slno", SrcSlno)
        Assert.Equal(1, Log.Rows.Count)
        Assert.Equal({"IT", Shown, "CANCELLED INDENT REQUEST", "Active - Not Deleted", "C", "Indent Store/Pharmacy Request, Doc No :  " & SrcSlno & " Cancelled",
                      "", "TU1", "ordered twice", "TU1", TestData.Hospital, "127.0.0.1", "WEBMODULE"}, Log.Rows(0).ItemArray)
        ' The OS user varies by machine, so it is only checked to be present.
        Assert.NotEmpty(TestData.Query("SELECT apc_osuser FROM applog WHERE apc_docno = @slno", "slno", SrcSlno).Rows(0)(0))

        Browser.Open(TestData.Url(SrcSlno, "D"))
        Assert.Equal("ShowError('Warning','No row found ');", Browser.Message())
        Assert.Empty(Browser.Rows())
    End Sub

    <Fact>
    Public Sub CancelIsRefusedOnceTheModesApprovalHasBegun()
        Dim Browser As New Site()
        For Each Refusal In {("D", "Department approval already begin, cannot delete"), ("G", "General approval already begin, cannot delete")}
            Dim SrcSlno As String = TestData.NewRequest("TI1")
            TestData.Execute("INSERT INTO indentauth (src_slno, iac_type, aic_slno, iac_status) VALUES (@slno, @type, @slno, 'P')", "slno", SrcSlno, "type", Refusal.Item1)
            Browser.Open(TestData.Url(SrcSlno, Refusal.Item1))
            Browser.PostBack("DeleteButton", "hdnDeleteReason", "not needed")
            Assert.Equal("ShowError('Warning','" & Refusal.Item2 & "');", Browser.Message())
            Assert.Equal("N", TestData.Query("SELECT src_cancel FROM strmedmast WHERE src_slno = @slno", "slno", SrcSlno).Rows(0)(0))
            Assert.Empty(TestData.Query("SELECT 1 FROM applog WHERE apc_docno = @slno", "slno", SrcSlno).Rows)
        Next
    End Sub
End Class
