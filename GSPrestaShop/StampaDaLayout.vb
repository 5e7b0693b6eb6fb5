' Draws individual blocks of a layout-driven document onto an existing PdfSharpCore XGraphics
' surface: the seller's logo, arbitrary image boxes, the seller's header and the buyer's address
' box. Each method builds a throwaway MigraDocCore document with a single section. It fills one
' paragraph or a one-cell table, styles it from a layout DataRow (PosX, PosY, Width, height,
' Borders, font and alignment columns), then prepares the renderer and renders just that object at
' the given position. Seller details come from Setting lookups by key; buyer details come from a
' separate data row passed alongside the layout row.
Imports System.IO
Imports PdfSharpCore.Pdf
Imports PdfSharpCore.Drawing
Imports MigraDocCore.DocumentObjectModel
Imports MigraDocCore.Rendering

Partial Public Class StampaDaLayout

    Private mydoc As PdfDocument
    Private mypag As PdfPage
    Private mygfx As XGraphics
    Private XIndirizzo As Double = 320
    Private XmargineS As Double = 30
    Private XmargineD As Double = 30
    Private logoH As Integer = 100
    Property numeroPagina As Integer = 1
    Property valuta As String
    Private Yrow As Double = 30
    Private wIntCed As Double = 265
    Private wIntCes As Double = 260
    Private wlogo As Double = 0
    ''' <summary>
    ''' Evaluated once when the instance is created, so a later change to
    ''' ClsCurrent.CurrentPathImgAziendale does not affect the logo drawn by this instance.
    ''' </summary>
    Private immagine As String = ClsCurrent.CurrentPathImgAziendale
    Private PagineTot As Integer = 1
    Dim totaleImponibile As Decimal = 0
    Dim totaleIva As Decimal = 0

    ''' <summary>
    ''' X, Y, W and H arrive as strings and are handed to MigraDoc where unit values are expected,
    ''' so they must be in a form MigraDoc accepts as a unit.
    ''' </summary>
    Public Sub StampaLogoCedente(ByVal gfx As XGraphics, ByVal X As String, ByVal Y As String, ByVal W As String, ByVal H As String)
        Dim document As Document = New Document()
        Dim section As Section = document.AddSection()
        Dim renderer As DocumentRenderer = New DocumentRenderer(document)
        Dim paragrafo As Paragraph = section.AddParagraph()
        Dim img As Shapes.Image = paragrafo.AddImage(ImmaginePdf.DaFile(immagine))
        ' The Bitmap is opened only to read pixel dimensions for the aspect ratio; Using releases
        ' the image file once rendering is done.
        Using b As New Bitmap(immagine)
        ' Width over height decides which side is fixed: a 400x200 image gives 2, so the width is
        ' set to W, while a 200x400 image gives 0.5 and takes the other branch.
        Dim prop As Double = b.Width / b.Height
        img.LockAspectRatio = True
        If prop > 1 Then
            img.Width = W
        Else
            img.Height = H
            ' The width is computed from the numeric height times the ratio and suffixed with
            ' "mm", so if H parses to 40 and prop is 0.5 the width becomes "20mm"; H is therefore
            ' read as millimetres here.
            img.Width = TryParse(TryParse(H, 0) * prop, "") & "mm"
        End If
        img.WrapFormat.Style = Shapes.WrapStyle.Through
        ' PrepareDocument must run before RenderObject, since the renderer lays out the document
        ' before any object in it can be drawn.
        renderer.PrepareDocument()
        ' The image's own width is passed as the render width, so the drawn block matches the size
        ' chosen above.
        renderer.RenderObject(gfx, X, Y, TryParse(img.Width, ""), img)
        End Using
    End Sub

    ''' <summary>
    ''' Draws an image named by the layout row's Etichetta column, resolved relative to the company
    ''' path; if that file does not exist nothing is drawn and no error is raised.
    ''' </summary>
    Public Sub StampaBoxImmagine(ByVal drL As DataRow, ByVal gfx As XGraphics)
        Dim document As Document = New Document()
        Dim section As Section = document.AddSection()
        Dim renderer As DocumentRenderer = New DocumentRenderer(document)
        Dim paragrafo As Paragraph = section.AddParagraph()
        Dim posx As String = TryParse(drL("PosX"), "")
        Dim posy As String = TryParse(drL("PosY"), "")
        Dim Width As String = TryParse(drL("Width"), "")
        Dim height As String = TryParse(drL("height"), "")
        Dim Percorso As String = ClsCurrent.CurrentPathAzienda & TryParse(drL("Etichetta"), "")
        If System.IO.File.Exists(Percorso) = True Then
            Dim img As Shapes.Image = paragrafo.AddImage(ImmaginePdf.DaFile(Percorso))
            Using b As New Bitmap(Percorso)
            Dim prop As Double = b.Width / b.Height
            ' The Borders column doubles as a flag here: "PROPORZIONINO", in any letter case,
            ' stretches the image to exactly Width by height, ignoring its proportions.
            If TryParse(drL("Borders"), "").ToUpper = "PROPORZIONINO" Then
                img.LockAspectRatio = False
                img.Height = height
                img.Width = Width
            Else
                ' Otherwise the same rule as the logo applies: landscape images are fixed by
                ' width, portrait or square ones by height with the width derived in millimetres.
                img.LockAspectRatio = True
                If prop > 1 Then
                    img.Width = Width
                Else
                    img.Height = height
                    img.Width = TryParse(TryParse(height, 0) * prop, "") & "mm"
                End If
                img.WrapFormat.Style = Shapes.WrapStyle.Through
            End If
            renderer.PrepareDocument()
            renderer.RenderObject(gfx, posx, posy, TryParse(img.Width, ""), img)
            End Using
        End If
    End Sub
    ''' <summary>
    ''' Builds the seller header as a one-cell table: the company name in the label style, followed
    ''' by address and contact lines read from application settings.
    ''' </summary>
    Public Sub StampaIntestazioneCedente(ByVal drL As DataRow, ByVal gfx As XGraphics)
        Dim document As Document = New Document()
        Dim section As Section = document.AddSection()
        Dim renderer As DocumentRenderer = New DocumentRenderer(document)
        ''tabella per inserimento dati cedente
        Dim posx As String = TryParse(drL("PosX"), "")
        Dim posy As String = TryParse(drL("PosY"), "")
        Dim Width As String = TryParse(drL("Width"), "")
        Dim height As String = TryParse(drL("height"), "")
        Dim borders As String = TryParse(drL("Borders"), "")
        ''''stile box Etichetta
        Dim StyleLabel As Style = document.AddStyle("Intestazione", "Heading1")
        StyleLabel.Font.Name = TryParseDefault(drL("LabelFontName"), "Verdana")
        StyleLabel.Font.Size = TryParseDefault(drL("LabelFontSize"), "6mm")
        ' Style flags are matched as substrings, so a value such as "Bold, Italic" turns on both,
        ' and an empty value turns both off.
        If InStr(TryParse(drL("LabelFontStyle"), ""), "Bold") <> 0 Then StyleLabel.Font.Bold = True Else StyleLabel.Font.Bold = False
        If InStr(TryParse(drL("LabelFontStyle"), ""), "Italic") <> 0 Then StyleLabel.Font.Italic = True Else StyleLabel.Font.Italic = False
        ' Alignment is Left if the text contains "Left", else Right if it contains "Right", and
        ' Center in every other case, including an empty column.
        If InStr(TryParseDefault(drL("TextAlign"), ""), "Left") <> 0 Then
            StyleLabel.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(TryParseDefault(drL("TextAlign"), ""), "Right") <> 0 Then
            StyleLabel.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            StyleLabel.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If
        ''''stile Box Descrizione
        Dim StyleDesc As Style = document.AddStyle("Descrizione", "Normal")
        StyleDesc.Font.Name = TryParseDefault(drL("ElementFontName"), "Verdana")
        StyleDesc.Font.Size = TryParseDefault(drL("ElementFontSize"), "3mm")
        If InStr(TryParse(drL("ElementFontStyle"), ""), "Bold") <> 0 Then StyleDesc.Font.Bold = True Else StyleDesc.Font.Bold = False
        If InStr(TryParse(drL("ElementFontStyle"), ""), "Italic") <> 0 Then StyleDesc.Font.Italic = True Else StyleDesc.Font.Italic = False
        If InStr(TryParseDefault(drL("ElementTextAlign"), ""), "Left") <> 0 Then
            StyleDesc.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(TryParseDefault(drL("ElementTextAlign"), ""), "Right") <> 0 Then
            StyleDesc.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            StyleDesc.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If
        ''''paragrafo: intestazione
        Dim RSoc As New Setting("denominazione")
        Dim Sotto As New Setting("sottotitolo")
        Dim Ind As New Setting("indirizzo")
        Dim cap As New Setting("cap")
        Dim cit As New Setting("citta")
        Dim piva As New Setting("pIva")
        Dim prov As New Setting("provincia")
        Dim cf As New Setting("codFiscale")
        Dim tel As New Setting("tel")
        Dim fax As New Setting("fax")
        Dim mail As New Setting("email")
        Dim web As New Setting("homepage")
        Dim Testo As New Setting("TestoAggIntestazione")
        Dim table As Tables.Table = section.AddTable
        ' Each border side is shown only when its name appears in Borders, so "TopBottom" draws
        ' the top and bottom lines but not the sides.
        table.Borders.Top.Visible = IIf(InStr(borders, "Top") <> 0, True, False)
        table.Borders.Bottom.Visible = IIf(InStr(borders, "Bottom") <> 0, True, False)
        table.Borders.Left.Visible = IIf(InStr(borders, "Left") <> 0, True, False)
        table.Borders.Right.Visible = IIf(InStr(borders, "Right") <> 0, True, False)
        ' Zero padding lets the text start right at the table edge, so PosX and PosY place the
        ' first character.
        table.BottomPadding = 0
        table.TopPadding = 0
        table.LeftPadding = 0
        table.RightPadding = 0
        table.Rows.VerticalAlignment = Tables.VerticalAlignment.Top
        table.AddColumn(Width)
        Dim row As Tables.Row = table.AddRow
        Dim Box As Paragraph = row.Cells(0).AddParagraph()
        Box.Format.FirstLineIndent = 0
        Box.Format.SpaceBefore = 0
        ' Only the company name takes the label style; the paragraph style applies "Descrizione"
        ' to every other run in the box.
        Dim etic As FormattedText = Box.AddFormattedText(RSoc.getValore)
        etic.Style = "Intestazione"
        Box.Style = "Descrizione"
        Box.AddLineBreak()
        Box.AddText(Sotto.getValore)
        Box.AddLineBreak()
        ' Address, city and postcode lines are always written, even when the setting is empty, so
        ' the labels appear regardless of whether a value is present.
        Box.AddText("Indirizzo: " & Ind.getValore & ", " & cit.getValore)
        Box.AddLineBreak()
        Box.AddText("Cap: " & cap.getValore)
        Box.AddLineBreak()
        ' Optional lines such as VAT number, tax code, e-mail and web are added only when the
        ' setting is not empty, so absent data leaves no blank line.
        If piva.getValore <> "" Then
            Box.AddText("P.Iva: " & piva.getValore.ToUpper)
            Box.AddLineBreak()
        End If
        If cf.getValore <> "" Then
            Box.AddText("C.F.:" & cf.getValore.ToUpper)
            Box.AddLineBreak()
        End If
        ' Phone and fax share one line, and the line break follows only the fax; with a phone
        ' number but no fax, the e-mail text continues on the same line.
        If tel.getValore <> "" Then
            Box.AddText("Tel: " & tel.getValore & " ")
        End If
        If fax.getValore <> "" Then
            Box.AddText(" Fax: " & fax.getValore & " ")
            Box.AddLineBreak()
        End If
        If mail.getValore <> "" Then
            Box.AddText("E-mail: " & mail.getValore)
            Box.AddLineBreak()
        End If
        If web.getValore <> "" Then
            Box.AddText("Web: " & web.getValore)
            Box.AddLineBreak()
        End If
        If Testo.getValore <> "" Then
            Box.AddText(Testo.getValore)
        End If
        renderer.PrepareDocument()
        renderer.RenderObject(gfx, posx, posy, Width, table)
    End Sub

    ''' <summary>
    ''' dr supplies the buyer's billing fields and drL supplies the layout, so the same layout row
    ''' can format any order's recipient box.
    ''' </summary>
    Public Sub StampaIntestazioneCessionario(dr As DataRow, drL As DataRow, ByVal gfx As XGraphics)
        Dim document As Document = New Document()
        Dim section As Section = document.AddSection()
        Dim renderer As DocumentRenderer = New DocumentRenderer(document)
        ''tabella per inserimento dati cessionario
        Dim posx As String = TryParse(drL("PosX"), "")
        Dim posy As String = TryParse(drL("PosY"), "")
        Dim Width As String = TryParse(drL("Width"), "")
        Dim height As String = TryParse(drL("height"), "")
        Dim borders As String = TryParse(drL("Borders"), "")
        ''''stile box Etichetta
        Dim StyleLabel As Style = document.AddStyle("Intestazione", "Heading1")
        StyleLabel.Font.Name = TryParseDefault(drL("LabelFontName"), "Verdana")
        StyleLabel.Font.Size = TryParseDefault(drL("LabelFontSize"), "6mm")
        If InStr(TryParse(drL("LabelFontStyle"), ""), "Bold") <> 0 Then StyleLabel.Font.Bold = True Else StyleLabel.Font.Bold = False
        If InStr(TryParse(drL("LabelFontStyle"), ""), "Italic") <> 0 Then StyleLabel.Font.Italic = True Else StyleLabel.Font.Italic = False
        If InStr(TryParseDefault(drL("TextAlign"), ""), "Left") <> 0 Then
            StyleLabel.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(TryParseDefault(drL("TextAlign"), ""), "Right") <> 0 Then
            StyleLabel.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            StyleLabel.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If
        ''''stile Box Descrizione
        Dim StyleDesc As Style = document.AddStyle("Descrizione", "Normal")
        StyleDesc.Font.Name = TryParseDefault(drL("ElementFontName"), "Verdana")
        StyleDesc.Font.Size = TryParseDefault(drL("ElementFontSize"), "3mm")
        If InStr(TryParse(drL("ElementFontStyle"), ""), "Bold") <> 0 Then StyleDesc.Font.Bold = True Else StyleDesc.Font.Bold = False
        If InStr(TryParse(drL("ElementFontStyle"), ""), "Italic") <> 0 Then StyleDesc.Font.Italic = True Else StyleDesc.Font.Italic = False
        If InStr(TryParseDefault(drL("ElementTextAlign"), ""), "Left") <> 0 Then
            StyleDesc.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(TryParseDefault(drL("ElementTextAlign"), ""), "Right") <> 0 Then
            StyleDesc.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            StyleDesc.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If
        '''' testi
        '''' etichetta
        Dim etichetta As String
        Dim table As Tables.Table = section.AddTable
        table.Borders.Top.Visible = IIf(InStr(borders, "Top") <> 0, True, False)
        table.Borders.Bottom.Visible = IIf(InStr(borders, "Bottom") <> 0, True, False)
        table.Borders.Left.Visible = IIf(InStr(borders, "Left") <> 0, True, False)
        table.Borders.Right.Visible = IIf(InStr(borders, "Right") <> 0, True, False)
        ' Unlike the seller header, this box has 4-point padding on every side and a row height
        ' fixed exactly to the layout height, whatever the amount of text.
        table.BottomPadding = 4
        table.TopPadding = 4
        table.LeftPadding = 4
        table.RightPadding = 4
        table.Rows.VerticalAlignment = Tables.VerticalAlignment.Top
        table.Rows.HeightRule = Tables.RowHeightRule.Exactly
        table.Rows.Height = height
        table.AddColumn(Width)
        Dim row As Tables.Row = table.AddRow
        Dim Box As Paragraph = row.Cells(0).AddParagraph()
        ' The heading text comes from the layout's Etichetta column and defaults to
        ' "Destinatario".
        Dim etic As FormattedText = Box.AddFormattedText(TryParseDefault(drL("Etichetta"), "Destinatario"))
        etic.Style = "Intestazione"
        Box.Style = "Descrizione"
        Box.AddLineBreak()
        ' A company name and a surname-plus-name line are each written only when present, so a row
        ' can show either, both or neither.
        If TryParse(dr("RagSocFatt"), "") <> "" Then
            etichetta = dr("RagSocFatt").ToString
            Box.AddText(etichetta)
            Box.AddLineBreak()
        End If
        If TryParse(dr("cognomeFatt"), "") <> "" Then
            etichetta = dr("cognomeFatt").ToString & " " & dr("nomeFatt").ToString
            Box.AddText(etichetta)
            Box.AddLineBreak()
        End If
        ' The street line is always added, with a trailing space, even when the address is empty.
        Box.AddText(TryParse(dr("IndirizzoFatt"), "") & " ")
        Box.AddLineBreak()
        ' The locality line is assembled as postcode, dash, town and bracketed province code, for
        ' example "10100 - Torino (TO)"; the postcode and province parts are omitted when empty.
        Dim a As String = TryParse(dr("Cap"), "")
        If a <> "" Then
            etichetta = a & " - "
            Box.AddText(etichetta)
        End If
        Box.AddText(TryParse(dr("DesComune"), "") & " ")
        Dim p As String = TryParse(dr("Sigla"), "")
        If p <> "" Then
            etichetta = "(" & p & ")"
            Box.AddText(etichetta)
        End If
        Box.AddLineBreak()
        ' Any rendering exception is rethrown to the caller.
        Try
            renderer.PrepareDocument()
            renderer.RenderObject(gfx, posx, posy, Width, table)
        Catch ex As Exception
            Throw
        End Try
    End Sub

End Class
