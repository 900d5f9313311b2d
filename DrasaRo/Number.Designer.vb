<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Number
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Number))
        Me.ComboBox1 = New RenteRix.ComboBox()
        Me.MyButton1 = New RenteRix.MyButton()
        Me.LabBox = New System.Windows.Forms.FlowLayoutPanel()
        Me.GridView1 = New RenteRix.GridView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ComboBox3 = New RenteRix.ComboBox()
        Me.TextBox1 = New RenteRix.TextBox()
        Me.TextBox2 = New RenteRix.TextBox()
        Me.ComboBar1 = New RenteRix.ComboBar()
        Me.SuspendLayout()
        '
        'ComboBox1
        '
        Me.ComboBox1._AllData = CType(resources.GetObject("ComboBox1._AllData"), System.Collections.Generic.List(Of String))
        Me.ComboBox1._LiHeight = 28
        Me.ComboBox1._MaxHeight = 320
        Me.ComboBox1._MinHeight = 32
        Me.ComboBox1._NullStr = "选择长度"
        Me.ComboBox1._OnlyOne = True
        Me.ComboBox1._SelectLi = CType(resources.GetObject("ComboBox1._SelectLi"), System.Collections.Generic.List(Of Integer))
        Me.ComboBox1._SelectStr = "选择长度  "
        Me.ComboBox1.Location = New System.Drawing.Point(0, 0)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(89, 32)
        Me.ComboBox1.TabIndex = 0
        '
        'MyButton1
        '
        Me.MyButton1._Ico = My.Resources.Resources.playback_play_icon_32
        Me.MyButton1._ShowIco = True
        Me.MyButton1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MyButton1.Location = New System.Drawing.Point(705, 0)
        Me.MyButton1.Name = "MyButton1"
        Me.MyButton1.Size = New System.Drawing.Size(124, 32)
        Me.MyButton1.TabIndex = 2
        Me.MyButton1.TextStr = "开始"
        '
        'LabBox
        '
        Me.LabBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabBox.Location = New System.Drawing.Point(0, 38)
        Me.LabBox.Name = "LabBox"
        Me.LabBox.Size = New System.Drawing.Size(513, 28)
        Me.LabBox.TabIndex = 8
        '
        'GridView1
        '
        Me.GridView1._SetHead = Nothing
        Me.GridView1._ShowBar = True
        Me.GridView1._TabLi = CType(resources.GetObject("GridView1._TabLi"), System.Collections.ArrayList)
        Me.GridView1._TitArr = Nothing
        Me.GridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridView1.BackColor = System.Drawing.Color.White
        Me.GridView1.BackgroundImage = CType(resources.GetObject("GridView1.BackgroundImage"), System.Drawing.Image)
        Me.GridView1.IsVip = False
        Me.GridView1.Location = New System.Drawing.Point(0, 72)
        Me.GridView1.Name = "GridView1"
        Me.GridView1.Padding = New System.Windows.Forms.Padding(1)
        Me.GridView1.Size = New System.Drawing.Size(829, 431)
        Me.GridView1.T_Width = 150
        Me.GridView1.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Label1.Location = New System.Drawing.Point(95, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(323, 32)
        Me.Label1.TabIndex = 10
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboBox3
        '
        Me.ComboBox3._AllData = CType(resources.GetObject("ComboBox3._AllData"), System.Collections.Generic.List(Of String))
        Me.ComboBox3._LiHeight = 28
        Me.ComboBox3._MaxHeight = 320
        Me.ComboBox3._MinHeight = 32
        Me.ComboBox3._NullStr = "选择排列"
        Me.ComboBox3._OnlyOne = True
        Me.ComboBox3._SelectLi = CType(resources.GetObject("ComboBox3._SelectLi"), System.Collections.Generic.List(Of Integer))
        Me.ComboBox3._SelectStr = "选择排列  "
        Me.ComboBox3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboBox3.Location = New System.Drawing.Point(424, 0)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(89, 32)
        Me.ComboBox3.TabIndex = 11
        '
        'TextBox1
        '
        Me.TextBox1._defaultTxt = "开头："
        Me.TextBox1._Ico = Nothing
        Me.TextBox1._IsPassword = False
        Me.TextBox1._IsRich = False
        Me.TextBox1._Lines = 0
        Me.TextBox1._OneLine = True
        Me.TextBox1._ShowIco = False
        Me.TextBox1._Text = "开头："
        Me.TextBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.BackColor = System.Drawing.Color.White
        Me.TextBox1.BackgroundImage = CType(resources.GetObject("TextBox1.BackgroundImage"), System.Drawing.Image)
        Me.TextBox1.Location = New System.Drawing.Point(519, 38)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(139, 28)
        Me.TextBox1.TabIndex = 12
        '
        'TextBox2
        '
        Me.TextBox2._defaultTxt = "结尾："
        Me.TextBox2._Ico = Nothing
        Me.TextBox2._IsPassword = False
        Me.TextBox2._IsRich = False
        Me.TextBox2._Lines = 0
        Me.TextBox2._OneLine = True
        Me.TextBox2._ShowIco = False
        Me.TextBox2._Text = "结尾："
        Me.TextBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox2.BackColor = System.Drawing.Color.White
        Me.TextBox2.BackgroundImage = CType(resources.GetObject("TextBox2.BackgroundImage"), System.Drawing.Image)
        Me.TextBox2.Location = New System.Drawing.Point(664, 38)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(165, 28)
        Me.TextBox2.TabIndex = 13
        '
        'ComboBar1
        '
        Me.ComboBar1._AllData = CType(resources.GetObject("ComboBar1._AllData"), System.Collections.Generic.List(Of String))
        Me.ComboBar1._LiHeight = 28
        Me.ComboBar1._MaxHeight = 320
        Me.ComboBar1._MinHeight = 32
        Me.ComboBar1._NullStr = "选择后缀"
        Me.ComboBar1._OnlyOne = False
        Me.ComboBar1._SelectLi = CType(resources.GetObject("ComboBar1._SelectLi"), System.Collections.Generic.List(Of Integer))
        Me.ComboBar1._SelectStr = "选择后缀  "
        Me.ComboBar1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboBar1.Location = New System.Drawing.Point(519, 0)
        Me.ComboBar1.Name = "ComboBar1"
        Me.ComboBar1.Size = New System.Drawing.Size(180, 32)
        Me.ComboBar1.TabIndex = 14
        '
        'Number
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.ComboBox3)
        Me.Controls.Add(Me.ComboBar1)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LabBox)
        Me.Controls.Add(Me.GridView1)
        Me.Controls.Add(Me.MyButton1)
        Me.Name = "Number"
        Me.Size = New System.Drawing.Size(829, 503)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ComboBox1 As RenteRix.ComboBox
    Friend WithEvents MyButton1 As RenteRix.MyButton
    Friend WithEvents LabBox As FlowLayoutPanel
    Friend WithEvents GridView1 As RenteRix.GridView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ComboBox3 As RenteRix.ComboBox
    Friend WithEvents TextBox1 As RenteRix.TextBox
    Friend WithEvents TextBox2 As RenteRix.TextBox
    Friend WithEvents ComboBar1 As RenteRix.ComboBar

End Class
