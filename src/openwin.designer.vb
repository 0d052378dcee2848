<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class openwin
    Inherits System.Windows.Forms.Form

    Private Sub InitializeComponent()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.BtnOK = New System.Windows.Forms.MenuItem
        Me.BtnExit = New System.Windows.Forms.MenuItem
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.Key2 = New System.Windows.Forms.TextBox
        Me.Key = New System.Windows.Forms.Label
        Me.MutiSelect = New System.Windows.Forms.Label
        Me.YN = New System.Windows.Forms.Label
        Me.RowIndex1 = New System.Windows.Forms.Label
        Me.Grid1 = New System.Windows.Forms.DataGrid
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.BtnOK)
        Me.MainMenu1.MenuItems.Add(Me.BtnExit)
        '
        'BtnOK
        '
        Me.BtnOK.Text = "OK"
        '
        'BtnExit
        '
        Me.BtnExit.Text = "Back"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Key2)
        Me.Panel1.Controls.Add(Me.Key)
        Me.Panel1.Controls.Add(Me.MutiSelect)
        Me.Panel1.Controls.Add(Me.YN)
        Me.Panel1.Controls.Add(Me.RowIndex1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(240, 30)
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular)
        Me.Label1.Location = New System.Drawing.Point(3, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 20)
        Me.Label1.Text = "Search"
        '
        'Key2
        '
        Me.Key2.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular)
        Me.Key2.Location = New System.Drawing.Point(79, 3)
        Me.Key2.Name = "Key2"
        Me.Key2.Size = New System.Drawing.Size(150, 24)
        Me.Key2.TabIndex = 1
        '
        'Key, MutiSelect, YN, RowIndex1: hidden values handed in and read back by the caller
        '
        Me.Key.Name = "Key"
        Me.Key.Visible = False
        Me.MutiSelect.Name = "MutiSelect"
        Me.MutiSelect.Visible = False
        Me.YN.Name = "YN"
        Me.YN.Visible = False
        Me.RowIndex1.Name = "RowIndex1"
        Me.RowIndex1.Visible = False
        '
        'Grid1
        '
        Me.Grid1.AllowSorting = False
        Me.Grid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Grid1.Name = "Grid1"
        Me.Grid1.PreferredColumnWidth = 60
        Me.Grid1.ReadOnly = True
        Me.Grid1.RowHeadersVisible = False
        Me.Grid1.TabIndex = 2
        '
        'openwin
        '
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.Grid1)
        Me.Controls.Add(Me.Panel1)
        Me.Menu = Me.MainMenu1
        Me.Name = "openwin"
        Me.Text = "openwin"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents BtnOK As System.Windows.Forms.MenuItem
    Friend WithEvents BtnExit As System.Windows.Forms.MenuItem
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Key2 As System.Windows.Forms.TextBox
    Friend WithEvents Key As System.Windows.Forms.Label
    Friend WithEvents MutiSelect As System.Windows.Forms.Label
    Friend WithEvents YN As System.Windows.Forms.Label
    Friend WithEvents RowIndex1 As System.Windows.Forms.Label
    Friend WithEvents Grid1 As System.Windows.Forms.DataGrid
End Class
