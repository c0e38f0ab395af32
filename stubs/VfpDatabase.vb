' Stand-in for the Visual FoxPro engine behind a .dbc database, which does not run here: it keeps the
' database's tables in a SQLite file through Mono.Data.Sqlite, runs the given SQL unchanged and reads
' back the key that an auto-incremented column gave an inserted row.
Public NotInheritable Class VfpDatabase

    Private Shared ReadOnly Files As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>
    ''' Registers a database under its .dbc name, kept in the given SQLite file. A missing file is made
    ''' from the script, which holds the tables' schema and data.
    ''' </summary>
    Public Shared Sub Register(ByVal name As String, ByVal file As String, ByVal script As String)
        Dim isNew As Boolean = Not IO.File.Exists(file)
        Files(name) = file
        If isNew Then Execute(name, IO.File.ReadAllText(script), Nothing)
    End Sub

    Private Shared Function Open(ByVal name As String) As SqliteConnection
        Dim connection As New SqliteConnection("Data Source=" & Files(name))
        connection.Open()
        Return connection
    End Function

    ''' <summary>
    ''' Runs a query and adds a row to the table for each row it returns, with the columns the table holds.
    ''' </summary>
    Public Shared Sub Fill(ByVal name As String, ByVal sql As String, ByVal table As DataTable)
        Using connection As SqliteConnection = Open(name), command As New SqliteCommand(sql, connection), reader As SqliteDataReader = command.ExecuteReader()
            While reader.Read()
                Dim row As DataRow = table.NewRow()
                For i As Integer = 0 To reader.FieldCount - 1
                    If table.Columns.Contains(reader.GetName(i)) Then row(reader.GetName(i)) = reader.GetValue(i)
                Next
                table.Rows.Add(row)
            End While
        End Using
    End Sub

    ''' <summary>
    ''' Runs statements with the values as @-parameters and returns the key that the auto-increment gave
    ''' the row they inserted, as VFP's GETAUTOINCVALUE does.
    ''' </summary>
    Public Shared Function Execute(ByVal name As String, ByVal sql As String, ByVal values As IDictionary(Of String, Object)) As Long
        Using connection As SqliteConnection = Open(name), command As New SqliteCommand(sql, connection)
            If values IsNot Nothing Then
                For Each value As KeyValuePair(Of String, Object) In values
                    command.Parameters.AddWithValue("@" & value.Key, value.Value)
                Next
            End If
            command.ExecuteNonQuery()
            command.CommandText = "SELECT last_insert_rowid()"
            Return CLng(command.ExecuteScalar())
        End Using
    End Function

End Class
