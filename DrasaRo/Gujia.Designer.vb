<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Gujia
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Gujia))
        Me.GridView1 = New RenteRix.GridView()
        Me.TextBox1 = New RenteRix.TextBox()
        Me.MyButton2 = New RenteRix.MyButton()
        Me.MyButton1 = New RenteRix.MyButton()
        Me.SuspendLayout()
        '
        'GridView1
        '
        Me.GridView1._SetHead = Nothing
        Me.GridView1._ShowBar = False
        Me.GridView1._TabLi = CType(resources.GetObject("GridView1._TabLi"), System.Collections.ArrayList)
        Me.GridView1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GridView1.BackColor = System.Drawing.Color.White
        Me.GridView1.BackgroundImage = CType(resources.GetObject("GridView1.BackgroundImage"), System.Drawing.Image)
        Me.GridView1.IsVip = False
        Me.GridView1.Location = New System.Drawing.Point(305, 0)
        Me.GridView1.Name = "GridView1"
        Me.GridView1.Padding = New System.Windows.Forms.Padding(1)
        Me.GridView1.Size = New System.Drawing.Size(495, 545)
        Me.GridView1.T_Width = 150
        Me.GridView1.TabIndex = 0
        '
        'TextBox1
        '
        Me.TextBox1._defaultTxt = ""
        Me.TextBox1._Ico = Nothing
        Me.TextBox1._IsPassword = False
        Me.TextBox1._OneLine = False
        Me.TextBox1._ShowIco = False
        Me.TextBox1._Text = ""
        Me.TextBox1.BackColor = System.Drawing.Color.White
        Me.TextBox1.BackgroundImage = CType(resources.GetObject("TextBox1.BackgroundImage"), System.Drawing.Image)
        Me.TextBox1.Location = New System.Drawing.Point(0, 0)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(289, 500)
        Me.TextBox1.TabIndex = 1
        '
        'MyButton2
        '
        Me.MyButton2._Ico = Nothing
        Me.MyButton2._ShowIco = False
        Me.MyButton2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.MyButton2.BackgroundImage = CType(resources.GetObject("MyButton2.BackgroundImage"), System.Drawing.Image)
        Me.MyButton2.Location = New System.Drawing.Point(137, 516)
        Me.MyButton2.Name = "MyButton2"
        Me.MyButton2.Size = New System.Drawing.Size(152, 32)
        Me.MyButton2.TabIndex = 6
        Me.MyButton2.TextStr = "开始估价"
        '
        'MyButton1
        '
        Me.MyButton1._Ico = Nothing
        Me.MyButton1._ShowIco = False
        Me.MyButton1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.MyButton1.BackgroundImage = CType(resources.GetObject("MyButton1.BackgroundImage"), System.Drawing.Image)
        Me.MyButton1.Location = New System.Drawing.Point(0, 516)
        Me.MyButton1.Name = "MyButton1"
        Me.MyButton1.Size = New System.Drawing.Size(131, 32)
        Me.MyButton1.TabIndex = 5
        Me.MyButton1.TextStr = "导入列表"
        '
        'Gujia
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.MyButton2)
        Me.Controls.Add(Me.MyButton1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.GridView1)
        Me.Name = "Gujia"
        Me.Size = New System.Drawing.Size(803, 548)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GridView1 As RenteRix.GridView
    Friend WithEvents TextBox1 As RenteRix.TextBox
    Friend WithEvents MyButton2 As RenteRix.MyButton
    Friend WithEvents MyButton1 As RenteRix.MyButton

End Class
