' Replacement for the outside framework library's own database access (the framework library is not
' available): opens the WELNONO connection string from the host's configuration.
Imports System.Configuration
Imports Npgsql

Friend Module StubDb
    Friend Function Open() As NpgsqlConnection
        ' The start script names the database in WELNONO_DB, so that several copies can run side by side.
        Dim cs = Environment.GetEnvironmentVariable("WELNONO_DB")
        Dim cn As New NpgsqlConnection(If(String.IsNullOrEmpty(cs), ConfigurationManager.ConnectionStrings("WELNONO").ConnectionString, cs))
        cn.Open()
        Return cn
    End Function

    Friend Function Scalar(sql As String, ParamArray values() As Object) As Object
        Using cn = Open(), cmd As New NpgsqlCommand(sql, cn)
            For i = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("p" & i, If(values(i), DBNull.Value))
            Next
            Return cmd.ExecuteScalar()
        End Using
    End Function
End Module
