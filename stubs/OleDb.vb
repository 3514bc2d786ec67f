' Stand-in for the Jet OLE DB provider, which has no Linux build: the page's calls, on Mono.Data.Sqlite.
Imports Mono.Data.Sqlite
Namespace OleDb
    Public Class OleDbConnection
        Friend c As SqliteConnection
        ''' <summary>
        ''' Takes an SQLite connection string such as Data Source=file, unlike the real
        ''' OleDbConnection, which requires a Provider keyword.
        ''' </summary>
        Sub New(ByVal connstring As String)
            c = New SqliteConnection(connstring)
        End Sub
        Function State() As ConnectionState
            Return c.State
        End Function
        Sub Open()
            c.Open()
        End Sub
        Sub Close()
            c.Close()
        End Sub
    End Class
    Public Class OleDbCommand
        Public CommandText As String
        Dim conn As OleDbConnection
        Sub New(ByVal query As String, ByVal conn As OleDbConnection)
            CommandText = query
            Me.conn = conn
        End Sub
        Friend Function Sqlite() As SqliteCommand
            Return New SqliteCommand(CommandText, conn.c)
        End Function
        Function ExecuteNonQuery() As Integer
            Return Sqlite().ExecuteNonQuery()
        End Function
        Function ExecuteScalar() As Object
            Return Sqlite().ExecuteScalar()
        End Function
        Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader With {.r = Sqlite().ExecuteReader()}
        End Function
    End Class
    Public Class OleDbDataReader
        Friend r As SqliteDataReader
        Function IsClosed() As Boolean
            Return r.IsClosed
        End Function
        Sub Close()
            r.Close()
        End Sub
    End Class
    Public Class OleDbDataAdapter
        Public SelectCommand As OleDbCommand
        Sub New(ByVal query As String, ByVal conn As OleDbConnection)
            SelectCommand = New OleDbCommand(query, conn)
        End Sub
        ''' <summary>
        ''' Returns no row count, unlike the real Fill.
        ''' </summary>
        Sub Fill(ByVal dt As DataTable)
            Call New SqliteDataAdapter(SelectCommand.Sqlite()).Fill(dt)
        End Sub
    End Class
End Namespace
