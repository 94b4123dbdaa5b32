Namespace My.Resources

    'The strongly typed resources of My Project\Resources.resx.
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("eDoc.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property ArrowDown() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ArrowDown"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ArrowUp() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ArrowUp"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
