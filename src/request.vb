''' <summary>
''' A yes/no dialog: Yes sets YN to "Y" before closing, and No closes without touching YN.
''' </summary>
Public Class request

    Private Sub BtnYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnYes.Click
        YN.Text = "Y"
        Me.Close()
    End Sub

    Private Sub BtnNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnNo.Click
        Me.Close()
    End Sub

End Class
