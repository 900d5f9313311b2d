<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class asso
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(asso))
        Me.TextBox1 = New RenteRix.TextBox()
        Me.ComboBar1 = New RenteRix.ComboBar()
        Me.MyButton1 = New RenteRix.MyButton()
        Me.GridView1 = New RenteRix.GridView()
        Me.SuspendLayout()
        '
        'TextBox1
        '
        Me.TextBox1._defaultTxt = ""
        Me.TextBox1._Ico = Nothing
        Me.TextBox1._IsPassword = False
        Me.TextBox1._OneLine = True
        Me.TextBox1._ShowIco = False
        Me.TextBox1._Text = ""
        Me.TextBox1.BackColor = System.Drawing.Color.White
        Me.TextBox1.BackgroundImage = CType(resources.GetObject("TextBox1.BackgroundImage"), System.Drawing.Image)
        Me.TextBox1.Location = New System.Drawing.Point(0, 3)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(349, 32)
        Me.TextBox1.TabIndex = 0
        '
        'ComboBar1
        '
        Me.ComboBar1._AllData = CType(resources.GetObject("ComboBar1._AllData"), System.Collections.Generic.List(Of String))
        Me.ComboBar1._LiHeight = 28
        Me.ComboBar1._MaxHeight = 320
        Me.ComboBar1._MinHeight = 32
        Me.ComboBar1._NullStr = "选择域名后缀"
        Me.ComboBar1._OnlyOne = False
        Me.ComboBar1._SelectLi = CType(resources.GetObject("ComboBar1._SelectLi"), System.Collections.Generic.List(Of Integer))
        Me.ComboBar1._SelectStr = "选择域名后缀  "
        Me.ComboBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboBar1.Location = New System.Drawing.Point(355, 3)
        Me.ComboBar1.Name = "ComboBar1"
        Me.ComboBar1.Size = New System.Drawing.Size(279, 32)
        Me.ComboBar1.TabIndex = 1
        '
        'MyButton1
        '
        Me.MyButton1._Ico = Nothing
        Me.MyButton1._ShowIco = False
        Me.MyButton1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MyButton1.BackgroundImage = CType(resources.GetObject("MyButton1.BackgroundImage"), System.Drawing.Image)
        Me.MyButton1.Location = New System.Drawing.Point(640, 3)
        Me.MyButton1.Name = "MyButton1"
        Me.MyButton1.Size = New System.Drawing.Size(201, 31)
        Me.MyButton1.TabIndex = 2
        Me.MyButton1.TextStr = "开始"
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
        Me.GridView1.Location = New System.Drawing.Point(0, 41)
        Me.GridView1.Name = "GridView1"
        Me.GridView1.Padding = New System.Windows.Forms.Padding(1)
        Me.GridView1.Size = New System.Drawing.Size(841, 453)
        Me.GridView1.T_Width = 150
        Me.GridView1.TabIndex = 3
        '
        'asso
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ComboBar1)
        Me.Controls.Add(Me.GridView1)
        Me.Controls.Add(Me.MyButton1)
        Me.Controls.Add(Me.TextBox1)
        Me.Name = "asso"
        Me.Size = New System.Drawing.Size(841, 494)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TextBox1 As RenteRix.TextBox
    Friend WithEvents ComboBar1 As RenteRix.ComboBar
    Friend WithEvents MyButton1 As RenteRix.MyButton
    Friend WithEvents GridView1 As RenteRix.GridView

End Class
