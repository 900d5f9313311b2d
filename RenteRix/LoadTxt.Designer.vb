<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LoadTxt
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LoadTxt))
        Me.MyButton1 = New RenteRix.MyButton()
        Me.TextBox1 = New RenteRix.TextBox()
        Me.SuspendLayout()
        '
        'MyButton1
        '
        Me.MyButton1._Ico = Global.RenteRix.My.Resources.Resources.indent_increase_icon_24
        Me.MyButton1._ShowIco = True
        Me.MyButton1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MyButton1.Location = New System.Drawing.Point(417, 0)
        Me.MyButton1.Name = "MyButton1"
        Me.MyButton1.Size = New System.Drawing.Size(77, 28)
        Me.MyButton1.TabIndex = 1
        Me.MyButton1.TextStr = "导入"
        '
        'TextBox1
        '
        Me.TextBox1._defaultTxt = ""
        Me.TextBox1._Ico = Nothing
        Me.TextBox1._IsPassword = False
        Me.TextBox1._IsRich = False
        Me.TextBox1._Lines = -1
        Me.TextBox1._OneLine = True
        Me.TextBox1._ShowIco = False
        Me.TextBox1._Text = ""
        Me.TextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.BackColor = System.Drawing.Color.White
        Me.TextBox1.BackgroundImage = CType(resources.GetObject("TextBox1.BackgroundImage"), System.Drawing.Image)
        Me.TextBox1.Location = New System.Drawing.Point(0, 0)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(411, 28)
        Me.TextBox1.TabIndex = 0
        '
        'LoadTxt
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.MyButton1)
        Me.Controls.Add(Me.TextBox1)
        Me.Name = "LoadTxt"
        Me.Size = New System.Drawing.Size(494, 28)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TextBox1 As RenteRix.TextBox
    Friend WithEvents MyButton1 As RenteRix.MyButton

End Class
