Namespace My.Resources

    ''' <summary>
    ''' The program's images, embedded from "My Project/Resources" under their file names.
    ''' </summary>
    Friend Module Resources

        Private Function LoadImage(ByVal Name As String) As Bitmap
            Using Stream As IO.Stream = GetType(Resources).Assembly.GetManifestResourceStream(Name & ".png")
                ' Image.FromStream needs its stream for the image's whole life, so the image is
                ' copied into a new Bitmap. The Using block can then close the stream while the
                ' returned image stays usable.
                Return New Bitmap(Image.FromStream(Stream))
            End Using
        End Function

        ''' <summary>
        ''' Each read loads and decodes the resource anew and returns a separate Bitmap that the
        ''' caller owns. NameOf keeps the resource name equal to the property name, here
        ''' "SS_Pulsation_Chart_Resolved.png".
        ''' </summary>
        Friend ReadOnly Property SS_Pulsation_Chart_Resolved As Bitmap
            Get
                Return LoadImage(NameOf(SS_Pulsation_Chart_Resolved))
            End Get
        End Property

        Friend ReadOnly Property SS_Pulsation_Chart_Unresolved As Bitmap
            Get
                Return LoadImage(NameOf(SS_Pulsation_Chart_Unresolved))
            End Get
        End Property

        Friend ReadOnly Property chevrondown As Bitmap
            Get
                Return LoadImage(NameOf(chevrondown))
            End Get
        End Property

        Friend ReadOnly Property chevronup As Bitmap
            Get
                Return LoadImage(NameOf(chevronup))
            End Get
        End Property

    End Module

End Namespace
