''' <summary>
''' Checks the client and product pickers opened from PDA101: choosing a client row fills its code,
''' name, category and rate; ticking product rows and confirming saves each as a J66 line with the
''' client's price; a client without a price category gets a message instead of the picker. The
''' constructor calls Program.Database(), so each test starts from the same local data.
''' </summary>
Public Class openwinTests

    Public Sub New()
        Program.Database()
    End Sub

    ' The picker's rate is the one a typed client code shows: 100 - J62_72 (10 for C002).
    <Fact>
    Public Sub ClientPickerFillsTheClient()
        Using p As New Program
            p.Click(p.PDA101.btnOpWin)
            Dim picker As openwin = p.Find(Of openwin)()
            Assert.Equal(3, CType(picker.Grid1.DataSource, DataTable).Rows.Count)
            ' Row index 1 is the second of the three listed clients, C002.
            p.Click(picker.Grid1, row:=1)
            Assert.Equal("C002 Best Mart B 90%", String.Join(" ", p.PDA101.J62_01.Text, p.PDA101.J62_02.Text, p.PDA101.J62_24A.Text, p.PDA101.J62_72.Text))
        End Using
    End Sub

    <Fact>
    Public Sub ProductPickerSavesEachTickedRowWithItsPrice()
        Using p As New Program
            p.Type(p.PDA101.J62_01, "C001")
            p.Click(p.PDA101.btnOpWin2)
            Dim picker As openwin = p.Find(Of openwin)()
            p.Click(picker.Grid1, row:=0)
            p.Click(picker.Grid1, row:=1)
            p.Choose(picker.BtnOK)
            ' Ordering by product code fixes the expected order of P001 then P002.
            Dim lines As DataTable = Program.Query("SELECT J66_01 || ' ' || J66_02 || ' ' || J66_51 FROM J66 ORDER BY J66_02")
            Assert.Equal({"C001 P001 45.5", "C001 P002 30"}, lines.Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString))
        End Using
    End Sub

    <Fact>
    Public Sub ProductPickerNeedsThePriceCategory()
        Using p As New Program
            p.Type(p.PDA101.J62_01, "C003")
            p.Click(p.PDA101.btnOpWin2)
            Assert.Equal("Check this client or check this client's unit price category", p.Message())
            Assert.False(p.IsOpen(Of openwin)())
        End Using
    End Sub

End Class
