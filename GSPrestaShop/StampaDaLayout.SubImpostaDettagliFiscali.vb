' Draws two boxes of a printed layout straight onto a PdfSharpCore page: one lists each product
' row's tax amount and returns their sum, the other lists each product row's Tipologia text. Both
' methods work the same way. They build a throwaway MigraDoc document whose heading and body
' styles come from the layout row drL. They add a one-column table with a heading row and a body
' row, then render only that table into the caller's XGraphics at the layout's position. Product
' data is read from the second table of dsProdotti.
Imports MigraDocCore.DocumentObjectModel
Imports MigraDocCore.DocumentObjectModel.Styles
Imports MigraDocCore.Rendering
Imports MigraDocCore.DocumentObjectModel.Tables
Imports PdfSharpCore
Imports PdfSharpCore.Drawing
Imports PdfSharpCore.Pdf
Imports GSModel.Entities

Partial Public Class StampaDaLayout

    ''' <summary>
    ''' Returns the sum of SubImposta over the product rows whose FLGFCI is not 1, while printing
    ''' one formatted amount per row; flagged rows print a zero in the same format.
    ''' </summary>
    Public Function StampaSubImposta(idtipologia As Integer, dr As DataRow, drL As DataRow, dsProdotti As DataSet, gfx As XGraphics) As Decimal

        ' A fresh Document per call keeps the "Intestazione" and "Descrizione" styles local to
        ' this box; the document is never rendered as a page, only its table is drawn into gfx.
        Dim document As New Document()
        Dim DocSection As Section = document.AddSection()
        Dim renderer As New DocumentRenderer(document)

        ' Position and size stay as the layout's strings and are handed unchanged to RenderObject
        ' at the end.
        Dim PosX As String = Utility.TryParse(drL.Item("PosX"), "")
        Dim PosY As String = Utility.TryParse(drL.Item("PosY"), "")
        Dim stWidth As String = Utility.TryParse(drL.Item("Width"), "")
        Dim stHeight As String = Utility.TryParse(drL.Item("height"), "")
        Dim stBorde As String = Utility.TryParse(drL.Item("Borders"), "")

        ' The heading style derives from Heading1 and is driven by the Label* columns, falling
        ' back to Verdana at 6mm.
        Dim intestazione As MigraDocCore.DocumentObjectModel.Style = document.AddStyle("Intestazione", "Heading1")
        intestazione.Font.Name = Utility.TryParseDefault(drL.Item("LabelFontName"), "Verdana")
        intestazione.Font.Size = Utility.TryParseDefault(drL.Item("LabelFontSize"), "6mm")
        ' InStr returns the 1-based position or 0, and the If treats 0 as False, so a style text
        ' such as "Bold, Italic" turns on both bold and italic.
        If InStr(Utility.TryParse(drL.Item("LabelFontStyle"), ""), "Bold") Then
            intestazione.Font.Bold = True
        Else
            intestazione.Font.Bold = False
        End If
        If InStr(Utility.TryParse(drL.Item("LabelFontStyle"), ""), "Italic") Then
            intestazione.Font.Italic = True
        Else
            intestazione.Font.Italic = False
        End If
        ' Left wins over Right when both appear; an empty or unmatched TextAlign gives Center.
        If InStr(Utility.TryParseDefault(drL.Item("TextAlign"), ""), "Left") Then
            intestazione.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(Utility.TryParseDefault(drL.Item("TextAlign"), ""), "Right") Then
            intestazione.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            intestazione.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If

        ' The body style derives from Normal and is driven by the Element* columns, falling back
        ' to Verdana at 3mm.
        Dim descrizione As MigraDocCore.DocumentObjectModel.Style = document.AddStyle("Descrizione", "Normal")
        descrizione.Font.Name = Utility.TryParseDefault(drL.Item("ElementFontName"), "Verdana")
        descrizione.Font.Size = Utility.TryParseDefault(drL.Item("ElementFontSize"), "3mm")
        If InStr(Utility.TryParse(drL.Item("ElementFontStyle"), ""), "Bold") Then
            descrizione.Font.Bold = True
        Else
            descrizione.Font.Bold = False
        End If
        If InStr(Utility.TryParse(drL.Item("ElementFontStyle"), ""), "Italic") Then
            descrizione.Font.Italic = True
        Else
            descrizione.Font.Italic = False
        End If
        If InStr(Utility.TryParseDefault(drL.Item("ElementTextAlign"), ""), "Left") Then
            descrizione.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(Utility.TryParseDefault(drL.Item("ElementTextAlign"), ""), "Right") Then
            descrizione.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            descrizione.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If

        Dim table As Table = DocSection.AddTable()
        ' Each side's border shows only when its name appears in the Borders text, so "Top,Bottom"
        ' draws just the horizontal edges.
        table.Borders.Top.Visible = IIf(InStr(stBorde, "Top"), True, False)
        table.Borders.Bottom.Visible = IIf(InStr(stBorde, "Bottom"), True, False)
        table.Borders.Left.Visible = IIf(InStr(stBorde, "Left"), True, False)
        table.Borders.Right.Visible = IIf(InStr(stBorde, "Right"), True, False)
        ' Numeric paddings are MigraDoc units in points.
        table.BottomPadding = 2
        table.TopPadding = 2
        table.LeftPadding = 4
        table.RightPadding = 4

        table.Rows.VerticalAlignment = VerticalAlignment.Top
        ' With Exactly, each row keeps the height set below however many product lines it holds.
        table.Rows.HeightRule = RowHeightRule.Exactly

        ' A single column spans the whole box width.
        table.AddColumn(stWidth)
        Dim row As Row = table.AddRow

        row.HeadingFormat = True
        row.Style = "Intestazione"
        row.Cells(0).AddParagraph(Utility.TryParseDefault(drL.Item("Etichetta"), "Imposta"))

        ' The number is the text before the first "m", with "." turned into "," so the decimal
        ' parses; Height is expected to carry a unit starting with "m".
        ' Example: Height "40mm" gives 40.
        Dim stHeight1 = Utility.TryParse(Microsoft.VisualBasic.Left(drL.Item("Height"), drL.Item("Height").ToString.IndexOf("m")).Replace(".", ","), 0.0)
        ' The heading row gets the label font size of the style plus 2, so "6mm" gives an 8mm
        ' heading.
        Dim stHeight2 = intestazione.Font.Size.Millimeter + 2
        ' The heading row takes the label font size plus 2mm; the body row below gets the rest of
        ' Height, so the two rows together fill the box.
        row.Height = Utility.TryParse(stHeight2, "") & "mm"
        ' GrigliaTabella = 1 draws a rule under the heading; any other or missing value leaves it
        ' off.
        If Utility.TryParse(drL.Item("GrigliaTabella"), 0) = 1 Then
            row.Borders.Bottom.Visible = True
        Else
            row.Borders.Bottom.Visible = False

        End If


        row = table.AddRow
        row.Style = "Descrizione"
        ' Body height is Height minus the heading: Height "40mm" with a 6mm label gives an 8mm
        ' heading and a 32mm body. A Height with no "m" makes IndexOf return -1, and Left raises
        ' ArgumentException on a negative length.
        row.Height = Utility.TryParse(stHeight1 - stHeight2, "") & "mm"
        ' One paragraph holds every product line, separated by line breaks, so all values share
        ' the single body cell.
        Dim paragraph As Paragraph = row.Cells(0).AddParagraph()
        Dim Imposta As Decimal = 0
        ' An empty product table leaves the body blank and the method returns 0.
        For Each drProdotti As DataRow In dsProdotti.Tables(1).Rows

            ' TipoEtichetta picks the number format: "decimal" goes through clearString, "euro"
            ' passes the digits as the string "2", "euro2" to "euro4" pass 2 to 4 as integers, and
            ' any other value formats like "euro4".
            Select Case drL.Item("TipoEtichetta")

                Case "decimal"
                    ' A row with FLGFCI = 1 shows zero in the chosen format instead of its
                    ' SubImposta.
                    If Utility.TryParse(drProdotti("FLGFCI"), 0) = 1 Then
                        paragraph.AddText(clearString(Utility.tryparseDecimal(0, 0)))
                    Else
                        paragraph.AddText(clearString(Utility.tryparseDecimal(drProdotti("SubImposta"), 0)))
                    End If


                Case "euro"
                    If Utility.TryParse(drProdotti("FLGFCI"), 0) = 1 Then
                        paragraph.AddText(Utility.EuroOutSimbolo(Utility.tryparseDecimal(0, 0), "2"))
                    Else
                        paragraph.AddText(Utility.EuroOutSimbolo(Utility.tryparseDecimal(drProdotti("SubImposta"), 0), "2"))
                    End If


                Case "euro2"
                    If Utility.TryParse(drProdotti("FLGFCI"), 0) = 1 Then
                        paragraph.AddText(Utility.EuroOutSimbolo(Utility.tryparseDecimal(0, 0), 2))
                    Else
                        paragraph.AddText(Utility.EuroOutSimbolo(Utility.tryparseDecimal(drProdotti("SubImposta"), 0), 2))
                    End If

                Case "euro3"
                    If Utility.TryParse(drProdotti("FLGFCI"), 0) = 1 Then
                        paragraph.AddText(Utility.EuroOutSimbolo(Utility.tryparseDecimal(0, 0), 3))
                    Else
                        paragraph.AddText(Utility.EuroOutSimbolo(Utility.tryparseDecimal(drProdotti("SubImposta"), 0), 3))
                    End If


                Case "euro4"
                    If Utility.TryParse(drProdotti("FLGFCI"), 0) = 1 Then
                        paragraph.AddText(Utility.EuroOutSimbolo(Utility.tryparseDecimal(0, 0), 4))
                    Else
                        paragraph.AddText(Utility.EuroOutSimbolo(Utility.tryparseDecimal(drProdotti("SubImposta"), 0), 4))
                    End If


                Case Else
                    If Utility.TryParse(drProdotti("FLGFCI"), 0) = 1 Then
                        paragraph.AddText(Utility.EuroOutSimbolo(Utility.tryparseDecimal(0, 0), 4))
                    Else
                        paragraph.AddText(Utility.EuroOutSimbolo(Utility.tryparseDecimal(drProdotti("SubImposta"), 0), 4))
                    End If

            End Select
            ' The running total skips the same flagged rows that printed zero. Example: SubImposta
            ' 10, 5 (FLGFCI 1) and 2.5 print 10, 0 and 2.5 and return 12.5. The 0 passed to
            ' tryparseDecimal is the fallback for a value that does not parse.
            If Utility.TryParse(drProdotti("FLGFCI"), 0) <> 1 Then Imposta += Utility.tryparseDecimal(drProdotti("SubImposta"), 0)
            ' The break follows every value, including the last.
            paragraph.AddLineBreak()

        Next

        ' PrepareDocument lays out the document before RenderObject draws the table at PosX, PosY
        ' with width stWidth onto the caller's page.
        renderer.PrepareDocument()
        renderer.RenderObject(gfx, PosX, PosY, stWidth, table)

        ' The total does not depend on which format was printed.
        Return Imposta
    End Function

    ''' <summary>
    ''' Builds the same two-row box as StampaSubImposta, but the body lists each product row's
    ''' Tipologia text and nothing is summed or returned.
    ''' </summary>
    Public Sub StampaDettagliFiscali(idtipologia As Integer, dr As DataRow, drL As DataRow, dsProdotti As DataSet, gfx As XGraphics)

        Dim document As New Document()
        Dim DocSection As Section = document.AddSection()
        Dim renderer As New DocumentRenderer(document)

        Dim PosX As String = Utility.TryParse(drL.Item("PosX"), "")
        Dim PosY As String = Utility.TryParse(drL.Item("PosY"), "")
        Dim stWidth As String = Utility.TryParse(drL.Item("Width"), "")
        Dim stHeight As String = Utility.TryParse(drL.Item("height"), "")
        Dim stBorde As String = Utility.TryParse(drL.Item("Borders"), "")

        Dim intestazione As MigraDocCore.DocumentObjectModel.Style = document.AddStyle("Intestazione", "Heading1")
        intestazione.Font.Name = Utility.TryParseDefault(drL.Item("LabelFontName"), "Verdana")
        intestazione.Font.Size = Utility.TryParseDefault(drL.Item("LabelFontSize"), "6mm")
        If InStr(Utility.TryParse(drL.Item("LabelFontStyle"), ""), "Bold") Then
            intestazione.Font.Bold = True
        Else
            intestazione.Font.Bold = False
        End If
        If InStr(Utility.TryParse(drL.Item("LabelFontStyle"), ""), "Italic") Then
            intestazione.Font.Italic = True
        Else
            intestazione.Font.Italic = False
        End If
        If InStr(Utility.TryParseDefault(drL.Item("TextAlign"), ""), "Left") Then
            intestazione.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(Utility.TryParseDefault(drL.Item("TextAlign"), ""), "Right") Then
            intestazione.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            intestazione.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If

        Dim descrizione As MigraDocCore.DocumentObjectModel.Style = document.AddStyle("Descrizione", "Normal")
        descrizione.Font.Name = Utility.TryParseDefault(drL.Item("ElementFontName"), "Verdana")
        descrizione.Font.Size = Utility.TryParseDefault(drL.Item("ElementFontSize"), "3mm")
        If InStr(Utility.TryParse(drL.Item("ElementFontStyle"), ""), "Bold") Then
            descrizione.Font.Bold = True
        Else
            descrizione.Font.Bold = False
        End If
        If InStr(Utility.TryParse(drL.Item("ElementFontStyle"), ""), "Italic") Then
            descrizione.Font.Italic = True
        Else
            descrizione.Font.Italic = False
        End If
        If InStr(Utility.TryParseDefault(drL.Item("ElementTextAlign"), ""), "Left") Then
            descrizione.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(Utility.TryParseDefault(drL.Item("ElementTextAlign"), ""), "Right") Then
            descrizione.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            descrizione.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If

        Dim table As Table = DocSection.AddTable()
        table.Borders.Top.Visible = IIf(InStr(stBorde, "Top"), True, False)
        table.Borders.Bottom.Visible = IIf(InStr(stBorde, "Bottom"), True, False)
        table.Borders.Left.Visible = IIf(InStr(stBorde, "Left"), True, False)
        table.Borders.Right.Visible = IIf(InStr(stBorde, "Right"), True, False)
        table.BottomPadding = 2
        table.TopPadding = 2
        table.LeftPadding = 4
        table.RightPadding = 4

        table.Rows.VerticalAlignment = VerticalAlignment.Top
        table.Rows.HeightRule = RowHeightRule.Exactly

        table.AddColumn(stWidth)
        Dim row As Row = table.AddRow

        row.HeadingFormat = True
        row.Style = "Intestazione"
        ' Without an Etichetta the heading reads "Dettagli Fiscali".
        row.Cells(0).AddParagraph(Utility.TryParseDefault(drL.Item("Etichetta"), "Dettagli Fiscali"))

        Dim stHeight1 = Utility.TryParse(Microsoft.VisualBasic.Left(drL.Item("Height"), drL.Item("Height").ToString.IndexOf("m")).Replace(".", ","), 0.0)
        ' As in StampaSubImposta, Height "30mm" with a 6mm label gives an 8mm heading and leaves
        ' 22mm for the body row.
        Dim stHeight2 = intestazione.Font.Size.Millimeter + 2
        row.Height = Utility.TryParse(stHeight2, "") & "mm"
        If Utility.TryParse(drL.Item("GrigliaTabella"), 0) = 1 Then
            row.Borders.Bottom.Visible = True
        Else
            row.Borders.Bottom.Visible = False

        End If
        row = table.AddRow
        row.Style = "Descrizione"
        row.Height = Utility.TryParse(stHeight1 - stHeight2, "") & "mm"
        Dim paragraph As Paragraph = row.Cells(0).AddParagraph()
        Dim Imposta As Decimal = 0
        ' One line per product row, in the order the rows appear in the dataset's second table.
        For Each drProdotti As DataRow In dsProdotti.Tables(1).Rows

            ' The "" passed to TryParse is the fallback for a missing Tipologia, and the line
            ' break below still follows it.
            paragraph.AddText(Utility.TryParse(drProdotti("Tipologia"), ""))
            paragraph.AddLineBreak()

        Next

        ' The layout must be prepared before the table is drawn into gfx at the layout position.
        renderer.PrepareDocument()
        renderer.RenderObject(gfx, PosX, PosY, stWidth, table)

    End Sub
End Class
