Imports System.Data.SqlServerCe
Imports System.IO
Module Module1

    ' The local database, a file beside the program.
    Public ReadOnly ConnectStringCe As String = "Data Source=" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ccmartRF.sdf")

    Public Sub Main()
        Application.Run(Form1)
    End Sub

    ' True when the table is absent.
    Public Function ChkTableMissing(ByVal TableName As String, ByVal Ccmd As SqlCeCommand) As Boolean
        Ccmd.CommandText = "SELECT COUNT(*) FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME = @TABLE_NAME"
        Ccmd.Parameters.Clear()
        Ccmd.Parameters.Add("@TABLE_NAME", SqlDbType.NVarChar).Value = TableName
        Return CType(Ccmd.ExecuteScalar(), Integer) = 0
    End Function

    ' The first column of the first row, "" when there is none.
    Public Function String_ReturnCe(ByVal sql As String) As String
        Dim Ccon As New SqlCeConnection(ConnectStringCe)
        Try
            Ccon.Open()
            Dim result As Object = New SqlCeCommand(sql, Ccon).ExecuteScalar()
            If result Is Nothing OrElse result Is DBNull.Value Then Return ""
            Return result.ToString
        Catch ex As Exception
            ralmevoRF_log("String_ReturnCe：" & ex.Message.Trim, 0)
            Return ""
        Finally
            Ccon.Close()
        End Try
    End Function

    Public Sub ralmevoRF_log(ByVal Message As String, ByVal Level As Integer)
        File.AppendAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ccmartRF.log"), Now.ToString("yyyy/MM/dd HH:mm:ss") & " [" & Level & "] " & Message & vbCrLf)
    End Sub

    ' Labels cannot be transparent on the handheld: the labels on the picture box's parent are painted
    ' onto the picture, with their back colour and text.
    Public Sub DrawLabelOnPictureBox(ByVal PictureBox As PictureBox, ByVal g As Graphics)
        For Each ctl As Control In PictureBox.Parent.Controls
            If TypeOf ctl Is Label AndAlso ctl.Visible Then
                Dim area As New Rectangle(ctl.Left - PictureBox.Left, ctl.Top - PictureBox.Top, ctl.Width, ctl.Height)
                Using back As New SolidBrush(ctl.BackColor), fore As New SolidBrush(ctl.ForeColor)
                    g.FillRectangle(back, area)
                    g.DrawString(ctl.Text, ctl.Font, fore, area)
                End Using
            End If
        Next
    End Sub

End Module
