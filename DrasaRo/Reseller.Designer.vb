<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Reseller
    Inherits System.Windows.Forms.UserControl

    'UserControl 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Reseller))
        Me.WebBox1 = New RenteRix.WebBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CUSTOMER_ID_TEXT = New RenteRix.TextBox()
        Me.APIKET_TEXT = New RenteRix.TextBox()
        Me.REID_TEXT = New RenteRix.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.PrintWindow1 = New RenteRix.PrintWindow()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.REG_CONTACT_COM = New RenteRix.TextBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.REG_CONTACT_CN = New RenteRix.TextBox()
        Me.MyButton1 = New RenteRix.MyButton()
        Me.DOMAIN_PASSWORD = New RenteRix.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'WebBox1
        '
        Me.WebBox1._BoderColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.WebBox1._NewWindow = True
        Me.WebBox1._ShowBar = True
        Me.WebBox1._Url = "http://www.sample-host.example/insoft/ResellerClub.asp"
        Me.WebBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.WebBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.WebBox1.Location = New System.Drawing.Point(3, 0)
        Me.WebBox1.Name = "WebBox1"
        Me.WebBox1.Size = New System.Drawing.Size(501, 574)
        Me.WebBox1.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.CUSTOMER_ID_TEXT)
        Me.GroupBox1.Controls.Add(Me.APIKET_TEXT)
        Me.GroupBox1.Controls.Add(Me.REID_TEXT)
        Me.GroupBox1.Location = New System.Drawing.Point(510, 294)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(287, 123)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "抢注机基本设置（代理基本设置）"
        '
        'CUSTOMER_ID_TEXT
        '
        Me.CUSTOMER_ID_TEXT._defaultTxt = "输入你的下线账号ID（customer_id）"
        Me.CUSTOMER_ID_TEXT._Ico = Nothing
        Me.CUSTOMER_ID_TEXT._IsPassword = False
        Me.CUSTOMER_ID_TEXT._IsRich = False
        Me.CUSTOMER_ID_TEXT._Lines = 0
        Me.CUSTOMER_ID_TEXT._OneLine = True
        Me.CUSTOMER_ID_TEXT._ShowIco = False
        Me.CUSTOMER_ID_TEXT._Text = "输入你的下线账号ID（customer_id）"
        Me.CUSTOMER_ID_TEXT.BackColor = System.Drawing.Color.White
        Me.CUSTOMER_ID_TEXT.BackgroundImage = CType(resources.GetObject("CUSTOMER_ID_TEXT.BackgroundImage"), System.Drawing.Image)
        Me.CUSTOMER_ID_TEXT.Location = New System.Drawing.Point(6, 88)
        Me.CUSTOMER_ID_TEXT.Name = "CUSTOMER_ID_TEXT"
        Me.CUSTOMER_ID_TEXT.Size = New System.Drawing.Size(275, 28)
        Me.CUSTOMER_ID_TEXT.TabIndex = 2
        '
        'APIKET_TEXT
        '
        Me.APIKET_TEXT._defaultTxt = "输入你的APIKEY"
        Me.APIKET_TEXT._Ico = Nothing
        Me.APIKET_TEXT._IsPassword = False
        Me.APIKET_TEXT._IsRich = False
        Me.APIKET_TEXT._Lines = 0
        Me.APIKET_TEXT._OneLine = True
        Me.APIKET_TEXT._ShowIco = False
        Me.APIKET_TEXT._Text = "输入你的APIKEY"
        Me.APIKET_TEXT.BackColor = System.Drawing.Color.White
        Me.APIKET_TEXT.BackgroundImage = CType(resources.GetObject("APIKET_TEXT.BackgroundImage"), System.Drawing.Image)
        Me.APIKET_TEXT.Location = New System.Drawing.Point(6, 54)
        Me.APIKET_TEXT.Name = "APIKET_TEXT"
        Me.APIKET_TEXT.Size = New System.Drawing.Size(275, 28)
        Me.APIKET_TEXT.TabIndex = 1
        '
        'REID_TEXT
        '
        Me.REID_TEXT._defaultTxt = "输入你的代理ID"
        Me.REID_TEXT._Ico = Nothing
        Me.REID_TEXT._IsPassword = False
        Me.REID_TEXT._IsRich = False
        Me.REID_TEXT._Lines = 0
        Me.REID_TEXT._OneLine = True
        Me.REID_TEXT._ShowIco = False
        Me.REID_TEXT._Text = "输入你的代理ID"
        Me.REID_TEXT.BackColor = System.Drawing.Color.White
        Me.REID_TEXT.BackgroundImage = CType(resources.GetObject("REID_TEXT.BackgroundImage"), System.Drawing.Image)
        Me.REID_TEXT.Location = New System.Drawing.Point(6, 20)
        Me.REID_TEXT.Name = "REID_TEXT"
        Me.REID_TEXT.Size = New System.Drawing.Size(275, 28)
        Me.REID_TEXT.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.PrintWindow1)
        Me.GroupBox2.Location = New System.Drawing.Point(510, 2)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(287, 226)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "抢注线程监控"
        '
        'PrintWindow1
        '
        Me.PrintWindow1._LiH = 16
        Me.PrintWindow1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PrintWindow1.Location = New System.Drawing.Point(3, 17)
        Me.PrintWindow1.Name = "PrintWindow1"
        Me.PrintWindow1.Size = New System.Drawing.Size(281, 206)
        Me.PrintWindow1.TabIndex = 1
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.REG_CONTACT_COM)
        Me.GroupBox3.Location = New System.Drawing.Point(510, 423)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(287, 56)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = ".COM.NET.INFO.BIZ.CC.TV等主流域名抢注设定"
        '
        'REG_CONTACT_COM
        '
        Me.REG_CONTACT_COM._defaultTxt = "注册联系人ID（reg_contact_id）"
        Me.REG_CONTACT_COM._Ico = Nothing
        Me.REG_CONTACT_COM._IsPassword = False
        Me.REG_CONTACT_COM._IsRich = False
        Me.REG_CONTACT_COM._Lines = 0
        Me.REG_CONTACT_COM._OneLine = True
        Me.REG_CONTACT_COM._ShowIco = False
        Me.REG_CONTACT_COM._Text = "注册联系人ID（reg_contact_id）"
        Me.REG_CONTACT_COM.BackColor = System.Drawing.Color.White
        Me.REG_CONTACT_COM.BackgroundImage = CType(resources.GetObject("REG_CONTACT_COM.BackgroundImage"), System.Drawing.Image)
        Me.REG_CONTACT_COM.Location = New System.Drawing.Point(6, 20)
        Me.REG_CONTACT_COM.Name = "REG_CONTACT_COM"
        Me.REG_CONTACT_COM.Size = New System.Drawing.Size(275, 28)
        Me.REG_CONTACT_COM.TabIndex = 0
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.REG_CONTACT_CN)
        Me.GroupBox4.Location = New System.Drawing.Point(510, 485)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(287, 56)
        Me.GroupBox4.TabIndex = 4
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "CN域名抢注专属设定（不同于COM域名抢注设置）"
        '
        'REG_CONTACT_CN
        '
        Me.REG_CONTACT_CN._defaultTxt = "注册联系人ID（reg_contact_id）"
        Me.REG_CONTACT_CN._Ico = Nothing
        Me.REG_CONTACT_CN._IsPassword = False
        Me.REG_CONTACT_CN._IsRich = False
        Me.REG_CONTACT_CN._Lines = 0
        Me.REG_CONTACT_CN._OneLine = True
        Me.REG_CONTACT_CN._ShowIco = False
        Me.REG_CONTACT_CN._Text = "注册联系人ID（reg_contact_id）"
        Me.REG_CONTACT_CN.BackColor = System.Drawing.Color.White
        Me.REG_CONTACT_CN.BackgroundImage = CType(resources.GetObject("REG_CONTACT_CN.BackgroundImage"), System.Drawing.Image)
        Me.REG_CONTACT_CN.Location = New System.Drawing.Point(6, 20)
        Me.REG_CONTACT_CN.Name = "REG_CONTACT_CN"
        Me.REG_CONTACT_CN.Size = New System.Drawing.Size(275, 28)
        Me.REG_CONTACT_CN.TabIndex = 0
        '
        'MyButton1
        '
        Me.MyButton1._Ico = My.Resources.Resources.playback_play_icon_32
        Me.MyButton1._ShowIco = True
        Me.MyButton1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MyButton1.Location = New System.Drawing.Point(704, 547)
        Me.MyButton1.Name = "MyButton1"
        Me.MyButton1.Size = New System.Drawing.Size(93, 27)
        Me.MyButton1.TabIndex = 6
        Me.MyButton1.TextStr = "执行"
        '
        'DOMAIN_PASSWORD
        '
        Me.DOMAIN_PASSWORD._defaultTxt = "域名管理密码：默认12345678"
        Me.DOMAIN_PASSWORD._Ico = Nothing
        Me.DOMAIN_PASSWORD._IsPassword = False
        Me.DOMAIN_PASSWORD._IsRich = False
        Me.DOMAIN_PASSWORD._Lines = 0
        Me.DOMAIN_PASSWORD._OneLine = True
        Me.DOMAIN_PASSWORD._ShowIco = False
        Me.DOMAIN_PASSWORD._Text = "域名管理密码：默认12345678"
        Me.DOMAIN_PASSWORD.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DOMAIN_PASSWORD.BackColor = System.Drawing.Color.White
        Me.DOMAIN_PASSWORD.BackgroundImage = CType(resources.GetObject("DOMAIN_PASSWORD.BackgroundImage"), System.Drawing.Image)
        Me.DOMAIN_PASSWORD.Location = New System.Drawing.Point(510, 547)
        Me.DOMAIN_PASSWORD.Name = "DOMAIN_PASSWORD"
        Me.DOMAIN_PASSWORD.Size = New System.Drawing.Size(188, 27)
        Me.DOMAIN_PASSWORD.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(510, 231)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(209, 12)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "数据进度：总数据（_），可抢注（_）"
        '
        'Reseller
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.MyButton1)
        Me.Controls.Add(Me.DOMAIN_PASSWORD)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.WebBox1)
        Me.Name = "Reseller"
        Me.Size = New System.Drawing.Size(797, 574)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents WebBox1 As RenteRix.WebBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents CUSTOMER_ID_TEXT As RenteRix.TextBox
    Friend WithEvents APIKET_TEXT As RenteRix.TextBox
    Friend WithEvents REID_TEXT As RenteRix.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents REG_CONTACT_COM As RenteRix.TextBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents REG_CONTACT_CN As RenteRix.TextBox
    Friend WithEvents DOMAIN_PASSWORD As RenteRix.TextBox
    Friend WithEvents MyButton1 As RenteRix.MyButton
    Friend WithEvents PrintWindow1 As RenteRix.PrintWindow
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
