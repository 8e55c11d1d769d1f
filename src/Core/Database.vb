Namespace Cylaza.Sysatro.CAS.Core

    ''' <summary>
    ''' The connection to the stores database (connection string "CAS"). Each call opens its own
    ''' connection, unless BeginWork has opened one transaction for the calls up to EndWork.
    ''' Arguments come in pairs: parameter name, value.
    ''' </summary>
    Friend Class Database
        Private _con As NpgsqlConnection
        Private _tran As NpgsqlTransaction

        Public Sub BeginWork()
            ' Opens the connection that Run reuses while _con is set, so every call up to EndWork
            ' joins this one transaction.
            _con = Open()
            _tran = _con.BeginTransaction()
        End Sub

        Public Sub EndWork(ByVal bCommit As Boolean)
            If bCommit Then _tran.Commit() Else _tran.Rollback()
            _con.Dispose()
            ' Clearing both fields returns Run to opening a connection per call; a set _con would
            ' otherwise hand later calls the disposed connection.
            _con = Nothing
            _tran = Nothing
        End Sub

        Public Function GetTable(ByVal Sql As String, ByVal ParamArray Args() As Object) As DataTable
            Dim dt As New DataTable
            Run(Sql, Args, Sub(cmd) dt.Load(cmd.ExecuteReader()))
            Return dt
        End Function

        Public Function Execute(ByVal Sql As String, ByVal ParamArray Args() As Object) As Integer
            Dim Count As Integer
            Run(Sql, Args, Sub(cmd) Count = cmd.ExecuteNonQuery())
            Return Count
        End Function

        Private Shared Function Open() As NpgsqlConnection
            Dim con As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("CAS").ConnectionString)
            con.Open()
            Return con
        End Function

        Private Sub Run(ByVal Sql As String, ByVal Args() As Object, ByVal Work As Action(Of NpgsqlCommand))
            ' Without BeginWork a fresh connection is opened and _tran is Nothing, so the command
            ' runs in no transaction.
            Dim con As NpgsqlConnection = If(_con, Open())
            Try
                Using cmd As New NpgsqlCommand(Sql, con, _tran)
                    ' Args are name, value pairs: with five arguments i takes 0 and 2, and the
                    ' unpaired fifth is skipped; a Nothing value goes as DBNull.
                    For i As Integer = 0 To Args.Length - 2 Step 2
                        cmd.Parameters.AddWithValue(Args(i), If(Args(i + 1), DBNull.Value))
                    Next
                    Work(cmd)
                End Using
            Finally
                ' Only a connection this call opened is closed; the BeginWork one stays open for
                ' EndWork.
                If _con Is Nothing Then con.Dispose()
            End Try
        End Sub
    End Class

End Namespace
