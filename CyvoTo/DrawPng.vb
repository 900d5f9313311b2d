' Renders an update picture and hands it out through Return_Pic. The picture is a background, a
' progress strip cropped to the percentage, and the file name and percentage text. Mw and Mh
' follow the current background and size the output bitmap; the _PoBg setter keeps them in step.
' DrawUpdate disposes the image right after raising the event, so handlers must copy it or finish
' with it before they return. Only the (file name, percent) constructor sets ProStr, so the other
' constructors draw 0%.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Public Class DrawPng
    Private BgPic As Image
    Private TempB As Image
    Private GetStr As String
    Private LiNum As Integer = 8
    Private LiWi As Integer = 18
    Private Lih As Integer = 12
    Private PoRun As Boolean = True
    Private RunImg As Image
    Private RunBg As Image
    Private Mw As Integer = 100
    Private Mh As Integer = 50
    Private Mx As Integer = -100
    Private BuyEd As Boolean = False
    Private RunEd As Boolean = False
    Private IsClose As Boolean = False
    Private FileName As String = "FenmetraSoft"
    Private ProStr As Integer = 0

    Public Property _Close As Boolean
        Get
            Return IsClose
        End Get
        Set(ByVal value As Boolean)
            IsClose = value
        End Set
    End Property
    Public Property _RunEd As Boolean
        Get
            Return RunEd
        End Get
        Set(ByVal value As Boolean)
            RunEd = value
        End Set
    End Property
    Public Property _PoRun As Boolean
        Get
            Return PoRun
        End Get
        Set(ByVal value As Boolean)
            PoRun = value
        End Set
    End Property

    Public Property _Mx As Integer
        Get
            Return Mx
        End Get
        Set(ByVal value As Integer)
            Mx = value
        End Set
    End Property

    '设置背景
    Public Property _PoBg As Image
        Get
            Return BgPic
        End Get
        Set(ByVal value As Image)
            ' Assigning Nothing stores it, and the Width access then throws; the empty Catch keeps
            ' the earlier Mw and Mh.
            Try
                BgPic = value
                Mw = BgPic.Width
                Mh = BgPic.Height
            Catch ex As Exception

            End Try
        End Set
    End Property
    '获取文字
    Public Property _GetStr As String
        Get
            Return GetStr
        End Get
        Set(ByVal value As String)
            GetStr = value
        End Set
    End Property
    Public Event Return_Pic(ByVal img As Image)

    '构造更新
    Public Sub New(ByVal _FileName As String, ByVal _ProStr As Integer)
        FileName = _FileName
        ProStr = _ProStr
        BgPic = My.Resources.UpdateBg
        Mw = BgPic.Width
        Mh = BgPic.Height
    End Sub

    '构造原型
    Public Sub New(ByVal bg As Image, ByVal str As String)
        BgPic = bg
        GetStr = str
        TempB = bg
        Mw = bg.Width
        Mh = bg.Height
    End Sub
    Public Sub New(ByVal Bg As Image, ByVal str As String, ByVal Isbuy As Boolean, ByVal isRun As Boolean)
        BgPic = Bg
        GetStr = str
        Mw = Bg.Width
        Mh = Bg.Height
        BuyEd = Isbuy
        RunEd = isRun
    End Sub

    '生成更新图
    Public Sub DrawUpdate()
        Dim img As Image = DrawUp()
        RaiseEvent Return_Pic(img)
        img.Dispose()
    End Sub

    ''' <summary>
    ''' Source and destination rectangles are equal, so the background and the strip are copied
    ''' pixel for pixel without scaling.
    ''' </summary>
    Private Function DrawUp() As Image
        Dim Result As New Bitmap(Mw, Mh, PixelFormat.Format32bppArgb)
        Try
            Dim g As Graphics = Graphics.FromImage(Result)
            g.SmoothingMode = SmoothingMode.AntiAlias
            Dim sRect As New Rectangle(0, 0, Mw, Mh)
            Dim dRect As New Rectangle(0, 0, Mw, Mh)
            '下包
            g.DrawImage(BgPic, dRect, sRect, GraphicsUnit.Pixel)
            '进度
            Dim ProBar As Image = My.Resources.ProBar
            ' The strip width is 40 plus 3.62 per percent, rounded to Integer. 0% gives 40, 50%
            ' gives 221 and 100% gives 402. The left part of ProBar is shown over the full height.
            Dim PorW As Integer = 40 + ProStr * 3.62
            g.DrawImage(ProBar, New Rectangle(0, 0, PorW, Mh), New Rectangle(0, 0, PorW, Mh), GraphicsUnit.Pixel)
            '输出文字
            Dim mFont As New Font("", 9)
            Dim BrushBk As New SolidBrush(Color.Black)
            Dim stringFormat As New StringFormat
            stringFormat.LineAlignment = StringAlignment.Center
            ' The text boxes sit at fixed pixel positions (x 45 to 410, y 87 to 111) whatever Mw
            ' and Mh are, and are centred vertically by LineAlignment.
            g.DrawString(FileName, mFont, BrushBk, (New RectangleF(45, 87, 325, 24)), stringFormat)
            g.DrawString(ProStr & "%", mFont, BrushBk, (New RectangleF(370, 87, 40, 24)), stringFormat)
            g.Dispose()
        Catch ex As Exception
            ' Any drawing error is swallowed and the partly drawn bitmap is still returned.
            ex = Nothing
        End Try
        Return Result
    End Function
End Class
