Namespace My.Resources

    ''' <summary>
    ''' The images of PrintPreview's tool bar, embedded from the png files beside this file.
    ''' </summary>
    Friend Module Resources

        ''' <summary>
        ''' Loads the embedded resource whose manifest name is exactly name plus ".png", with no
        ''' namespace in front, and builds a new Bitmap from its stream on every call.
        ''' </summary>
        Private Function GetImage(name As String) As Bitmap
            Return New Bitmap(GetType(Resources).Assembly.GetManifestResourceStream(name & ".png"))
        End Function

        ''' <summary>
        ''' Each getter returns a fresh Bitmap, so two reads give two objects that the caller owns
        ''' and may dispose; a missing resource leaves the stream Nothing and the Bitmap constructor
        ''' throws.
        ''' </summary>
        Friend ReadOnly Property btnPrintAll_Image() As Bitmap
            Get
                Return GetImage("btnPrintAll_Image")
            End Get
        End Property

        Friend ReadOnly Property btnGoFirst_Image() As Bitmap
            Get
                Return GetImage("btnGoFirst_Image")
            End Get
        End Property

        Friend ReadOnly Property btnGoPrevious_Image() As Bitmap
            Get
                Return GetImage("btnGoPrevious_Image")
            End Get
        End Property

        Friend ReadOnly Property btnGoNext_Image() As Bitmap
            Get
                Return GetImage("btnGoNext_Image")
            End Get
        End Property

        Friend ReadOnly Property btnGoLast_Image() As Bitmap
            Get
                Return GetImage("btnGoLast_Image")
            End Get
        End Property

        Friend ReadOnly Property btnExit_Image() As Bitmap
            Get
                Return GetImage("btnExit_Image")
            End Get
        End Property

    End Module

End Namespace
