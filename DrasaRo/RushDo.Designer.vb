<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RushDo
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RushDo))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.PrintWindow1 = New RenteRix.PrintWindow()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ComboBox2 = New RenteRix.ComboBox()
        Me.ComboBox1 = New RenteRix.ComboBox()
        Me.MyButton3 = New RenteRix.MyButton()
        Me.MyButton2 = New RenteRix.MyButton()
        Me.MyButton1 = New RenteRix.MyButton()
        Me.TextBox1 = New RenteRix.TextBox()
        Me.WebBox1 = New RenteRix.WebBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.PrintWindow1)
        Me.GroupBox1.Location = New System.Drawing.Point(2, 349)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(517, 180)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "域名抢注进程监控，为提高抢注效率，实际效率为监控速度的10倍左右。"
        '
        'PrintWindow1
        '
        Me.PrintWindow1._LiH = 16
        Me.PrintWindow1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PrintWindow1.Location = New System.Drawing.Point(6, 20)
        Me.PrintWindow1.Name = "PrintWindow1"
        Me.PrintWindow1.Size = New System.Drawing.Size(505, 154)
        Me.PrintWindow1.TabIndex = 0
        '
        'Timer1
        '
        '
        'ComboBox2
        '
        Me.ComboBox2._AllData = CType(resources.GetObject("ComboBox2._AllData"), System.Collections.Generic.List(Of String))
        Me.ComboBox2._LiHeight = 28
        Me.ComboBox2._MaxHeight = 320
        Me.ComboBox2._MinHeight = 32
        Me.ComboBox2._NullStr = "运行设定："
        Me.ComboBox2._OnlyOne = True
        Me.ComboBox2._SelectLi = CType(resources.GetObject("ComboBox2._SelectLi"), System.Collections.Generic.List(Of Integer))
        Me.ComboBox2._SelectStr = "运行设定：  "
        Me.ComboBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboBox2.Location = New System.Drawing.Point(668, 356)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(154, 32)
        Me.ComboBox2.TabIndex = 8
        '
        'ComboBox1
        '
        Me.ComboBox1._AllData = CType(resources.GetObject("ComboBox1._AllData"), System.Collections.Generic.List(Of String))
        Me.ComboBox1._LiHeight = 28
        Me.ComboBox1._MaxHeight = 320
        Me.ComboBox1._MinHeight = 32
        Me.ComboBox1._NullStr = "线程设定："
        Me.ComboBox1._OnlyOne = True
        Me.ComboBox1._SelectLi = CType(resources.GetObject("ComboBox1._SelectLi"), System.Collections.Generic.List(Of Integer))
        Me.ComboBox1._SelectStr = "线程设定：  "
        Me.ComboBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboBox1.Location = New System.Drawing.Point(525, 356)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(137, 32)
        Me.ComboBox1.TabIndex = 7
        '
        'MyButton3
        '
        Me.MyButton3._Ico = My.Resources.Resources.playback_pause_icon_24
        Me.MyButton3._ShowIco = True
        Me.MyButton3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MyButton3.BackgroundImage = CType(resources.GetObject("MyButton3.BackgroundImage"), System.Drawing.Image)
        Me.MyButton3.Location = New System.Drawing.Point(525, 500)
        Me.MyButton3.Name = "MyButton3"
        Me.MyButton3.Size = New System.Drawing.Size(71, 28)
        Me.MyButton3.TabIndex = 6
        Me.MyButton3.TextStr = "暂停"
        '
        'MyButton2
        '
        Me.MyButton2._Ico = My.Resources.Resources.square_shape_icon_24
        Me.MyButton2._ShowIco = True
        Me.MyButton2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MyButton2.BackgroundImage = CType(resources.GetObject("MyButton2.BackgroundImage"), System.Drawing.Image)
        Me.MyButton2.Location = New System.Drawing.Point(602, 500)
        Me.MyButton2.Name = "MyButton2"
        Me.MyButton2.Size = New System.Drawing.Size(85, 28)
        Me.MyButton2.TabIndex = 5
        Me.MyButton2.TextStr = "结束"
        '
        'MyButton1
        '
        Me.MyButton1._Ico = My.Resources.Resources.playback_play_icon_32
        Me.MyButton1._ShowIco = True
        Me.MyButton1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MyButton1.BackgroundImage = CType(resources.GetObject("MyButton1.BackgroundImage"), System.Drawing.Image)
        Me.MyButton1.Location = New System.Drawing.Point(693, 500)
        Me.MyButton1.Name = "MyButton1"
        Me.MyButton1.Size = New System.Drawing.Size(129, 28)
        Me.MyButton1.TabIndex = 4
        Me.MyButton1.TextStr = "开始"
        '
        'TextBox1
        '
        Me.TextBox1._defaultTxt = "点击输入域名管理密码，默认为：12345678"
        Me.TextBox1._Ico = Nothing
        Me.TextBox1._IsPassword = False
        Me.TextBox1._IsRich = False
        Me.TextBox1._Lines = 0
        Me.TextBox1._OneLine = True
        Me.TextBox1._ShowIco = False
        Me.TextBox1._Text = "点击输入域名管理密码，默认为：12345678"
        Me.TextBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.BackColor = System.Drawing.Color.White
        Me.TextBox1.BackgroundImage = CType(resources.GetObject("TextBox1.BackgroundImage"), System.Drawing.Image)
        Me.TextBox1.Location = New System.Drawing.Point(525, 464)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(297, 30)
        Me.TextBox1.TabIndex = 3
        '
        'WebBox1
        '
        Me.WebBox1._BoderColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.WebBox1._NewWindow = False
        Me.WebBox1._ShowBar = False
        Me.WebBox1._Url = "http://www.sample-site.example/insoft/rushdomain.asp"
        Me.WebBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WebBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer), CType(CType(221, Byte), Integer))
        Me.WebBox1.Location = New System.Drawing.Point(0, 0)
        Me.WebBox1.Name = "WebBox1"
        Me.WebBox1.Size = New System.Drawing.Size(822, 343)
        Me.WebBox1.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(525, 396)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(179, 12)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "CN类域名于次日4：00-5：00删除"
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(525, 419)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(293, 12)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "其他域名于次日夏令3：00-4：00冬令2：00-3：00删除"
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(525, 443)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(209, 12)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "数据进度：总数据（_），可抢注（_）"
        '
        'RushDo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ComboBox2)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.MyButton3)
        Me.Controls.Add(Me.MyButton2)
        Me.Controls.Add(Me.MyButton1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.WebBox1)
        Me.Name = "RushDo"
        Me.Size = New System.Drawing.Size(822, 529)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents WebBox1 As RenteRix.WebBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents PrintWindow1 As RenteRix.PrintWindow
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents TextBox1 As RenteRix.TextBox
    Friend WithEvents MyButton1 As RenteRix.MyButton
    Friend WithEvents MyButton2 As RenteRix.MyButton
    Friend WithEvents MyButton3 As RenteRix.MyButton
    Friend WithEvents ComboBox1 As RenteRix.ComboBox
    Friend WithEvents ComboBox2 As RenteRix.ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label1 As Label
End Class
