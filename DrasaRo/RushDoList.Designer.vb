<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RushDoList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RushDoList))
        Me.MyButton3 = New RenteRix.MyButton
        Me.MyButton2 = New RenteRix.MyButton
        Me.TextBox1 = New RenteRix.TextBox
        Me.MyButton1 = New RenteRix.MyButton
        Me.GridView1 = New RenteRix.GridView
        Me.SuspendLayout()
        '
        'MyButton3
        '
        Me.MyButton3._Ico = CType(resources.GetObject("MyButton3._Ico"), System.Drawing.Image)
        Me.MyButton3._ShowIco = True
        Me.MyButton3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MyButton3.BackgroundImage = CType(resources.GetObject("MyButton3.BackgroundImage"), System.Drawing.Image)
        Me.MyButton3.Location = New System.Drawing.Point(579, 436)
        Me.MyButton3.Name = "MyButton3"
        Me.MyButton3.Size = New System.Drawing.Size(75, 34)
        Me.MyButton3.TabIndex = 4
        Me.MyButton3.TextStr = "刷新"
        '
        'MyButton2
        '
        Me.MyButton2._Ico = CType(resources.GetObject("MyButton2._Ico"), System.Drawing.Image)
        Me.MyButton2._ShowIco = True
        Me.MyButton2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MyButton2.BackgroundImage = CType(resources.GetObject("MyButton2.BackgroundImage"), System.Drawing.Image)
        Me.MyButton2.Location = New System.Drawing.Point(494, 436)
        Me.MyButton2.Name = "MyButton2"
        Me.MyButton2.Size = New System.Drawing.Size(79, 34)
        Me.MyButton2.TabIndex = 3
        Me.MyButton2.TextStr = "添加"
        '
        'TextBox1
        '
        Me.TextBox1._defaultTxt = ""
        Me.TextBox1._Ico = Nothing
        Me.TextBox1._IsPassword = False
        Me.TextBox1._OneLine = True
        Me.TextBox1._ShowIco = False
        Me.TextBox1._Text = ""
        Me.TextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.BackColor = System.Drawing.Color.White
        Me.TextBox1.BackgroundImage = CType(resources.GetObject("TextBox1.BackgroundImage"), System.Drawing.Image)
        Me.TextBox1.Location = New System.Drawing.Point(90, 436)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(398, 34)
        Me.TextBox1.TabIndex = 2
        '
        'MyButton1
        '
        Me.MyButton1._Ico = CType(resources.GetObject("MyButton1._Ico"), System.Drawing.Image)
        Me.MyButton1._ShowIco = True
        Me.MyButton1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.MyButton1.BackgroundImage = CType(resources.GetObject("MyButton1.BackgroundImage"), System.Drawing.Image)
        Me.MyButton1.Location = New System.Drawing.Point(0, 436)
        Me.MyButton1.Name = "MyButton1"
        Me.MyButton1.Size = New System.Drawing.Size(84, 34)
        Me.MyButton1.TabIndex = 1
        Me.MyButton1.TextStr = "导入"
        '
        'GridView1
        '
        Me.GridView1._SetHead = Nothing
        Me.GridView1._ShowBar = False
        Me.GridView1._TabLi = CType(resources.GetObject("GridView1._TabLi"), System.Collections.ArrayList)
        Me.GridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top _
                    Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GridView1.BackColor = System.Drawing.Color.White
        Me.GridView1.BackgroundImage = CType(resources.GetObject("GridView1.BackgroundImage"), System.Drawing.Image)
        Me.GridView1.IsVip = False
        Me.GridView1.Location = New System.Drawing.Point(0, 0)
        Me.GridView1.Name = "GridView1"
        Me.GridView1.Padding = New System.Windows.Forms.Padding(1)
        Me.GridView1.Size = New System.Drawing.Size(654, 430)
        Me.GridView1.T_Width = 150
        Me.GridView1.TabIndex = 0
        '
        'RushDoList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.MyButton3)
        Me.Controls.Add(Me.MyButton2)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.MyButton1)
        Me.Controls.Add(Me.GridView1)
        Me.Name = "RushDoList"
        Me.Size = New System.Drawing.Size(654, 473)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GridView1 As RenteRix.GridView
    Friend WithEvents MyButton1 As RenteRix.MyButton
    Friend WithEvents TextBox1 As RenteRix.TextBox
    Friend WithEvents MyButton2 As RenteRix.MyButton
    Friend WithEvents MyButton3 As RenteRix.MyButton

End Class
