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
                    resourceMan = New Global.System.Resources.ResourceManager("RenteRix.Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property CombIco() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("CombIco", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FrameLeft() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("FrameLeft", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MenuLi() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("MenuLi", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Scroll_Bar_Normal() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Scroll_Bar_Normal", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Xinnet() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Xinnet", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property slideshow() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("slideshow", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property new_badge() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("new_badge", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _Select() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_Select", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property app_window_shell_24() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("app_window_shell_24", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property baiduico() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("baiduico", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property book_alt_4() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("book_alt_4", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bussiness_card_0() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("bussiness_card_0", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property checkmark_icon_24() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("checkmark_icon_24", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property content() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("content", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property cube() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("cube", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property font_size_icon_24() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("font_size_icon_24", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property hammer() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("hammer", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property indent_increase_icon_24() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("indent_increase_icon_24", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property lightbulb_icon_24() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("lightbulb_icon_24", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property mail_icon_24() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("mail_icon_24", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property mic() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("mic", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property phone32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("phone32", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property podcast_icon_24() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("podcast_icon_24", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property share_icon_24() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("share_icon_24", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property shopping_bag_dollar_icon_24() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("shopping_bag_dollar_icon_24", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property toggle_off() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("toggle_off", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property toggle_on() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("toggle_on", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property track_icon_24() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("track_icon_24", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property trash_icon_24() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("trash_icon_24", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property wallet_icon_24() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("wallet_icon_24", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property wanwang() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("wanwang", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
