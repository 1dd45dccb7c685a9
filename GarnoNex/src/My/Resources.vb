Namespace My.Resources

    ''' <summary>
    ''' The program's resources. Its art is missing: every image is a blank placeholder of the size
    ''' the screens use.
    ''' </summary>
    Friend Module Resources

        Private Function Blank(width As Integer, height As Integer) As Bitmap
            Return New Bitmap(width, height)
        End Function

        Friend ReadOnly Property settings As Bitmap
            Get
                Return Blank(32, 32)
            End Get
        End Property

        Friend ReadOnly Property Cursor_Arrow As Bitmap
            Get
                Return Blank(17, 23)
            End Get
        End Property

        Friend ReadOnly Property Full_Screen_Mode As Bitmap
            Get
                Return Blank(64, 64)
            End Get
        End Property

        Friend ReadOnly Property Channel_Change As Bitmap
            Get
                Return Blank(64, 64)
            End Get
        End Property

        Friend ReadOnly Property unavailable As Bitmap
            Get
                Return Blank(64, 64)
            End Get
        End Property

        Friend ReadOnly Property NotLive3 As Bitmap
            Get
                Return Blank(64, 64)
            End Get
        End Property

        Friend ReadOnly Property ButtonA As Bitmap
            Get
                Return Blank(24, 24)
            End Get
        End Property

        Friend ReadOnly Property ButtonB As Bitmap
            Get
                Return Blank(24, 24)
            End Get
        End Property

        Friend ReadOnly Property ButtonY As Bitmap
            Get
                Return Blank(24, 24)
            End Get
        End Property

        ''' <summary>
        ''' The blank video written to BlankVideo.mpg while a channel starts: an MPEG program
        ''' stream holding only its end code.
        ''' </summary>
        Friend ReadOnly Property BlankVideo As Byte()
            Get
                Return New Byte() {0, 0, 1, &HB9}
            End Get
        End Property
    End Module
End Namespace
