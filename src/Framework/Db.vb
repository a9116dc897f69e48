Imports System.Configuration
Imports Npgsql

''' <summary>The program's access to its PostgreSQL database; values always travel as parameters @p0, @p1, ...</summary>
Public Module Db
    Public Function Open() As NpgsqlConnection
        ' The start script names the database in WELNONO_DB, so that several copies can run side by side.
        Dim cs = Environment.GetEnvironmentVariable("WELNONO_DB")
        Dim cn As New NpgsqlConnection(If(String.IsNullOrEmpty(cs), ConfigurationManager.ConnectionStrings("WELNONO").ConnectionString, cs))
        cn.Open()
        Return cn
    End Function

    Public Function Command(cn As NpgsqlConnection, sql As String, values() As Object) As NpgsqlCommand
        Dim cmd As New NpgsqlCommand(sql, cn)
        For i = 0 To values.Length - 1
            cmd.Parameters.AddWithValue("p" & i, If(values(i), DBNull.Value))
        Next
        Return cmd
    End Function

    Public Function Table(sql As String, ParamArray values() As Object) As DataTable
        Dim dt As New DataTable("Table")
        Using cn = Open(), cmd = Command(cn, sql, values), rd = cmd.ExecuteReader()
            dt.Load(rd)
        End Using
        Return dt
    End Function

    Public Function Scalar(sql As String, ParamArray values() As Object) As Object
        Using cn = Open(), cmd = Command(cn, sql, values)
            Return cmd.ExecuteScalar()
        End Using
    End Function

    Public Function Exec(sql As String, ParamArray values() As Object) As Integer
        Using cn = Open(), cmd = Command(cn, sql, values)
            Return cmd.ExecuteNonQuery()
        End Using
    End Function
End Module
