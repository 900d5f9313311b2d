Imports System.Runtime.InteropServices

''' <summary>
''' The user32 and gdi32 calls, structures and constants behind PngForm's layered window.
''' </summary>
Public Class Win32
    ''' <summary>
    ''' Passed as dwFlags, this makes UpdateLayeredWindow blend with the BLENDFUNCTION and ignore
    ''' crKey.
    ''' </summary>
    Public Const ULW_ALPHA As Integer = 2
    Public Const AC_SRC_OVER As Byte = 0
    ''' <summary>
    ''' Set in AlphaFormat when the source bitmap has per-pixel alpha; the colours must then be
    ''' premultiplied by that alpha.
    ''' </summary>
    Public Const AC_SRC_ALPHA As Byte = 1
    <StructLayout(LayoutKind.Sequential)>
    Public Structure Point
        Public x As Integer
        Public y As Integer
        Public Sub New(ByVal x As Integer, ByVal y As Integer)
            Me.x = x
            Me.y = y
        End Sub
    End Structure
    <StructLayout(LayoutKind.Sequential)>
    Public Structure Size
        Public cx As Integer
        Public cy As Integer
        Public Sub New(ByVal cx As Integer, ByVal cy As Integer)
            Me.cx = cx
            Me.cy = cy
        End Sub
    End Structure
    ''' <summary>
    ''' Pack 1 keeps the four bytes adjacent, matching the four-byte native BLENDFUNCTION layout.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)>
    Public Structure BLENDFUNCTION
        Public BlendOp As Byte
        Public BlendFlags As Byte
        Public SourceConstantAlpha As Byte
        Public AlphaFormat As Byte
    End Structure
    ''' <summary>
    ''' ByRef passes each structure by address, as the native pointer parameters expect.
    ''' </summary>
    Public Declare Auto Function UpdateLayeredWindow Lib "user32" (ByVal hwnd As IntPtr, ByVal hdcDst As IntPtr, ByRef pptDst As Point, ByRef psize As Size, ByVal hdcSrc As IntPtr, ByRef pprSrc As Point, ByVal crKey As Integer, ByRef pblend As BLENDFUNCTION, ByVal dwFlags As Integer) As Boolean
    Public Declare Auto Function GetDC Lib "user32" (ByVal hWnd As IntPtr) As IntPtr
    Public Declare Auto Function ReleaseDC Lib "user32" (ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer
    ''' <summary>
    ''' A DC made here must be freed with DeleteDC, while one from GetDC goes back through
    ''' ReleaseDC. The object SelectObject returns should be reselected before the bitmap is
    ''' deleted.
    ''' </summary>
    Public Declare Auto Function CreateCompatibleDC Lib "gdi32" (ByVal hDC As IntPtr) As IntPtr
    Public Declare Auto Function DeleteDC Lib "gdi32" (ByVal hdc As IntPtr) As Boolean
    Public Declare Auto Function SelectObject Lib "gdi32" (ByVal hDC As IntPtr, ByVal hObject As IntPtr) As IntPtr
    Public Declare Auto Function DeleteObject Lib "gdi32" (ByVal hObject As IntPtr) As Boolean
End Class
