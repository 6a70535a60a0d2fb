Namespace Cylaza.Mediware.CAS.Domain
    Public NotInheritable Class DataAccess
        ' Runs a query whose values are passed as @p0, @p1, ... into a DataTable.
        Public Shared Function GetDataTable(ByVal Sql As String, ByVal ParamArray Values() As Object) As DataTable
            Dim Dt As New DataTable
            ' The connection string is read from the DBConnection entry on every call, and both
            ' connection and command are disposed when the block ends.
            Using Con As New Npgsql.NpgsqlConnection(ConfigurationManager.ConnectionStrings("DBConnection").ConnectionString),
                  Cmd As New Npgsql.NpgsqlCommand(Sql, Con)
                ' Each value becomes parameter p0, p1, ... in argument order, matching the @p0,
                ' @p1 placeholders in the SQL; with no values the loop does not run.
                For i As Integer = 0 To Values.Length - 1
                    Cmd.Parameters.AddWithValue("p" & i, Values(i))
                Next
                Con.Open()
                Using Reader = Cmd.ExecuteReader()
                    ' Load reads every row while the connection is still open, so the returned
                    ' table stays usable after the connection closes.
                    Dt.Load(Reader)
                End Using
            End Using
            Return Dt
        End Function
    End Class
End Namespace
