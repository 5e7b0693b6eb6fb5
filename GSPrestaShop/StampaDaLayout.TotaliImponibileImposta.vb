' Draws two total boxes, one for the taxable amount and one for the tax, onto a PdfSharpCore
' XGraphics surface supplied by the caller. Each method builds its own short-lived MigraDoc
' document holding two named styles and a one-column, two-row table. The box position, size,
' fonts, alignment and borders come from the layout row drL, and the amount comes from the data
' row dr. Both methods run the same steps: configure the styles, build the table, then call
' PrepareDocument and RenderObject on their own DocumentRenderer, so calls share no state and can
' come in any order.
Imports MigraDocCore.DocumentObjectModel
Imports MigraDocCore.DocumentObjectModel.Tables
Imports MigraDocCore.Rendering
Imports GSPrestaShop.Utility

Partial Public Class StampaDaLayout

    ''' <summary>
    ''' Renders the taxable-amount box: a label row showing Etichetta, or "Tot. Impon." when it is
    ''' empty, above a value row showing dr("TotaleImponibile") in the format chosen by
    ''' TipoEtichetta.
    ''' </summary>
    Sub StampaTotaleImponibile(idtipologia As Integer, dr As DataRow, drL As DataRow, TotImponibile As Decimal, gfx As PdfSharpCore.Drawing.XGraphics)

        Dim document As New Document
        Dim section As Section = document.AddSection
        Dim renderer As New DocumentRenderer(document)

        ' Geometry stays as text so the unit written in the layout, such as "12mm", reaches
        ' AddColumn and RenderObject as given.
        Dim PosX As String = TryParse(drL("PosX"), "")
        Dim PosY As String = TryParse(drL("PosY"), "")
        Dim Width As String = TryParse(drL("Width"), "")
        Dim Height As String = TryParse(drL("height"), "")
        Dim Borders As String = TryParse(drL("Borders"), "")


        ' The style names only need to be unique within this document, and every call creates a
        ' new document, so repeated calls never clash.
        Dim styleLabel = document.AddStyle("Intestazione", "Heading1")
        styleLabel.Font.Name = TryParseDefault(drL("LabelFontName"), "Verdana")
        styleLabel.Font.Size = TryParseDefault(drL("LabelFontSize"), "6mm")

        ' InStr tests for a substring, so a single value such as "BoldItalic" turns on both flags,
        ' and an empty value leaves both off.
        If InStr(TryParse(drL("LabelFontStyle"), ""), "Bold") <> 0 Then styleLabel.Font.Bold = True Else styleLabel.Font.Bold = False
        If InStr(TryParse(drL("LabelFontStyle"), ""), "Italic") <> 0 Then styleLabel.Font.Italic = True Else styleLabel.Font.Italic = False

        ' Left is tested first, then Right, and anything else, including an empty value, centres
        ' the label.
        If InStr(TryParseDefault(drL("TextAlign"), ""), "Left") <> 0 Then
            styleLabel.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(TryParseDefault(drL("TextAlign"), ""), "Right") <> 0 Then
            styleLabel.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            styleLabel.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If


        Dim styleElement = document.AddStyle("Descrizione", "Normal")
        styleElement.Font.Name = TryParseDefault(drL("ElementFontName"), "Verdana")
        styleElement.Font.Size = TryParseDefault(drL("ElementFontSize"), "3mm")
        ' The value row reads its own Element* columns, so its font and alignment are set apart
        ' from the label's.
        If InStr(TryParse(drL("ElementFontStyle"), ""), "Bold") <> 0 Then styleElement.Font.Bold = True Else styleElement.Font.Bold = False
        If InStr(TryParse(drL("ElementFontStyle"), ""), "Italic") <> 0 Then styleElement.Font.Italic = True Else styleElement.Font.Italic = False

        If InStr(TryParseDefault(drL("ElementTextAlign"), ""), "Left") <> 0 Then
            styleElement.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(TryParseDefault(drL("ElementTextAlign"), ""), "Right") <> 0 Then
            styleElement.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            styleElement.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If

        Dim table As Table = section.AddTable()

        ' Borders is free text naming any of the four sides; for example "TopBottom" draws only
        ' the horizontal edges of the box.
        table.Borders.Top.Visible = IIf(InStr(Borders, "Top") <> 0, True, False)
        table.Borders.Bottom.Visible = IIf(InStr(Borders, "Bottom") <> 0, True, False)
        table.Borders.Left.Visible = IIf(InStr(Borders, "Left") <> 0, True, False)
        table.Borders.Right.Visible = IIf(InStr(Borders, "Right") <> 0, True, False)
        table.BottomPadding = 2
        table.TopPadding = 2
        table.LeftPadding = 4
        table.RightPadding = 4
        table.Rows.VerticalAlignment = VerticalAlignment.Top
        ' With Exactly, each row keeps the height set below instead of growing to fit its text, so
        ' the two rows together fill the box height.
        table.Rows.HeightRule = RowHeightRule.Exactly

        ' A single column as wide as the box holds both the label and the value.
        table.AddColumn(Width)

        Dim row As Row = table.AddRow
        row.HeadingFormat = True
        row.Style = "Intestazione"

        row.Cells(0).AddParagraph(TryParseDefault(drL("Etichetta"), "Tot. Impon."))

        ' Takes the Height text up to its first "m" and swaps the dot for a comma; for example
        ' "25.5mm" becomes "25,5" before parsing, and a failed parse falls back to 0.0.
        Dim AltezzaBox = TryParse(Left(drL("Height"), drL("Height").ToString.IndexOf("m")).Replace(".", ","), 0.0)
        ' The label row is 2mm taller than the label font of the style. With the default "6mm" the
        ' row is 8mm.
        Dim LabelSize = styleLabel.Font.Size.Millimeter + 2.0

        ' The label height is written back as a unit string; the default 6mm font gives "8mm".
        row.Height = TryParse(LabelSize, "") & "mm"

        ' GrigliaTabella = 1 draws a line under the label row, separating it from the value.
        If TryParse(drL("GrigliaTabella"), 0) = 1 Then row.Borders.Bottom.Visible = True Else row.Borders.Bottom.Visible = False

        '---------------------------------DESCRIZIONE

        row = table.AddRow
        row.Style = "Descrizione"
        ' The value row takes the rest of the box: a 25mm box with an 8mm label row leaves "17mm".
        row.Height = TryParse(AltezzaBox - LabelSize, "") & "mm"
        ' "decimal" prints the plain number through clearString. "euro3" and "euro4" pass 3 or 4
        ' to EuroOutSimbolo. "euro", "euro2" and any other value pass 2. A missing or unparsable
        ' amount is printed as 0.
        Select Case drL("TipoEtichetta")
            Case "decimal"
                row.Cells(0).AddParagraph(clearString(tryparseDecimal(dr("TotaleImponibile"), 0)))
            Case "euro"
                row.Cells(0).AddParagraph(EuroOutSimbolo(tryparseDecimal(dr("TotaleImponibile"), 0), "2"))
            Case "euro2"
                row.Cells(0).AddParagraph(EuroOutSimbolo(tryparseDecimal(dr("TotaleImponibile"), 0), 2))
            Case "euro3"
                row.Cells(0).AddParagraph(EuroOutSimbolo(tryparseDecimal(dr("TotaleImponibile"), 0), 3))
            Case "euro4"
                row.Cells(0).AddParagraph(EuroOutSimbolo(tryparseDecimal(dr("TotaleImponibile"), 0), 4))
            Case Else
                row.Cells(0).AddParagraph(EuroOutSimbolo(tryparseDecimal(dr("TotaleImponibile"), 0), 2))
        End Select


        '---------------------------------
        renderer.PrepareDocument()

        ' PrepareDocument must run first so the document is laid out; RenderObject then draws only
        ' the table at PosX, PosY with the given width on the caller's graphics, so the box lands
        ' on the page that gfx belongs to.
        renderer.RenderObject(gfx, PosX, PosY, Width, table)

    End Sub
    ''' <summary>
    ''' Renders the tax box in the same way as StampaTotaleImponibile, with "Tot. Imposta" as the
    ''' default label and dr("TotaleIva") as the value; a change to the box layout has to be made in
    ''' both methods.
    ''' </summary>
    Sub StampaTotaleImposta(idtipologia As Integer, dr As DataRow, drL As DataRow, TotImposta As Decimal, gfx As PdfSharpCore.Drawing.XGraphics)

        Dim document As New Document
        Dim section As Section = document.AddSection
        Dim renderer As New DocumentRenderer(document)

        Dim PosX As String = TryParse(drL("PosX"), "")
        Dim PosY As String = TryParse(drL("PosY"), "")
        Dim Width As String = TryParse(drL("Width"), "")
        Dim Height As String = TryParse(drL("height"), "")
        Dim Borders As String = TryParse(drL("Borders"), "")


        Dim styleLabel = document.AddStyle("Intestazione", "Heading1")
        styleLabel.Font.Name = TryParseDefault(drL("LabelFontName"), "Verdana")
        ' The default label size of "6mm" sets the label row to 8mm through LabelSize below.
        styleLabel.Font.Size = TryParseDefault(drL("LabelFontSize"), "6mm")

        If InStr(TryParse(drL("LabelFontStyle"), ""), "Bold") <> 0 Then styleLabel.Font.Bold = True Else styleLabel.Font.Bold = False
        If InStr(TryParse(drL("LabelFontStyle"), ""), "Italic") <> 0 Then styleLabel.Font.Italic = True Else styleLabel.Font.Italic = False

        If InStr(TryParseDefault(drL("TextAlign"), ""), "Left") <> 0 Then
            styleLabel.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(TryParseDefault(drL("TextAlign"), ""), "Right") <> 0 Then
            styleLabel.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            styleLabel.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If

        Dim styleElement = document.AddStyle("Descrizione", "Normal")
        styleElement.Font.Name = TryParseDefault(drL("ElementFontName"), "Verdana")
        styleElement.Font.Size = TryParseDefault(drL("ElementFontSize"), "3mm")
        If InStr(TryParse(drL("ElementFontStyle"), ""), "Bold") <> 0 Then styleElement.Font.Bold = True Else styleElement.Font.Bold = False
        If InStr(TryParse(drL("ElementFontStyle"), ""), "Italic") <> 0 Then styleElement.Font.Italic = True Else styleElement.Font.Italic = False

        If InStr(TryParseDefault(drL("ElementTextAlign"), ""), "Left") <> 0 Then
            styleElement.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(TryParseDefault(drL("ElementTextAlign"), ""), "Right") <> 0 Then
            styleElement.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            styleElement.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If

        Dim table As Table = section.AddTable()

        ' Border sides are chosen by substring match on Borders, exactly as in the taxable-amount
        ' box.
        table.Borders.Top.Visible = IIf(InStr(Borders, "Top") <> 0, True, False)
        table.Borders.Bottom.Visible = IIf(InStr(Borders, "Bottom") <> 0, True, False)
        table.Borders.Left.Visible = IIf(InStr(Borders, "Left") <> 0, True, False)
        table.Borders.Right.Visible = IIf(InStr(Borders, "Right") <> 0, True, False)
        table.BottomPadding = 2
        table.TopPadding = 2
        table.LeftPadding = 4
        table.RightPadding = 4
        table.Rows.VerticalAlignment = VerticalAlignment.Top
        table.Rows.HeightRule = RowHeightRule.Exactly

        table.AddColumn(Width)

        Dim row As Row = table.AddRow
        row.HeadingFormat = True
        row.Style = "Intestazione"

        row.Cells(0).AddParagraph(TryParseDefault(drL("Etichetta"), "Tot. Imposta"))

        ' The box height is parsed from the text before the first "m" with the dot changed to a
        ' comma, falling back to 0.0 when it does not parse.
        Dim AltezzaBox = TryParse(Left(drL("Height"), drL("Height").ToString.IndexOf("m")).Replace(".", ","), 0.0)
        ' The label row is 2mm taller than the label font.
        Dim LabelSize = styleLabel.Font.Size.Millimeter + 2.0

        row.Height = TryParse(LabelSize, "") & "mm"

        If TryParse(drL("GrigliaTabella"), 0) = 1 Then row.Borders.Bottom.Visible = True Else row.Borders.Bottom.Visible = False

        '---------------------------------DESCRIZIONE

        row = table.AddRow
        row.Style = "Descrizione"
        ' The value row gets the box height minus the label row, so both rows fill the box
        ' exactly.
        row.Height = TryParse(AltezzaBox - LabelSize, "") & "mm"
        ' The same TipoEtichetta cases as the taxable box apply, with 2 as the argument for
        ' "euro", "euro2" and any unmatched value.
        Select Case drL("TipoEtichetta")
            Case "decimal"
                row.Cells(0).AddParagraph(clearString(tryparseDecimal(dr("TotaleIva"), 0)))
            Case "euro"
                row.Cells(0).AddParagraph(EuroOutSimbolo(tryparseDecimal(dr("TotaleIva"), 0), "2"))
            Case "euro2"
                row.Cells(0).AddParagraph(EuroOutSimbolo(tryparseDecimal(dr("TotaleIva"), 0), 2))
            Case "euro3"
                row.Cells(0).AddParagraph(EuroOutSimbolo(tryparseDecimal(dr("TotaleIva"), 0), 3))
            Case "euro4"
                row.Cells(0).AddParagraph(EuroOutSimbolo(tryparseDecimal(dr("TotaleIva"), 0), 4))
            Case Else
                row.Cells(0).AddParagraph(EuroOutSimbolo(tryparseDecimal(dr("TotaleIva"), 0), 2))
        End Select


        '---------------------------------
        renderer.PrepareDocument()

        ' The table is drawn only after PrepareDocument, at the layout position on the caller's
        ' graphics.
        renderer.RenderObject(gfx, PosX, PosY, Width, table)


    End Sub

End Class
