Namespace My.Resources

    ''' <summary>The images of Resources.resx, read by name.</summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager
        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("GARRATOR.Console.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property about() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("about", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Apps_session_switch_arrow_icon() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Apps_session_switch_arrow_icon", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property businessmen() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("businessmen", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property chart_icon() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("chart_icon", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property check() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("check", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ConsoleBanner() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ConsoleBanner", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property delete() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("delete", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property key_icon() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("key_icon", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Language() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Language", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property media_pause() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("media_pause", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property media_play_green() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("media_play_green", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property media_stop_red() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("media_stop_red", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property News() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("News", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RecycleIcon() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("RecycleIcon", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Register() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Register", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property warning() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("warning", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
