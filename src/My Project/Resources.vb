Namespace My.Resources

    Friend Module Resources

        ' The image of the "Tekst kompresor" button, embedded from My Project\lijak1a.png.
        Friend ReadOnly Property lijak1a() As System.Drawing.Bitmap
            Get
                Return New System.Drawing.Bitmap(GetType(Resources).Assembly.GetManifestResourceStream("lijak1a.png"))
            End Get
        End Property

    End Module

End Namespace
