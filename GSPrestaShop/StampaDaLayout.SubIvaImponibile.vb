' Draws two single-column boxes of an invoice layout onto an XGraphics surface: one lists a VAT
' rate per product row, and the other lists each row's taxable subtotal and returns their sum.
' Each Stampa method builds its own throwaway MigraDoc document and gets position, size, borders,
' fonts and alignment from the layout row drL. Its table has a fixed-height label row and a body
' row that takes the rest of the layout height. Both methods read dsProdotti.Tables(1) in row
' order and write one line per product, then prepare the document and render only the table.
' GetFontDaColonnaDB builds a body-text style from a layout DataSet, falling back to the IdModulo
' 15 row.
Imports System.Data.Entity
Imports MigraDocCore.DocumentObjectModel
Imports MigraDocCore.DocumentObjectModel.Styles
Imports MigraDocCore.Rendering
Imports MigraDocCore.DocumentObjectModel.Tables
Imports PdfSharpCore
Imports PdfSharpCore.Drawing
Imports System.Drawing.Imaging
Imports GestionaleSempliceDataModels
Imports GSModel


Partial Public Class StampaDaLayout

    ''' <summary>
    ''' Builds a "Descrizione" style from the layout row whose colonnadbprodotti matches colonnaDB,
    ''' or else from the row with IdModulo 15, which must exist because element (0) of the Select
    ''' result is read. An empty font name or size falls back to that row too.
    ''' </summary>
    Private Function GetFontDaColonnaDB(doc As MigraDocCore.DocumentObjectModel.Document, dslayout As DataSet, colonnaDB As String) As Style

        Dim dailayoutdett As DataRow = dslayout.Tables(0).Select("IdModulo = " & 15)(0)

        ' The style is added to the caller's document, so a document that already has a
        ' "Descrizione" style gets its settings overwritten here rather than a second copy.
        Dim style1 = doc.AddStyle("Descrizione", "Normal")
        Dim dreldett As DataRow = Nothing
        ' The first row whose colonnadbprodotti equals colonnaDB wins, and later matches are
        ' ignored.
        For Each dreldetts As Object In dslayout.Tables(0).Rows
            If Utility.TryParse(dreldetts("colonnadbprodotti"), "") = colonnaDB Then
                dreldett = dreldetts
                Exit For
            End If
        Next
        ' A layout with no such column measures with the product row's font.
        If dreldett Is Nothing Then dreldett = dailayoutdett

        If Utility.TryParse(dreldett("ElementFontName"), "") <> "" Then
            style1.Font.Name = Utility.TryParse(dreldett("ElementFontName"), "")
        Else
            style1.Font.Name = Utility.TryParse(dailayoutdett("ElementFontName"), "")
        End If
        If Utility.TryParse(dreldett("ElementFontSize"), "") <> "" Then
            style1.Font.Size = Utility.TryParse(dreldett("ElementFontSize"), "")
        Else
            style1.Font.Size = Utility.TryParse(dailayoutdett("ElementFontSize"), "")
        End If

        ' Bold is OR-ed across both rows, so a bold IdModulo 15 row makes the result bold even
        ' when the matched row has no Bold in its style. Italic on the next test works the same
        ' way.
        If InStr(Utility.TryParse(dreldett("ElementFontStyle"), ""), "Bold") <> 0 Or InStr(Utility.TryParse(dailayoutdett("ElementFontStyle"), ""), "Bold") <> 0 Then
            style1.Font.Bold = True
        Else
            style1.Font.Bold = False
        End If

        If InStr(Utility.TryParse(dreldett("ElementFontStyle"), ""), "Italic") <> 0 Or InStr(Utility.TryParse(dailayoutdett("ElementFontStyle"), ""), "Italic") <> 0 Then
            style1.Font.Italic = True
        Else
            style1.Font.Italic = False

        End If


        Return style1

    End Function

    ''' <summary>
    ''' Renders the VAT column: a label row ("% Iva" by default) over one line per product row,
    ''' drawn at PosX/PosY of the layout row drL.
    ''' </summary>
    Public Sub StampaSubIva(idtipologia As Integer, dr As DataRow, drL As DataRow, dsProdotti As DataSet,
                          gfx As XGraphics)

        ' A new document on each call keeps the "Intestazione" and "Descrizione" style names from
        ' clashing with earlier calls.
        Dim doc = New MigraDocCore.DocumentObjectModel.Document()
        Dim sec = doc.AddSection()
        Dim rend As New MigraDocCore.Rendering.DocumentRenderer(doc)
        Dim xpos As String = Utility.TryParse(drL("PosX"), "")
        Dim ypos As String = Utility.TryParse(drL("PosY"), "")

        Dim width As String = Utility.TryParse(drL("Width"), "")
        Dim height As String = Utility.TryParse(drL("height"), "")
        Dim borders As String = Utility.TryParse(drL("Borders"), "")

        ' Label style is based on Heading1, with Verdana and 6mm as the defaults for an empty font
        ' name or size.
        Dim style = doc.AddStyle("Intestazione", "Heading1")
        style.Font.Name = Utility.TryParseDefault(drL("LabelFontName"), "Verdana")
        style.Font.Size = Utility.TryParseDefault(drL("LabelFontSize"), "6mm")
        If InStr(Utility.TryParse(drL("LabelFontStyle"), ""), "Bold") <> 0 Then
            style.Font.Bold = True
        Else
            style.Font.Bold = False
        End If

        If InStr(Utility.TryParse(drL("LabelFontStyle"), ""), "Italic") <> 0 Then
            style.Font.Italic = True
        Else
            style.Font.Italic = False
        End If


        ' Any TextAlign value without "Left" or "Right", including an empty one, centres the
        ' label.
        If InStr(Utility.TryParseDefault(drL("TextAlign"), ""), "Left") <> 0 Then
            style.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(Utility.TryParseDefault(drL("TextAlign"), ""), "Right") <> 0 Then
            style.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            style.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If
        ' Body text style for the product lines. Its default size is 3mm, half the label default.
        Dim style1 = doc.AddStyle("Descrizione", "Normal")
        style1.Font.Name = Utility.TryParseDefault(drL("ElementFontName"), "Verdana")
        style1.Font.Size = Utility.TryParseDefault(drL("ElementFontSize"), "3mm")

        If InStr(Utility.TryParse(drL("ElementFontStyle"), ""), "Bold") <> 0 Then
            style1.Font.Bold = True
        Else
            style1.Font.Bold = False
        End If

        If InStr(Utility.TryParse(drL("ElementFontStyle"), ""), "Italic") <> 0 Then
            style1.Font.Italic = True
        Else
            style1.Font.Italic = False
        End If

        If InStr(Utility.TryParseDefault(drL("ElementTextAlign"), ""), "Left") <> 0 Then
            style1.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(Utility.TryParseDefault(drL("ElementTextAlign"), ""), "Right") <> 0 Then
            style1.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            style1.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If

        Dim tableIntestazione = sec.AddTable()
        ' Borders is matched by substring, so a value such as "Top,Left" shows the top and left
        ' edges and hides the others.
        tableIntestazione.Borders.Top.Visible = IIf(InStr(borders, "Top") <> 0, True, False)
        tableIntestazione.Borders.Bottom.Visible = IIf(InStr(borders, "Bottom") <> 0, True, False)
        tableIntestazione.Borders.Left.Visible = IIf(InStr(borders, "Left") <> 0, True, False)
        tableIntestazione.Borders.Right.Visible = IIf(InStr(borders, "Right") <> 0, True, False)
        tableIntestazione.BottomPadding = 2
        tableIntestazione.TopPadding = 2
        tableIntestazione.LeftPadding = 4
        tableIntestazione.RightPadding = 4
        tableIntestazione.Rows.VerticalAlignment = VerticalAlignment.Top
        ' Rows keep the heights set below whatever their text needs, which keeps the box inside
        ' its layout rectangle.
        tableIntestazione.Rows.HeightRule = RowHeightRule.Exactly

        ' One column as wide as the layout Width string, such as "30mm".
        tableIntestazione.AddColumn(width)

        Dim row1 As Row = tableIntestazione.AddRow

        row1.HeadingFormat = True
        row1.Style = "Intestazione"
        row1.Cells(0).AddParagraph(Utility.TryParseDefault(drL("Etichetta"), "% Iva"))

        ' Height must contain an "m", since Left with a length of -1 throws. For "40mm", IndexOf
        ' gives 2, Left gives "40", and the parse gives 40. For "12.5mm", the dot becomes a comma
        ' before parsing.
        Dim ALtezzaTestata As Double = Utility.TryParse(Microsoft.VisualBasic.Left(drL("Height"), drL("Height").ToString.IndexOf("m")).Replace(".", ","), 0.0)
        ' The label row is the label font size of the style in mm plus 2, so "6mm" gives 8, also
        ' when the column is empty and the style takes its "6mm" default.
        Dim ALtezzadescrizione As Double = style.Font.Size.Millimeter + 2
        row1.Height = Utility.TryParse(ALtezzadescrizione, "") & "mm"

        ' GrigliaTabella = 1 draws a line under the label. Any other value, or an empty one,
        ' leaves it off.
        If Utility.TryParse(drL("GrigliaTabella"), 0) = 1 Then
            row1.Borders.Bottom.Visible = True
        Else
            row1.Borders.Bottom.Visible = False
        End If
        row1 = tableIntestazione.AddRow
        row1.Style = "Descrizione"
        ' The body row takes the rest of the layout height. For example, Height "40mm" with a 6mm
        ' label gives 40 - 8 = 32mm.
        row1.Height = Utility.TryParse(ALtezzaTestata - ALtezzadescrizione, "") & "mm"

        Dim par As Paragraph = row1.Cells(0).AddParagraph()
        ' Writes one line per product row in table order. A row with FLGFCI = 1 shows "FCI"
        ' instead of its PIva value. Every line, including the last, ends with a line break.
        For Each dr1 As DataRow In dsProdotti.Tables(1).Rows
            If Utility.TryParse(dr1("FLGFCI"), 0) = 1 Then
                par.AddText("FCI")
            Else
                par.AddText(Utility.tryparseDecimal(dr1("PIva"), 0))
            End If

            par.AddLineBreak()
        Next


        ' The document has to be prepared before RenderObject can lay out the table. Only the
        ' table is drawn, at PosX/PosY and with the layout Width.
        rend.PrepareDocument()
        rend.RenderObject(gfx, xpos, ypos, width, tableIntestazione)


    End Sub

    ''' <summary>
    ''' Renders the taxable-amount column the same way as StampaSubIva, with "Imponibile" as the
    ''' default label. It returns the sum of SubImponibile over all product rows.
    ''' </summary>
    Public Function StampaSubImponibile(idtipologia As Integer, dr As DataRow, drL As DataRow, dsProdotti As DataSet,
                          gfx As XGraphics) As Decimal
        Dim doc = New MigraDocCore.DocumentObjectModel.Document()
        Dim sec = doc.AddSection()
        Dim rend As New MigraDocCore.Rendering.DocumentRenderer(doc)
        Dim xpos As String = Utility.TryParse(drL("PosX"), "")
        Dim ypos As String = Utility.TryParse(drL("PosY"), "")

        Dim width As String = Utility.TryParse(drL("Width"), "")
        Dim height As String = Utility.TryParse(drL("height"), "")
        Dim borders As String = Utility.TryParse(drL("Borders"), "")

        Dim style = doc.AddStyle("Intestazione", "Heading1")
        style.Font.Name = Utility.TryParseDefault(drL("LabelFontName"), "Verdana")
        style.Font.Size = Utility.TryParseDefault(drL("LabelFontSize"), "6mm")
        If InStr(Utility.TryParse(drL("LabelFontStyle"), ""), "Bold") <> 0 Then
            style.Font.Bold = True
        Else
            style.Font.Bold = False
        End If

        If InStr(Utility.TryParse(drL("LabelFontStyle"), ""), "Italic") <> 0 Then
            style.Font.Italic = True
        Else
            style.Font.Italic = False
        End If


        If InStr(Utility.TryParseDefault(drL("TextAlign"), ""), "Left") <> 0 Then
            style.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(Utility.TryParseDefault(drL("TextAlign"), ""), "Right") <> 0 Then
            style.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            style.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If
        Dim style1 = doc.AddStyle("Descrizione", "Normal")
        style1.Font.Name = Utility.TryParseDefault(drL("ElementFontName"), "Verdana")
        style1.Font.Size = Utility.TryParseDefault(drL("ElementFontSize"), "3mm")

        If InStr(Utility.TryParse(drL("ElementFontStyle"), ""), "Bold") <> 0 Then
            style1.Font.Bold = True
        Else
            style1.Font.Bold = False
        End If

        If InStr(Utility.TryParse(drL("ElementFontStyle"), ""), "Italic") <> 0 Then
            style1.Font.Italic = True
        Else
            style1.Font.Italic = False
        End If

        If InStr(Utility.TryParseDefault(drL("ElementTextAlign"), ""), "Left") <> 0 Then
            style1.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(Utility.TryParseDefault(drL("ElementTextAlign"), ""), "Right") <> 0 Then
            style1.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            style1.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If

        Dim tableIntestazione = sec.AddTable()
        tableIntestazione.Borders.Top.Visible = IIf(InStr(borders, "Top") <> 0, True, False)
        tableIntestazione.Borders.Bottom.Visible = IIf(InStr(borders, "Bottom") <> 0, True, False)
        tableIntestazione.Borders.Left.Visible = IIf(InStr(borders, "Left") <> 0, True, False)
        tableIntestazione.Borders.Right.Visible = IIf(InStr(borders, "Right") <> 0, True, False)
        tableIntestazione.BottomPadding = 2
        tableIntestazione.TopPadding = 2
        tableIntestazione.LeftPadding = 4
        tableIntestazione.RightPadding = 4
        tableIntestazione.Rows.VerticalAlignment = VerticalAlignment.Top
        tableIntestazione.Rows.HeightRule = RowHeightRule.Exactly

        tableIntestazione.AddColumn(width)

        Dim row1 As Row = tableIntestazione.AddRow

        row1.HeadingFormat = True
        row1.Style = "Intestazione"
        row1.Cells(0).AddParagraph(Utility.TryParseDefault(drL("Etichetta"), "Imponibile"))

        ' Same height parsing as in StampaSubIva: the number before the first "m" of Height, read
        ' with a comma as the decimal separator.
        Dim ALtezzaTestata As Double = Utility.TryParse(Microsoft.VisualBasic.Left(drL("Height"), drL("Height").ToString.IndexOf("m")).Replace(".", ","), 0.0)
        Dim ALtezzadescrizione As Double = style.Font.Size.Millimeter + 2
        row1.Height = Utility.TryParse(ALtezzadescrizione, "") & "mm"

        If Utility.TryParse(drL("GrigliaTabella"), 0) = 1 Then
            row1.Borders.Bottom.Visible = True
        Else
            row1.Borders.Bottom.Visible = False
        End If

        row1 = tableIntestazione.AddRow
        row1.Style = "Descrizione"
        ' The body height is again the layout height minus the label size in mm plus 2.
        row1.Height = Utility.TryParse(ALtezzaTestata - ALtezzadescrizione, "") & "mm"

        Dim par As Paragraph = row1.Cells(0).AddParagraph()
        ' The running total is kept apart from the text, so it does not depend on how each amount
        ' is formatted.
        Dim SubImponibile As Decimal = 0
        For Each dr1 As DataRow In dsProdotti.Tables(1).Rows

            ' TipoEtichetta picks the text form of each amount. "decimal" goes through
            ' clearString. "euro", "euro2", "euro3" and "euro4" pass "2", 2, 3 and 4 to
            ' EuroOutSimbolo. Any other value takes the same path as "euro4".
            Select Case drL("TipoEtichetta")
                Case "decimal"
                    par.AddText(clearString(Utility.tryparseDecimal(dr1("SubImponibile"), 0)))
                Case "euro"
                    par.AddText(Utility.EuroOutSimbolo(Utility.tryparseDecimal(dr1("SubImponibile"), 0), "2"))
                Case "euro2"
                    par.AddText(Utility.EuroOutSimbolo(Utility.tryparseDecimal(dr1("SubImponibile"), 0), 2))
                Case "euro3"
                    par.AddText(Utility.EuroOutSimbolo(Utility.tryparseDecimal(dr1("SubImponibile"), 0), 3))
                Case "euro4"
                    par.AddText(Utility.EuroOutSimbolo(Utility.tryparseDecimal(dr1("SubImponibile"), 0), 4))
                Case Else
                    par.AddText(Utility.EuroOutSimbolo(Utility.tryparseDecimal(dr1("SubImponibile"), 0), 4))
            End Select
            ' The value parsed from SubImponibile, with 0 passed as the fallback, is added once
            ' per row. For example, rows of 10.50 and 4.25 return 14.75.
            SubImponibile += Utility.tryparseDecimal(dr1("SubImponibile"), 0)

            par.AddLineBreak()
        Next


        ' The document is prepared before the table is rendered at the layout position and width.
        rend.PrepareDocument()
        rend.RenderObject(gfx, xpos, ypos, width, tableIntestazione)
        ' The total is computed while drawing, so a caller that needs the sum must render the
        ' column first.
        Return SubImponibile
    End Function

End Class
