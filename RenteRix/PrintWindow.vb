' A scrolling log view: AddNewLi appends a line and trims the list to what fits the control's
' height. DrawLi then repaints every kept line into PictureBox1, newest at the top, each in its
' own band of LiHeight pixels.
Imports System
Imports System.Drawing.Imaging
Public Class PrintWindow
    Private StrLi As String = "", StrArr As New List(Of String), LiHeight As Integer = 24, LiNum As Integer = 1
    Public Property _LiH As Integer
        Get
            Return LiHeight
        End Get
        Set(ByVal value As Integer)
            LiHeight = value
        End Set
    End Property

    Private Sub PrintWindow_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Public Sub AddNewLi(ByVal li As String)
        StrArr.Add(li)
        ' One more line than fully fits is kept: a height of 100 with LiHeight 24 gives
        ' Int(4.17)+1 = 5, so the oldest, lowest-index entries beyond the newest five are removed.
        LiNum = Int(Me.Height / LiHeight) + 1
        Dim I As Integer = 0
        For d As Integer = StrArr.Count - 1 To 0 Step -1
            I += 1
            If I > LiNum Then
                StrArr.RemoveAt(d)
            End If
        Next
        DrawLi()
    End Sub

    Private Sub DrawLi()
        Dim MyW As Integer = Me.Width, MyH As Integer = Me.Height
        Dim b As New Bitmap(MyW, MyH, Imaging.PixelFormat.Format32bppArgb)
        Dim g As Graphics = Graphics.FromImage(b)
        g.Clear(Color.White)
        Dim f As New Font(Me.Font.FontFamily, Me.Font.Size)
        Dim p As New SolidBrush(Color.Black)
        Dim format As New StringFormat
        format.LineAlignment = StringAlignment.Center
        Dim OffY As Integer = 0
        For d As Integer = StrArr.Count - 1 To 0 Step -1
            g.DrawString(StrArr(d).ToString, f, p, New RectangleF(0, LiHeight * OffY, MyW, LiHeight), format)
            OffY += 1
        Next
        PictureBox1.Image = b
    End Sub
End Class
