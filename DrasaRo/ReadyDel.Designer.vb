<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReadyDel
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

    '注意:  以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReadyDel))
        Me.TagLabel = New System.Windows.Forms.Label()
        Me.MyButton1 = New RenteRix.MyButton()
        Me.ComboBox4 = New RenteRix.ComboBox()
        Me.ComboBox3 = New RenteRix.ComboBox()
        Me.ComboBox2 = New RenteRix.ComboBox()
        Me.ComboBox1 = New RenteRix.ComboBox()
        Me.GridView1 = New RenteRix.GridView()
        Me.SuspendLayout()
        '
        'TagLabel
        '
        Me.TagLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TagLabel.Location = New System.Drawing.Point(3, 486)
        Me.TagLabel.Name = "TagLabel"
        Me.TagLabel.Size = New System.Drawing.Size(889, 18)
        Me.TagLabel.TabIndex = 6
        Me.TagLabel.Text = "检索信息："
        Me.TagLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MyButton1
        '
        Me.MyButton1._Ico = Nothing
        Me.MyButton1._ShowIco = False
        Me.MyButton1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MyButton1.BackgroundImage = CType(resources.GetObject("MyButton1.BackgroundImage"), System.Drawing.Image)
        Me.MyButton1.Location = New System.Drawing.Point(771, 0)
        Me.MyButton1.Name = "MyButton1"
        Me.MyButton1.Size = New System.Drawing.Size(121, 32)
        Me.MyButton1.TabIndex = 5
        Me.MyButton1.TextStr = "检索"
        '
        'ComboBox4
        '
        Me.ComboBox4._AllData = CType(resources.GetObject("ComboBox4._AllData"), System.Collections.Generic.List(Of String))
        Me.ComboBox4._LiHeight = 28
        Me.ComboBox4._MaxHeight = 320
        Me.ComboBox4._MinHeight = 32
        Me.ComboBox4._NullStr = "请选择域名后缀"
        Me.ComboBox4._OnlyOne = False
        Me.ComboBox4._SelectLi = CType(resources.GetObject("ComboBox4._SelectLi"), System.Collections.Generic.List(Of Integer))
        Me.ComboBox4._SelectStr = "请选择域名后缀  "
        Me.ComboBox4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboBox4.Location = New System.Drawing.Point(528, 0)
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.Size = New System.Drawing.Size(237, 32)
        Me.ComboBox4.TabIndex = 4
        '
        'ComboBox3
        '
        Me.ComboBox3._AllData = CType(resources.GetObject("ComboBox3._AllData"), System.Collections.Generic.List(Of String))
        Me.ComboBox3._LiHeight = 28
        Me.ComboBox3._MaxHeight = 320
        Me.ComboBox3._MinHeight = 32
        Me.ComboBox3._NullStr = "请选择域名类型"
        Me.ComboBox3._OnlyOne = False
        Me.ComboBox3._SelectLi = CType(resources.GetObject("ComboBox3._SelectLi"), System.Collections.Generic.List(Of Integer))
        Me.ComboBox3._SelectStr = "请选择域名类型  "
        Me.ComboBox3.Location = New System.Drawing.Point(391, 0)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(131, 32)
        Me.ComboBox3.TabIndex = 3
        '
        'ComboBox2
        '
        Me.ComboBox2._AllData = CType(resources.GetObject("ComboBox2._AllData"), System.Collections.Generic.List(Of String))
        Me.ComboBox2._LiHeight = 28
        Me.ComboBox2._MaxHeight = 320
        Me.ComboBox2._MinHeight = 32
        Me.ComboBox2._NullStr = "请选择域名长度"
        Me.ComboBox2._OnlyOne = False
        Me.ComboBox2._SelectLi = CType(resources.GetObject("ComboBox2._SelectLi"), System.Collections.Generic.List(Of Integer))
        Me.ComboBox2._SelectStr = "请选择域名长度  "
        Me.ComboBox2.Location = New System.Drawing.Point(137, 0)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(248, 32)
        Me.ComboBox2.TabIndex = 2
        '
        'ComboBox1
        '
        Me.ComboBox1._AllData = CType(resources.GetObject("ComboBox1._AllData"), System.Collections.Generic.List(Of String))
        Me.ComboBox1._LiHeight = 28
        Me.ComboBox1._MaxHeight = 320
        Me.ComboBox1._MinHeight = 32
        Me.ComboBox1._NullStr = "请选择删除日期"
        Me.ComboBox1._OnlyOne = False
        Me.ComboBox1._SelectLi = CType(resources.GetObject("ComboBox1._SelectLi"), System.Collections.Generic.List(Of Integer))
        Me.ComboBox1._SelectStr = "请选择删除日期  "
        Me.ComboBox1.Location = New System.Drawing.Point(0, 0)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(131, 32)
        Me.ComboBox1.TabIndex = 0
        '
        'GridView1
        '
        Me.GridView1._SetHead = Nothing
        Me.GridView1._ShowBar = True
        Me.GridView1._TabLi = CType(resources.GetObject("GridView1._TabLi"), System.Collections.ArrayList)
        Me.GridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridView1.BackColor = System.Drawing.Color.White
        Me.GridView1.BackgroundImage = CType(resources.GetObject("GridView1.BackgroundImage"), System.Drawing.Image)
        Me.GridView1.IsVip = False
        Me.GridView1.Location = New System.Drawing.Point(0, 38)
        Me.GridView1.Name = "GridView1"
        Me.GridView1.Padding = New System.Windows.Forms.Padding(1)
        Me.GridView1.Size = New System.Drawing.Size(892, 446)
        Me.GridView1.T_Width = 150
        Me.GridView1.TabIndex = 1
        '
        'ReadyDel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TagLabel)
        Me.Controls.Add(Me.MyButton1)
        Me.Controls.Add(Me.ComboBox4)
        Me.Controls.Add(Me.ComboBox3)
        Me.Controls.Add(Me.ComboBox2)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.GridView1)
        Me.Name = "ReadyDel"
        Me.Size = New System.Drawing.Size(895, 505)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ComboBox1 As RenteRix.ComboBox
    Friend WithEvents GridView1 As RenteRix.GridView
    Friend WithEvents ComboBox2 As RenteRix.ComboBox
    Friend WithEvents ComboBox3 As RenteRix.ComboBox
    Friend WithEvents ComboBox4 As RenteRix.ComboBox
    Friend WithEvents MyButton1 As RenteRix.MyButton
    Friend WithEvents TagLabel As System.Windows.Forms.Label

End Class
