Imports System
Imports System.Runtime.InteropServices
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Windows.Forms
Public Class PngForm

#Region "窗体移动所用"
    <DllImport("user32.dll", EntryPoint:="SendMessage")>
    Public Shared Function SendMessage(ByVal hWnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    End Function
    <DllImport("user32.dll", EntryPoint:="ReleaseCapture")>
    Public Shared Function ReleaseCapture() As Integer
    End Function
    Public Const WM_SysCommand As Integer = &H112
    Public Const WM_NCLBUTTONDOWN As Integer = &HA1
    Public Const SC_MOVE As Integer = &HF012
#End Region
    Public Declare Function SetParent Lib "user32" (ByVal hWndChild As IntPtr, ByVal hWndNewParent As IntPtr) As IntPtr
    ''' <summary>
    ''' After construction this holds op scaled to 0–255: op 50 gives 127.5, which rounds to 128. An
    ''' op above 100 gives more than 255 and overflows the Byte parameter of SetBitmap.
    ''' </summary>
    Dim MyOpacity As Integer = 100
    Dim NowPng As Bitmap
    Dim NowForm As Form
    Public Sub New(ByVal MyForm As Form, ByVal Image As Bitmap, ByVal op As Integer)
        NowForm = MyForm
        NowPng = Image
        ' The form is sized to the image so that the layered window covers exactly the bitmap.
        NowForm.Width = Image.Width
        NowForm.Height = Image.Height
        MyOpacity = op / 100 * 255
    End Sub
    Public Sub New(ByVal MyForm As Form, ByVal Path As String, ByVal op As Integer)
        NowForm = MyForm
        NowPng = Image.FromFile(Path)
        NowForm.Width = NowPng.Width
        NowForm.Height = NowPng.Height
        MyOpacity = op / 100 * 255
    End Sub
    ''' <summary>
    ''' 执行程序前，先执行其他代码
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub BgRun()
        SetBitmap(NowPng, MyOpacity)
        AddHandler NowForm.MouseDown, AddressOf NowForm_MouseDown
    End Sub
    ''' <summary>
    ''' 让窗体支持拖动
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub NowForm_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ReleaseCapture()
        ' wParam 2 is HTCAPTION, so Windows treats the press as a title-bar press and drags the
        ' window; ReleaseCapture above lets the system take over the mouse.
        SendMessage(NowForm.Handle, WM_NCLBUTTONDOWN, 2, 0)
    End Sub
    ''' <summary>
    ''' 设定支持透明背景的窗体
    ''' </summary>
    ''' <param name="bitmap"></param>
    ''' <param name="opacity"></param>
    ''' <remarks></remarks>
    Private Sub SetBitmap(ByVal bitmap As Bitmap, ByVal opacity As Byte)
        ' Only 32bpp ARGB bitmaps carry the per-pixel alpha that ULW_ALPHA uses. Other formats
        ' throw before any GDI handle is acquired.
        If (bitmap.PixelFormat <> PixelFormat.Format32bppArgb) Then
            Throw New ApplicationException("The bitmap must be 32ppp with alpha-channel.")
        End If
        Dim screenDc As IntPtr = Win32.GetDC(IntPtr.Zero)
        Dim memDc As IntPtr = Win32.CreateCompatibleDC(screenDc)
        Dim hBitmap As IntPtr = IntPtr.Zero
        Dim oldBitmap As IntPtr = IntPtr.Zero
        Try
            ' A GDI bitmap is created and selected into the memory DC, which then serves as the
            ' source surface for UpdateLayeredWindow.
            hBitmap = bitmap.GetHbitmap(Color.FromArgb(0))
            oldBitmap = Win32.SelectObject(memDc, hBitmap)
            Dim size As New Win32.Size(bitmap.Width, bitmap.Height)
            Dim pointSource As New Win32.Point(0, 0)
            ' Using the form's current Left and Top keeps the window where it is while its
            ' contents are replaced.
            Dim topPos As New Win32.Point(NowForm.Left, NowForm.Top)
            Dim blend As New Win32.BLENDFUNCTION()
            blend.BlendOp = Win32.AC_SRC_OVER
            blend.BlendFlags = 0
            ' The constant alpha scales every pixel's own alpha, so 255 keeps the image's alpha
            ' unchanged.
            blend.SourceConstantAlpha = opacity
            blend.AlphaFormat = Win32.AC_SRC_ALPHA
            Win32.UpdateLayeredWindow(NowForm.Handle, screenDc, topPos, size, memDc, _
               pointSource, 0, blend, Win32.ULW_ALPHA)
        Finally
            ' The cleanup runs even when UpdateLayeredWindow throws. The old bitmap is selected
            ' back before hBitmap is deleted, because a bitmap still selected into a DC should not
            ' be deleted.
            Win32.ReleaseDC(IntPtr.Zero, screenDc)
            If hBitmap <> IntPtr.Zero Then
                Win32.SelectObject(memDc, oldBitmap)
                Win32.DeleteObject(hBitmap)
            End If
            Win32.DeleteDC(memDc)
        End Try
    End Sub

End Class
