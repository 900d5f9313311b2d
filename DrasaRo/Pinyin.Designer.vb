<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Pinyin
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Pinyin))
        Me.ComboBar1 = New RenteRix.ComboBar()
        Me.MyButton1 = New RenteRix.MyButton()
        Me.ComboBox3 = New RenteRix.ComboBox()
        Me.ComboBox2 = New RenteRix.ComboBox()
        Me.ComboBox1 = New RenteRix.ComboBox()
        Me.GridView1 = New RenteRix.GridView()
        Me.SuspendLayout()
        '
        'ComboBar1
        '
        Me.ComboBar1._AllData = CType(resources.GetObject("ComboBar1._AllData"),System.Collections.Generic.List(Of String))
        Me.ComboBar1._LiHeight = 28
        Me.ComboBar1._MaxHeight = 320
        Me.ComboBar1._MinHeight = 32
        Me.ComboBar1._NullStr = "选择域名后缀"
        Me.ComboBar1._OnlyOne = false
        Me.ComboBar1._SelectLi = CType(resources.GetObject("ComboBar1._SelectLi"),System.Collections.Generic.List(Of Integer))
        Me.ComboBar1._SelectStr = "选择域名后缀  "
        Me.ComboBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.ComboBar1.Location = New System.Drawing.Point(474, 0)
        Me.ComboBar1.Name = "ComboBar1"
        Me.ComboBar1.Size = New System.Drawing.Size(352, 32)
        Me.ComboBar1.TabIndex = 5
        '
        'MyButton1
        '
        Me.MyButton1._Ico = Nothing
        Me.MyButton1._ShowIco = false
        Me.MyButton1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.MyButton1.BackgroundImage = CType(resources.GetObject("MyButton1.BackgroundImage"),System.Drawing.Image)
        Me.MyButton1.Location = New System.Drawing.Point(832, 0)
        Me.MyButton1.Name = "MyButton1"
        Me.MyButton1.Size = New System.Drawing.Size(100, 32)
        Me.MyButton1.TabIndex = 4
        Me.MyButton1.TextStr = "开始"
        '
        'ComboBox3
        '
        Me.ComboBox3._AllData = CType(resources.GetObject("ComboBox3._AllData"),System.Collections.Generic.List(Of String))
        Me.ComboBox3._LiHeight = 28
        Me.ComboBox3._MaxHeight = 320
        Me.ComboBox3._MinHeight = 32
        Me.ComboBox3._NullStr = "AB"
        Me.ComboBox3._OnlyOne = false
        Me.ComboBox3._SelectLi = CType(resources.GetObject("ComboBox3._SelectLi"),System.Collections.Generic.List(Of Integer))
        Me.ComboBox3._SelectStr = "AB  "
        Me.ComboBox3.Location = New System.Drawing.Point(320, 0)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(148, 32)
        Me.ComboBox3.TabIndex = 3
        '
        'ComboBox2
        '
        Me.ComboBox2._AllData = CType(resources.GetObject("ComboBox2._AllData"),System.Collections.Generic.List(Of String))
        Me.ComboBox2._LiHeight = 28
        Me.ComboBox2._MaxHeight = 320
        Me.ComboBox2._MinHeight = 32
        Me.ComboBox2._NullStr = "长度"
        Me.ComboBox2._OnlyOne = false
        Me.ComboBox2._SelectLi = CType(resources.GetObject("ComboBox2._SelectLi"),System.Collections.Generic.List(Of Integer))
        Me.ComboBox2._SelectStr = "长度  "
        Me.ComboBox2.Location = New System.Drawing.Point(159, 0)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(155, 32)
        Me.ComboBox2.TabIndex = 2
        '
        'ComboBox1
        '
        Me.ComboBox1._AllData = CType(resources.GetObject("ComboBox1._AllData"),System.Collections.Generic.List(Of String))
        Me.ComboBox1._LiHeight = 28
        Me.ComboBox1._MaxHeight = 320
        Me.ComboBox1._MinHeight = 32
        Me.ComboBox1._NullStr = "长度"
        Me.ComboBox1._OnlyOne = false
        Me.ComboBox1._SelectLi = CType(resources.GetObject("ComboBox1._SelectLi"),System.Collections.Generic.List(Of Integer))
        Me.ComboBox1._SelectStr = "长度  "
        Me.ComboBox1.Location = New System.Drawing.Point(0, 0)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(153, 32)
        Me.ComboBox1.TabIndex = 1
        '
        'GridView1
        '
        Me.GridView1._SetHead = Nothing
        Me.GridView1._TabLi = CType(resources.GetObject("GridView1._TabLi"),System.Collections.ArrayList)
        Me.GridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.GridView1.BackColor = System.Drawing.Color.White
        Me.GridView1.BackgroundImage = CType(resources.GetObject("GridView1.BackgroundImage"),System.Drawing.Image)
        Me.GridView1.IsVip = false
        Me.GridView1.Location = New System.Drawing.Point(0, 38)
        Me.GridView1.Name = "GridView1"
        Me.GridView1.Padding = New System.Windows.Forms.Padding(1)
        Me.GridView1.Size = New System.Drawing.Size(932, 534)
        Me.GridView1.T_Width = 150
        Me.GridView1.TabIndex = 0
        '
        'Pinyin
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ComboBar1)
        Me.Controls.Add(Me.MyButton1)
        Me.Controls.Add(Me.ComboBox3)
        Me.Controls.Add(Me.ComboBox2)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.GridView1)
        Me.Name = "Pinyin"
        Me.Size = New System.Drawing.Size(932, 575)
        Me.ResumeLayout(false)

    End Sub
    Friend WithEvents GridView1 As RenteRix.GridView
    Friend WithEvents ComboBox1 As RenteRix.ComboBox
    Friend WithEvents ComboBox2 As RenteRix.ComboBox
    Friend WithEvents ComboBox3 As RenteRix.ComboBox
    Friend WithEvents MyButton1 As RenteRix.MyButton
    Friend WithEvents ComboBar1 As RenteRix.ComboBar
End Class
