<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Baidu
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Baidu))
        Me.ComboBar1 = New RenteRix.ComboBox()
        Me.ComboBar2 = New RenteRix.ComboBox()
        Me.ComboBar3 = New RenteRix.ComboBox()
        Me.ComboBar4 = New RenteRix.ComboBar()
        Me.MyButton1 = New RenteRix.MyButton()
        Me.GridView1 = New RenteRix.GridView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'ComboBar1
        '
        Me.ComboBar1._AllData = CType(resources.GetObject("ComboBar1._AllData"), System.Collections.Generic.List(Of String))
        Me.ComboBar1._LiHeight = 28
        Me.ComboBar1._MaxHeight = 320
        Me.ComboBar1._MinHeight = 32
        Me.ComboBar1._NullStr = "选择查询方式"
        Me.ComboBar1._OnlyOne = True
        Me.ComboBar1._SelectLi = CType(resources.GetObject("ComboBar1._SelectLi"), System.Collections.Generic.List(Of Integer))
        Me.ComboBar1._SelectStr = "选择查询方式  "
        Me.ComboBar1.Location = New System.Drawing.Point(3, 3)
        Me.ComboBar1.Name = "ComboBar1"
        Me.ComboBar1.Size = New System.Drawing.Size(120, 32)
        Me.ComboBar1.TabIndex = 0
        '
        'ComboBar2
        '
        Me.ComboBar2._AllData = CType(resources.GetObject("ComboBar2._AllData"), System.Collections.Generic.List(Of String))
        Me.ComboBar2._LiHeight = 28
        Me.ComboBar2._MaxHeight = 320
        Me.ComboBar2._MinHeight = 32
        Me.ComboBar2._NullStr = "选择数据类型"
        Me.ComboBar2._OnlyOne = True
        Me.ComboBar2._SelectLi = CType(resources.GetObject("ComboBar2._SelectLi"), System.Collections.Generic.List(Of Integer))
        Me.ComboBar2._SelectStr = "选择数据类型  "
        Me.ComboBar2.Location = New System.Drawing.Point(129, 3)
        Me.ComboBar2.Name = "ComboBar2"
        Me.ComboBar2.Size = New System.Drawing.Size(115, 32)
        Me.ComboBar2.TabIndex = 1
        '
        'ComboBar3
        '
        Me.ComboBar3._AllData = CType(resources.GetObject("ComboBar3._AllData"), System.Collections.Generic.List(Of String))
        Me.ComboBar3._LiHeight = 28
        Me.ComboBar3._MaxHeight = 320
        Me.ComboBar3._MinHeight = 32
        Me.ComboBar3._NullStr = "选择字符长度"
        Me.ComboBar3._OnlyOne = False
        Me.ComboBar3._SelectLi = CType(resources.GetObject("ComboBar3._SelectLi"), System.Collections.Generic.List(Of Integer))
        Me.ComboBar3._SelectStr = "选择字符长度  "
        Me.ComboBar3.Location = New System.Drawing.Point(250, 3)
        Me.ComboBar3.Name = "ComboBar3"
        Me.ComboBar3.Size = New System.Drawing.Size(175, 32)
        Me.ComboBar3.TabIndex = 2
        '
        'ComboBar4
        '
        Me.ComboBar4._AllData = CType(resources.GetObject("ComboBar4._AllData"), System.Collections.Generic.List(Of String))
        Me.ComboBar4._LiHeight = 28
        Me.ComboBar4._MaxHeight = 320
        Me.ComboBar4._MinHeight = 32
        Me.ComboBar4._NullStr = "选择域名后缀"
        Me.ComboBar4._OnlyOne = False
        Me.ComboBar4._SelectLi = CType(resources.GetObject("ComboBar4._SelectLi"), System.Collections.Generic.List(Of Integer))
        Me.ComboBar4._SelectStr = "选择域名后缀  "
        Me.ComboBar4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboBar4.Location = New System.Drawing.Point(431, 3)
        Me.ComboBar4.Name = "ComboBar4"
        Me.ComboBar4.Size = New System.Drawing.Size(246, 32)
        Me.ComboBar4.TabIndex = 3
        '
        'MyButton1
        '
        Me.MyButton1._Ico = Global.DrasaRo.My.Resources.Resources.search32
        Me.MyButton1._ShowIco = True
        Me.MyButton1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MyButton1.BackgroundImage = CType(resources.GetObject("MyButton1.BackgroundImage"), System.Drawing.Image)
        Me.MyButton1.Location = New System.Drawing.Point(683, 5)
        Me.MyButton1.Name = "MyButton1"
        Me.MyButton1.Size = New System.Drawing.Size(95, 30)
        Me.MyButton1.TabIndex = 4
        Me.MyButton1.TextStr = "开始查询"
        '
        'GridView1
        '
        Me.GridView1._SetHead = Nothing
        Me.GridView1._TabLi = CType(resources.GetObject("GridView1._TabLi"), System.Collections.ArrayList)
        Me.GridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridView1.BackColor = System.Drawing.Color.White
        Me.GridView1.BackgroundImage = CType(resources.GetObject("GridView1.BackgroundImage"), System.Drawing.Image)
        Me.GridView1.IsVip = False
        Me.GridView1.Location = New System.Drawing.Point(3, 41)
        Me.GridView1.Name = "GridView1"
        Me.GridView1.Padding = New System.Windows.Forms.Padding(1)
        Me.GridView1.Size = New System.Drawing.Size(775, 496)
        Me.GridView1.T_Width = 150
        Me.GridView1.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Label1.Location = New System.Drawing.Point(3, 540)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(775, 25)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "进度："
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Baidu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.MyButton1)
        Me.Controls.Add(Me.ComboBar4)
        Me.Controls.Add(Me.ComboBar3)
        Me.Controls.Add(Me.ComboBar2)
        Me.Controls.Add(Me.ComboBar1)
        Me.Controls.Add(Me.GridView1)
        Me.Name = "Baidu"
        Me.Size = New System.Drawing.Size(781, 565)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ComboBar1 As RenteRix.ComboBox
    Friend WithEvents ComboBar2 As RenteRix.ComboBox
    Friend WithEvents ComboBar3 As RenteRix.ComboBox
    Friend WithEvents ComboBar4 As RenteRix.ComboBar
    Friend WithEvents MyButton1 As RenteRix.MyButton
    Friend WithEvents GridView1 As RenteRix.GridView
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
