Namespace My.Resources

    ''' <summary>
    ''' The images the screens name, as My.Resources.X or My.Resources.Resources.X. Each is a PNG of
    ''' this folder embedded in the assembly under its file name (a plain placeholder picture);
    ''' every read gives a new Bitmap, as resource reads do.
    ''' </summary>
    <HideModuleName()>
    Friend Module Resources

        ''' <summary>
        ''' Looks up the embedded resource by its bare file name plus ".png", with no namespace
        ''' prefix. The lookup is case-sensitive, so a name that differs from the file only in case
        ''' finds no stream and the Bitmap constructor fails when the property is read.
        ''' </summary>
        Private Function Immagine(nome As String) As Bitmap
            ' The stream is left open here, because a Bitmap built from a stream needs that stream
            ' for as long as the Bitmap lives.
            Return New Bitmap(GetType(Resources).Assembly.GetManifestResourceStream(nome & ".png"))
        End Function

        ''' <summary>
        ''' Each property decodes a fresh Bitmap that the caller owns and disposes. Code that uses
        ''' an image repeatedly can keep it in a variable instead of reading the property again.
        ''' </summary>
        Friend ReadOnly Property AddBlue As Bitmap
            Get
                Return Immagine("AddBlue")
            End Get
        End Property
        ''' <summary>
        ''' The upper-case name must match the embedded file name exactly.
        ''' </summary>
        Friend ReadOnly Property EVASIONE As Bitmap
            Get
                Return Immagine("EVASIONE")
            End Get
        End Property
        Friend ReadOnly Property cancella As Bitmap
            Get
                Return Immagine("cancella")
            End Get
        End Property
        Friend ReadOnly Property cerca As Bitmap
            Get
                Return Immagine("cerca")
            End Get
        End Property
        Friend ReadOnly Property duplica As Bitmap
            Get
                Return Immagine("duplica")
            End Get
        End Property
        Friend ReadOnly Property edit As Bitmap
            Get
                Return Immagine("edit")
            End Get
        End Property
        Friend ReadOnly Property female As Bitmap
            Get
                Return Immagine("female")
            End Get
        End Property
        Friend ReadOnly Property male As Bitmap
            Get
                Return Immagine("male")
            End Get
        End Property
        Friend ReadOnly Property mnuCLIENTI As Bitmap
            Get
                Return Immagine("mnuCLIENTI")
            End Get
        End Property
        Friend ReadOnly Property mnuFORNITORI As Bitmap
            Get
                Return Immagine("mnuFORNITORI")
            End Get
        End Property
        Friend ReadOnly Property nuovo As Bitmap
            Get
                Return Immagine("nuovo")
            End Get
        End Property
        Friend ReadOnly Property piu As Bitmap
            Get
                Return Immagine("piu")
            End Get
        End Property
        ''' <summary>
        ''' print and printer are two separate embedded images, each read under its own name.
        ''' </summary>
        Friend ReadOnly Property print As Bitmap
            Get
                Return Immagine("print")
            End Get
        End Property
        Friend ReadOnly Property printer As Bitmap
            Get
                Return Immagine("printer")
            End Get
        End Property
        Friend ReadOnly Property salva2 As Bitmap
            Get
                Return Immagine("salva2")
            End Get
        End Property
        ''' <summary>22 x 22, fully transparent: the grids show it where a row has no button.</summary>
        Friend ReadOnly Property trasparente22 As Bitmap
            Get
                ' The name must match the file trasparente22.png exactly.
                Return Immagine("trasparente22")
            End Get
        End Property

    End Module

End Namespace
