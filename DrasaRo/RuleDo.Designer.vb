<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RuleDo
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RuleDo))
        Me.ComboBox1 = New RenteRix.ComboBar()
        Me.MyButton1 = New RenteRix.MyButton()
        Me.TextBox1 = New RenteRix.TextBox()
        Me.GridView1 = New RenteRix.GridView()
        Me.TextBtn1 = New RenteRix.TextBtn()
        Me.SuspendLayout()
        '
        'ComboBox1
        '
        Me.ComboBox1._AllData = CType(resources.GetObject("ComboBox1._AllData"),System.Collections.Generic.List(Of String))
        Me.ComboBox1._LiHeight = 28
        Me.ComboBox1._MaxHeight = 320
        Me.ComboBox1._MinHeight = 32
        Me.ComboBox1._NullStr = "选择域名后缀"
        Me.ComboBox1._OnlyOne = false
        Me.ComboBox1._SelectLi = CType(resources.GetObject("ComboBox1._SelectLi"),System.Collections.Generic.List(Of Integer))
        Me.ComboBox1._SelectStr = "选择域名后缀  "
        Me.ComboBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.ComboBox1.Location = New System.Drawing.Point(429, 0)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(268, 32)
        Me.ComboBox1.TabIndex = 5
        '
        'MyButton1
        '
        Me.MyButton1._Ico = Global.DrasaRo.My.Resources.Resources.playback_play_icon_32
        Me.MyButton1._ShowIco = true
        Me.MyButton1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.MyButton1.Location = New System.Drawing.Point(703, 0)
        Me.MyButton1.Name = "MyButton1"
        Me.MyButton1.Size = New System.Drawing.Size(93, 32)
        Me.MyButton1.TabIndex = 3
        Me.MyButton1.TextStr = "开始"
        '
        'TextBox1
        '
        Me.TextBox1._defaultTxt = ""
        Me.TextBox1._Ico = Nothing
        Me.TextBox1._IsPassword = false
        Me.TextBox1._IsRich = false
        Me.TextBox1._Lines = -1
        Me.TextBox1._OneLine = true
        Me.TextBox1._ShowIco = false
        Me.TextBox1._Text = ""
        Me.TextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.TextBox1.BackColor = System.Drawing.Color.White
        Me.TextBox1.BackgroundImage = CType(resources.GetObject("TextBox1.BackgroundImage"),System.Drawing.Image)
        Me.TextBox1.Location = New System.Drawing.Point(0, 0)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(423, 32)
        Me.TextBox1.TabIndex = 2
        '
        'GridView1
        '
        Me.GridView1._SetHead = Nothing
        Me.GridView1._ShowBar = true
        Me.GridView1._TabLi = CType(resources.GetObject("GridView1._TabLi"),System.Collections.ArrayList)
        Me.GridView1._TitArr = Nothing
        Me.GridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.GridView1.BackColor = System.Drawing.Color.White
        Me.GridView1.BackgroundImage = CType(resources.GetObject("GridView1.BackgroundImage"),System.Drawing.Image)
        Me.GridView1.IsVip = false
        Me.GridView1.Location = New System.Drawing.Point(0, 94)
        Me.GridView1.Name = "GridView1"
        Me.GridView1.Padding = New System.Windows.Forms.Padding(1)
        Me.GridView1.Size = New System.Drawing.Size(796, 423)
        Me.GridView1.T_Width = 150
        Me.GridView1.TabIndex = 0
        '
        'TextBtn1
        '
        Me.TextBtn1._dStr = resources.GetString("TextBtn1._dStr")
        Me.TextBtn1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.TextBtn1.BackgroundImage = CType(resources.GetObject("TextBtn1.BackgroundImage"),System.Drawing.Image)
        Me.TextBtn1.Location = New System.Drawing.Point(0, 40)
        Me.TextBtn1.Name = "TextBtn1"
        Me.TextBtn1.Size = New System.Drawing.Size(796, 50)
        Me.TextBtn1.TabIndex = 6
        '
        'RuleDo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 12!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.TextBtn1)
        Me.Controls.Add(Me.MyButton1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.GridView1)
        Me.Name = "RuleDo"
        Me.Size = New System.Drawing.Size(796, 520)
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents GridView1 As RenteRix.GridView
    Friend WithEvents TextBox1 As RenteRix.TextBox
    Friend WithEvents MyButton1 As RenteRix.MyButton
    Friend WithEvents ComboBox1 As RenteRix.ComboBar
    Friend WithEvents TextBtn1 As RenteRix.TextBtn

End Class
