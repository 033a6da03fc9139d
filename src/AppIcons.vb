' A placeholder: the window's icon art is missing from the source, so the window gets a blank
' icon here in its place.
Friend Module AppIcons

    Friend ReadOnly Property Normal As Icon
        Get
            Return Icon.FromHandle(New Bitmap(32, 32).GetHicon())
        End Get
    End Property

End Module
