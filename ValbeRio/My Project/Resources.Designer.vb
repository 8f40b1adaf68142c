' ValbeRio's My.Resources: typed access to "My Project/Resources.resx" (embedded as ValbeRio.Resources).
Namespace My.Resources
    Friend Module Resources
        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then resourceMan = New Global.System.Resources.ResourceManager("ValbeRio.Resources", GetType(Resources).Assembly)
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property Symbol_Check() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Symbol_Check"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Symbol_Delete_12x12() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Symbol_Delete_12x12"), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
