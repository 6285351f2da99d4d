Namespace Cylaza.Mediware.CAS.SqlDataLayer

    ''' <summary>Runs parameterised SQL on the hospital database that web.config names ("EMR").</summary>
    Public Class DataAccess

        Private Shared ReadOnly Property ConnectionString As String
            Get
                ' The setting is read from configuration on every call, so each new connection
                ' uses the current value.
                Return System.Configuration.ConfigurationManager.ConnectionStrings("EMR").ConnectionString
            End Get
        End Property

        Public Shared Function GetDataTable(ByVal sql As String, ByVal ParamArray parameters() As Npgsql.NpgsqlParameter) As Data.DataTable
            Dim table As New Data.DataTable
            ' Each call opens its own connection, and Using closes it; the adapter opens and
            ' closes the connection itself during Fill.
            Using connection As New Npgsql.NpgsqlConnection(ConnectionString), command As New Npgsql.NpgsqlCommand(sql, connection), adapter As New Npgsql.NpgsqlDataAdapter(command)
                ' Parameters are bound by name to the @ placeholders in the SQL.
                command.Parameters.AddRange(parameters)
                adapter.Fill(table)
            End Using
            Return table
        End Function

        ''' <summary>Runs the SQL; answers the first value of its first row, if any.</summary>
        Public Shared Function Execute(ByVal sql As String, ByVal ParamArray parameters() As Npgsql.NpgsqlParameter) As Object
            Using connection As New Npgsql.NpgsqlConnection(ConnectionString), command As New Npgsql.NpgsqlCommand(sql, connection)
                command.Parameters.AddRange(parameters)
                ' The connection is opened explicitly because ExecuteScalar needs an open
                ' connection, unlike Fill.
                connection.Open()
                ' Returns the first column of the first row of the first result; when no row comes
                ' back the result is Nothing, and a SQL NULL arrives as DBNull.
                Return command.ExecuteScalar()
            End Using
        End Function

    End Class

End Namespace
