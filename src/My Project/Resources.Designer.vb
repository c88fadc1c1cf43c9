Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' The project's bitmaps, read from Resources.resx.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("XJ1000FR.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property left_side() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("left_side"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property right_side() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("right_side"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SP_ON() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SP_ON"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SP_OFF() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("SP_OFF"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Hpass() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Hpass"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Apass() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Apass"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Lpass() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Lpass"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property sig_left() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("sig_left"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property sig_right() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("sig_right"), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
