Imports System.IO
Imports System.Web
Imports Mono.Data.Sqlite
Imports Xunit

Public Class Tests
    ''' <summary>
    ''' Resolved against the test process's current directory; both tests read the page's database
    ''' and schema files through it.
    ''' </summary>
    Const src As String = "../../../../src/"

    ''' <summary>
    ''' Opens a new connection per call and binds values in order to the ? placeholders, so one
    ''' multi-statement sql takes its values across all statements in sequence.
    ''' </summary>
    Shared Sub Run(ByVal sql As String, ByVal ParamArray values() As Object)
        Using conn As New SqliteConnection("Data Source=" & src & "voting.mdb")
            conn.Open()
            Dim comm As New SqliteCommand(sql, conn)
            For Each v In values
                comm.Parameters.Add(New SqliteParameter With {.Value = v})
            Next
            comm.ExecuteNonQuery()
        End Using
    End Sub

    <Fact>
    Public Sub Page_lists_voted_candidates_that_are_not_deleted()
        Try
            ' Ids are negative so cleanup can find them; Bob's fifth column is 1, Cy gets no
            ' votes, and votes -1, -1, -2 give Ann a count of 2.
            Run("insert into candidate values (?,?,?,?,?),(?,?,?,?,?),(?,?,?,?,?); insert into vote_master values (?),(?),(?)",
                -1, "Ann", "T1", "Red", 0, -2, "Bob", "T2", "Red", 1, -3, "Cy", "T3", "Red", 0, -1, -1, -2)
            ' Needs the site already serving on port 8080.
            Dim html As String = New Net.WebClient().DownloadString("http://127.0.0.1:8080/manage_votes.aspx")
            Assert.Contains("<tr><td>T1<td>Ann<td>Red<td>2" & vbLf, html)
            Assert.DoesNotContain("T2", html)
            Assert.DoesNotContain("T3", html)
        Finally
            ' Runs even after a failed assertion, removing only the negative-id rows this test
            ' added.
            Run("delete from candidate where c_id<?; delete from vote_master where c_id<?", 0, 0)
        End Try
    End Sub

    <Fact>
    Public Sub Data_calls_work_and_report_bad_sql()
        AppDomain.CurrentDomain.SetData(".appVPath", "/")
        ' Gives code that reads HttpContext.Current a request when no web server is running.
        HttpContext.Current = New HttpContext(New HttpRequest("", "http://localhost/", ""), New HttpResponse(TextWriter.Null))
        ' A fresh temporary file per run, so the schema from voting.sql starts empty.
        Dim m As New manage_votes("Data Source=" & Path.GetTempFileName())
        m.db_exec(File.ReadAllText(src & "voting.sql"))
        ' Two inserts of one row each give 2.
        Assert.Equal(2, m.db_exec("insert into candidate default values; insert into candidate default values"))
        Dim dt As New DataTable
        m.db_fill_table(dt, "select * from candidate")
        Assert.Equal(2, dt.Rows.Count)
        m.db_exec_reader("select * from candidate")
        m.closeconn()
        For Each bad As Action In {Sub() m.db_exec("x"), Sub() m.db_exec_scalar("x"), Sub() m.db_exec_reader("x"), Sub() m.db_fill_table(dt, "x")}
            Assert.ThrowsAny(Of Exception)(bad)
        Next
        ' Runs after closeconn and the failed calls, so the helpers must still reach the database;
        ' SQLite's count(*) is a 64-bit integer, hence 2L.
        Assert.Equal(2L, m.db_exec_scalar("select count(*) from candidate"))
    End Sub
End Class
