''' <summary>Test data in the site's database: fixed master rows and a new request for each test.</summary>
Public Module TestData
    ''' <summary>
    ''' NewRequest inserts these codes as literals, and Site signs in with Hospital and Outlet. A
    ''' change here must be made in both places.
    ''' </summary>
    Public Const Hospital As String = "TH1"
    Public Const Outlet As String = "TOU1"
    Public Const Store As String = "TST1"
    Private Const ConnectionString As String = "Host=127.0.0.1;Port=5432;Database=cas;Username=cas;Password=cas"

    ''' <summary>A new request to the store with one line for each item (TI1, TI2, TI3) named.</summary>
    Public Function NewRequest(ByVal ParamArray Items() As String) As String
        ' T plus twelve hex digits gives each call its own request key, so tests do not share a
        ' request.
        Dim SrcSlno As String = "T" & Guid.NewGuid().ToString("N").Substring(0, 12)
        ' Master rows use ON CONFLICT DO NOTHING, so the first call creates them and later calls
        ' reuse them. sr_no is DOC- plus the key, which the tests expect.
        Execute("INSERT INTO hospital VALUES ('TH1', 'test hospital', 3, 4) ON CONFLICT DO NOTHING;" &
            " INSERT INTO outlet VALUES ('TOU1', 'casualty ward') ON CONFLICT DO NOTHING;" &
            " INSERT INTO store VALUES ('TST1', 'central store') ON CONFLICT DO NOTHING;" &
            " INSERT INTO item VALUES ('TI1', 'Test gloves', 'TGL', 'Consumables', 'N', 100, 10), ('TI2', 'Test monitor', 'TMN', 'Equipment', 'Y', NULL, NULL)," &
            " ('TI3', 'Test gauze', 'TGZ', 'Dressings', 'N', 20, 5) ON CONFLICT DO NOTHING;" &
            " INSERT INTO stock VALUES ('TI1', 'TST1', 500, 2500.456), ('TI1', 'TOU1', 20.4, 100), ('TI2', 'TST1', 1234.6, 45000) ON CONFLICT DO NOTHING;" &
            " INSERT INTO strmedmast (src_slno, sr_no, src_mhcode, src_oucode, src_reqto, st_code, src_request, src_remarks)" &
            " VALUES (@slno, 'DOC-' || @slno, 'TH1', 'TOU1', 'S', 'TST1', 'staff nurse', 'needed this week')", "slno", SrcSlno)
        For Each Item As String In Items
            ' Every line asks for 40 in 4 units of S. With no items the request has a header and
            ' no lines.
            Execute("INSERT INTO strmeddetl (src_slno, it_code, srn_qty, srn_uomqty, src_uomtype) VALUES (@slno, @it, 40, 4, 'S')", "slno", SrcSlno, "it", Item)
        Next
        Return SrcSlno
    End Function

    Public Function Url(ByVal SrcSlno As String, ByVal Mode As String) As String
        Return "/Indent/ApprovedDetails.aspx?SrcSlno=" & SrcSlno & "&mode=" & Mode
    End Function

    Public Function Query(ByVal Sql As String, ByVal ParamArray Args() As Object) As DataTable
        Dim dt As New DataTable
        Using con As New Npgsql.NpgsqlConnection(ConnectionString), cmd As New Npgsql.NpgsqlCommand(Sql, con)
            con.Open()
            ' Args are name, value pairs. With five args, the pairs at 0 and 2 are bound and the
            ' fifth arg is skipped.
            For i As Integer = 0 To Args.Length - 2 Step 2
                cmd.Parameters.AddWithValue(Args(i), Args(i + 1))
            Next
            dt.Load(cmd.ExecuteReader())
        End Using
        Return dt
    End Function

    ''' <summary>
    ''' Runs statements through Query and ignores the table it returns.
    ''' </summary>
    Public Sub Execute(ByVal Sql As String, ByVal ParamArray Args() As Object)
        Query(Sql, Args)
    End Sub

    ''' <summary>The request's lines in item order: status, quantity, UOM quantity and UOM of the stage.</summary>
    Public Function Lines(ByVal SrcSlno As String, ByVal Stage As String) As String
        Dim Result As New List(Of String)
        ' Stage is joined into the column names, so dept reads src_deptstatus through
        ' src_deptuomtype. Null columns join as empty text.
        For Each Row As DataRow In Query("SELECT it_code, src_" & Stage & "status, src_" & Stage & "qty, src_" & Stage & "uomqty, src_" & Stage & "uomtype FROM strmeddetl" &
                                         " WHERE src_slno = @slno ORDER BY it_code", "slno", SrcSlno).Rows
            Result.Add(String.Join(" ", Row.ItemArray))
        Next
        Return String.Join(", ", Result)
    End Function
End Module
