<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PDA101
    Inherits System.Windows.Forms.Form

    'Form 覆寫 Dispose 以清除元件清單。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    '注意: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PDA101))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.BtnSave = New System.Windows.Forms.MenuItem
        Me.BtnDel = New System.Windows.Forms.MenuItem
        Me.BtnPrint = New System.Windows.Forms.MenuItem
        Me.btnUpload = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.BtnExit = New System.Windows.Forms.MenuItem
        Me.Label2 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Grid1 = New System.Windows.Forms.DataGrid
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.J62_72 = New System.Windows.Forms.Label
        Me.J64_51 = New System.Windows.Forms.TextBox
        Me.ROWs = New System.Windows.Forms.TextBox
        Me.J63_01 = New System.Windows.Forms.TextBox
        Me.J63_02 = New System.Windows.Forms.Label
        Me.J62_24A = New System.Windows.Forms.TextBox
        Me.J62_02 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.UserID2 = New System.Windows.Forms.Label
        Me.UserID = New System.Windows.Forms.Label
        Me.btnOpWin2 = New System.Windows.Forms.PictureBox
        Me.J66_09 = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.J66_52 = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.J63_08 = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.btnOpWin = New System.Windows.Forms.PictureBox
        Me.J62_01 = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Message = New System.Windows.Forms.TextBox
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel(Me.components)
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.MenuItem1)
        Me.MainMenu1.MenuItems.Add(Me.MenuItem2)
        '
        'MenuItem1
        '
        Me.MenuItem1.MenuItems.Add(Me.BtnSave)
        Me.MenuItem1.MenuItems.Add(Me.BtnDel)
        Me.MenuItem1.MenuItems.Add(Me.BtnPrint)
        Me.MenuItem1.MenuItems.Add(Me.btnUpload)
        Me.MenuItem1.Text = "功能"
        '
        'BtnSave
        '
        Me.BtnSave.Enabled = False
        Me.BtnSave.Text = "Save"
        '
        'BtnDel
        '
        Me.BtnDel.Text = "Delete"
        '
        'BtnPrint
        '
        Me.BtnPrint.Text = "Print"
        '
        'btnUpload
        '
        Me.btnUpload.Text = "Upload"
        '
        'MenuItem2
        '
        Me.MenuItem2.MenuItems.Add(Me.BtnExit)
        Me.MenuItem2.Text = "選項"
        '
        'BtnExit
        '
        Me.BtnExit.Text = "Back"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.HotTrack
        Me.Label2.Enabled = False
        Me.Label2.Location = New System.Drawing.Point(8, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(224, 2)
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(240, 268)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'Grid1
        '
        Me.Grid1.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Grid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Grid1.Location = New System.Drawing.Point(0, 141)
        Me.Grid1.Name = "Grid1"
        Me.Grid1.RowHeadersVisible = False
        Me.Grid1.Size = New System.Drawing.Size(240, 127)
        Me.Grid1.TabIndex = 20
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.J62_72)
        Me.Panel1.Controls.Add(Me.J64_51)
        Me.Panel1.Controls.Add(Me.ROWs)
        Me.Panel1.Controls.Add(Me.J63_01)
        Me.Panel1.Controls.Add(Me.J63_02)
        Me.Panel1.Controls.Add(Me.J62_24A)
        Me.Panel1.Controls.Add(Me.J62_02)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.UserID2)
        Me.Panel1.Controls.Add(Me.UserID)
        Me.Panel1.Controls.Add(Me.btnOpWin2)
        Me.Panel1.Controls.Add(Me.J66_09)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.J66_52)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.J63_08)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.btnOpWin)
        Me.Panel1.Controls.Add(Me.J62_01)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(240, 141)
        '
        'J62_72
        '
        Me.J62_72.Location = New System.Drawing.Point(197, 28)
        Me.J62_72.Name = "J62_72"
        Me.J62_72.Size = New System.Drawing.Size(36, 19)
        Me.J62_72.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.J62_72.Visible = False
        '
        'J64_51
        '
        Me.J64_51.BackColor = System.Drawing.Color.White
        Me.J64_51.Location = New System.Drawing.Point(214, 95)
        Me.J64_51.Name = "J64_51"
        Me.J64_51.Size = New System.Drawing.Size(23, 21)
        Me.J64_51.TabIndex = 150
        Me.J64_51.Visible = False
        '
        'ROWs
        '
        Me.ROWs.BackColor = System.Drawing.Color.White
        Me.ROWs.Location = New System.Drawing.Point(217, 3)
        Me.ROWs.Name = "ROWs"
        Me.ROWs.Size = New System.Drawing.Size(20, 21)
        Me.ROWs.TabIndex = 138
        Me.ROWs.Visible = False
        '
        'J63_01
        '
        Me.J63_01.BackColor = System.Drawing.Color.White
        Me.J63_01.Location = New System.Drawing.Point(198, 96)
        Me.J63_01.Name = "J63_01"
        Me.J63_01.Size = New System.Drawing.Size(23, 21)
        Me.J63_01.TabIndex = 126
        Me.J63_01.Visible = False
        '
        'J63_02
        '
        Me.J63_02.Location = New System.Drawing.Point(8, 95)
        Me.J63_02.Name = "J63_02"
        Me.J63_02.Size = New System.Drawing.Size(232, 15)
        Me.J63_02.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'J62_24A
        '
        Me.J62_24A.BackColor = System.Drawing.Color.White
        Me.J62_24A.Location = New System.Drawing.Point(198, 49)
        Me.J62_24A.Name = "J62_24A"
        Me.J62_24A.Size = New System.Drawing.Size(23, 21)
        Me.J62_24A.TabIndex = 127
        Me.J62_24A.Visible = False
        '
        'J62_02
        '
        Me.J62_02.Location = New System.Drawing.Point(5, 51)
        Me.J62_02.Name = "J62_02"
        Me.J62_02.Size = New System.Drawing.Size(232, 14)
        Me.J62_02.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(240, 26)
        Me.Label1.Text = "Mobile Replenishment"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'UserID2
        '
        Me.UserID2.Enabled = False
        Me.UserID2.Location = New System.Drawing.Point(61, 0)
        Me.UserID2.Name = "UserID2"
        Me.UserID2.Size = New System.Drawing.Size(61, 10)
        Me.UserID2.Visible = False
        '
        'UserID
        '
        Me.UserID.Enabled = False
        Me.UserID.Location = New System.Drawing.Point(0, 0)
        Me.UserID.Name = "UserID"
        Me.UserID.Size = New System.Drawing.Size(61, 10)
        Me.UserID.Visible = False
        '
        'btnOpWin2
        '
        Me.btnOpWin2.Image = CType(resources.GetObject("btnOpWin2.Image"), System.Drawing.Image)
        Me.btnOpWin2.Location = New System.Drawing.Point(198, 70)
        Me.btnOpWin2.Name = "btnOpWin2"
        Me.btnOpWin2.Size = New System.Drawing.Size(24, 24)
        Me.btnOpWin2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'J66_09
        '
        Me.J66_09.BackColor = System.Drawing.Color.White
        Me.J66_09.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular)
        Me.J66_09.Location = New System.Drawing.Point(43, 114)
        Me.J66_09.Name = "J66_09"
        Me.J66_09.Size = New System.Drawing.Size(93, 24)
        Me.J66_09.TabIndex = 125
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular)
        Me.Label8.Location = New System.Drawing.Point(-1, 116)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(47, 20)
        Me.Label8.Text = "Memo"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'J66_52
        '
        Me.J66_52.BackColor = System.Drawing.Color.White
        Me.J66_52.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular)
        Me.J66_52.Location = New System.Drawing.Point(171, 112)
        Me.J66_52.Name = "J66_52"
        Me.J66_52.Size = New System.Drawing.Size(61, 24)
        Me.J66_52.TabIndex = 124
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular)
        Me.Label9.Location = New System.Drawing.Point(129, 114)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(45, 20)
        Me.Label9.Text = "Qty"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'J63_08
        '
        Me.J63_08.BackColor = System.Drawing.Color.White
        Me.J63_08.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular)
        Me.J63_08.Location = New System.Drawing.Point(79, 68)
        Me.J63_08.Name = "J63_08"
        Me.J63_08.Size = New System.Drawing.Size(112, 24)
        Me.J63_08.TabIndex = 123
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular)
        Me.Label7.Location = New System.Drawing.Point(3, 70)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(72, 20)
        Me.Label7.Text = "Barcode"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'btnOpWin
        '
        Me.btnOpWin.Image = CType(resources.GetObject("btnOpWin.Image"), System.Drawing.Image)
        Me.btnOpWin.Location = New System.Drawing.Point(198, 24)
        Me.btnOpWin.Name = "btnOpWin"
        Me.btnOpWin.Size = New System.Drawing.Size(24, 24)
        Me.btnOpWin.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'J62_01
        '
        Me.J62_01.BackColor = System.Drawing.Color.White
        Me.J62_01.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular)
        Me.J62_01.Location = New System.Drawing.Point(79, 26)
        Me.J62_01.Name = "J62_01"
        Me.J62_01.Size = New System.Drawing.Size(112, 24)
        Me.J62_01.TabIndex = 121
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular)
        Me.Label4.Location = New System.Drawing.Point(3, 28)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(80, 20)
        Me.Label4.Text = "Client Code"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Message
        '
        Me.Message.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Message.Location = New System.Drawing.Point(70, 174)
        Me.Message.Name = "Message"
        Me.Message.ReadOnly = True
        Me.Message.Size = New System.Drawing.Size(100, 21)
        Me.Message.TabIndex = 51
        Me.Message.Visible = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(45, 201)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(158, 20)
        Me.ProgressBar1.Value = 1
        Me.ProgressBar1.Visible = False
        '
        'PDA101
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.Message)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.Grid1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular)
        Me.Menu = Me.MainMenu1
        Me.Name = "PDA101"
        Me.Text = "PDA101"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Grid1 As System.Windows.Forms.DataGrid
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents BtnSave As System.Windows.Forms.MenuItem
    Friend WithEvents BtnDel As System.Windows.Forms.MenuItem
    Friend WithEvents BtnPrint As System.Windows.Forms.MenuItem
    Friend WithEvents btnUpload As System.Windows.Forms.MenuItem
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents J62_24A As System.Windows.Forms.TextBox
    Friend WithEvents J63_01 As System.Windows.Forms.TextBox
    Friend WithEvents btnOpWin2 As System.Windows.Forms.PictureBox
    Friend WithEvents J66_09 As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents J66_52 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents J63_08 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btnOpWin As System.Windows.Forms.PictureBox
    Friend WithEvents J62_01 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Message As System.Windows.Forms.TextBox
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents UserID2 As System.Windows.Forms.Label
    Friend WithEvents UserID As System.Windows.Forms.Label
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents J63_02 As System.Windows.Forms.Label
    Friend WithEvents J62_02 As System.Windows.Forms.Label
    Friend WithEvents BtnExit As System.Windows.Forms.MenuItem
    Friend WithEvents ROWs As System.Windows.Forms.TextBox
    Friend WithEvents J64_51 As System.Windows.Forms.TextBox
    Friend WithEvents J62_72 As System.Windows.Forms.Label
End Class
