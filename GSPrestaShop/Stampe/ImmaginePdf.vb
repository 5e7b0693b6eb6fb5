Imports MigraDocCore.DocumentObjectModel.MigraDoc.DocumentObjectModel.Shapes

''' <summary>
''' MigraDocCore takes an image as an ImageSource, read by the implementation set once in
''' ImageSource.ImageSourceImpl (PdfSharpCore's, over ImageSharp).
''' </summary>
Public Module ImmaginePdf

    Public Function DaFile(percorso As String) As ImageSource.IImageSource
        If ImageSource.ImageSourceImpl Is Nothing Then ImageSource.ImageSourceImpl = New PdfSharpCore.Utils.ImageSharpImageSource(Of SixLabors.ImageSharp.PixelFormats.Rgba32)
        Return ImageSource.FromFile(percorso)
    End Function

End Module
