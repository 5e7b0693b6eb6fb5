' Each routine draws one layout box onto an existing PdfSharpCore XGraphics surface. It builds a
' throwaway MigraDoc document that holds a single one-column table, then renders only that table
' at the position and width read from the layout row drL. All three routines set up two named
' styles from drL's font, style and alignment columns: "Intestazione" for the label and
' "Descrizione" for the body. They also set the table's outer borders from words in the Borders
' column. The payments routine puts the label in one row and joins every payment into a second
' row, while the other two put label and value in one paragraph of one row.
Imports eCommerce
Imports DevComponents.DotNetBar
Imports Ionic.Zip
Imports GSModel.FattureContext
Imports System.Data.SqlClient

Imports MigraDocCore.DocumentObjectModel
Imports MigraDocCore.DocumentObjectModel.Styles
Imports MigraDocCore.Rendering
Imports MigraDocCore.DocumentObjectModel.Tables
Imports Sistema.alias
Imports eCommerceModel
Imports System.Transactions
Imports System.Data.Entity
Imports SDMX
Imports EntityState = System.Data.Entity.EntityState
Imports System.Web
Imports GestionaleSemplice.Data.Models
Imports PdfSharpCore.Drawing
Imports SputNikLibrary


Partial Public Class StampaDaLayout

    ''' <summary>
    ''' Prints the payments box. When dsPagamenti is Nothing, has no tables or has no rows in its
    ''' first table, no rows are added, but the empty one-column table is still handed to the
    ''' renderer.
    ''' </summary>
    Public Sub StampaPagamenti(idtipologia As Integer, drL As DataRow, dsPagamenti As DataSet, gfx As XGraphics)


        Dim doc As Document = New Document


        Dim sec As Section = doc.AddSection


        Dim renderer As DocumentRenderer = New DocumentRenderer(doc)
        ' Position and size stay as the raw strings from the layout row and go unchanged into
        ' RenderObject, so they must carry whatever unit text the layout stores.
        Dim posX As String = Utility.TryParse(drL("PosX"), "")
        Dim posY As String = Utility.TryParse(drL("PosY"), "")
        ' Width is used twice: as the single column's width and as the render width passed to
        ' RenderObject.
        Dim Width As String = Utility.TryParse(drL("Width"), "")
        Dim height As String = Utility.TryParse(drL("height"), "")

        Dim Borders As String = Utility.TryParse(drL("Borders"), "")
        ' The style names are the link between these styles and the rows or text that use them
        ' later by string, so renaming one here without the other leaves that text in the base
        ' style.
        Dim Style As Style = doc.AddStyle("Intestazione", "Heading1")

        '-------style intestazione ----

        Style.Font.Name = Utility.TryParseDefault(drL("LabelFontName"), "Verdana")
        ' Font.Size receives a unit string such as "6mm"; the header row height below reads this
        ' size back in millimetres.
        Style.Font.Size = Utility.TryParseDefault(drL("LabelFontSize"), "6mm")
        ' InStr matches a substring, so a value like "Bold, Italic" turns on both flags, and an
        ' empty value turns both off.
        If InStr(Utility.TryParse(drL("LabelFontStyle"), ""), "Bold") <> 0 Then
            Style.Font.Bold = True
        Else
            Style.Font.Bold = False
        End If
        If InStr(Utility.TryParse(drL("LabelFontStyle"), ""), "Italic") <> 0 Then
            Style.Font.Italic = True
        Else
            Style.Font.Italic = False
        End If
        ' Left is tested before Right, and anything matching neither, including an empty value,
        ' centres the text. For example, "TopRight" gives Right and "MiddleLeft" gives Left.
        If InStr(Utility.TryParseDefault(drL("TextAlign"), ""), "Left") <> 0 Then
            Style.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(Utility.TryParseDefault(drL("TextAlign"), ""), "Right") <> 0 Then
            Style.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            Style.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If

        ' style Normal

        Dim Style1 As Style = doc.AddStyle("Descrizione", "Normal")


        ' The body style follows the same rules as the label style, using the Element columns
        ' instead.
        Style1.Font.Name = Utility.TryParseDefault(drL("ElementFontName"), "Verdana")
        Style1.Font.Size = Utility.TryParseDefault(drL("ElementFontSize"), "3mm")
        If InStr(Utility.TryParse(drL("ElementFontStyle"), ""), "Bold") <> 0 Then
            Style1.Font.Bold = True
        Else
            Style1.Font.Bold = False
        End If
        If InStr(Utility.TryParse(drL("ElementFontStyle"), ""), "Italic") <> 0 Then
            Style1.Font.Italic = True
        Else
            Style1.Font.Italic = False
        End If
        If InStr(Utility.TryParseDefault(drL("ElementTextAlign"), ""), "Left") <> 0 Then
            Style1.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(Utility.TryParseDefault(drL("ElementTextAlign"), ""), "Right") <> 0 Then
            Style1.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            Style1.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If


        ' Add a table to the section.
        Dim tableintestazione As Table = sec.AddTable

        ' Borders is read as a list of words. For example, "Top,Bottom" shows only the top and
        ' bottom lines, and an empty value hides all four.
        tableintestazione.Borders.Top.Visible = IIf(InStr(Borders, "Top") <> 0, True, False)
        tableintestazione.Borders.Bottom.Visible = IIf(InStr(Borders, "Bottom") <> 0, True, False)
        tableintestazione.Borders.Left.Visible = IIf(InStr(Borders, "Left") <> 0, True, False)
        tableintestazione.Borders.Right.Visible = IIf(InStr(Borders, "Right") <> 0, True, False)

        ' Plain numbers here become MigraDoc units in points.
        tableintestazione.BottomPadding = 2
        tableintestazione.TopPadding = 2
        tableintestazione.LeftPadding = 4
        tableintestazione.RightPadding = 4
        tableintestazione.Rows.VerticalAlignment = VerticalAlignment.Top
        ' With Exactly, each row keeps the height assigned to it, and text does not make the row
        ' grow.
        tableintestazione.Rows.HeightRule = RowHeightRule.Exactly

        ' One column only, so every paragraph goes into Cells(0) of its row.
        tableintestazione.AddColumn(Width)

        Dim row As Row


        If Not dsPagamenti Is Nothing Then
            If dsPagamenti.Tables.Count > 0 AndAlso dsPagamenti.Tables(0).Rows.Count > 0 Then
                row = tableintestazione.AddRow()
                row.HeadingFormat = True
                row.Style = "Intestazione"
                ' The label comes from Etichetta, with "Pagamenti" as the shown fallback text.
                row.Cells(0).AddParagraph(Utility.TryParseDefault(drL("Etichetta"), "Pagamenti"))
                ' Height must have a unit that starts with "m". Only the
                ' number before the first "m" is used, and "." becomes "," for a comma-decimal
                ' parse. For example, "25.5mm" gives 25.5.
                Dim ht As Double = Utility.TryParse(Left(drL("Height"), drL("Height").ToString().IndexOf("m")).Replace(".", ","), 0.0)
                ' The header row is the label font size plus 2 mm. For example, a 6mm label font
                ' gives an 8mm header.
                Dim lh As Double = Style.Font.Size.Millimeter + 2
                row.Height = Utility.TryParse(lh, "") & "mm"


                ' When GrigliaTabella equals 1, a line is drawn under the header, separating it
                ' from the list.
                If Utility.TryParse(drL("GrigliaTabella"), 0) = 1 Then
                    row.Borders.Bottom.Visible = True

                Else
                    row.Borders.Bottom.Visible = False
                End If


                row = tableintestazione.AddRow()
                row.Style = "Descrizione"
                ' The body row takes what is left of the box height. For example, "25.5mm" gives
                ' ht 25.5, and with an 8mm header the body is 17.5mm. If Height cannot be parsed,
                ' ht is 0.
                row.Height = Utility.TryParse((ht - lh), "") & "mm"

                Dim i As Integer = 0
                ' All payments go into one paragraph, so they wrap as running text inside the
                ' fixed-height body row instead of taking a row each.
                Dim pp As MigraDocCore.DocumentObjectModel.Paragraph = row.Cells(0).AddParagraph()

                For Each drp As DataRow In dsPagamenti.Tables(0).Rows
                    i = i + 1
                    ' Each payment is written as "[date amount name" and then closed below. The
                    ' amount is read as a decimal, with 0 when unreadable, and formatted with 2
                    ' decimals.
                    pp.AddText("[" & Utility.DateOutput(drp("data")) & " " & Utility.EuroOutSimbolo(Utility.tryparseDecimal(drp("importo"), 0), "2") & " " & drp("nome"))
                    ' The description is added only when non-empty. Line feeds (Chr(10)) become
                    ' spaces so it stays on the same line as its payment.
                    If Utility.TryParse(drp("descrizione"), "") <> "" Then pp.AddText(": " & drp("descrizione").Replace(Chr(10), " "))
                    pp.AddText("]")
                    ' Comparing the counter with the row count puts the " ; " separator and
                    ' spacing only between entries, so the last payment has no trailing separator.
                    If i <> dsPagamenti.Tables(0).Rows.Count Then
                        pp.AddText(" ; ")
                        pp.AddText("     ")
                    End If

                Next
            End If
        End If

        ' Prepare the document
        renderer.PrepareDocument()
        ' PrepareDocument must run before RenderObject, which draws just this table onto gfx at
        ' posX and posY using the layout width.
        renderer.RenderObject(gfx, posX, posY, Width, tableintestazione)
    End Sub

    ''' <summary>
    ''' Prints the transport reason box. The label comes from the layout row drL and the value from
    ''' the CausaleTrasporto column of the document row dr. One row is always added, so the box is
    ''' drawn even when the value is empty.
    ''' </summary>
    Public Sub StampaCausaleTrasporto(idtipologia As Integer, dr As DataRow, drL As DataRow, gfx As XGraphics)



        Dim doc As Document = New Document


        Dim sec As Section = doc.AddSection


        Dim renderer As DocumentRenderer = New DocumentRenderer(doc)


        Dim posX As String = Utility.TryParse(drL("PosX"), "")
        Dim posY As String = Utility.TryParse(drL("PosY"), "")
        Dim Width As String = Utility.TryParse(drL("Width"), "")
        Dim height As String = Utility.TryParse(drL("height"), "")

        Dim Borders As String = Utility.TryParse(drL("Borders"), "")
        Dim Style As Style = doc.AddStyle("Intestazione", "Heading1")

        '-------style intestazione ----

        Style.Font.Name = Utility.TryParseDefault(drL("LabelFontName"), "Verdana")
        ' Same label style rules as the payments box: font size as a unit string, substring tests
        ' for Bold and Italic, and Left before Right with Center as the fallback.
        Style.Font.Size = Utility.TryParseDefault(drL("LabelFontSize"), "6mm")
        If InStr(Utility.TryParse(drL("LabelFontStyle"), ""), "Bold") <> 0 Then
            Style.Font.Bold = True
        Else
            Style.Font.Bold = False
        End If
        If InStr(Utility.TryParse(drL("LabelFontStyle"), ""), "Italic") <> 0 Then
            Style.Font.Italic = True
        Else
            Style.Font.Italic = False
        End If
        If InStr(Utility.TryParseDefault(drL("TextAlign"), ""), "Left") <> 0 Then
            Style.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(Utility.TryParseDefault(drL("TextAlign"), ""), "Right") <> 0 Then
            Style.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            Style.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If

        ' style Normal

        Dim Style1 As Style = doc.AddStyle("Descrizione", "Normal")


        ' Body style built with the same rules from the Element columns.
        Style1.Font.Name = Utility.TryParseDefault(drL("ElementFontName"), "Verdana")
        Style1.Font.Size = Utility.TryParseDefault(drL("ElementFontSize"), "3mm")
        If InStr(Utility.TryParse(drL("ElementFontStyle"), ""), "Bold") <> 0 Then
            Style1.Font.Bold = True
        Else
            Style1.Font.Bold = False
        End If
        If InStr(Utility.TryParse(drL("ElementFontStyle"), ""), "Italic") <> 0 Then
            Style1.Font.Italic = True
        Else
            Style1.Font.Italic = False
        End If
        If InStr(Utility.TryParseDefault(drL("ElementTextAlign"), ""), "Left") <> 0 Then
            Style1.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(Utility.TryParseDefault(drL("ElementTextAlign"), ""), "Right") <> 0 Then
            Style1.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            Style1.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If


        ' Add a table to the section.
        Dim tableintestazione As Table = sec.AddTable

        ' Border words are matched the same way as in the payments box.
        tableintestazione.Borders.Top.Visible = IIf(InStr(Borders, "Top") <> 0, True, False)
        tableintestazione.Borders.Bottom.Visible = IIf(InStr(Borders, "Bottom") <> 0, True, False)
        tableintestazione.Borders.Left.Visible = IIf(InStr(Borders, "Left") <> 0, True, False)
        tableintestazione.Borders.Right.Visible = IIf(InStr(Borders, "Right") <> 0, True, False)

        tableintestazione.BottomPadding = 2
        tableintestazione.TopPadding = 2
        tableintestazione.LeftPadding = 4
        tableintestazione.RightPadding = 4
        tableintestazione.Rows.VerticalAlignment = VerticalAlignment.Top
        tableintestazione.Rows.HeightRule = RowHeightRule.Exactly
        ' Unlike the payments box, every row here is fixed to the layout's height value, and there
        ' is only one row.
        tableintestazione.Rows.Height = height

        tableintestazione.AddColumn(Width)

        Dim row As Row

        row = tableintestazione.AddRow()
        ' Label and value share one paragraph, split by a line break, so they sit in the same
        ' fixed-height cell.
        Dim pp As MigraDocCore.DocumentObjectModel.Paragraph = row.Cells(0).AddParagraph()
        Dim ft As FormattedText = pp.AddFormattedText(Utility.TryParseDefault(drL("Etichetta"), "Causale Trasporto"))
        ' The FormattedText style applies to the label text only and overrides the paragraph style
        ' set below.
        ft.Style = "Intestazione"
        pp.AddLineBreak()
        ' The paragraph style is set after the label has been added, but the label keeps
        ' Intestazione through its own FormattedText style, and the value after the line break
        ' uses Descrizione.
        pp.Style = "Descrizione"
        pp.AddText(Utility.TryParse(dr("CausaleTrasporto"), ""))

        ' Prepare the document
        renderer.PrepareDocument()
        ' Renders only the table at the layout position and width, after the document is prepared.
        renderer.RenderObject(gfx, posX, posY, Width, tableintestazione)
    End Sub

    ''' <summary>
    ''' Prints the goods appearance box the same way as the transport reason box. The only
    ''' differences are the value column, AspettoBeni from dr, and the fallback label "Aspetto dei
    ''' beni".
    ''' </summary>
    Public Sub StampaAspettoBeni(idtipologia As Integer, dr As DataRow, drL As DataRow, gfx As XGraphics)

        Dim doc As Document = New Document


        Dim sec As Section = doc.AddSection


        Dim renderer As DocumentRenderer = New DocumentRenderer(doc)


        Dim posX As String = Utility.TryParse(drL("PosX"), "")
        Dim posY As String = Utility.TryParse(drL("PosY"), "")
        Dim Width As String = Utility.TryParse(drL("Width"), "")
        Dim height As String = Utility.TryParse(drL("height"), "")

        Dim Borders As String = Utility.TryParse(drL("Borders"), "")
        Dim Style As Style = doc.AddStyle("Intestazione", "Heading1")

        '-------style intestazione ----

        Style.Font.Name = Utility.TryParseDefault(drL("LabelFontName"), "Verdana")
        ' Label style built with the same substring and alignment rules as the other two routines.
        Style.Font.Size = Utility.TryParseDefault(drL("LabelFontSize"), "6mm")
        If InStr(Utility.TryParse(drL("LabelFontStyle"), ""), "Bold") <> 0 Then
            Style.Font.Bold = True
        Else
            Style.Font.Bold = False
        End If
        If InStr(Utility.TryParse(drL("LabelFontStyle"), ""), "Italic") <> 0 Then
            Style.Font.Italic = True
        Else
            Style.Font.Italic = False
        End If
        If InStr(Utility.TryParseDefault(drL("TextAlign"), ""), "Left") <> 0 Then
            Style.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(Utility.TryParseDefault(drL("TextAlign"), ""), "Right") <> 0 Then
            Style.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            Style.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If

        ' style Normal

        Dim Style1 As Style = doc.AddStyle("Descrizione", "Normal")


        ' Body style built from the Element columns with the same rules.
        Style1.Font.Name = Utility.TryParseDefault(drL("ElementFontName"), "Verdana")
        Style1.Font.Size = Utility.TryParseDefault(drL("ElementFontSize"), "3mm")
        If InStr(Utility.TryParse(drL("ElementFontStyle"), ""), "Bold") <> 0 Then
            Style1.Font.Bold = True
        Else
            Style1.Font.Bold = False
        End If
        If InStr(Utility.TryParse(drL("ElementFontStyle"), ""), "Italic") <> 0 Then
            Style1.Font.Italic = True
        Else
            Style1.Font.Italic = False
        End If
        If InStr(Utility.TryParseDefault(drL("ElementTextAlign"), ""), "Left") <> 0 Then
            Style1.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(Utility.TryParseDefault(drL("ElementTextAlign"), ""), "Right") <> 0 Then
            Style1.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            Style1.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If


        ' Add a table to the section.
        Dim tableintestazione As Table = sec.AddTable

        tableintestazione.Borders.Top.Visible = IIf(InStr(Borders, "Top") <> 0, True, False)
        tableintestazione.Borders.Bottom.Visible = IIf(InStr(Borders, "Bottom") <> 0, True, False)
        tableintestazione.Borders.Left.Visible = IIf(InStr(Borders, "Left") <> 0, True, False)
        tableintestazione.Borders.Right.Visible = IIf(InStr(Borders, "Right") <> 0, True, False)

        tableintestazione.BottomPadding = 2
        tableintestazione.TopPadding = 2
        tableintestazione.LeftPadding = 4
        tableintestazione.RightPadding = 4
        tableintestazione.Rows.VerticalAlignment = VerticalAlignment.Top
        tableintestazione.Rows.HeightRule = RowHeightRule.Exactly
        ' The single row is fixed to the layout's height, so long text is not given extra room.
        tableintestazione.Rows.Height = height

        tableintestazione.AddColumn(Width)

        Dim row As Row

        row = tableintestazione.AddRow()
        Dim pp As MigraDocCore.DocumentObjectModel.Paragraph = row.Cells(0).AddParagraph()
        ' The label comes from Etichetta, with "Aspetto dei beni" as the shown fallback. It is
        ' styled on its own as Intestazione while the paragraph uses Descrizione.
        Dim ft As FormattedText = pp.AddFormattedText(Utility.TryParseDefault(drL("Etichetta"), "Aspetto dei beni"))
        ft.Style = "Intestazione"
        pp.AddLineBreak()
        pp.Style = "Descrizione"
        ' Value from the AspettoBeni column of dr, placed after the line break so it appears under
        ' the label.
        pp.AddText(Utility.TryParse(dr("AspettoBeni"), ""))

        ' Prepare the document
        renderer.PrepareDocument()
        ' The document must be prepared before the table is drawn onto gfx at posX and posY.
        renderer.RenderObject(gfx, posX, posY, Width, tableintestazione)
    End Sub


End Class
