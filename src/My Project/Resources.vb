' The project's own resources: the two images that Form1.Designer.vb puts on its panels, read from
' the PNGs embedded beside this file. Both PNGs are blank one-colour placeholders, not drawn art.
Namespace My.Resources
    Friend Module Resources
        Friend ReadOnly Property Common_Anaconda_PNG_Image_Background As System.Drawing.Bitmap
            Get
                Return New System.Drawing.Bitmap(GetType(Resources).Assembly.GetManifestResourceStream("Common_Anaconda_PNG_Image_Background.png"))
            End Get
        End Property

        Friend ReadOnly Property _291 As System.Drawing.Bitmap
            Get
                Return New System.Drawing.Bitmap(GetType(Resources).Assembly.GetManifestResourceStream("_291.png"))
            End Get
        End Property
    End Module
End Namespace
