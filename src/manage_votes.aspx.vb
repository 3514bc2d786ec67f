' Loads a per-candidate vote tally from an Access database into dt_list when the page loads.
' Helper methods share one connection, one command and one adapter, all built from the connection
' string. Each helper reuses the same command object by replacing its text. db_exec and
' db_exec_scalar open and close the connection around a single statement, while db_exec_reader
' leaves it open until closeconn is called.
Imports System.Data.OleDb
Partial Public Class manage_votes
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Protected dt_list As New DataTable
    Protected dr1 As DataRow
    Dim tmp_obj As Object
    Dim conn As OleDb.OleDbConnection
    Dim comm As OleDb.OleDbCommand
    Dim dr As OleDb.OleDbDataReader
    Dim da As OleDb.OleDbDataAdapter
    Dim tmp_int As Integer
    ''' <summary>
    ''' A Jet OLE DB connection string pointing to voting.mdb, resolved relative to the page; the
    ''' constructor that takes a string replaces it before the objects are built.
    ''' </summary>
    Dim cs As String = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" + Server.MapPath("voting.mdb") + ";"

    Public Sub New()
        initialise()
    End Sub
    Public Sub New(ByVal connstring As String)
        cs = connstring
        initialise()
    End Sub
    ''' <summary>
    ''' Must run after cs is final, because the connection takes the string when it is created.
    ''' </summary>
    Private Sub initialise()
        conn = New OleDb.OleDbConnection(cs)
        comm = New OleDb.OleDbCommand("", conn)
        da = New OleDb.OleDbDataAdapter("", conn)
    End Sub
    Public Sub openconn()
        If conn.State <> ConnectionState.Open Then
            conn.Open()
        End If
    End Sub
    Public Sub closeconn()
        ' The reader is closed first, since an open reader keeps the connection busy.
        If Not dr Is Nothing AndAlso Not dr.IsClosed() Then
            dr.Close()
        End If
        If conn.State <> ConnectionState.Closed Then
            conn.Close()
        End If
    End Sub
    Public Function db_exec(ByVal query As String) As Integer
        Try
            openconn()
            comm.CommandText = query
            tmp_int = comm.ExecuteNonQuery()
            closeconn()
            Return tmp_int
        Catch ex As Exception
            closeconn()
            Throw
        End Try
    End Function
    Public Function db_exec_scalar(ByVal query As String) As Object
        Try
            openconn()
            comm.CommandText = query
            tmp_obj = comm.ExecuteScalar()
            closeconn()
            Return tmp_obj
        Catch ex As Exception
            Throw
        Finally
            closeconn()
        End Try
    End Function
    ''' <summary>
    ''' The reader is kept in dr and the connection stays open so rows can be read; closeconn must
    ''' be called afterwards.
    ''' </summary>
    Public Sub db_exec_reader(ByVal query As String)
        Try
            openconn()
            comm.CommandText = query
            dr = comm.ExecuteReader()
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Public Sub db_fill_table(ByRef dt As DataTable, ByVal query As String)
        Try
            ' There is no openconn here, because the adapter opens a closed connection for the
            ' fill and closes it again; rows are appended to dt.
            comm.CommandText = query
            da.SelectCommand = comm
            da.Fill(dt)
        Catch ex As Exception
            Throw
        End Try
    End Sub


    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        'Put user code to initialize the page here
        Try
            ' The subquery counts every vote row for each candidate, and distinct collapses the
            ' joined rows to one per candidate, so a candidate with three votes appears once with
            ' vote_count 3. Candidates with no votes or with a nonzero deleted flag are left out.
            Dim query As String = "select distinct a.c_id,c.candidate_name,c.candidate_id,c.candidate_party,(select count(c_id) from vote_master a WHERE a.c_id=c.c_id) as vote_count from vote_master a,candidate c WHERE c.c_id= a.c_id and c.deleted=0"
            db_fill_table(dt_list, query)

        Catch ex As Exception
            ' The error text goes into an HTML comment rather than the visible page.
            Response.Write("<!-- Error Description" + ex.Message + "-->")
        End Try
    End Sub

    Protected Sub Header1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Header1.Load

    End Sub
End Class
