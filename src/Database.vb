Imports System.Configuration
Imports Npgsql
Imports NpgsqlTypes

Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>Opens connections to the database that Web.config names and runs commands with values as parameters @p0, @p1, ...</summary>
    Friend Module Database
        Public Function Connect() As NpgsqlConnection
            Dim con As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("Radiology").ConnectionString)
            con.Open()
            Return con
        End Function

        Public Function Command(con As NpgsqlConnection, sql As String, values As IList(Of String)) As NpgsqlCommand
            Dim cmd As New NpgsqlCommand(sql, con)
            For i As Integer = 0 To values.Count - 1
                ' Sent as text of unknown type, so that the server reads it as the column's type.
                cmd.Parameters.Add(New NpgsqlParameter("p" & i, NpgsqlDbType.Unknown) With {.Value = If(CObj(values(i)), DBNull.Value)})
            Next
            Return cmd
        End Function

        Public Function Query(sql As String, ParamArray values() As String) As DataTable
            Dim dt As New DataTable
            Using con As NpgsqlConnection = Connect(), adapter As New NpgsqlDataAdapter(Command(con, sql, values))
                adapter.Fill(dt)
            End Using
            Return dt
        End Function
    End Module
End Namespace
