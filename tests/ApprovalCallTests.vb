''' <summary>
''' Drives the approval page's public data calls one at a time inside a hosted copy of the site and
''' checks the rows each call leaves in the database, then checks that removing the department
''' approval clears it both in storage and on the rendered page. One PageHost is started and shared
''' by every test; each call builds a fresh request with a signed-in session for user TU1 and a new
''' page instance, then invokes a method by name. Stored joins the first row of a query into one
''' space-separated string for comparison.
''' </summary>
Public Class ApprovalCallTests
    Private Shared ReadOnly Host As PageHost = PageHost.Start()

    ''' <summary>
    ''' Joins the first row's values with spaces; a null column becomes an empty string, which is
    ''' why some expected strings carry doubled or trailing spaces.
    ''' </summary>
    Private Shared Function Stored(ByVal Sql As String, ByVal SrcSlno As String) As String
        Return String.Join(" ", TestData.Query(Sql, "slno", SrcSlno).Rows(0).ItemArray)
    End Function

    <Fact>
    Public Sub EachCallOfAnApprovalChangesTheStoredRequest()
        Dim SrcSlno As String = TestData.NewRequest("TI1", "TI2")
        Const DeptAuth As String = "SELECT aic_slno, iac_status, iac_remarks, us_code, mh_code, iac_genappr FROM indentauth WHERE src_slno = @slno AND iac_type = 'D'"

        ' InsertAuth passes no user, yet us_code must read TU1, the session user; iac_genappr
        ' reads N until the general stage takes the record up.
        Assert.True(Host.CallPage("InsertAuth", SrcSlno, SrcSlno & "D", "ward checked", "Y", TestData.Hospital))
        Assert.Equal(SrcSlno & "D Y ward checked TU1 TH1 N", Stored(DeptAuth, SrcSlno))
        Assert.True(Host.CallPage("UpdateDetail", "Y", "35", SrcSlno, "TI1", TestData.Hospital, "D"))
        Assert.True(Host.CallPage("UpdateDetail", "R", "40", SrcSlno, "TI2", TestData.Hospital, "D"))
        Assert.Equal("TI1 Y 35  , TI2 R 40  ", TestData.Lines(SrcSlno, "dept"))
        ' A hospital that is not the request's own must change no row and so report False, leaving
        ' the stage unset.
        Assert.False(Host.CallPage("UpdateMaster", SrcSlno, "OTHER", "D"))
        Assert.True(Host.CallPage("UpdateMaster", SrcSlno, TestData.Hospital, "D"))
        Assert.Equal("D", Stored("SELECT src_apprstage FROM strmedmast WHERE src_slno = @slno", SrcSlno))

        ' The general record is written pending (P) by TU2, given directly, unlike InsertAuth,
        ' which takes the session user.
        Assert.True(Host.CallPage("InsertGenIndentAuth", SrcSlno, SrcSlno & "G", "store checked", "G", "P", "TU2", TestData.Hospital))
        Assert.True(Host.CallPage("UpdateIndentAuthMasterGenAppr", SrcSlno, "", TestData.Hospital))
        ' Only iac_genappr moves, from N to Y; the rest of the department record must stay as
        ' first written.
        Assert.Equal(SrcSlno & "D Y ward checked TU1 TH1 Y", Stored(DeptAuth, SrcSlno))
        Assert.True(Host.CallPage("UpdateDetail", "Y", "30", SrcSlno, "TI1", TestData.Hospital, "G"))
        Assert.True(Host.CallPage("updateStrmeddetlGenAppr", SrcSlno, "TI1", "", TestData.Hospital))
        ' Only TI1 was given a general status and marked; TI2's general columns stay empty and its
        ' src_genappr reads N.
        Assert.Equal("TI1 Y 30 Y, TI2   N", String.Join(", ", From Row As DataRow In TestData.Query("SELECT it_code, src_genstatus, src_genqty, src_genappr" &
            " FROM strmeddetl WHERE src_slno = @slno ORDER BY it_code", "slno", SrcSlno).Rows Select String.Join(" ", Row.ItemArray)))
        Assert.Equal(SrcSlno & "G P store checked TU2", Stored("SELECT aic_slno, iac_status, iac_remarks, us_code FROM indentauth WHERE src_slno = @slno AND iac_type = 'G'", SrcSlno))
        ' Completing the general record flips its status from P to Y.
        Assert.True(Host.CallPage("UpdateIndentAuthGeneralAppr", SrcSlno, "", TestData.Hospital))
        Assert.Equal("Y", Stored("SELECT iac_status FROM indentauth WHERE src_slno = @slno AND iac_type = 'G'", SrcSlno))
        Assert.True(Host.CallPage("UpdateMaster", SrcSlno, TestData.Hospital, "G"))
        Assert.Equal("G", Stored("SELECT src_apprstage FROM strmedmast WHERE src_slno = @slno", SrcSlno))
    End Sub

    <Fact>
    Public Sub DeleteDeptApprovalTakesTheRequestBackToNoDepartmentApproval()
        Dim SrcSlno As String = TestData.NewRequest("TI1", "TI2")
        ' Seeds a finished department approval directly, so the test rests only on
        ' DeleteDeptArrovalDetails undoing it.
        TestData.Execute("UPDATE strmeddetl SET src_deptstatus = 'Y', src_deptqty = 30, src_deptuomqty = 3 WHERE src_slno = @slno;" &
            " UPDATE strmedmast SET src_apprstage = 'D' WHERE src_slno = @slno;" &
            " INSERT INTO indentauth (src_slno, iac_type, aic_slno, iac_status) VALUES (@slno, 'D', @slno, 'Y')", "slno", SrcSlno)

        Assert.True(Host.CallPage("DeleteDeptArrovalDetails", SrcSlno, "", TestData.Hospital))
        ' Both lines' department columns are cleared back to empty.
        Assert.Equal("TI1    , TI2    ", TestData.Lines(SrcSlno, "dept"))
        Assert.Equal("", SaveTests.AuthRecords(SrcSlno))
        Assert.Equal("N", Stored("SELECT src_apprstage FROM strmedmast WHERE src_slno = @slno", SrcSlno))
        Dim Browser As New Site()
        Browser.Open(TestData.Url(SrcSlno, "D"))
        Assert.Equal(2, Browser.Rows().Count)
        For Row As Integer = 1 To 2
            ' With the department status cleared, no status box of either line may be ticked.
            Assert.False(Browser.Checked(Row, "chkapproved") OrElse Browser.Checked(Row, "chkPending") OrElse Browser.Checked(Row, "chekRejected"))
        Next
        ' With src_deptuomqty cleared, the page's line query falls back to the request's own
        ' srn_uomqty for this box.
        Assert.Equal("4", Browser.Value(1, "txtUomQty"))
    End Sub
