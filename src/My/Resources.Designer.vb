Namespace My.Resources

    ''' <summary>
    ''' The project's own resources (My/Resources.resx). Pelrebex is a blank placeholder picture.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("LinAppTool.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property Pelrebex() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Pelrebex"), System.Drawing.Bitmap)
            End Get
        End Property

    End Module
End Namespace
