Imports System.Data.SqlServerCe
Imports System.IO.Ports
Public Class bluetooth

    ''' <summary>
    ''' Builds one text slip of the client's saved lines from the local database and writes it to
    ''' the serial port named in txtPort, once per copy.
    ''' </summary>
    Private Sub BtnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPrint.Click
        Dim Copies As Integer = 0
        Try
            ' A count that cannot be converted, such as "abc" or an empty box, stops here with a
            ' message. Zero or a negative count passes, and then the loop below writes nothing.
            Copies = CType(txtCount.Text.Trim, Integer)
        Catch ex As Exception
            MsgBox("Please enter number!!")
            txtCount.Focus()
            Exit Sub
        End Try

        ' The client's lines in the order PDA101's grid lists them.
        Dim conn As New SqlCeConnection(ConnectStringCe)
        Dim ds As New DataSet
        conn.Open()
        Dim da As New SqlCeDataAdapter("SELECT J66_02, J66_09, J66_51, J66_52, J63_02 " & _
                                       "FROM J66 WITH (NOLOCK) " & _
                                       "LEFT JOIN J63 WITH (NOLOCK) ON J66_02=J63_01 " & _
                                       "WHERE J66_01 = @J66_01 ORDER BY J66_50 desc ", conn)
        da.SelectCommand.Parameters.Add("@J66_01", SqlDbType.NVarChar).Value = J66_01.Text.Trim
        da.Fill(ds, "J66")
        conn.Close()
        ' A client with no lines gets a message, and the port is never opened.
        If ds.Tables("J66").Rows.Count = 0 Then
            MsgBox("No data!!")
            Exit Sub
        End If

        ' The header holds the client code and name, then the time to the minute. Each line adds
        ' two rows: the product code and name, then quantity, price and memo.
        Dim Slip As String = J66_01.Text.Trim & " " & J66_01c.Text.Trim & vbCrLf & Now.ToString("yyyy/MM/dd HH:mm") & vbCrLf
        For Each row As DataRow In ds.Tables("J66").Rows
            Slip &= row("J66_02").ToString.Trim & " " & row("J63_02").ToString.Trim & vbCrLf & _
                    "  Qty " & row("J66_52").ToString & "  Price " & row("J66_51").ToString & "  " & row("J66_09").ToString.Trim & vbCrLf
        Next

        Dim Printer As New SerialPort(txtPort.Text.Trim)
        Try
            Printer.Open()
            ' Every copy is the same slip followed by a blank line. For example, Copies 2 writes
            ' it twice through one open port.
            For i As Integer = 1 To Copies
                Printer.Write(Slip & vbCrLf)
            Next
            Printer.Close()
        Catch ex As Exception
            MsgBox("Printer connection failed!!")
            ralmevoRF_log("bluetooth：" & ex.Message.Trim & "", 0)
        End Try
    End Sub

    Private Sub BtnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnExit.Click
        Me.Close()
    End Sub

End Class
