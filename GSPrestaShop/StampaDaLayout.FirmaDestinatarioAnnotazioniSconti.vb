' Draws three boxes of a print layout onto an existing PDF page: one holding only a label, one
' with the order's annotations, and one listing the order's discounts. Each method reads position,
' size, borders, fonts and alignment from the layout row drL. It then builds a throwaway MigraDoc
' document holding a single-column table, and renders just that table at the layout position on
' the caller's XGraphics. The label style "Intestazione" and body style "Descrizione" are created
' fresh inside each call's private document, so no state is carried between calls. Order data
' comes from dr, or from the third table of dsProdotti for discounts.
Imports PdfSharpCore.Drawing
Imports MigraDocCore.DocumentObjectModel
Imports MigraDocCore.DocumentObjectModel.Tables
Imports MigraDocCore.Rendering

Partial Public Class StampaDaLayout

#Region "Firma per Ricevuta di Consegna"

    ''' <summary>
    ''' Draws a box whose only content is the label (default "Firma Destinatario"). The rest of the
    ''' box stays empty for its full layout height.
    ''' </summary>
    Public Sub StampaFirmaDestinatario(ByVal idtipologia As Integer,
                                          ByVal dr As DataRow,
                                          ByVal drL As DataRow,
                                          gfx As XGraphics)
        ' A new Document per call keeps the style names added below from clashing with another
        ' element's styles.
        Dim NewDocument As Document = New Document()
        Dim NewSection As Section = NewDocument.AddSection()
        Dim renderer As DocumentRenderer = New DocumentRenderer(NewDocument)

        ' Prendo i dati dal layout

        Dim posx As String = Utility.TryParse(drL("PosX"), "")
        ' Position and size stay as text with their unit, such as "40mm", and are converted only
        ' when the table is built and rendered.
        Dim posy As String = Utility.TryParse(drL("PosY"), "")
        Dim width As String = Utility.TryParse(drL("Width"), "")
        Dim height As String = Utility.TryParse(drL("height"), "")
        Dim borders As String = Utility.TryParse(drL("Borders"), "")

        ' Intestazione
        Dim ElementStyle = NewDocument.AddStyle("Intestazione", "Heading1")
        ElementStyle.Font.Name = Utility.TryParseDefault(drL("LabelFontName"), "Verdana")
        ElementStyle.Font.Size = Utility.TryParseDefault(drL("LabelFontSize"), "6mm")
        ' Style flags are found by substring, so a LabelFontStyle of "BoldItalic" turns on both,
        ' and an empty value turns on neither.
        ElementStyle.Font.Bold = If(InStr(Utility.TryParse(drL("LabelFontStyle"), ""), "Bold") <> 0, True, False)
        ElementStyle.Font.Italic = If(InStr(Utility.TryParse(drL("LabelFontStyle"), ""), "Italic") <> 0, True, False)
        ' Horizontal text alignment
        If InStr(Utility.TryParseDefault(drL("TextAlign"), ""), "Left") <> 0 Then
            ' Alignment is tested in order Left, then Right, so "TopLeft" gives Left,
            ' "MiddleRight" gives Right, and an empty or unknown value falls through to Center.
            ElementStyle.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(Utility.TryParseDefault(drL("TextAlign"), ""), "Right") <> 0 Then
            ElementStyle.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            ElementStyle.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If

        Dim paragraphstyle = NewDocument.AddStyle("Descrizione", "Normal")
        paragraphstyle.Font.Name = Utility.TryParseDefault(drL("ElementFontName"), "Verdana")
        paragraphstyle.Font.Size = Utility.TryParseDefault(drL("ElementFontSize"), "3mm")
        paragraphstyle.Font.Bold = If(InStr(Utility.TryParse(drL("ElementFontStyle"), ""), "Bold") <> 0, True, False)
        paragraphstyle.Font.Italic = If(InStr(Utility.TryParse(drL("ElementFontStyle"), ""), "Italic") <> 0, True, False)

        ' Horizontal text alignment
        If InStr(Utility.TryParseDefault(drL("ElementTextAlign"), ""), "Left") <> 0 Then
            paragraphstyle.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(Utility.TryParseDefault(drL("ElementTextAlign"), ""), "Right") <> 0 Then
            paragraphstyle.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else

            paragraphstyle.ParagraphFormat.Alignment = ParagraphAlignment.Center

        End If

        Dim Tabella As Table = NewSection.AddTable
        ' Each side is shown only if its name appears in the Borders text; "TopBottom" draws two
        ' lines, and an empty value draws none.
        Tabella.Borders.Top.Visible = IIf(InStr(borders, "Top") <> 0, True, False)
        Tabella.Borders.Bottom.Visible = IIf(InStr(borders, "Bottom") <> 0, True, False)
        Tabella.Borders.Left.Visible = IIf(InStr(borders, "Left") <> 0, True, False)
        Tabella.Borders.Right.Visible = IIf(InStr(borders, "Right") <> 0, True, False)

        ' Plain integers convert to MigraDoc units in points, so the text sits 2pt from the top
        ' and bottom edges and 4pt from the sides.
        Tabella.BottomPadding = 2
        Tabella.TopPadding = 2
        Tabella.LeftPadding = 4
        Tabella.RightPadding = 4

        Tabella.Rows.VerticalAlignment = VerticalAlignment.Top
        ' With an exact row height the box keeps the layout height whatever its content, so text
        ' that does not fit is not allowed to enlarge it.
        Tabella.Rows.HeightRule = RowHeightRule.Exactly
        Tabella.Rows.Height = height

        ' The single column takes the whole layout width, and the same width is passed again to
        ' RenderObject.
        Tabella.AddColumn(width)

        Dim row As Row = Tabella.AddRow
        Dim pg1 As Paragraph = row.Cells(0).AddParagraph()
        ' The label goes in its own formatted run so it keeps the "Intestazione" style while the
        ' paragraph takes "Descrizione".
        Dim t As FormattedText = pg1.AddFormattedText(Utility.TryParseDefault(drL("Etichetta"), "Firma Destinatario"))
        t.Style = "Intestazione"
        pg1.AddLineBreak()

        ' Setting the paragraph style after the label is added still works, since MigraDoc
        ' resolves styles when the document is prepared.
        pg1.Style = "Descrizione"

        ' RenderObject draws from the laid-out document, so PrepareDocument has to run first.
        renderer.PrepareDocument()
        ' Only the table is drawn, at the layout coordinates on the caller's page; the MigraDoc
        ' document's own pages are never output.
        renderer.RenderObject(gfx, CType(posx, XUnit), CType(posy, XUnit), CType(width, XUnit), Tabella)

    End Sub

