Namespace My.Resources

    ''' <summary>
    ''' The weather icons of AO1011T and AO1011T2, embedded from the png files beside this file.
    ''' </summary>
    Friend Module Resources

        ''' <summary>
        ''' Builds a new Bitmap each call from the embedded stream named name plus ".png"; that
        ''' manifest name must match exactly, with no namespace in front, or the stream is Nothing
        ''' and the Bitmap constructor throws.
        ''' </summary>
        Private Function GetImage(name As String) As Bitmap
            ' The stream is not closed here, since GDI+ needs a stream-backed Bitmap's stream to
            ' stay readable for as long as the Bitmap is used.
            Return New Bitmap(GetType(Resources).Assembly.GetManifestResourceStream(name & ".png"))
        End Function

        ''' <summary>
        ''' Each property reads the resource afresh, so repeated reads of, for example, weather_1
        ''' give separate Bitmap objects, each owned by its caller.
        ''' </summary>
        Friend ReadOnly Property weather_1() As Bitmap
            Get
                Return GetImage("weather_1")
            End Get
        End Property

        Friend ReadOnly Property weather_2() As Bitmap
            Get
                Return GetImage("weather_2")
            End Get
        End Property

        Friend ReadOnly Property weather_3() As Bitmap
            Get
                Return GetImage("weather_3")
            End Get
        End Property

        Friend ReadOnly Property weather_4() As Bitmap
            Get
                Return GetImage("weather_4")
            End Get
        End Property

        Friend ReadOnly Property weather_5() As Bitmap
            Get
                Return GetImage("weather_5")
            End Get
        End Property

        Friend ReadOnly Property weather_6() As Bitmap
            Get
                Return GetImage("weather_6")
            End Get
        End Property

        Friend ReadOnly Property weather_7() As Bitmap
            Get
                Return GetImage("weather_7")
            End Get
        End Property

        ''' <summary>
        ''' Codes run in four blocks, 1 to 7, 11 to 17, 21 to 27 and 31 to 37; a code such as 8, 10
        ''' or 20 has no property and no image.
        ''' </summary>
        Friend ReadOnly Property weather_11() As Bitmap
            Get
                Return GetImage("weather_11")
            End Get
        End Property

        Friend ReadOnly Property weather_12() As Bitmap
            Get
                Return GetImage("weather_12")
            End Get
        End Property

        Friend ReadOnly Property weather_13() As Bitmap
            Get
                Return GetImage("weather_13")
            End Get
        End Property

        Friend ReadOnly Property weather_14() As Bitmap
            Get
                Return GetImage("weather_14")
            End Get
        End Property

        Friend ReadOnly Property weather_15() As Bitmap
            Get
                Return GetImage("weather_15")
            End Get
        End Property

        Friend ReadOnly Property weather_16() As Bitmap
            Get
                Return GetImage("weather_16")
            End Get
        End Property

        Friend ReadOnly Property weather_17() As Bitmap
            Get
                Return GetImage("weather_17")
            End Get
        End Property

        ''' <summary>
        ''' The number after weather_ is the code, and the module offers no lookup by number, so a
        ''' caller choosing an icon by code must map each number to one of these properties.
        ''' </summary>
        Friend ReadOnly Property weather_21() As Bitmap
            Get
                Return GetImage("weather_21")
            End Get
        End Property

        Friend ReadOnly Property weather_22() As Bitmap
            Get
                Return GetImage("weather_22")
            End Get
        End Property

        Friend ReadOnly Property weather_23() As Bitmap
            Get
                Return GetImage("weather_23")
            End Get
        End Property

        Friend ReadOnly Property weather_24() As Bitmap
            Get
                Return GetImage("weather_24")
            End Get
        End Property

        Friend ReadOnly Property weather_25() As Bitmap
            Get
                Return GetImage("weather_25")
            End Get
        End Property

        Friend ReadOnly Property weather_26() As Bitmap
            Get
                Return GetImage("weather_26")
            End Get
        End Property

        Friend ReadOnly Property weather_27() As Bitmap
            Get
                Return GetImage("weather_27")
            End Get
        End Property

        ''' <summary>
        ''' Each block uses the same seven last digits, so weather_31 to weather_37 line up with
        ''' weather_1 to weather_7.
        ''' </summary>
        Friend ReadOnly Property weather_31() As Bitmap
            Get
                Return GetImage("weather_31")
            End Get
        End Property

        Friend ReadOnly Property weather_32() As Bitmap
            Get
                Return GetImage("weather_32")
            End Get
        End Property

        Friend ReadOnly Property weather_33() As Bitmap
            Get
                Return GetImage("weather_33")
            End Get
        End Property

        Friend ReadOnly Property weather_34() As Bitmap
            Get
                Return GetImage("weather_34")
            End Get
        End Property

        Friend ReadOnly Property weather_35() As Bitmap
            Get
                Return GetImage("weather_35")
            End Get
        End Property

        Friend ReadOnly Property weather_36() As Bitmap
            Get
                Return GetImage("weather_36")
            End Get
        End Property

        ''' <summary>
        ''' A new icon needs both its png embedded as weather_N.png and a property like this one; a
        ''' property with no matching resource still builds and fails only when read.
        ''' </summary>
        Friend ReadOnly Property weather_37() As Bitmap
            Get
                Return GetImage("weather_37")
            End Get
        End Property

    End Module

End Namespace
