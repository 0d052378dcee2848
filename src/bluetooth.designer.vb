<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class bluetooth
    Inherits System.Windows.Forms.Form

    Private Sub InitializeComponent()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.BtnPrint = New System.Windows.Forms.MenuItem
        Me.BtnExit = New System.Windows.Forms.MenuItem
        Me.J66_01 = New System.Windows.Forms.Label
        Me.J66_01c = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtCount = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtPort = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.BtnPrint)
        Me.MainMenu1.MenuItems.Add(Me.BtnExit)
        '
        'BtnPrint
        '
        Me.BtnPrint.Text = "Print"
        '
        'BtnExit
        '
        Me.BtnExit.Text = "Back"
        '
        'J66_01
        '
        Me.J66_01.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Bold)
        Me.J66_01.Location = New System.Drawing.Point(8, 10)
        Me.J66_01.Name = "J66_01"
        Me.J66_01.Size = New System.Drawing.Size(224, 20)
        Me.J66_01.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'J66_01c
        '
        Me.J66_01c.Location = New System.Drawing.Point(8, 32)
        Me.J66_01c.Name = "J66_01c"
        Me.J66_01c.Size = New System.Drawing.Size(224, 20)
        Me.J66_01c.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular)
        Me.Label1.Location = New System.Drawing.Point(3, 62)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 20)
        Me.Label1.Text = "Copies"
        '
        'txtCount
        '
        Me.txtCount.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular)
        Me.txtCount.Location = New System.Drawing.Point(79, 60)
        Me.txtCount.Name = "txtCount"
        Me.txtCount.Size = New System.Drawing.Size(61, 24)
        Me.txtCount.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular)
        Me.Label2.Location = New System.Drawing.Point(3, 92)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 20)
        Me.Label2.Text = "Printer"
        '
        'txtPort
        '
        Me.txtPort.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular)
        Me.txtPort.Location = New System.Drawing.Point(79, 90)
        Me.txtPort.Name = "txtPort"
        Me.txtPort.Size = New System.Drawing.Size(150, 24)
        Me.txtPort.TabIndex = 2
        Me.txtPort.Text = "COM1"
        '
        'bluetooth
        '
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.J66_01)
        Me.Controls.Add(Me.J66_01c)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtCount)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtPort)
        Me.Menu = Me.MainMenu1
        Me.Name = "bluetooth"
        Me.Text = "bluetooth"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents BtnPrint As System.Windows.Forms.MenuItem
    Friend WithEvents BtnExit As System.Windows.Forms.MenuItem
    Friend WithEvents J66_01 As System.Windows.Forms.Label
    Friend WithEvents J66_01c As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtCount As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtPort As System.Windows.Forms.TextBox
End Class