#End Region

#Region "Annotazioni Trasporto"

    ''' <summary>
    ''' Same box as the label-only one, with default label "Annotazioni", followed by the order's
    ''' annotation text from dr.
    ''' </summary>
    Public Sub StampaAnnotazioniTrasporto(ByVal idtipologia As Integer,
                                          ByVal dr As DataRow,
                                          ByVal drL As DataRow,
                                          gfx As XGraphics)
        Dim NewDocument As Document = New Document()
        Dim NewSection As Section = NewDocument.AddSection()
        Dim renderer As DocumentRenderer = New DocumentRenderer(NewDocument)

        ' Prendo i dati dal layout

        Dim posx As String = Utility.TryParse(drL("PosX"), "")
        Dim posy As String = Utility.TryParse(drL("PosY"), "")
        Dim width As String = Utility.TryParse(drL("Width"), "")
        Dim height As String = Utility.TryParse(drL("height"), "")
        Dim borders As String = Utility.TryParse(drL("Borders"), "")

        ' Intestazione
        Dim ElementStyle = NewDocument.AddStyle("Intestazione", "Heading1")
        ElementStyle.Font.Name = Utility.TryParseDefault(drL("LabelFontName"), "Verdana")
        ElementStyle.Font.Size = Utility.TryParseDefault(drL("LabelFontSize"), "6mm")
        ElementStyle.Font.Bold = If(InStr(Utility.TryParse(drL("LabelFontStyle"), ""), "Bold") <> 0, True, False)
        ElementStyle.Font.Italic = If(InStr(Utility.TryParse(drL("LabelFontStyle"), ""), "Italic") <> 0, True, False)
        ' Horizontal text alignment
        If InStr(Utility.TryParseDefault(drL("TextAlign"), ""), "Left") <> 0 Then
            ElementStyle.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(Utility.TryParseDefault(drL("TextAlign"), ""), "Right") <> 0 Then
            ElementStyle.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            ElementStyle.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If

        Dim paragraphstyle = NewDocument.AddStyle("Descrizione", "Normal")
        paragraphstyle.Font.Name = Utility.TryParseDefault(drL("ElementFontName"), "Verdana")
        paragraphstyle.Font.Size = Utility.TryParseDefault(drL("ElementFontSize"), "3mm")
        paragraphstyle.Font.Bold = If(InStr(Utility.TryParse(drL("ElementFontStyle"), ""), "Bold") <> 0, True, False)
        paragraphstyle.Font.Italic = If(InStr(Utility.TryParse(drL("ElementFontStyle"), ""), "Italic") <> 0, True, False)

        ' Horizontal text alignment
        If InStr(Utility.TryParseDefault(drL("ElementTextAlign"), ""), "Left") <> 0 Then
            paragraphstyle.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(Utility.TryParseDefault(drL("ElementTextAlign"), ""), "Right") <> 0 Then
            paragraphstyle.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else

            paragraphstyle.ParagraphFormat.Alignment = ParagraphAlignment.Center

        End If

        Dim Tabella As Table = NewSection.AddTable
        Tabella.Borders.Top.Visible = IIf(InStr(borders, "Top") <> 0, True, False)
        Tabella.Borders.Bottom.Visible = IIf(InStr(borders, "Bottom") <> 0, True, False)
        Tabella.Borders.Left.Visible = IIf(InStr(borders, "Left") <> 0, True, False)
        Tabella.Borders.Right.Visible = IIf(InStr(borders, "Right") <> 0, True, False)

        Tabella.BottomPadding = 2
        Tabella.TopPadding = 2
        Tabella.LeftPadding = 4
        Tabella.RightPadding = 4

        Tabella.Rows.VerticalAlignment = VerticalAlignment.Top
        Tabella.Rows.HeightRule = RowHeightRule.Exactly
        Tabella.Rows.Height = height

        Tabella.AddColumn(width)

        Dim row As Row = Tabella.AddRow
        Dim pg1 As Paragraph = row.Cells(0).AddParagraph()
        Dim t As FormattedText = pg1.AddFormattedText(Utility.TryParseDefault(drL("Etichetta"), "Annotazioni"))
        t.Style = "Intestazione"
        pg1.AddLineBreak()

        pg1.Style = "Descrizione"
        ' A missing annotation yields an empty string, so the box shows just the label. Long notes
        ' stay within the fixed row height.
        pg1.AddText(Utility.TryParse(dr("Annotazioni"), ""))

        renderer.PrepareDocument()
        renderer.RenderObject(gfx, CType(posx, XUnit), CType(posy, XUnit), CType(width, XUnit), Tabella)

    End Sub

