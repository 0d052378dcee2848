Imports System.IO
Imports System.IO.Ports
Imports System.Text.RegularExpressions
Imports System.Threading

' Prints to the stand-in printer, stubs/printer/printer.sh, and reads what arrives at its far end.
' The test command preloads stubs/printer/ptyshim.so, as the README says.
Public Class bluetoothTests
    Implements IDisposable

    Private ReadOnly Port As String = Path.Combine(Program.Folder, "printer")
    Private ReadOnly Pair As Process
    Private ReadOnly Paper As SerialPort

    Public Sub New()
        Program.Database()
        ' Leftover files are removed so that the wait below ends only after printer.sh has created
        ' its end again.
        File.Delete(Port)
        File.Delete(Port & ".paper")
        Pair = Process.Start("sh", String.Join(" ", Path.Combine(Program.Folder, "../../../../stubs/printer/printer.sh"), Port, Port & ".paper"))
        Do Until File.Exists(Port & ".paper")
            Thread.Sleep(20)
        Loop
        ' Opening the .paper end lets the test read back whatever the application writes to Port.
        Paper = New SerialPort(Port & ".paper")
        Paper.Open()
    End Sub

    Private Function Print(ByVal p As Program, ByVal client As String) As bluetooth
        p.Type(p.PDA101.J62_01, client)
        p.Choose(p.PDA101.BtnPrint)
        Dim screen As bluetooth = p.Find(Of bluetooth)()
        ' The port and copy count are set inside p.Run after the screen has opened; printing is
        ' then chosen on that screen.
        p.Run(Sub()
                  screen.txtPort.Text = Port
                  screen.txtCount.Text = "2"
              End Sub)
        p.Choose(screen.BtnPrint)
        Return screen
    End Function

    Private Function Printed() As String
        Thread.Sleep(300)
        ' The fixed 300 ms pause is the only wait for bytes to arrive; an empty buffer yields an
        ' empty string.
        Return If(Paper.BytesToRead = 0, "", Paper.ReadExisting())
    End Function

    <Fact>
    Public Sub PrintsTheClientsLinesAsManyTimesAsAsked()
        Using p As New Program
            Program.AddLine("C001", "P001", 3, "", 1)
            Program.AddLine("C001", "P002", 4, "", 2)
            p.Choose(Print(p, "C001").BtnExit)
            Dim slip As String = Printed()
            For Each text As String In {"C001 Ace Store", "P001 Milk 1L", "P002 Bread"}
                ' Each expected line must appear exactly twice, matching the copy count of 2 set
                ' in Print.
                Assert.Equal(2, Regex.Matches(slip, text).Count)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ClientWithoutLinesGetsItsMessageAndNothingIsSent()
        Using p As New Program
            Dim screen As bluetooth = Print(p, "C002")
            Assert.Equal("No data!!", p.Message())
            p.Choose(screen.BtnExit)
            Assert.Equal("", Printed())
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The serial port is closed before the printer.sh process is killed.
        Paper.Close()
        Pair.Kill()
    End Sub

End Class
