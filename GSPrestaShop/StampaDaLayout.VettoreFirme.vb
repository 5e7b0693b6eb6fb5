' Draws three fixed boxes of a transport document onto an existing PdfSharpCore page: the carrier
' name, the carrier signature area and the driver signature area. Each method builds its own
' throwaway MigraDocCore document and reads formatting from the layout row drL. From that it
' defines a label style "Intestazione" and a body style "Descrizione", then builds a one-cell
' table sized from the PosX/PosY/Width/height columns. It then renders only that table onto gfx at
' the configured position. The data row dr supplies text only for the carrier box.
Imports GSBLL
Imports GSPInterface
Imports MigraDocCore.DocumentObjectModel
Imports MigraDocCore.DocumentObjectModel.Tables
Imports MigraDocCore.Rendering
Imports Ionic.Zip

Partial Public Class StampaDaLayout
    ''' <summary>
    ''' Builds the carrier box: a label taken from Etichetta (fallback "Vettore") followed, on a new
    ''' line, by the Vettore column of dr. Position and size values are kept as strings and handed
    ''' straight to the MigraDoc and PdfSharpCore unit parameters, so they can carry a unit suffix
    ''' such as "mm".
    ''' </summary>
    Public Sub StampaVettore(ByVal idtipologia As Integer, ByVal dr As DataRow, ByVal drL As DataRow, ByVal gfx As PdfSharpCore.Drawing.XGraphics)
        ' Each call owns a new document, so the two styles defined below affect only this box and
        ' never the other boxes drawn on the same page.
        Dim document As New MigraDocCore.DocumentObjectModel.Document
        Dim sezione As Section = document.AddSection()
        Dim rendererDDT As New DocumentRenderer(document)
        Dim xpos As String = Utility.TryParse(drL("PosX"), "")
        Dim ypos As String = Utility.TryParse(drL("PosY"), "")
        Dim xwidth As String = Utility.TryParse(drL("Width"), "")
        Dim altezza As String = Utility.TryParse(drL("height"), "")
        Dim borderTabella As String = Utility.TryParse(drL("Borders"), "")
        ' Based on Heading1, so any Heading1 property not overridden here still applies to the
        ' label.
        Dim st1 As Style = document.AddStyle("Intestazione", "Heading1")
        ' TryParseDefault is given Verdana and 6mm as fallback values when the layout leaves the
        ' label font unset.
        st1.Font.Name = Utility.TryParseDefault(drL("LabelFontName"), "Verdana")
        st1.Font.Size = Utility.TryParseDefault(drL("LabelFontSize"), "6mm")
        ' InStr is a substring test, so a style value like "Bold Italic" turns on both flags. An
        ' empty value returns 0 and leaves both off.
        If InStr(Utility.TryParse(drL("LabelFontStyle"), ""), "Bold") <> 0 Then
            st1.Font.Bold = True
        Else
            st1.Font.Bold = False
        End If
        If InStr(Utility.TryParse(drL("LabelFontStyle"), ""), "Italic") <> 0 Then
            st1.Font.Italic = True
        Else
            st1.Font.Italic = False
        End If
        ' Left is tested before Right, so a value containing both gives Left alignment. Any other
        ' value, including empty, centres the label.
        If InStr(Utility.TryParseDefault(drL("TextAlign"), ""), "Left") <> 0 Then
            st1.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(Utility.TryParseDefault(drL("TextAlign"), ""), "Right") <> 0 Then
            st1.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            st1.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If

        ' Body style based on Normal, following the same rules as the label but reading the
        ' Element* columns, with a 3mm fallback size.
        Dim st2 As Style = document.AddStyle("Descrizione", "Normal")
        st2.Font.Name = Utility.TryParseDefault(drL("ElementFontName"), "Verdana")
        st2.Font.Size = Utility.TryParseDefault(drL("ElementFontSize"), "3mm")
        If InStr(Utility.TryParse(drL("ElementFontStyle"), ""), "Bold") <> 0 Then
            st2.Font.Bold = True
        Else
            st2.Font.Bold = False
        End If
        If InStr(Utility.TryParse(drL("ElementFontStyle"), ""), "Italic") <> 0 Then
            st2.Font.Italic = True
        Else
            st2.Font.Italic = False
        End If
        If InStr(Utility.TryParseDefault(drL("ElementTextAlign"), ""), "Left") <> 0 Then
            st2.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(Utility.TryParseDefault(drL("ElementTextAlign"), ""), "Right") <> 0 Then
            st2.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            st2.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If

        'Settaggio tabella per ripetizione riquadri
        Dim tabella As Tables.Table = sezione.AddTable
        ' A border side is drawn only if its name appears in Borders. For example, "Top,Bottom"
        ' draws just the two horizontal lines, and an empty value draws no frame.
        tabella.Borders.Top.Visible = IIf(InStr(borderTabella, "Top") <> 0, True, False)
        tabella.Borders.Bottom.Visible = IIf(InStr(borderTabella, "Bottom") <> 0, True, False)
        tabella.Borders.Left.Visible = IIf(InStr(borderTabella, "Left") <> 0, True, False)
        tabella.Borders.Right.Visible = IIf(InStr(borderTabella, "Right") <> 0, True, False)
        ' Plain numbers become MigraDoc units in points, giving 2pt above and below and 4pt either
        ' side inside the cell.
        tabella.BottomPadding = 2
        tabella.TopPadding = 2
        tabella.LeftPadding = 4
        tabella.RightPadding = 4

        tabella.Rows.VerticalAlignment = Tables.VerticalAlignment.Top
        ' An exact row height keeps the box at the configured height. Longer text does not enlarge
        ' the box, so the rectangle on the page stays fixed.
        tabella.Rows.HeightRule = RowHeightRule.Exactly
        tabella.Rows.Height = altezza
        ' A single column as wide as the configured width, the same value later passed to
        ' RenderObject.
        tabella.AddColumn(xwidth)
        Dim ddr As Row = tabella.AddRow()
        Dim paragrafo As Paragraph = ddr.Cells(0).AddParagraph()
        ' The label goes in its own FormattedText so that only it takes the Intestazione style,
        ' while the rest of the paragraph uses Descrizione.
        Dim ft1 As FormattedText = paragrafo.AddFormattedText(Utility.TryParseDefault(drL("Etichetta"), "Vettore"))
        ft1.Style = "Intestazione"
        paragrafo.AddLineBreak()
        ' Setting the paragraph style after adding the label is harmless, because the label's own
        ' style overrides the paragraph style for that run.
        paragrafo.Style = "Descrizione"
        paragrafo.AddText(Utility.TryParse(dr("Vettore"), ""))
        ' The renderer needs PrepareDocument after the content is complete and before
        ' RenderObject; without it there is no layout for the table.
        rendererDDT.PrepareDocument()
        ' Renders just the table, not a whole page, at xpos/ypos with width xwidth, leaving
        ' everything else already drawn on gfx untouched.
        rendererDDT.RenderObject(gfx, xpos, ypos, xwidth, tabella)
    End Sub
    ''' <summary>
    ''' Builds the carrier signature box with the same styles, borders and fixed size as
    ''' StampaVettore, using the label fallback "Firma Vettore". No field of dr is written, so below
    ''' the label there is only a line break and the empty rest of the box.
    ''' </summary>
    Public Sub StampaFirmaVettore(ByVal idtipologia As Integer, ByVal dr As DataRow, ByVal drL As DataRow, ByVal gfx As PdfSharpCore.Drawing.XGraphics)
        Dim document As New MigraDocCore.DocumentObjectModel.Document
        Dim sezione As Section = document.AddSection()
        Dim rendererDDT As New DocumentRenderer(document)
        Dim xpos As String = Utility.TryParse(drL("PosX"), "")
        Dim ypos As String = Utility.TryParse(drL("PosY"), "")
        Dim xwidth As String = Utility.TryParse(drL("Width"), "")
        Dim altezza As String = Utility.TryParse(drL("height"), "")
        Dim borderTabella As String = Utility.TryParse(drL("Borders"), "")
        Dim st1 As Style = document.AddStyle("Intestazione", "Heading1")
        st1.Font.Name = Utility.TryParseDefault(drL("LabelFontName"), "Verdana")
        st1.Font.Size = Utility.TryParseDefault(drL("LabelFontSize"), "6mm")
        If InStr(Utility.TryParse(drL("LabelFontStyle"), ""), "Bold") <> 0 Then
            st1.Font.Bold = True
        Else
            st1.Font.Bold = False
        End If
        If InStr(Utility.TryParse(drL("LabelFontStyle"), ""), "Italic") <> 0 Then
            st1.Font.Italic = True
        Else
            st1.Font.Italic = False
        End If
        If InStr(Utility.TryParseDefault(drL("TextAlign"), ""), "Left") <> 0 Then
            st1.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(Utility.TryParseDefault(drL("TextAlign"), ""), "Right") <> 0 Then
            st1.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            st1.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If

        Dim st2 As Style = document.AddStyle("Descrizione", "Normal")
        st2.Font.Name = Utility.TryParseDefault(drL("ElementFontName"), "Verdana")
        st2.Font.Size = Utility.TryParseDefault(drL("ElementFontSize"), "3mm")
        If InStr(Utility.TryParse(drL("ElementFontStyle"), ""), "Bold") <> 0 Then
            st2.Font.Bold = True
        Else
            st2.Font.Bold = False
        End If
        If InStr(Utility.TryParse(drL("ElementFontStyle"), ""), "Italic") <> 0 Then
            st2.Font.Italic = True
        Else
            st2.Font.Italic = False
        End If
        If InStr(Utility.TryParseDefault(drL("ElementTextAlign"), ""), "Left") <> 0 Then
            st2.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(Utility.TryParseDefault(drL("ElementTextAlign"), ""), "Right") <> 0 Then
            st2.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            st2.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If

        'Settaggio tabella per ripetizione riquadri
        Dim tabella As Tables.Table = sezione.AddTable
        tabella.Borders.Top.Visible = IIf(InStr(borderTabella, "Top") <> 0, True, False)
        tabella.Borders.Bottom.Visible = IIf(InStr(borderTabella, "Bottom") <> 0, True, False)
        tabella.Borders.Left.Visible = IIf(InStr(borderTabella, "Left") <> 0, True, False)
        tabella.Borders.Right.Visible = IIf(InStr(borderTabella, "Right") <> 0, True, False)
        tabella.BottomPadding = 2
        tabella.TopPadding = 2
        tabella.LeftPadding = 4
        tabella.RightPadding = 4

        tabella.Rows.VerticalAlignment = Tables.VerticalAlignment.Top
        tabella.Rows.HeightRule = RowHeightRule.Exactly
        tabella.Rows.Height = altezza
        tabella.AddColumn(xwidth)
        Dim ddr As Row = tabella.AddRow()
        Dim paragrafo As Paragraph = ddr.Cells(0).AddParagraph()
        ' The label is the only text in this box; Etichetta overrides the default wording.
        Dim ft1 As FormattedText = paragrafo.AddFormattedText(Utility.TryParseDefault(drL("Etichetta"), "Firma Vettore"))
        ft1.Style = "Intestazione"
        paragrafo.AddLineBreak()
        ' Nothing follows the line break, so the Descrizione style only governs the empty line
        ' under the label.
        paragrafo.Style = "Descrizione"
        ' Same order as in StampaVettore: prepare the document, then render the single table at
        ' the configured position.
        rendererDDT.PrepareDocument()
        rendererDDT.RenderObject(gfx, xpos, ypos, xwidth, tabella)
    End Sub
    ''' <summary>
    ''' Builds the driver signature box, identical to StampaFirmaVettore except for the label
    ''' fallback "Firma Conducente". As there, dr contributes no text.
    ''' </summary>
    Public Sub StampaFirmaConducente(ByVal idtipologia As Integer, ByVal dr As DataRow, ByVal drL As DataRow, ByVal gfx As PdfSharpCore.Drawing.XGraphics)
        Dim document As New MigraDocCore.DocumentObjectModel.Document
        Dim sezione As Section = document.AddSection()
        Dim rendererDDT As New DocumentRenderer(document)
        Dim xpos As String = Utility.TryParse(drL("PosX"), "")
        Dim ypos As String = Utility.TryParse(drL("PosY"), "")
        Dim xwidth As String = Utility.TryParse(drL("Width"), "")
        Dim altezza As String = Utility.TryParse(drL("height"), "")
        Dim borderTabella As String = Utility.TryParse(drL("Borders"), "")
        Dim st1 As Style = document.AddStyle("Intestazione", "Heading1")
        st1.Font.Name = Utility.TryParseDefault(drL("LabelFontName"), "Verdana")
        st1.Font.Size = Utility.TryParseDefault(drL("LabelFontSize"), "6mm")
        If InStr(Utility.TryParse(drL("LabelFontStyle"), ""), "Bold") <> 0 Then
            st1.Font.Bold = True
        Else
            st1.Font.Bold = False
        End If
        If InStr(Utility.TryParse(drL("LabelFontStyle"), ""), "Italic") <> 0 Then
            st1.Font.Italic = True
        Else
            st1.Font.Italic = False
        End If
        If InStr(Utility.TryParseDefault(drL("TextAlign"), ""), "Left") <> 0 Then
            st1.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(Utility.TryParseDefault(drL("TextAlign"), ""), "Right") <> 0 Then
            st1.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            st1.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If

        Dim st2 As Style = document.AddStyle("Descrizione", "Normal")
        st2.Font.Name = Utility.TryParseDefault(drL("ElementFontName"), "Verdana")
        st2.Font.Size = Utility.TryParseDefault(drL("ElementFontSize"), "3mm")
        If InStr(Utility.TryParse(drL("ElementFontStyle"), ""), "Bold") <> 0 Then
            st2.Font.Bold = True
        Else
            st2.Font.Bold = False
        End If
        If InStr(Utility.TryParse(drL("ElementFontStyle"), ""), "Italic") <> 0 Then
            st2.Font.Italic = True
        Else
            st2.Font.Italic = False
        End If
        If InStr(Utility.TryParseDefault(drL("ElementTextAlign"), ""), "Left") <> 0 Then
            st2.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(Utility.TryParseDefault(drL("ElementTextAlign"), ""), "Right") <> 0 Then
            st2.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            st2.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If

        'Settaggio tabella per ripetizione riquadri
        Dim tabella As Tables.Table = sezione.AddTable
        tabella.Borders.Top.Visible = IIf(InStr(borderTabella, "Top") <> 0, True, False)
        tabella.Borders.Bottom.Visible = IIf(InStr(borderTabella, "Bottom") <> 0, True, False)
        tabella.Borders.Left.Visible = IIf(InStr(borderTabella, "Left") <> 0, True, False)
        tabella.Borders.Right.Visible = IIf(InStr(borderTabella, "Right") <> 0, True, False)
        tabella.BottomPadding = 2
        tabella.TopPadding = 2
        tabella.LeftPadding = 4
        tabella.RightPadding = 4

        tabella.Rows.VerticalAlignment = Tables.VerticalAlignment.Top
        tabella.Rows.HeightRule = RowHeightRule.Exactly
        tabella.Rows.Height = altezza
        tabella.AddColumn(xwidth)
        Dim ddr As Row = tabella.AddRow()
        Dim paragrafo As Paragraph = ddr.Cells(0).AddParagraph()
        ' The box shows only this label. The exact-height row keeps the space below it blank at
        ' the configured size.
        Dim ft1 As FormattedText = paragrafo.AddFormattedText(Utility.TryParseDefault(drL("Etichetta"), "Firma Conducente"))
        ft1.Style = "Intestazione"
        paragrafo.AddLineBreak()
        paragrafo.Style = "Descrizione"
        rendererDDT.PrepareDocument()
        ' Draws the finished table onto the caller's page at the layout coordinates, like the
        ' other two boxes.
        rendererDDT.RenderObject(gfx, xpos, ypos, xwidth, tabella)
    End Sub

End Class
