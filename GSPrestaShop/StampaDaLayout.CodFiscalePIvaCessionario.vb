' Draws labelled one-cell boxes for the CodFiscFatt and PIvaFatt values onto a PdfSharpCore page,
' and estimates how many pages a product list will need. Each drawing method builds a throwaway
' MigraDoc document that holds only a one-cell table. It styles that table from a layout row,
' fills it from a data row, and renders it at the layout's position on the caller's XGraphics. The
' page estimate reads two layout rows and measures each product name with the cell font. It counts
' wrapped rows against the number of rows that fit on one page and keeps the result in PagineTot.
Imports MigraDocCore.Rendering
Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D
Imports MigraDocCore.DocumentObjectModel
Imports MigraDocCore.DocumentObjectModel.Tables
Imports PdfSharpCore
Imports PdfSharpCore.Fonts
Imports PdfSharpCore.Drawing
Imports PdfSharpCore.Pdf

Partial Public Class StampaDaLayout

#Region "Cessionario"

    ''' <summary>
    ''' Renders the CodFiscFatt value under its label in a one-cell table. The table's position,
    ''' size, borders, fonts and alignment all come from the layout row drL.
    ''' </summary>
    Public Sub StampaCodFiscaleCessionario(idtipologia As Integer, dr As DataRow, drL As DataRow, gfx As XGraphics)
        Dim doc As Document = New Document()
        Dim borders As String

        ' Add a section to the document
        Dim sec As Section = doc.AddSection()
        Dim renderer As New DocumentRenderer(doc)
        Dim x, y, w, h As String
        ' Missing layout values become empty strings. x, y and w go straight to RenderObject and h
        ' goes to the row height, as unit strings like the "6mm" defaults below.
        x = TryParse(drL("PosX"), "")
        y = TryParse(drL("PosY"), "")
        w = TryParse(drL("Width"), "")
        h = TryParse(drL("height"), "")
        borders = TryParse(drL("Borders"), "")

        ' The label style must be registered before the formatted text refers to it by name. Font
        ' style is matched by substring, so a value like "Bold Italic" sets both flags; InStr
        ' returns 0 when a word is absent, which If treats as False.
        Dim style As Style = doc.AddStyle("Intestazione", "Heading1")
        style.Font.Name = TryParseDefault(drL("LabelFontName"), "Verdana")
        style.Font.Size = TryParseDefault(drL("LabelFontSize"), "6mm")
        If InStr(TryParse(drL("LabelFontStyle"), ""), "Bold") Then
            style.Font.Bold = True
        Else
            style.Font.Bold = False
        End If
        If InStr(TryParse(drL("LabelFontStyle"), ""), "Italic") Then
            style.Font.Italic = True
        Else
            style.Font.Italic = False
        End If
        ' Left is tested first, so a value containing both words aligns left; an empty or
        ' unrecognised value centres the text.
        If InStr(TryParseDefault(drL("TextAlign"), ""), "Left") Then
            style.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(TryParseDefault(drL("TextAlign"), ""), "Right") Then
            style.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            style.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If
        ' The value style follows the same rules as the label style but reads the Element*
        ' columns, with a smaller 3mm default size.
        Dim styleDesc As Style = doc.AddStyle("Descrizione", "Normal")
        styleDesc.Font.Name = TryParseDefault(drL("ElementFontName"), "Verdana")
        styleDesc.Font.Size = TryParseDefault(drL("ElementFontSize"), "3mm")
        If InStr(TryParse(drL("ElementFontStyle"), ""), "Bold") Then
            styleDesc.Font.Bold = True
        Else
            styleDesc.Font.Bold = False
        End If
        If InStr(TryParse(drL("ElementFontStyle"), ""), "Italic") Then
            styleDesc.Font.Italic = True
        Else
            styleDesc.Font.Italic = False
        End If
        If InStr(TryParseDefault(drL("ElementTextAlign"), ""), "Left") Then
            styleDesc.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(TryParseDefault(drL("ElementTextAlign"), ""), "Right") Then
            styleDesc.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            styleDesc.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If

        Dim table As Table = sec.AddTable()

        ' Each side is drawn only if its name appears in the Borders string, so "Top,Bottom" draws
        ' a horizontal band with no sides.
        table.Borders.Top.Visible = IIf(InStr(borders, "Top"), True, False)
        table.Borders.Bottom.Visible = IIf(InStr(borders, "Bottom"), True, False)
        table.Borders.Left.Visible = IIf(InStr(borders, "Left"), True, False)
        table.Borders.Right.Visible = IIf(InStr(borders, "Right"), True, False)

        table.BottomPadding = 2
        table.TopPadding = 2
        table.LeftPadding = 4
        table.RightPadding = 4
        table.Rows.VerticalAlignment = VerticalAlignment.Top
        ' With the Exactly rule the row keeps height h whatever the text needs, so the box
        ' footprint always matches the layout.
        table.Rows.HeightRule = RowHeightRule.Exactly
        table.Rows.Height = h
        table.AddColumn(w)

        Dim row As Row = table.AddRow
        Dim paragraph As Paragraph = row.Cells(0).AddParagraph()
        ' When the data value is empty the row stays blank, but the table and its borders are
        ' still drawn.
        If TryParse(dr("CodFiscFatt"), "") <> "" Then
            Dim ft As FormattedText = paragraph.AddFormattedText(TryParseDefault(drL("Etichetta"), "Codice Fiscale"))
            ft.Style = "Intestazione"
            paragraph.AddLineBreak()
            ' The paragraph takes the value style while the formatted label keeps its own style,
            ' so label and value can use different fonts within one paragraph.
            paragraph.Style = "Descrizione"
            paragraph.AddText(TryParse(dr("CodFiscFatt"), ""))
        End If

        ' The document must be prepared before RenderObject can lay out the table; the table is
        ' then drawn at x, y with width w.
        renderer.PrepareDocument()
        renderer.RenderObject(gfx, x, y, w, table)

    End Sub

    ''' <summary>
    ''' Works like the fiscal code box but uses PIvaFatt and the default label "P. Iva"; any change
    ''' to the layout handling in one method must be mirrored in the other.
    ''' </summary>
    Public Sub StampaPIvaCessionario(idtipologia As Integer, dr As DataRow, drL As DataRow, gfx As XGraphics)
        Dim doc As Document = New Document()
        Dim borders As String

        ' Add a section to the document
        Dim sec As Section = doc.AddSection()
        Dim renderer As New DocumentRenderer(doc)
        Dim x, y, w, h As String
        x = TryParse(drL("PosX"), "")
        y = TryParse(drL("PosY"), "")
        w = TryParse(drL("Width"), "")
        h = TryParse(drL("height"), "")
        borders = TryParse(drL("Borders"), "")

        Dim style As Style = doc.AddStyle("Intestazione", "Heading1")
        style.Font.Name = TryParseDefault(drL("LabelFontName"), "Verdana")
        style.Font.Size = TryParseDefault(drL("LabelFontSize"), "6mm")
        If InStr(TryParse(drL("LabelFontStyle"), ""), "Bold") Then
            style.Font.Bold = True
        Else
            style.Font.Bold = False
        End If
        If InStr(TryParse(drL("LabelFontStyle"), ""), "Italic") Then
            style.Font.Italic = True
        Else
            style.Font.Italic = False
        End If
        If InStr(TryParseDefault(drL("TextAlign"), ""), "Left") Then
            style.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(TryParseDefault(drL("TextAlign"), ""), "Right") Then
            style.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            style.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If
        Dim styleDesc As Style = doc.AddStyle("Descrizione", "Normal")
        styleDesc.Font.Name = TryParseDefault(drL("ElementFontName"), "Verdana")
        styleDesc.Font.Size = TryParseDefault(drL("ElementFontSize"), "3mm")
        If InStr(TryParse(drL("ElementFontStyle"), ""), "Bold") Then
            styleDesc.Font.Bold = True
        Else
            styleDesc.Font.Bold = False
        End If
        If InStr(TryParse(drL("ElementFontStyle"), ""), "Italic") Then
            styleDesc.Font.Italic = True
        Else
            styleDesc.Font.Italic = False
        End If
        If InStr(TryParseDefault(drL("ElementTextAlign"), ""), "Left") Then
            styleDesc.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(TryParseDefault(drL("ElementTextAlign"), ""), "Right") Then
            styleDesc.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            styleDesc.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If

        Dim table As Table = sec.AddTable()

        table.Borders.Top.Visible = IIf(InStr(borders, "Top"), True, False)
        table.Borders.Bottom.Visible = IIf(InStr(borders, "Bottom"), True, False)
        table.Borders.Left.Visible = IIf(InStr(borders, "Left"), True, False)
        table.Borders.Right.Visible = IIf(InStr(borders, "Right"), True, False)

        table.BottomPadding = 2
        table.TopPadding = 2
        table.LeftPadding = 4
        table.RightPadding = 4
        table.Rows.VerticalAlignment = VerticalAlignment.Top
        table.Rows.HeightRule = RowHeightRule.Exactly
        table.Rows.Height = h
        table.AddColumn(w)

        Dim row As Row = table.AddRow
        Dim paragraph As Paragraph = row.Cells(0).AddParagraph()
        ' An empty PIvaFatt leaves a blank box that is still bordered.
        If TryParse(dr("PIvaFatt"), "") <> "" Then
            Dim ft As FormattedText = paragraph.AddFormattedText(TryParseDefault(drL("Etichetta"), "P. Iva"))
            ft.Style = "Intestazione"
            paragraph.AddLineBreak()
            paragraph.Style = "Descrizione"
            paragraph.AddText(TryParse(dr("PIvaFatt"), ""))
        End If

        renderer.PrepareDocument()
        renderer.RenderObject(gfx, x, y, w, table)

    End Sub

