<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class request
    Inherits System.Windows.Forms.Form

    Private Sub InitializeComponent()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.BtnYes = New System.Windows.Forms.MenuItem
        Me.BtnNo = New System.Windows.Forms.MenuItem
        Me.Msg = New System.Windows.Forms.Label
        Me.Msg2 = New System.Windows.Forms.Label
        Me.Msg3 = New System.Windows.Forms.Label
        Me.YN = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.BtnYes)
        Me.MainMenu1.MenuItems.Add(Me.BtnNo)
        '
        'BtnYes
        '
        Me.BtnYes.Text = "Yes"
        '
        'BtnNo
        '
        Me.BtnNo.Text = "No"
        '
        'Msg
        '
        Me.Msg.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.Msg.Location = New System.Drawing.Point(8, 40)
        Me.Msg.Name = "Msg"
        Me.Msg.Size = New System.Drawing.Size(224, 40)
        Me.Msg.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Msg2
        '
        Me.Msg2.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.Msg2.Location = New System.Drawing.Point(8, 90)
        Me.Msg2.Name = "Msg2"
        Me.Msg2.Size = New System.Drawing.Size(224, 40)
        Me.Msg2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Msg3
        '
        Me.Msg3.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular)
        Me.Msg3.Location = New System.Drawing.Point(8, 140)
        Me.Msg3.Name = "Msg3"
        Me.Msg3.Size = New System.Drawing.Size(224, 40)
        Me.Msg3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'YN
        '
        Me.YN.Name = "YN"
        Me.YN.Visible = False
        '
        'request
        '
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.Msg)
        Me.Controls.Add(Me.Msg2)
        Me.Controls.Add(Me.Msg3)
        Me.Controls.Add(Me.YN)
        Me.Menu = Me.MainMenu1
        Me.Name = "request"
        Me.Text = "request"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents BtnYes As System.Windows.Forms.MenuItem
    Friend WithEvents BtnNo As System.Windows.Forms.MenuItem
    Friend WithEvents Msg As System.Windows.Forms.Label
    Friend WithEvents Msg2 As System.Windows.Forms.Label
    Friend WithEvents Msg3 As System.Windows.Forms.Label
    Friend WithEvents YN As System.Windows.Forms.Label
End Class
