' Draws three header fields (document number, document date and page indicator) as small boxed
' text blocks onto an XGraphics surface the caller already holds. Each method follows the same
' path. It reads position, size and border settings from the layout row drL, builds a label style
' and a value style, places both texts in a one-cell MigraDoc table, and renders only that table
' at the layout coordinates. The values come from dr, except in the page method, which also takes
' the layout and product datasets to get the total page count. Each call builds its own Document,
' so the calls share nothing but gfx.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports MigraDocCore.DocumentObjectModel.Styles
Imports System.Security.Cryptography.RSACryptoServiceProvider
Imports PdfSharpCore
Imports PdfSharpCore.Drawing
Imports PdfSharpCore.Pdf
Imports MigraDocCore.DocumentObjectModel
Imports MigraDocCore.DocumentObjectModel.Shapes
Imports MigraDocCore.DocumentObjectModel.Tables
Imports MigraDocCore
Imports MigraDocCore.RtfRendering
Imports MigraDocCore.Rendering
Imports PdfSharpCore.Fonts

Partial Public Class StampaDaLayout

#Region "Campi del layout"

    ''' <summary>
    ''' Renders the box for the NumeroFattura column of dr, with a label taken from drL's Etichetta
    ''' column or "Numero" as the second argument to TryParseDefault.
    ''' </summary>
    Sub StampaNumeroDocumento(ByVal idtipologia As Integer, ByVal dr As DataRow, ByVal drL As DataRow, gfx As XGraphics)

        ' Crea nuovo documento
        Dim doc As New Document()
        ' The Document and its Section only host the styles and the table. The section is never
        ' laid out as a page, because the table alone is drawn through RenderObject at the end.
        Dim sec As Section = doc.AddSection()

        ' Crea il rendering del documento per stampare.
        Dim renderer As New DocumentRenderer(doc)

        ' Geometry stays as strings from drL. Width and height then go to MigraDoc's Unit, so they
        ' may carry their own unit, as in "30mm".
        Dim posx As String = TryParse(drL("PosX"), "")
        Dim posy As String = TryParse(drL("PosY"), "")
        Dim wdt As String = TryParse(drL("Width"), "")
        Dim hgt As String = TryParse(drL("height"), "")
        ' bdr lists the sides to draw, and the border block below tests it by substring.
        Dim bdr As String = TryParse(drL("Borders"), "")

        ' ImpostaIntestazioneStyle
        Dim styleIntestazione As Style = doc.AddStyle("Intestazione", "Heading1")
        ' Font name and size fall back to Verdana and 6mm, passed as the second argument to
        ' TryParseDefault.
        styleIntestazione.Font.Name = TryParseDefault(drL("LabelFontName"), "Verdana")
        styleIntestazione.Font.Size = TryParseDefault(drL("LabelFontSize"), "6mm")
        ' InStr returns the 1-based match position or 0, and VB treats any non-zero value as True.
        ' For "Bold, Italic", "Bold" gives 1 and "Italic" gives 7, so both flags are set, while an
        ' empty string clears both.
        If InStr(TryParse(drL("LabelFontStyle"), ""), "Bold") Then
            styleIntestazione.Font.Bold = True
        Else
            styleIntestazione.Font.Bold = False
        End If
        If InStr(TryParse(drL("LabelFontStyle"), ""), "Italic") Then
            styleIntestazione.Font.Italic = True
        Else
            styleIntestazione.Font.Italic = False
        End If
        ' The first match wins: "Left" is tested before "Right", so a value holding both aligns
        ' left. Any other value, empty included, centres the label.
        If InStr(TryParseDefault(drL("TextAlign"), ""), "Left") Then
            styleIntestazione.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(TryParseDefault(drL("TextAlign"), ""), "Right") Then
            styleIntestazione.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            styleIntestazione.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If

        ' ImpostaValoreStyle
        Dim styleDescrizione As Style = doc.AddStyle("Descrizione", "Normal")
        ' The value style mirrors the label style but reads the Element* columns and defaults to a
        ' smaller 3mm size.
        styleDescrizione.Font.Name = TryParseDefault(drL("ElementFontName"), "Verdana")
        styleDescrizione.Font.Size = TryParseDefault(drL("ElementFontSize"), "3mm")
        If InStr(TryParse(drL("ElementFontStyle"), ""), "Bold") Then
            styleDescrizione.Font.Bold = True
        Else
            styleDescrizione.Font.Bold = False
        End If
        If InStr(TryParse(drL("ElementFontStyle"), ""), "Italic") Then
            styleDescrizione.Font.Italic = True
        Else
            styleDescrizione.Font.Italic = False
        End If
        If InStr(TryParseDefault(drL("ElementTextAlign"), ""), "Left") Then
            styleDescrizione.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(TryParseDefault(drL("ElementTextAlign"), ""), "Right") Then
            styleDescrizione.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            styleDescrizione.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If

        ' creo la table
        Dim tableValue As Table = sec.AddTable()

        ' Impostiamo borders bordi
        tableValue.Borders.Top.Visible = IIf(InStr(bdr, "Top"), True, False)
        ' Each side is visible only when its name appears in bdr. "Top,Bottom" shows two
        ' horizontal rules, and an empty bdr draws no border.
        tableValue.Borders.Bottom.Visible = IIf(InStr(bdr, "Bottom"), True, False)
        tableValue.Borders.Left.Visible = IIf(InStr(bdr, "Left"), True, False)
        tableValue.Borders.Right.Visible = IIf(InStr(bdr, "Right"), True, False)

        'impostiamo i paddings
        tableValue.BottomPadding = 2
        ' Plain numbers are taken by MigraDoc as points: 2 above and below, 4 left and right,
        ' inside the cell.
        tableValue.TopPadding = 2
        tableValue.LeftPadding = 4
        tableValue.RightPadding = 4

        ' impostiamo le propietà della tabella
        tableValue.Rows.VerticalAlignment = VerticalAlignment.Top
        ' With Exactly, the row stays at hgt however much text the cell holds, so the box keeps
        ' the size set in the layout.
        tableValue.Rows.HeightRule = RowHeightRule.Exactly
        tableValue.Rows.Height = hgt

        ' A single column spans the full width. The same wdt goes to RenderObject, so the drawn
        ' box matches the layout width.
        tableValue.AddColumn(wdt)

        ' compiliamo la table
        Dim row As Row = tableValue.AddRow()
        ' The only cell holds one paragraph: label, line break, then value.
        Dim paraIntestazione As Paragraph = row.Cells(0).AddParagraph
        Dim ftIntestazione As FormattedText = paraIntestazione.AddFormattedText(TryParseDefault(drL("Etichetta"), "Numero"))
        ftIntestazione.Style = "Intestazione"
        paraIntestazione.AddLineBreak()
        ' The paragraph style covers the whole paragraph, but the label keeps Intestazione because
        ' a FormattedText's own style takes precedence over its paragraph's style.
        paraIntestazione.Style = "Descrizione"
        paraIntestazione.AddText(TryParse(dr("NumeroFattura"), ""))


        ' PrepareDocument runs once the styles and table are complete. RenderObject then draws
        ' just the table at posx/posy with width wdt onto gfx.
        renderer.PrepareDocument()
        renderer.RenderObject(gfx, posx, posy, wdt, tableValue)

    End Sub

    ''' <summary>
    ''' Same construction as the number box. The label defaults to "Data", and the value is the
    ''' DataFattura column of dr passed through DateOutput.
    ''' </summary>
    Sub StampaDataDocumento(ByVal idtipologia As Integer, ByVal dr As DataRow, ByVal drL As DataRow, gfx As XGraphics)

        ' Crea nuovo documento
        Dim doc As New Document()
        ' The document exists only to hold the styles and table drawn below.
        Dim sec As Section = doc.AddSection()

        ' Crea il rendering del documento per stampare.
        Dim renderer As New DocumentRenderer(doc)

        Dim posx As String = TryParse(drL("PosX"), "")
        Dim posy As String = TryParse(drL("PosY"), "")
        Dim wdt As String = TryParse(drL("Width"), "")
        Dim hgt As String = TryParse(drL("height"), "")
        ' Same geometry and border strings from drL as in the other boxes.
        Dim bdr As String = TryParse(drL("Borders"), "")

        ' ImpostaIntestazioneStyle
        Dim styleIntestazione As Style = doc.AddStyle("Intestazione", "Heading1")
        styleIntestazione.Font.Name = TryParseDefault(drL("LabelFontName"), "Verdana")
        ' Label font falls back to Verdana at 6mm, as in the number box.
        styleIntestazione.Font.Size = TryParseDefault(drL("LabelFontSize"), "6mm")
        If InStr(TryParse(drL("LabelFontStyle"), ""), "Bold") Then
            styleIntestazione.Font.Bold = True
        Else
            styleIntestazione.Font.Bold = False
        End If
        If InStr(TryParse(drL("LabelFontStyle"), ""), "Italic") Then
            styleIntestazione.Font.Italic = True
        Else
            styleIntestazione.Font.Italic = False
        End If
        ' Left is tested before Right, and anything else centres the label.
        If InStr(TryParseDefault(drL("TextAlign"), ""), "Left") Then
            styleIntestazione.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(TryParseDefault(drL("TextAlign"), ""), "Right") Then
            styleIntestazione.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            styleIntestazione.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If

        ' ImpostaValoreStyle
        Dim styleDescrizione As Style = doc.AddStyle("Descrizione", "Normal")
        styleDescrizione.Font.Name = TryParseDefault(drL("ElementFontName"), "Verdana")
        styleDescrizione.Font.Size = TryParseDefault(drL("ElementFontSize"), "3mm")
        If InStr(TryParse(drL("ElementFontStyle"), ""), "Bold") Then
            styleDescrizione.Font.Bold = True
        Else
            styleDescrizione.Font.Bold = False
        End If
        If InStr(TryParse(drL("ElementFontStyle"), ""), "Italic") Then
            styleDescrizione.Font.Italic = True
        Else
            styleDescrizione.Font.Italic = False
        End If
        ' Value alignment follows the same Left, Right, else Center order using ElementTextAlign.
        If InStr(TryParseDefault(drL("ElementTextAlign"), ""), "Left") Then
            styleDescrizione.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(TryParseDefault(drL("ElementTextAlign"), ""), "Right") Then
            styleDescrizione.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            styleDescrizione.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If

        ' creo la table
        Dim tableValue As Table = sec.AddTable()

        ' Impostiamo borders bordi
        tableValue.Borders.Top.Visible = IIf(InStr(bdr, "Top"), True, False)
        ' Sides are shown only when their names appear in bdr.
        tableValue.Borders.Bottom.Visible = IIf(InStr(bdr, "Bottom"), True, False)
        tableValue.Borders.Left.Visible = IIf(InStr(bdr, "Left"), True, False)
        tableValue.Borders.Right.Visible = IIf(InStr(bdr, "Right"), True, False)

        'impostiamo i paddings
        tableValue.BottomPadding = 2
        tableValue.TopPadding = 2
        tableValue.LeftPadding = 4
        tableValue.RightPadding = 4

        ' impostiamo le propietà della tabella
        tableValue.Rows.VerticalAlignment = VerticalAlignment.Top
        ' Fixed row height from hgt keeps the date box at its layout size.
        tableValue.Rows.HeightRule = RowHeightRule.Exactly
        tableValue.Rows.Height = hgt

        tableValue.AddColumn(wdt)

        ' compiliamo la table
        Dim row As Row = tableValue.AddRow()
        Dim paraIntestazione As Paragraph = row.Cells(0).AddParagraph
        ' Only the default label differs from the number box.
        Dim ftIntestazione As FormattedText = paraIntestazione.AddFormattedText(TryParseDefault(drL("Etichetta"), "Data"))
        ftIntestazione.Style = "Intestazione"
        paraIntestazione.AddLineBreak()
        paraIntestazione.Style = "Descrizione"
        ' The date text is built by DateOutput from dr("DataFattura") and follows the line break
        ' under the label.
        paraIntestazione.AddText(DateOutput(dr("DataFattura")))


        renderer.PrepareDocument()
        ' Only the table is drawn, at the layout position on the shared gfx.
        renderer.RenderObject(gfx, posx, posy, wdt, tableValue)

    End Sub

    ''' <summary>
    ''' Renders the page indicator. The page part comes from Me.numeroPagina(), and the total from
    ''' CalcolaNumTotPag over dsLayout and dsProdotti. dr is not read here.
    ''' </summary>
    Sub StampaPaginaDocumento(ByVal idtipologia As Integer, ByVal dr As DataRow, ByVal drL As DataRow, dsLayout As DataSet, dsProdotti As DataSet, gfx As XGraphics)

        ' Crea nuovo documento
        Dim doc As New Document()
        ' As in the other boxes, the section only hosts the table.
        Dim sec As Section = doc.AddSection()

        ' Crea il rendering del documento per stampare.
        Dim renderer As New DocumentRenderer(doc)

        Dim posx As String = TryParse(drL("PosX"), "")
        Dim posy As String = TryParse(drL("PosY"), "")
        Dim wdt As String = TryParse(drL("Width"), "")
        Dim hgt As String = TryParse(drL("height"), "")
        ' Geometry strings are read the same way as for the number and date boxes.
        Dim bdr As String = TryParse(drL("Borders"), "")

        ' ImpostaIntestazioneStyle
        Dim styleIntestazione As Style = doc.AddStyle("Intestazione", "Heading1")
        styleIntestazione.Font.Name = TryParseDefault(drL("LabelFontName"), "Verdana")
        styleIntestazione.Font.Size = TryParseDefault(drL("LabelFontSize"), "6mm")
        ' Bold and italic are set from LabelFontStyle by substring match, so a value may hold both
        ' words.
        If InStr(TryParse(drL("LabelFontStyle"), ""), "Bold") Then
            styleIntestazione.Font.Bold = True
        Else
            styleIntestazione.Font.Bold = False
        End If
        If InStr(TryParse(drL("LabelFontStyle"), ""), "Italic") Then
            styleIntestazione.Font.Italic = True
        Else
            styleIntestazione.Font.Italic = False
        End If
        If InStr(TryParseDefault(drL("TextAlign"), ""), "Left") Then
            styleIntestazione.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(TryParseDefault(drL("TextAlign"), ""), "Right") Then
            styleIntestazione.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            styleIntestazione.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If

        ' ImpostaValoreStyle
        Dim styleDescrizione As Style = doc.AddStyle("Descrizione", "Normal")
        ' Value font uses the Element* columns with Verdana and 3mm fallbacks.
        styleDescrizione.Font.Name = TryParseDefault(drL("ElementFontName"), "Verdana")
        styleDescrizione.Font.Size = TryParseDefault(drL("ElementFontSize"), "3mm")
        If InStr(TryParse(drL("ElementFontStyle"), ""), "Bold") Then
            styleDescrizione.Font.Bold = True
        Else
            styleDescrizione.Font.Bold = False
        End If
        If InStr(TryParse(drL("ElementFontStyle"), ""), "Italic") Then
            styleDescrizione.Font.Italic = True
        Else
            styleDescrizione.Font.Italic = False
        End If
        If InStr(TryParseDefault(drL("ElementTextAlign"), ""), "Left") Then
            styleDescrizione.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(TryParseDefault(drL("ElementTextAlign"), ""), "Right") Then
            styleDescrizione.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            styleDescrizione.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If

        ' creo la table
        Dim tableValue As Table = sec.AddTable()

        ' Impostiamo borders bordi
        tableValue.Borders.Top.Visible = IIf(InStr(bdr, "Top"), True, False)
        tableValue.Borders.Bottom.Visible = IIf(InStr(bdr, "Bottom"), True, False)
        tableValue.Borders.Left.Visible = IIf(InStr(bdr, "Left"), True, False)
        ' Each side shows only if its name is in bdr.
        tableValue.Borders.Right.Visible = IIf(InStr(bdr, "Right"), True, False)

        'impostiamo i paddings
        tableValue.BottomPadding = 2
        tableValue.TopPadding = 2
        tableValue.LeftPadding = 4
        tableValue.RightPadding = 4

        ' impostiamo le propietà della tabella
        tableValue.Rows.VerticalAlignment = VerticalAlignment.Top
        tableValue.Rows.HeightRule = RowHeightRule.Exactly
        ' Row height is fixed to hgt with the Exactly rule set just above.
        tableValue.Rows.Height = hgt

        tableValue.AddColumn(wdt)

        ' compiliamo la table
        Dim row As Row = tableValue.AddRow()
        Dim paraIntestazione As Paragraph = row.Cells(0).AddParagraph
        ' The label defaults to "Pagina" when Etichetta gives nothing.
        Dim ftIntestazione As FormattedText = paraIntestazione.AddFormattedText(TryParseDefault(drL("Etichetta"), "Pagina"))
        ftIntestazione.Style = "Intestazione"
        paraIntestazione.AddLineBreak()
        ' pagine stays empty unless a positive total is found, so the box then shows only the page
        ' part.
        Dim pagine As String = ""
        ' The total is read through TryParse with 0 as its second argument. With a total of 3 on
        ' page 2 the text becomes "2 di 3". With 0 it is just "2".
        If TryParse(CalcolaNumTotPag(dsLayout, dsProdotti), 0) > 0 Then
            pagine = " di " & TryParse(CalcolaNumTotPag(dsLayout, dsProdotti), 0)
        End If
        paraIntestazione.Style = "Descrizione"
        ' Page part and optional " di N" suffix are joined into the value line under the label.
        paraIntestazione.AddText(TryParse(Me.numeroPagina(), "") & pagine)

        renderer.PrepareDocument()
        ' Draws the finished box at posx/posy with width wdt onto the caller's gfx.
        renderer.RenderObject(gfx, posx, posy, wdt, tableValue)

    End Sub

#End Region

End Class
