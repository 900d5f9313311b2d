Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    '''   The project's images, looked up by name.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("DrasaRo.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property export_icon_24() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("export_icon_24", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property playback_pause_icon_24() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("playback_pause_icon_24", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property playback_play_icon_32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("playback_play_icon_32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property search32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("search32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property square_shape_icon_24() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("square_shape_icon_24", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
