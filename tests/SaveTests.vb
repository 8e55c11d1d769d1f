''' <summary>
''' Drives the approval page through Site postbacks and checks the database through TestData. One
''' test saves a department decision for each line and then a general approval of the approved line.
''' The other checks that each failing save rule only warns. AuthRecords sums up a request's
''' indentauth rows for both tests.
''' </summary>
Public Class SaveTests
    <Fact>
    Public Sub DepartmentSaveStoresEachStatusThenGeneralSaveTakesTheApprovedLine()
        Dim SrcSlno As String = TestData.NewRequest("TI1", "TI2", "TI3")
        Dim Browser As New Site()
        Browser.Open(TestData.Url(SrcSlno, "D"))
        ' Rows ctl01 to ctl03 are the lines TI1 to TI3 in order. Only the approved line is given a
        ' new UOM quantity, UOM and quantity.
        Browser.PostBack("SaveButton", "rptDetails$ctl01$chkapproved", "on", "rptDetails$ctl01$txtUomQty", "6", "rptDetails$ctl01$selUom", "B",
                         "rptDetails$ctl01$txtQty", "600", "rptDetails$ctl02$chkPending", "on",
                         "rptDetails$ctl03$chekRejected", "on", "txtRemarks", "send soon")
        Assert.Equal("ShowError('Info','Data saved successfully ');", Browser.Message())
        ' The approved line stores the posted 600, 6 and B. The pending and rejected lines keep
        ' the 40, 4 and S that NewRequest requested.
        Assert.Equal("TI1 Y 600 6 B, TI2 P 40 4 S, TI3 R 40 4 S", TestData.Lines(SrcSlno, "dept"))
        Assert.Equal("D send soon", String.Join(" ", TestData.Query("SELECT src_apprstage, src_remarks FROM strmedmast WHERE src_slno = @slno", "slno", SrcSlno).Rows(0).ItemArray))
        Assert.Equal("P TU1", String.Join(" ", TestData.Query("SELECT iac_status, us_code FROM indentauth WHERE src_slno = @slno AND iac_type = 'D'", "slno", SrcSlno).Rows(0).ItemArray))
        ' The rows reload as saved.
        Assert.True(Browser.Checked(1, "chkapproved") AndAlso Browser.Checked(2, "chkPending") AndAlso Browser.Checked(3, "chekRejected"))
        Assert.False(Browser.Checked(1, "chkPending") OrElse Browser.Checked(2, "chkapproved") OrElse Browser.Checked(3, "chkapproved"))
        Assert.Equal({"6", "Box", "600"}, {Browser.Value(1, "txtUomQty"), Browser.Selected(1, "selUom"), Browser.Value(1, "txtQty")})

        ' General mode lists only the line the department approved, so TI2 and TI3 are absent.
        Browser.Open(TestData.Url(SrcSlno, "G"))
        Assert.Equal({"1 Consumables TGL Test gloves 20 500 No. Pack Box 2500.46"}, Browser.Rows())
        Assert.False(Browser.Checked(1, "chkapproved"))
        Browser.PostBack("SaveButton", "rptDetails$ctl01$chkapproved", "on")
        Assert.Equal("ShowError('Info','Data saved successfully ');", Browser.Message())
        Assert.True(Browser.Checked(1, "chkapproved"))
        ' The general stage copies the department's 600 and 6 for TI1.
        Assert.Equal("TI1 Y 600 6 Y", String.Join(" ", TestData.Query("SELECT it_code, src_genstatus, src_genqty, src_genuomqty, src_genappr FROM strmeddetl" &
                                                                   " WHERE src_slno = @slno AND src_genstatus IS NOT NULL", "slno", SrcSlno).Rows(0).ItemArray))
        ' The department record's general flag turns to Y, and a new G record is added with status
        ' Y.
        Assert.Equal("D P Y, G Y N", AuthRecords(SrcSlno))
        Assert.Equal("G", TestData.Query("SELECT src_apprstage FROM strmedmast WHERE src_slno = @slno", "slno", SrcSlno).Rows(0)(0))
    End Sub

    <Fact>
    Public Sub EachSaveRuleWarnsAndLeavesTheRequestUnchanged()
        Dim SrcSlno As String = TestData.NewRequest("TI1", "TI2")
        Dim Browser As New Site()
        ' Each tuple pairs the fields to post with the warning expected. The third tuple changes
        ' only the remarks, so no line has a status.
        Dim Rules = {({"rptDetails$ctl01$chkapproved", "on", "rptDetails$ctl02$txtUomQty", "0"}, "Enter quantity "),
                     ({"rptDetails$ctl01$chkapproved", "on", "rptDetails$ctl01$chkPending", "on"}, "Multiple selection for status is not allowed "),
                     ({"txtRemarks", "none"}, "Select any item status ")}
        For Each Rule In Rules
            ' PostBack builds its form from the last page loaded, so reopening starts each rule
            ' from the stored request.
            Browser.Open(TestData.Url(SrcSlno, "D"))
            Browser.PostBack("SaveButton", Rule.Item1)
            Assert.Equal("ShowError('Warning','" & Rule.Item2 & "');", Browser.Message())
            ' Four empty stage columns joined by spaces leave four spaces after each item code.
            Assert.Equal("TI1    , TI2    ", TestData.Lines(SrcSlno, "dept"))
            Assert.Equal("", AuthRecords(SrcSlno))
            Assert.Equal("N needed this week", String.Join(" ", TestData.Query("SELECT src_apprstage, src_remarks FROM strmedmast WHERE src_slno = @slno", "slno", SrcSlno).Rows(0).ItemArray))
        Next
    End Sub

    ''' <summary>Type, status and general flag of each authorisation record of the request.</summary>
    Public Shared Function AuthRecords(ByVal SrcSlno As String) As String
        ' Rows are ordered by iac_type, so D comes before G. A request with no records yields an
        ' empty string.
        Dim Result As New List(Of String)
        For Each Row As DataRow In TestData.Query("SELECT iac_type, iac_status, iac_genappr FROM indentauth WHERE src_slno = @slno ORDER BY iac_type", "slno", SrcSlno).Rows
            Result.Add(String.Join(" ", Row.ItemArray))
        Next
        Return String.Join(", ", Result)
    End Function
End Class
