Namespace My.Resources

    'The button images of FormMain, read from Resources.resx.
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("C3D_Ghost_Remove.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property browseP() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("browseP"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property play() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("play"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property stop1() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("stop1"), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module

End Namespace
