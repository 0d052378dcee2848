''' <summary>
''' Opens PDA101 as a modal dialog with the trimmed user ID and disposes it once it closes.
''' </summary>
Public Class Form1

    Private Sub BtnPDA101_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPDA101.Click
        Dim PDA1011 As New PDA101
        PDA1011.UserID.Text = UserID.Text.Trim
        PDA1011.ShowDialog()
        PDA1011.Dispose()
    End Sub

End Class
