Namespace My.Resources

    'The project's resources, read from My/Resources.resx.
    Friend Module Resources

        Friend ReadOnly Property placeholder() As System.Drawing.Bitmap
            Get
                Dim manager As New System.Resources.ResourceManager("launcher.Resources", GetType(Resources).Assembly)
                Return CType(manager.GetObject("placeholder"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
