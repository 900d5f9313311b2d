<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RushApp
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RushApp))
        Me.WebBox1 = New RenteRix.WebBox()
        Me.TextBox1 = New RenteRix.TextBox()
        Me.TextBox2 = New RenteRix.TextBox()
        Me.MyButton1 = New RenteRix.MyButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.PrintWindow1 = New RenteRix.PrintWindow()
        Me.DOMAIN_PASSWORD = New RenteRix.TextBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'WebBox1
        '
        Me.WebBox1._BoderColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.WebBox1._NewWindow = True
        Me.WebBox1._ShowBar = False
        Me.WebBox1._Url = "about:blank"
        Me.WebBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WebBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.WebBox1.Location = New System.Drawing.Point(0, 0)
        Me.WebBox1.Name = "WebBox1"
        Me.WebBox1.Size = New System.Drawing.Size(797, 423)
        Me.WebBox1.TabIndex = 0
        '
        'TextBox1
        '
        Me.TextBox1._defaultTxt = "请输入你的代理账号"
        Me.TextBox1._Ico = Nothing
        Me.TextBox1._IsPassword = False
        Me.TextBox1._IsRich = False
        Me.TextBox1._Lines = 0
        Me.TextBox1._OneLine = True
        Me.TextBox1._ShowIco = False
        Me.TextBox1._Text = "请输入你的代理账号"
        Me.TextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.BackColor = System.Drawing.Color.White
        Me.TextBox1.BackgroundImage = CType(resources.GetObject("TextBox1.BackgroundImage"), System.Drawing.Image)
        Me.TextBox1.Location = New System.Drawing.Point(6, 20)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(361, 32)
        Me.TextBox1.TabIndex = 1
        '
        'TextBox2
        '
        Me.TextBox2._defaultTxt = "请输入你的代理密码"
        Me.TextBox2._Ico = Nothing
        Me.TextBox2._IsPassword = False
        Me.TextBox2._IsRich = False
        Me.TextBox2._Lines = 0
        Me.TextBox2._OneLine = True
        Me.TextBox2._ShowIco = False
        Me.TextBox2._Text = "请输入你的代理密码"
        Me.TextBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox2.BackColor = System.Drawing.Color.White
        Me.TextBox2.BackgroundImage = CType(resources.GetObject("TextBox2.BackgroundImage"), System.Drawing.Image)
        Me.TextBox2.Location = New System.Drawing.Point(6, 58)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(361, 32)
        Me.TextBox2.TabIndex = 2
        '
        'MyButton1
        '
        Me.MyButton1._Ico = My.Resources.Resources.playback_play_icon_32
        Me.MyButton1._ShowIco = True
        Me.MyButton1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MyButton1.Location = New System.Drawing.Point(671, 542)
        Me.MyButton1.Name = "MyButton1"
        Me.MyButton1.Size = New System.Drawing.Size(126, 32)
        Me.MyButton1.TabIndex = 3
        Me.MyButton1.TextStr = "开始执行"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.TextBox1)
        Me.GroupBox1.Controls.Add(Me.TextBox2)
        Me.GroupBox1.Location = New System.Drawing.Point(424, 429)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(373, 107)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "输入你在万网的代理账号"
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.PrintWindow1)
        Me.GroupBox2.Location = New System.Drawing.Point(1, 429)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(417, 145)
        Me.GroupBox2.TabIndex = 5
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "域名抢注进程监控，为提高抢注效率，实际效率为监控速度的10倍左右。"
        '
        'PrintWindow1
        '
        Me.PrintWindow1._LiH = 16
        Me.PrintWindow1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PrintWindow1.Location = New System.Drawing.Point(6, 20)
        Me.PrintWindow1.Name = "PrintWindow1"
        Me.PrintWindow1.Size = New System.Drawing.Size(405, 119)
        Me.PrintWindow1.TabIndex = 0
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
        Me.DOMAIN_PASSWORD.Location = New System.Drawing.Point(424, 542)
        Me.DOMAIN_PASSWORD.Name = "DOMAIN_PASSWORD"
        Me.DOMAIN_PASSWORD.Size = New System.Drawing.Size(241, 32)
        Me.DOMAIN_PASSWORD.TabIndex = 6
        '
        'RushApp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.DOMAIN_PASSWORD)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.MyButton1)
        Me.Controls.Add(Me.WebBox1)
        Me.Name = "RushApp"
        Me.Size = New System.Drawing.Size(797, 574)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents WebBox1 As RenteRix.WebBox
    Friend WithEvents TextBox1 As RenteRix.TextBox
    Friend WithEvents TextBox2 As RenteRix.TextBox
    Friend WithEvents MyButton1 As RenteRix.MyButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents PrintWindow1 As RenteRix.PrintWindow
    Friend WithEvents DOMAIN_PASSWORD As RenteRix.TextBox

End Class
