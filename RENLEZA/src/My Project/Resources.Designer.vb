Namespace My.Resources

    ''' <summary>
    ''' The logos of the marking programs on their buttons: blank placeholder images, as the
    ''' makers' logos are not shipped.
    ''' </summary>
    Friend Module Resources

        Friend ReadOnly Property Phoenix_Logo() As Global.System.Drawing.Bitmap
            Get
                Return New Global.System.Drawing.Bitmap(16, 16)
            End Get
        End Property

        Friend ReadOnly Property WeidmuellerLogo_16x16() As Global.System.Drawing.Bitmap
            Get
                Return New Global.System.Drawing.Bitmap(16, 16)
            End Get
        End Property
    End Module
End Namespace
