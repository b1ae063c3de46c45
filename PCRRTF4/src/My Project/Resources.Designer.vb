Namespace My.Resources
    '''<summary>The project's images, read from Resources.resx.</summary>
    Friend Module Resources
        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then resourceMan = New Global.System.Resources.ResourceManager("Resources", GetType(Resources).Assembly)
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property submitwait() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("submitwait"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
