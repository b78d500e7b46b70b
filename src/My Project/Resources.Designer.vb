Namespace My.Resources
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources
        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("BigChat.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property moa3() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("moa3"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property gear_wheel() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("gear_wheel"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Close() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Close"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
