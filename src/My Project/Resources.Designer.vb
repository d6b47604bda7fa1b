Option Strict On
Option Explicit On

Namespace My.Resources

    'The images the designers name. The art is not part of this source: each one is a blank
    'placeholder of the size the designers lay out for it.
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private Function Blank(ByVal iWidth As Integer, ByVal iHeight As Integer) As Global.System.Drawing.Bitmap
            Return New Global.System.Drawing.Bitmap(iWidth, iHeight)
        End Function

        Friend ReadOnly Property ok_24() As Global.System.Drawing.Bitmap
            Get
                Return Blank(24, 24)
            End Get
        End Property

        Friend ReadOnly Property x_24() As Global.System.Drawing.Bitmap
            Get
                Return Blank(24, 24)
            End Get
        End Property

        Friend ReadOnly Property help_24() As Global.System.Drawing.Bitmap
            Get
                Return Blank(24, 24)
            End Get
        End Property

        Friend ReadOnly Property info_24() As Global.System.Drawing.Bitmap
            Get
                Return Blank(24, 24)
            End Get
        End Property

        Friend ReadOnly Property left_2_arrow_24() As Global.System.Drawing.Bitmap
            Get
                Return Blank(24, 24)
            End Get
        End Property

        Friend ReadOnly Property arrow_24() As Global.System.Drawing.Bitmap
            Get
                Return Blank(24, 24)
            End Get
        End Property

        Friend ReadOnly Property door_back_24() As Global.System.Drawing.Bitmap
            Get
                Return Blank(24, 24)
            End Get
        End Property

        Friend ReadOnly Property binoculares_24() As Global.System.Drawing.Bitmap
            Get
                Return Blank(24, 24)
            End Get
        End Property

        Friend ReadOnly Property export_database_24() As Global.System.Drawing.Bitmap
            Get
                Return Blank(24, 24)
            End Get
        End Property

        Friend ReadOnly Property database_import_24() As Global.System.Drawing.Bitmap
            Get
                Return Blank(24, 24)
            End Get
        End Property

        Friend ReadOnly Property go_24() As Global.System.Drawing.Bitmap
            Get
                Return Blank(24, 24)
            End Get
        End Property

        Friend ReadOnly Property authentication_lock_128() As Global.System.Drawing.Bitmap
            Get
                Return Blank(128, 128)
            End Get
        End Property

        Friend ReadOnly Property CiscoMain() As Global.System.Drawing.Bitmap
            Get
                Return Blank(128, 128)
            End Get
        End Property

        Friend ReadOnly Property Calranex_Logo() As Global.System.Drawing.Bitmap
            Get
                Return Blank(92, 52)
            End Get
        End Property
    End Module
End Namespace