#End Region

    ''' <summary>
    ''' Estimates the page count by simulating row usage page by page. Heights are read up to their
    ''' first "m", with "." turned into ",", so "12.5mm" becomes "12,5". Rows per page are
    ''' floor(area height / cell height) - 1: a 180mm area with 8mm cells gives floor(22.5) - 1 =
    ''' 21.
    ''' </summary>
    Private Function CalcolaNumTotPag(dsLayout As DataSet, dsProdotti As DataSet) As Integer

        Dim doc As Document = New Document()

        Dim sec As Section = doc.AddSection()
        Dim renderer As New DocumentRenderer(doc)

        ' Select(...)(0) needs one layout row for module 12 and one for module 15; if either is
        ' missing, the indexing throws.
        Dim LayoutProdotti As DataRow = dsLayout.Tables(0).Select("IdModulo = " & 12)(0)

        Dim LayoutCella As DataRow = dsLayout.Tables(0).Select("IdModulo = " & 15)(0)

        Dim bordersCella As String
        bordersCella = TryParse(LayoutCella("Borders"), "")

        Dim table As Table
        ' The product table is built here so that its usable width can be read through
        ' DeterminaMaxWidth when lines are wrapped.
        table = CreaTabellaProdotti(sec, dsLayout, doc)


        ' Only font name, size, bold and italic are set, since those are what change the measured
        ' text width.
        Dim styleDesc As Style = doc.AddStyle("Descrizione", "Normal")
        styleDesc.Font.Name = TryParseDefault(LayoutCella("ElementFontName"), "Verdana")
        styleDesc.Font.Size = TryParseDefault(LayoutCella("ElementFontSize"), "3mm")
        If InStr(TryParse(LayoutCella("ElementFontStyle"), ""), "Bold") Then
            styleDesc.Font.Bold = True
        Else
            styleDesc.Font.Bold = False
        End If
        If InStr(TryParse(LayoutCella("ElementFontStyle"), ""), "Italic") Then
            styleDesc.Font.Italic = True
        Else
            styleDesc.Font.Italic = False
        End If

        'numero di articoli contenuti nella pagina corrente
        Dim contSF As Integer = 0
        'altezza della pagina
        Dim AltezzaPagina As Double = Utility.TryParse(Left(LayoutProdotti("Height"), LayoutProdotti("Height").ToString.IndexOf("m")).Replace(".", ","), 0.0)
        'altezza occupata dagli elementi di una pagina qualunque
        Dim AltezzaUsataAltre As Double = Utility.TryParse(Left(LayoutCella("Height"), LayoutCella("Height").ToString.IndexOf("m")).Replace(".", ","), 0.0)
        'numero massimo di articoli che possono essere contenuti in ogni pagina
        Dim maxSF As Short = CShort(Math.Floor(AltezzaPagina / AltezzaUsataAltre) - 1)

        ' A missing dataset, or one with no tables, counts as one page. A product table with no
        ' rows also returns 1, because PagineTot starts at 1.
        If (Not dsProdotti Is Nothing) AndAlso dsProdotti.Tables.Count > 0 Then
            PagineTot = 1
            For Each drProdotto In dsProdotti.Tables(0).Rows

                ' Each product first takes one row; if that row no longer fits, a new page starts
                ' with this product as its first row.
                contSF += 1
                If contSF > maxSF Then
                    PagineTot += 1
                    contSF = 1
                End If

                ' The name is cleaned with clearString and split at line breaks; each line is
                ' measured on its own because each one starts a new row.
                Dim strProdotto As String = clearString(TryParse(drProdotto("nome"), ""))

                Dim mT1 As MigraDocCore.DocumentObjectModel.TextMeasurement
                ' A new measure context is created for every product; MeasureString below asks for
                ' widths in millimetres.
                mT1 = New MigraDocCore.DocumentObjectModel.TextMeasurement(PdfSharpCore.Drawing.XGraphics.CreateMeasureContext(New PdfSharpCore.Drawing.XSize(2000, 2000), PdfSharpCore.Drawing.XGraphicsUnit.Point, PdfSharpCore.Drawing.XPageDirection.Downwards), styleDesc.Font)
                Dim arStrDescrProd() As String = strProdotto.Split(vbCrLf)
                Dim newSize As PdfSharpCore.Drawing.XSize
                Dim size As Double
                Dim newWidth As Double = 0
                Dim estremoInferioreSopraSoglia As Integer = 0
                Dim estremoInferiore As Integer = 0

                For Each lineaDescrizione As String In arStrDescrProd
                    newSize = mT1.MeasureString(lineaDescrizione, MigraDocCore.DocumentObjectModel.UnitType.Millimeter)
                    size = Utility.tryparseDouble(newSize.Width, 0)
                    If size > 0 Then
                        newWidth = DeterminaMaxWidth(table)
                        ' The 1.1 factor adds a 10% margin before wrapping: a 95mm line in a 40mm
                        ' column gives ceil(104.5 / 40) = 3 rows. Empty lines measure 0 and add no
                        ' rows.
                        estremoInferiore = CInt(Math.Ceiling(size * 1.1 / newWidth))
                        estremoInferioreSopraSoglia += estremoInferiore
                    End If
                Next

                ' The product's first row was already counted above, so only its extra rows are
                ' added here. A product that needs 3 rows adds 2, and one with no measurable text
                ' adds none.
                contSF += Math.Max(estremoInferioreSopraSoglia, 1) - 1
                If contSF > maxSF Then
                    'SE LA PRIMA RIGA SUPERA IL LIMITE DELLA PAGINA ALLORA LA CONSIDERO GIÀ NELLA PAGINA SUCCESSIVA E NON NELLA PAGINA CORRENTE
                    PagineTot += 1
                    ' The whole product moves to the new page, so the new page begins with all of
                    ' that product's rows already counted.
                    contSF = Math.Max(estremoInferioreSopraSoglia, 1)
                End If

            Next
            ' PagineTot is returned as well as kept, so the class member holds the latest
            ' estimate.
            Return PagineTot
        Else
            Return 1
        End If

    End Function

End Class
