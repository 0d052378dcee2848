Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports Mono.Data.Sqlite

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Runs ccmartRF as its operator does: its Sub Main on a thread of its own (Form1), the user ID typed
' and PDA101 opened from Form1's menu. The test drives it through Invoke and answers the dialogs and
' message boxes that it finds among the open forms.
Public Class Program
    Implements IDisposable

    Public Shared ReadOnly Folder As String = AppDomain.CurrentDomain.BaseDirectory
    Public ReadOnly Form1 As Form1
    Public ReadOnly PDA101 As PDA101
    Private ReadOnly Main As Thread
    Private Wake As System.Windows.Forms.Timer
    Private ReadOnly Seen As New List(Of Form)
    Private ReadOnly Closed As New List(Of Form)

    ' A new local database made from the schema as the README says, with a few clients, products
    ' and prices, then the given statements.
    Public Shared Sub Database(ByVal ParamArray sql() As String)
        File.Delete(Path.Combine(Folder, "ccmartRF.sdf"))
        Execute(File.ReadAllText(Path.Combine(Folder, "ccmartRF.sql")) &
                "INSERT INTO J62 VALUES ('C001','Ace Store','A',15), ('C002','Best Mart','B',10), ('C003','Corner Shop','',0);" &
                "INSERT INTO J63 VALUES ('P001','Milk 1L','4710001',12), ('P002','Bread','4710002',6);" &
                "INSERT INTO J64 VALUES ('P001',45.5), ('P002',30);" & String.Join(";", sql))
    End Sub

    ' A line already kept for a client, as PDA101 saves it (J66 is made when PDA101 opens).
    Public Shared Sub AddLine(ByVal client As String, ByVal item As String, ByVal qty As Integer, ByVal memo As String, ByVal no As Integer)
        Execute("INSERT INTO J66 (J66_01,J66_02,J66_09,J66_50,J66_51,J66_52) SELECT @p0,@p1,@p2,@p3,J64_51,@p4 FROM J64 WHERE J64_01=@p1",
                client, item, memo, no, qty)
    End Sub

    Public Shared Sub Execute(ByVal sql As String, ByVal ParamArray values() As Object)
        Using conn As New SqliteConnection("Data Source=" & Path.Combine(Folder, "ccmartRF.sdf"))
            conn.Open()
            Dim cmd As New SqliteCommand(sql, conn)
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Public Shared Function Query(ByVal sql As String) As DataTable
        Dim table As New DataTable
        Using conn As New SqliteConnection("Data Source=" & Path.Combine(Folder, "ccmartRF.sdf"))
            conn.Open()
            table.Load(New SqliteCommand(sql, conn).ExecuteReader())
        End Using
        Return table
    End Function

    Public Sub New()
        Main = New Thread(Sub() GetType(PDA101).Assembly.EntryPoint.Invoke(Nothing, Nothing))
        Main.Start()
        Form1 = Find(Of Form1)()
        Run(Sub() Wake = New System.Windows.Forms.Timer With {.Interval = 5, .Enabled = True})
        Run(Sub() Form1.UserID.Text = "OP01")
        Choose(Form1.BtnPDA101)
        PDA101 = Find(Of PDA101)()
    End Sub

    ' Runs on the program's thread and waits for it.
    Public Sub Run(ByVal action As Action)
        Form1.Invoke(action)
    End Sub

    ' Runs what may open a dialog or a message box, and returns once it has run or while the dialog
    ' is open.
    Public Sub Post(ByVal action As Action)
        Form1.BeginInvoke(action)
        Settle()
    End Sub

    ' Returns once each dialog that was closed has left its loop (it stays Modal till then) and the
    ' program's code after its ShowDialog has run, or a new dialog is open. A dialog's loop ends at
    ' the first message after its close: Wake sends one every few milliseconds, as the operator's
    ' screen does.
    Private Sub Settle()
        Dim closing As Boolean = True
        Do While closing
            Run(Sub() closing = Seen.Any(Function(f) f.Modal AndAlso Closed.Contains(f)) AndAlso
                                Not Application.OpenForms.Cast(Of Form).Any(Function(f) f.Modal AndAlso f.Visible AndAlso Not Seen.Contains(f)))
        Loop
    End Sub

    Public Sub Choose(ByVal item As MenuItem)
        Post(Sub() item.PerformClick())
    End Sub

    ' The operator types into a box, then presses Enter unless told not to.
    Public Sub Type(ByVal box As TextBox, ByVal text As String, Optional ByVal enter As Boolean = True)
        Post(Sub()
                 box.Focus()
                 box.Text = text
                 If enter Then Raise(box, "OnKeyDown", New KeyEventArgs(Keys.Enter))
             End Sub)
    End Sub

    Public Sub Click(ByVal control As Control, Optional ByVal row As Integer = -1)
        Post(Sub()
                 If row >= 0 Then CType(control, DataGrid).CurrentRowIndex = row
                 Raise(control, "OnClick", EventArgs.Empty)
             End Sub)
    End Sub

    Private Shared Sub Raise(ByVal control As Control, ByVal method As String, ByVal e As EventArgs)
        GetType(Control).GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, {e})
    End Sub

    Public Function Find(Of T As Form)() As T
        Dim found As T = CType(Wait(Function(f) TypeOf f Is T), T)
        If Form1 IsNot Nothing Then Settle()
        Return found
    End Function

    Public Function IsOpen(Of T As Form)() As Boolean
        Settle()
        Return Forms().OfType(Of T).Any()
    End Function

    ' Waits for a message box, closes it and returns its text.
    Public Function Message() As String
        Dim box As Form = Wait(Function(f) f.GetType().Name = "MessageBoxForm")
        Post(Sub() box.Close())
        Return CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
    End Function

    Private Function Wait(ByVal match As Func(Of Form, Boolean)) As Form
        Dim until As Date = Now.AddSeconds(20)
        Do
            Dim found As Form = Forms().LastOrDefault(match)
            If found IsNot Nothing AndAlso Not Seen.Contains(found) Then
                Seen.Add(found)
                AddHandler found.FormClosed, Sub() Closed.Add(found)
            End If
            If found IsNot Nothing Then Return found
            If Now > until Then Throw New TimeoutException("The form did not open.")
            Thread.Sleep(50)
        Loop
    End Function

    Private Function Forms() As Form()
        Try
            Return Application.OpenForms.Cast(Of Form).Where(Function(f) f.Visible AndAlso Not f.IsDisposed AndAlso Not Closed.Contains(f)).ToArray()
        Catch ex As InvalidOperationException
            Return {}
        End Try
    End Function

    ' Closes what is left open, the dialogs first, so that the program's Sub Main ends.
    Public Sub Dispose() Implements IDisposable.Dispose
        Dim left As String = String.Join(", ", Forms().Select(Function(f) f.GetType().Name).Where(Function(n) n <> "Form1" And n <> "PDA101"))
        Do While Forms().Length > 1
            Dim top As Form = Forms().Last()
            Post(Sub() top.Close())
        Loop
        Run(Sub() Form1.Close())
        Main.Join()
        Wake.Dispose()
        Assert.True(left = "", "Left open: " & left)
    End Sub

End Class