#End Region

#Region "Dettagli Sconti Ordine"

    ''' <summary>
    ''' Builds a two-row box: a label row sized from the label font, and a value row taking the rest
    ''' of the layout height. The value row lists one line per discount from the third table of
    ''' dsProdotti.
    ''' </summary>
    Public Sub StampaDettagliSconti(ByVal idtipologia As Integer,
                                          ByVal dr As DataRow,  ' Dettagli Ordine
                                          ByVal drL As DataRow,
                                          ByVal dsProdotti As DataSet,
                                          gfx As XGraphics)
        Dim NewDocument As Document = New Document()
        Dim NewSection As Section = NewDocument.AddSection()
        Dim renderer As DocumentRenderer = New DocumentRenderer(NewDocument)

        ' Prendo i dati dal layout

        Dim posx As String = Utility.TryParse(drL("PosX"), "")
        Dim posy As String = Utility.TryParse(drL("PosY"), "")
        Dim width As String = Utility.TryParse(drL("Width"), "")
        Dim height As String = Utility.TryParse(drL("height"), "")
        Dim borders As String = Utility.TryParse(drL("Borders"), "")

        ' Intestazione
        Dim ElementStyle = NewDocument.AddStyle("Intestazione", "Heading1")
        ElementStyle.Font.Name = Utility.TryParseDefault(drL("LabelFontName"), "Verdana")
        ElementStyle.Font.Size = Utility.TryParseDefault(drL("LabelFontSize"), "6mm")
        ElementStyle.Font.Bold = If(InStr(Utility.TryParse(drL("LabelFontStyle"), ""), "Bold") <> 0, True, False)
        ElementStyle.Font.Italic = If(InStr(Utility.TryParse(drL("LabelFontStyle"), ""), "Italic") <> 0, True, False)
        ' Horizontal text alignment
        If InStr(Utility.TryParseDefault(drL("TextAlign"), ""), "Left") <> 0 Then
            ElementStyle.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(Utility.TryParseDefault(drL("TextAlign"), ""), "Right") <> 0 Then
            ElementStyle.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            ElementStyle.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If

        Dim paragraphstyle = NewDocument.AddStyle("Descrizione", "Normal")
        paragraphstyle.Font.Name = Utility.TryParseDefault(drL("ElementFontName"), "Verdana")
        paragraphstyle.Font.Size = Utility.TryParseDefault(drL("ElementFontSize"), "3mm")
        paragraphstyle.Font.Bold = If(InStr(Utility.TryParse(drL("ElementFontStyle"), ""), "Bold") <> 0, True, False)
        paragraphstyle.Font.Italic = If(InStr(Utility.TryParse(drL("ElementFontStyle"), ""), "Italic") <> 0, True, False)

        ' Horizontal text alignment
        If InStr(Utility.TryParseDefault(drL("ElementTextAlign"), ""), "Left") <> 0 Then
            paragraphstyle.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(Utility.TryParseDefault(drL("ElementTextAlign"), ""), "Right") <> 0 Then
            paragraphstyle.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else

            paragraphstyle.ParagraphFormat.Alignment = ParagraphAlignment.Center

        End If

        Dim Tabella As Table = NewSection.AddTable
        Tabella.Borders.Top.Visible = IIf(InStr(borders, "Top") <> 0, True, False)
        Tabella.Borders.Bottom.Visible = IIf(InStr(borders, "Bottom") <> 0, True, False)
        Tabella.Borders.Left.Visible = IIf(InStr(borders, "Left") <> 0, True, False)
        Tabella.Borders.Right.Visible = IIf(InStr(borders, "Right") <> 0, True, False)

        Tabella.BottomPadding = 2
        Tabella.TopPadding = 2
        Tabella.LeftPadding = 4
        Tabella.RightPadding = 4

        Tabella.Rows.VerticalAlignment = VerticalAlignment.Top
        ' No shared row height is set here, because each of the two rows gets its own height
        ' below.
        Tabella.Rows.HeightRule = RowHeightRule.Exactly

        Tabella.AddColumn(width)

        Dim row As Row

        row = Tabella.AddRow
        ' Marks the label row as the table's heading row, styled with the label style through
        ' row.Style.
        row.HeadingFormat = True
        row.Style = "Intestazione"
        row.Cells(0).AddParagraph(Utility.TryParseDefault(drL("Etichetta"), "Sconti"))

        ' Height must be written in millimetres; the text before the first "m" is kept, and dots
        ' become commas before parsing. For example, "40.5mm" becomes "40,5", which parses to
        ' 40.5. When parsing fails the value is 0.
        Dim valueHeight As Double = Utility.TryParse(Microsoft.VisualBasic.Left(drL("Height"), drL("Height").ToString.IndexOf("m")).Replace(".", ","), 0.0)
        ' The label row is the label font size in millimetres plus 2mm; with the default 6mm font
        ' it is 8mm.
        Dim labelHeight As Double = ElementStyle.Font.Size.Millimeter + 2
        ' The height is rebuilt as text with an "mm" suffix, e.g. "8mm".
        row.Height = Utility.TryParse(labelHeight, "") & "mm"
        ' A GrigliaTabella of 1 draws a line under the label row to separate it from the discount
        ' lines; any other value, or a missing one, leaves no line.
        If Utility.TryParse(drL("GrigliaTabella"), 0) = 1 Then
            row.Borders.Bottom.Visible = True
        Else
            row.Borders.Bottom.Visible = False
        End If

        ' The value row fills what remains of the layout height; a 40mm box with an 8mm label row
        ' leaves 32mm for the discounts.
        row = Tabella.AddRow
        row.Style = "Descrizione"
        row.Height = Utility.TryParse(valueHeight - labelHeight, "") & "mm"


        ' All discounts share one paragraph, each followed by a line break, so the list flows down
        ' the value row.
        Dim pg As Paragraph = row.Cells(0).AddParagraph()

        ' With no rows in the table, the value row is drawn empty at its full height.
        For Each ds As DataRow In dsProdotti.Tables(2).Rows
            ' Each line is "Nome: amount", with the gross value formatted by
            ' Utility.EuroOutSimbolo. Any minus sign in the result becomes a space, so a discount
            ' stored as a negative value prints without its sign; a missing value counts as 0.
            pg.AddText(Utility.TryParse(ds("Nome"), "") & ": " & Utility.EuroOutSimbolo(Utility.tryparseDecimal(ds("lordo"), 0), "2").ToString.Replace("-", " "))
            pg.AddLineBreak()
        Next

        renderer.PrepareDocument()
        ' Both rows are drawn starting at the layout position, so the label row sits at the top of
        ' the box.
        renderer.RenderObject(gfx, CType(posx, XUnit), CType(posy, XUnit), CType(width, XUnit), Tabella)

    End Sub

#End Region


End Class
