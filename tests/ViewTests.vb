''' <summary>
''' Checks what the approval page shows: header, title, item rows and saved line values in both
''' department and general mode. Also checks the redirect to sign-in without a session, and the
''' warning for a request with no lines.
''' </summary>
Public Class ViewTests
    <Fact>
    Public Sub SignedInViewShowsHeaderTitleAndRowsInBothModes()
        Dim SrcSlno As String = TestData.NewRequest("TI1", "TI2")
        ' Department values are set directly, so both modes load a line approved at 30 in 3 units.
        TestData.Execute("UPDATE strmeddetl SET src_deptstatus = 'Y', src_deptqty = 30, src_deptuomqty = 3 WHERE src_slno = @slno", "slno", SrcSlno)
        Dim Browser As New Site()
        For Each Mode As String In {"D", "G"}
            Browser.Open(TestData.Url(SrcSlno, Mode))
            Assert.Equal("DOC-" & SrcSlno, Browser.Text("div_docno"))
            Assert.Equal("Test Hospital", Browser.Text("divClinic"))
            Assert.Equal("Store", Browser.Text("divstph"))
            Assert.Equal("Central Store", Browser.Text("divstphval"))
            Assert.Equal("Casualty Ward", Browser.Text("divdept"))
            Assert.Equal("Staff Nurse", Browser.Text("divreqby"))
            Assert.Equal("Needed This Week", Browser.Text("txtRemarks"))
            Assert.Matches("^\d\d/\d\d/\d{4} \d\d:\d\d:\d\d [AP]M$", Browser.Text("div_date"))
            Assert.Equal(If(Mode = "D", "Department Approval Details", "General Approval Details"), Browser.Text("TDisplay"))
            ' The expected cells round the seeded stock: 20.4 becomes 20, 1234.6 becomes 1235 and
            ' 2500.456 becomes 2500.46.
            Assert.Equal({"1 Consumables TGL Test gloves 20 500 No. Pack Box 2500.46", "2 Equipment TMN Test monitor A 0 1235 No. Pack Box 45000.00"}, Browser.Rows())
            Assert.Equal({"3", "30", "S", "100", "10"}, {Browser.Value(1, "txtUomQty"), Browser.Value(1, "txtQty"), Browser.Value(1, "hidActualUomType"),
                         Browser.Value(1, "hidBoxQty"), Browser.Value(1, "hidPackQty")})
            Assert.Equal("Pack", Browser.Selected(1, "selUom"))
            ' TI2's box quantity is NULL in its item row and reads back as 0.
            Assert.Equal("0", Browser.Value(2, "hidBoxQty"))
            ' The department's approval shows as saved; the general one has not begun.
            Assert.Equal(Mode = "D", Browser.Checked(1, "chkapproved"))
            Assert.False(Browser.Checked(1, "chkPending") OrElse Browser.Checked(1, "chekRejected"))
            ' These match the last two columns of the seeded hospital row.
            Assert.Equal("3", Browser.InputValue("hdnQtyDecimal"))
            Assert.Equal("4", Browser.InputValue("hidrateDecimal"))
        Next
    End Sub

    <Fact>
    Public Sub WithoutSessionTheBrowserIsSentToSignIn()
        Dim Browser As New Site(SignIn:=False)
        Dim Response As HttpResponseMessage = Browser.Open(TestData.Url(TestData.NewRequest("TI1"), "D"))
        ' HttpClient follows redirects, and RequestMessage is that of the final request, so its
        ' path shows where the page sent the browser.
        Assert.Equal("/SignIn.aspx", Response.RequestMessage.RequestUri.AbsolutePath)
        Assert.DoesNotContain("div_docno", Browser.Html)
    End Sub

    <Fact>
    Public Sub RequestWithNoLinesWarnsNoRowFound()
        Dim Browser As New Site()
        ' NewRequest with no items makes a header without lines.
        Browser.Open(TestData.Url(TestData.NewRequest(), "D"))
        Assert.Equal("ShowError('Warning','No row found ');", Browser.Message())
        Assert.Empty(Browser.Rows())
    End Sub
End Class
