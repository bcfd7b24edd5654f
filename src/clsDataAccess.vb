' Runs parameterised queries on PostgreSQL through Npgsql; the connection string is in web.config.
Public Class clsDataAccess

    ' The values stand in the SQL as @p0, @p1, ... in the order given.
    Public Shared Function GetDataTable(ByVal strSql As String, ByVal ParamArray values() As Object) As DataTable
        Dim dt As New DataTable
        Using con As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("PharmacyStore").ConnectionString), cmd As New NpgsqlCommand(strSql, con)
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("p" & i, values(i))
            Next
            Using da As New NpgsqlDataAdapter(cmd)
                da.Fill(dt)
            End Using
        End Using
        Return dt
    End Function

End Class