End Class

''' <summary>
''' Lives in an ASP.NET application domain for a copy of the site: calls a public function of the
''' page as the server creates it, inside a request with a signed-in session.
''' </summary>
Public Class PageHost
    Inherits MarshalByRefObject

    Public Shared Function Start() As PageHost
        ' A unique temp folder per start keeps runs apart; the built assemblies go into its bin
        ' folder and site.config becomes web.config, so the hosted site runs this build with its
        ' settings.
        Dim SiteDir As String = IO.Path.Combine(IO.Path.GetTempPath(), "approval-site-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(IO.Path.Combine(SiteDir, "bin"))
        For Each File As String In IO.Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory, "*.dll")
            IO.File.Copy(File, IO.Path.Combine(SiteDir, "bin", IO.Path.GetFileName(File)))
        Next
        IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "site.config"), IO.Path.Combine(SiteDir, "web.config"))
        ' CreateApplicationHost creates PageHost inside the new application domain and returns a
        ' proxy, which is why the class derives from MarshalByRefObject; calls on Host cross into
        ' that domain.
        Return CType(Hosting.ApplicationHost.CreateApplicationHost(GetType(PageHost), "/", SiteDir), PageHost)
    End Function

    Public Function CallPage(ByVal Method As String, ByVal ParamArray Args() As Object) As Object
        Dim Context As New HttpContext(New HttpRequest("ApprovedDetails.aspx", "http://127.0.0.1/Indent/ApprovedDetails.aspx", ""),
                                       New HttpResponse(New IO.StringWriter()))
        SessionState.SessionStateUtility.AddHttpSessionStateToContext(Context, New SessionState.HttpSessionStateContainer("test",
            New SessionState.SessionStateItemCollection(), New HttpStaticObjectsCollection(), 20, True, HttpCookieMode.UseCookies,
            SessionState.SessionStateMode.InProc, False))
        Context.Session("UserCode") = "TU1"
        Context.Session("HoCode") = TestData.Hospital
        Context.Session("IndentOutletCode") = TestData.Outlet
        ' Set before the page is created, so page code reading HttpContext.Current sees the
        ' session with TU1, the test hospital and outlet.
        HttpContext.Current = Context
        ' CallByName picks the public method by name and passes Args in order; the result comes
        ' back to the test as Object.
        Return CallByName(New ASP.indent_approveddetails_aspx(), Method, CallType.Method, Args)
    End Function
End Class
