' Stand-in for the Jet OLE DB provider, which Mono lacks: what MyModule.vb calls, run on
' SQLite through Mono.Data.Sqlite, on the file that Data Source names.
Imports Mono.Data.Sqlite

Namespace System.Data.OleDb
    Public Class OleDbConnection
        Public Property ConnectionString As String
        Friend Connection As SqliteConnection

        Public Sub Open()
            Connection = New SqliteConnection(
                ConnectionString.Replace("\"c, IO.Path.DirectorySeparatorChar) & ";FailIfMissing=True")
            Connection.Open()
        End Sub

        Public Sub Close()
            ' Before Open this throws, as Connection is still Nothing, while OleDbConnection.Close
            ' does nothing then.
            Connection.Close()
        End Sub
    End Class

    Public Class OleDbCommand
        Public Property Connection As OleDbConnection
        Public Property CommandType As CommandType
        Public Property CommandText As String

        Public Function ExecuteReader() As OleDbDataReader
            ' CommandType is ignored here and the text always runs as SQL, unlike OleDb, which
            ' honors TableDirect and StoredProcedure.
            Return New OleDbDataReader With {.Reader = New SqliteCommand(CommandText, Connection.Connection).ExecuteReader()}
        End Function

        Public Function ExecuteNonQuery() As Integer
            Return New SqliteCommand(CommandText, Connection.Connection).ExecuteNonQuery()
        End Function
    End Class

    Public Class OleDbDataReader
        Friend Reader As SqliteDataReader

        Public ReadOnly Property FieldCount As Integer
            Get
                Return Reader.FieldCount
            End Get
        End Property

        Public Function Read() As Boolean
            Return Reader.Read()
        End Function

        Public Function IsDBNull(i As Integer) As Boolean
            Return Reader.IsDBNull(i)
        End Function

        Public Function GetFieldType(i As Integer) As Type
            Return Reader.GetFieldType(i)
        End Function

        Public Function GetValue(i As Integer) As Object
            Return Reader.GetValue(i)
        End Function

        Public Function GetInt32(i As Integer) As Integer
            Return Reader.GetInt32(i)
        End Function

        ' SQLite keeps the update's '2000/01/01' as text, where Jet makes it a date.
        Public Function GetDateTime(i As Integer) As Date
            Return Date.Parse(Reader.GetString(i), Globalization.CultureInfo.InvariantCulture)
        End Function

        Public Sub Close()
            Reader.Close()
        End Sub
    End Class
End Namespace
