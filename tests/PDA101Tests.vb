''' <summary>
''' Each test starts from a fresh local database and drives ccmartRF through Program, which opens
''' PDA101 under user OP01. The tests type into PDA101's boxes with or without Enter, click grid
''' rows and menu items, and answer the request dialog and message boxes. They then check the boxes'
''' text and the J66 rows, which are read back ordered by client and product. With the seeded data,
''' client C001 (J62_72 15) shows 85%, and barcode 4710001 is P001 Milk 1L at 45.5. No and Yes are
''' tried in turn, and only Yes deletes the line or closes PDA101.
''' </summary>
Public Class PDA101Tests

    Public Sub New()
        Program.Database()
    End Sub

    Private Shared Function Lines() As DataTable
        Return Program.Query("SELECT J66_01, J66_02, J66_09, J66_50, J66_51, J66_52, J66_96 FROM J66 ORDER BY J66_01, J66_02")
    End Function

    <Fact>
    Public Sub ClosesWithItsMessageWhenProductsAreNotDownloaded()
        Program.Execute("DROP TABLE J63")
        Using p As New Program
            Assert.Equal("No data, please click download!!", p.Message())
            Assert.False(p.IsOpen(Of PDA101)())
        End Using
    End Sub

    <Fact>
    Public Sub OpensWithAnEmptyGrid()
        Using p As New Program
            Dim grid As DataTable = CType(p.PDA101.Grid1.DataSource, DataTable)
            Assert.Equal("J66B", grid.TableName)
            Assert.Equal(0, grid.Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub TypedClientShowsNameRateAndLines()
        Using p As New Program
            Program.AddLine("C001", "P001", 3, "", 1)
            Program.AddLine("C001", "P002", 4, "", 2)
            Program.AddLine("C002", "P001", 5, "", 1)
            p.Type(p.PDA101.J62_01, "c001")
            Assert.Equal("C001", p.PDA101.J62_01.Text)
            Assert.Equal("Ace Store", p.PDA101.J62_02.Text)
            Assert.Equal("85%", p.PDA101.J62_72.Text)
            Assert.Equal(2, CType(p.PDA101.Grid1.DataSource, DataTable).Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub BarcodeShowsTheProductOrItsMessage()
        Using p As New Program
            p.Type(p.PDA101.J62_01, "C001")
            p.Type(p.PDA101.J63_08, "4710001")
            Assert.Equal("Milk 1L", p.PDA101.J63_02.Text)
            p.Type(p.PDA101.J63_08, "999")
            Assert.Equal("Check the barcode of the product number!!", p.Message())
            Assert.Equal("", p.PDA101.J63_08.Text)
        End Using
    End Sub

    <Fact>
    Public Sub EnterInQuantitySavesALineWithItsPrice()
        Using p As New Program
            Program.AddLine("C001", "P002", 1, "", 2)
            p.Type(p.PDA101.J62_01, "C001")
            p.Type(p.PDA101.J63_08, "4710001")
            p.Type(p.PDA101.J66_52, "3")
            Dim saved As DataRow = Lines().Rows(0)
            Assert.Equal({"C001", "P001", "3", "45.5", "3", "OP01"},
                         {saved("J66_01"), saved("J66_02"), saved("J66_50"), saved("J66_51"), saved("J66_52"), saved("J66_96")}.Select(Function(v) v.ToString))
            Assert.Equal(2, CType(p.PDA101.Grid1.DataSource, DataTable).Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub SameItemAgainUpdatesQuantityAndMemo()
        Using p As New Program
            Program.AddLine("C001", "P001", 1, "old", 1)
            p.Type(p.PDA101.J62_01, "C001")
            p.Type(p.PDA101.J63_08, "4710001")
            p.Type(p.PDA101.J66_52, "5", enter:=False)
            p.Type(p.PDA101.J66_09, "rush")
            Assert.Equal("已有此條碼，將以修改方式異動!!", p.Message())
            Dim kept As DataTable = Lines()
            Assert.Equal(1, kept.Rows.Count)
            Assert.Equal("5 rush", kept.Rows(0)("J66_52").ToString & " " & kept.Rows(0)("J66_09").ToString)
        End Using
    End Sub

    <Fact>
    Public Sub GridClickLoadsTheRow()
        Using p As New Program
            Program.AddLine("C001", "P001", 3, "a", 1)
            Program.AddLine("C001", "P002", 4, "b", 2)
            p.Type(p.PDA101.J62_01, "C001")
            p.Click(p.PDA101.Grid1, row:=1)
            Assert.Equal("P001 Milk 1L 4710001 3 a 45.5", String.Join(" ", From box In New Control() {p.PDA101.J63_01, p.PDA101.J63_02, p.PDA101.J63_08, p.PDA101.J66_52, p.PDA101.J66_09, p.PDA101.J64_51} Select box.Text))
        End Using
    End Sub

    <Fact>
    Public Sub DeleteAsksAndDeletesOnlyOnYes()
        Using p As New Program
            Program.AddLine("C001", "P001", 3, "", 1)
            p.Type(p.PDA101.J62_01, "C001")
            For Each answer As String In {"No", "Yes"}
                p.Click(p.PDA101.Grid1, row:=0)
                p.Choose(p.PDA101.BtnDel)
                Dim ask As request = p.Find(Of request)()
                Assert.Equal("Milk 1L / amount：3", ask.Msg3.Text)
                p.Post(Sub() If answer = "Yes" Then ask.BtnYes.PerformClick() Else ask.BtnNo.PerformClick())
                Assert.Equal(If(answer = "Yes", 0, 1), Lines().Rows.Count)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub QuantityThatIsNotANumberGetsItsMessage()
        Using p As New Program
            p.Type(p.PDA101.J66_52, "abc", enter:=False)
            p.Type(p.PDA101.J66_09, "", enter:=False)
            Assert.Equal("Please enter number!!", p.Message())
            Assert.True(p.PDA101.J66_52.Focused)
            p.Type(p.PDA101.J66_52, "1", enter:=False)
        End Using
    End Sub

    <Fact>
    Public Sub BackAsksAndClosesOnlyOnYes()
        Using p As New Program
            For Each answer As String In {"No", "Yes"}
                p.Choose(p.PDA101.BtnExit)
                Dim ask As request = p.Find(Of request)()
                Assert.Equal("Would you go back to the last page?", ask.Msg2.Text)
                p.Post(Sub() If answer = "Yes" Then ask.BtnYes.PerformClick() Else ask.BtnNo.PerformClick())
                Assert.Equal(answer = "No", p.IsOpen(Of PDA101)())
            Next
        End Using
    End Sub

End Class
