''' <summary>
''' Checks the last-three-requests page for one item and store. It seeds five TI1 requests to a
''' store made only for this run and marks some of their lines, then compares the printed rows
''' newest first. An item with no requests to that store must show the empty-result message.
''' </summary>
Public Class LastThreeRequestsTests
    <Fact>
    Public Sub ListsTheItemsThreeLatestLiveRequestsToTheStoreNewestFirst()
        ' A fresh store code for each run keeps requests seeded by other tests out of the list.
        Dim Store As String = "S" & Guid.NewGuid().ToString("N").Substring(0, 8)
        TestData.Execute("INSERT INTO store VALUES (@store, 'side store')", "store", Store)
        Dim Requests As New List(Of String)
        For Day As Integer = 1 To 5
            Requests.Add(TestData.NewRequest("TI1"))
            TestData.Execute("UPDATE strmedmast SET st_code = @store, src_date = @date WHERE src_slno = @slno;" &
                " UPDATE strmeddetl SET srn_qty = @qty WHERE src_slno = @slno", "store", Store, "date", New Date(2026, 3, Day), "qty", Day * 10, "slno", Requests.Last())
        Next
        ' Index 3 is the day-4 request, index 1 is day 2 and index 4 is day 5. Cancelling day 5
        ' leaves days 4, 3 and 2 as the expected rows, and day 1 falls outside the three.
        TestData.Execute("UPDATE strmeddetl SET src_deptstatus = 'R' WHERE src_slno = @slno; UPDATE strmeddetl SET src_deptstatus = 'Y' WHERE src_slno = @old;" &
            " UPDATE strmedmast SET src_cancel = 'Y' WHERE src_slno = @cancelled", "slno", Requests(3), "old", Requests(1), "cancelled", Requests(4))
        Dim Browser As New Site()
        Browser.Open("/Indent/LastThreeRequests.aspx?itcode=TI1&stcode=" & Store & "&itname=Test%20gloves")
        Assert.Equal("Test gloves", Regex.Match(Browser.Html, "<title>(.*?)</title>").Groups(1).Value)
        ' Quantities follow Day * 10, so day 4 shows 40. The day-3 line has no department status,
        ' so its status cell is empty.
        Assert.Equal({"DOC-" & Requests(3) & " 04/03/2026 Casualty Ward 40 Rejected", "DOC-" & Requests(2) & " 03/03/2026 Casualty Ward 30 ",
                      "DOC-" & Requests(1) & " 02/03/2026 Casualty Ward 20 Approved"},
                     From m As Match In Regex.Matches(Browser.Html, "<tr><td>(.*?)</td></tr>") Select m.Groups(1).Value.Replace("</td><td>", " "))

        Browser.Open("/Indent/LastThreeRequests.aspx?itcode=TI2&stcode=" & Store & "&itname=Test%20monitor")
        Assert.Contains("No row found", Browser.Html)
    End Sub
End Class
