Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' The strongly typed resources of My Project\Resources.resx: the menu images and the sounds.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("DaldeDor.Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property menu_p1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("menu_p1", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property menu_p2() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("menu_p2", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property click() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("click", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mouseover() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("mouseover", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property disconnect() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("disconnect", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property popup_alert2() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("popup_alert2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property yo() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("yo", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
