Namespace My.Resources

    ''' <summary>
    ''' The project's resources. The close box image is a blank 16x16 placeholder
    ''' (Resources/x.png), embedded in the assembly.
    ''' </summary>
    Friend Module Resources

        Friend ReadOnly Property x() As System.Drawing.Bitmap
            Get
                Return New System.Drawing.Bitmap(GetType(Resources).Assembly.GetManifestResourceStream("fgDialog.x.png"))
            End Get
        End Property

    End Module

End Namespace
