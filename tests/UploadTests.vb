Imports System.Data.SqlClient
Imports System.IO
Imports System.Net.Sockets
Imports System.Threading

' Uploads to the stand-in SQL Server, stubs/SqlServer, started in a folder of its own; J60 points at it.
Public Class UploadTests
    Implements IDisposable

    ''' <summary>
    ''' Host and port in the comma form SqlClient expects; the port matches the one the server is
    ''' started on and the one Listening probes, and the tests write this value into J60_01.
    ''' </summary>
    Private Const Server As String = "127.0.0.1,14330"
    Private ReadOnly Today As String = Now.ToString("yyyy/MM/dd")
    Private ReadOnly Stand As Process

    Public Sub New()
        Dim folder As String = Path.Combine(Program.Folder, "server")
        Directory.CreateDirectory(folder)
        ' Deleting the server's database file gives each test an empty J35 table, which the count
        ' checks rely on; xUnit builds a new instance, and so a new server, for each test.
        File.Delete(Path.Combine(folder, "ccmart.db"))
        Stand = Process.Start(New ProcessStartInfo("mono", Path.Combine(Program.Folder, "SqlServer.exe") & " 14330") With {.WorkingDirectory = folder, .UseShellExecute = False})
        ' Polls every 50 ms until a TCP connection is accepted, so no test talks to the server
        ' before it listens.
        Do Until Listening()
            Thread.Sleep(50)
        Loop
    End Sub

    Private Shared Function Listening() As Boolean
        Try
            ' A SocketException, such as a refused connection, counts as not yet listening; other
            ' exceptions propagate.
            Call New TcpClient("127.0.0.1", 14330).Close()
            Return True
        Catch ex As SocketException
            Return False
        End Try
    End Function

    ' Runs SQL on the server as the upload does, through SqlClient.
    Private Shared Function Sql(ByVal text As String, ByVal ParamArray values() As Object) As String()
        Using conn As New SqlConnection("Data Source=" & Server & ";Initial Catalog=ccmart;User ID=sa;Password=x")
            Dim cmd As New SqlCommand(text, conn)
            For i As Integer = 0 To values.Length - 1
                ' Each value binds to @p plus its index, so the SQL text names them @p0, @p1 and
                ' so on in argument order.
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            Dim table As New DataTable
            Call New SqlDataAdapter(cmd).Fill(table)
            ' Each row becomes its values joined by single spaces, so an empty column leaves a
            ' double space, as in "C001 P002  5 4 OP01 OP01".
            Return table.Rows.Cast(Of DataRow).Select(Function(row) String.Join(" ", row.ItemArray)).ToArray()
        End Using
    End Function

    <Fact>
    Public Sub SendsEachClientsLinesNumberedOnFromTheServer()
        Program.Database("UPDATE J60 SET J60_01='" & Server & "', J60_04='Y'")
        Sql("INSERT J35 (J35_01,J35_02,J35_50) VALUES (@p0,@p1,@p2)", "C001", Today, 3)
        Using p As New Program
            Program.AddLine("C001", "P001", 3, "rush", 1)
            Program.AddLine("C001", "P002", 4, "", 2)
            Program.AddLine("C002", "P001", 5, "", 1)
            p.Choose(p.PDA101.btnUpload)
            Assert.Equal("Data uploaded successfully!!", p.Message())
            Assert.False(p.IsOpen(Of PDA101)())
        End Using
        Assert.Equal({"C001 P001 rush 4 3 OP01 OP01", "C001 P002  5 4 OP01 OP01", "C002 P001  1 5 OP01 OP01"},
                     Sql("SELECT J35_01, J35_03, J35_09, J35_50, J35_52, J35_06, J35_96 FROM J35 WHERE J35_02=@p0 AND J35_03 IS NOT NULL ORDER BY J35_01, J35_50", Today))
        ' With J60_04 = 'Y', the uploaded lines are also removed from the local J66 table.
        Assert.Equal(0, Program.Query("SELECT * FROM J66").Rows.Count)
    End Sub

    <Fact>
    Public Sub KeepsTheLocalLinesUnlessJ60_04IsY()
        Program.Database("UPDATE J60 SET J60_01='" & Server & "', J60_04='N'")
        Using p As New Program
            Program.AddLine("C001", "P001", 3, "", 1)
            p.Choose(p.PDA101.btnUpload)
            Assert.Equal("Data uploaded successfully!!", p.Message())
        End Using
        Assert.Equal({"1"}, Sql("SELECT COUNT(*) FROM J35"))
        ' With J60_04 = 'N', the line reaches the server and also stays in J66.
        Assert.Equal(1, Program.Query("SELECT * FROM J66").Rows.Count)
    End Sub

    <Fact>
    Public Sub WithoutLinesSaysSoAndSendsNothing()
        Program.Database("UPDATE J60 SET J60_01='" & Server & "'")
        Using p As New Program
            p.Choose(p.PDA101.btnUpload)
            Assert.Equal("No data!!", p.Message())
            Assert.True(p.IsOpen(Of PDA101)())
        End Using
        Assert.Equal({"0"}, Sql("SELECT COUNT(*) FROM J35"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Pooled connections would outlive the killed process; clearing them keeps a later test,
        ' which uses the same connection string, from drawing a dead one.
        SqlConnection.ClearAllPools()
        Stand.Kill()
    End Sub

End Class
