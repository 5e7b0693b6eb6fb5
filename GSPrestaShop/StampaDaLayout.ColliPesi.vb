' Draws three single-value boxes onto a PdfSharpCore XGraphics surface, for the dr columns colli,
' peso and pesoNetto, each placed and styled by a layout row drL. Every method follows the same
' path. It builds a throwaway MigraDoc document with one section and defines a caption style and a
' value style from the drL font and alignment columns. It then puts the caption and the dr value
' into a one-cell table sized by the layout, prepares the document and renders only that table at
' PosX/PosY. No state is shared between the methods or between calls, so they can be called in any
' order on the same gfx.
Imports GestionaleSempliceDM
Imports MigraDocCore.Rendering
Imports MigraDocCore.DocumentObjectModel
Imports MigraDocCore.DocumentObjectModel.Tables
Imports PdfSharpCore.Drawing
Imports Utility


Partial Public Class StampaDaLayout
#Region "Etichette x"


    ''' <summary>
    ''' Renders the colli value of dr under a caption, with drL supplying position, size, borders,
    ''' fonts and caption text.
    ''' </summary>
    Public Sub StampaNumeroColli(ByVal idtipologia As Integer, ByVal dr As DataRow, ByVal drL As DataRow, ByVal gfx As XGraphics)
        ' Styles added below live only in this new document, so nothing set for one box carries
        ' over to the next call.
        Dim MGRDoc As New Document()
        Dim sec As Section = MGRDoc.AddSection()
        ' The renderer is bound to MGRDoc here but is used for drawing only after PrepareDocument
        ' at the end, once the table exists.
        Dim printer As New DocumentRenderer(MGRDoc)
        ' PosX, PosY, Width and height are kept as the layout's text (for example "20mm") and
        ' handed to MigraDoc and the renderer, which read them as measurements.
        Dim PosX As String = TryParse(drL("PosX"), "")
        Dim PosY As String = TryParse(drL("PosY"), "")
        Dim sWidth As String = TryParse(drL("Width"), "")
        Dim sHeight As String = TryParse(drL("height"), "")
        Dim sBorder As String = TryParse(drL("Borders"), "")

        ' Intestazione is based on Heading1 and formats the caption; Verdana and 6mm are passed as
        ' defaults alongside the layout's LabelFontName and LabelFontSize.
        Dim myHeading1Style As Style = MGRDoc.AddStyle("Intestazione", "Heading1")
        myHeading1Style.Font.Name = TryParseDefault(drL("LabelFontName"), "Verdana")
        myHeading1Style.Font.Size = TryParseDefault(drL("LabelFontSize"), "6mm")
        ' InStr returns the 1-based match position or 0, and a nonzero position counts as True, so
        ' this is a substring test: a LabelFontStyle of "Bold, Italic" sets both flags, and an
        ' empty value clears both.
        If InStr(TryParse(drL("LabelFontStyle"), ""), "Bold") Then
            myHeading1Style.Font.Bold = True
        Else
            myHeading1Style.Font.Bold = False
        End If
        If InStr(TryParse(drL("LabelFontStyle"), ""), "Italic") Then
            myHeading1Style.Font.Italic = True
        Else
            myHeading1Style.Font.Italic = False
        End If
        ' Left is tested before Right, so a value holding both words aligns left; any other text,
        ' including an empty one, centers.
        If InStr(TryParseDefault(drL("TextAlign"), ""), "Left") Then
            myHeading1Style.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(TryParseDefault(drL("TextAlign"), ""), "Right") Then
            myHeading1Style.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            myHeading1Style.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If

        ' Descrizione, based on Normal, formats the value line from its own Element* columns, with
        ' a smaller default size of 3mm.
        Dim myValoreStyle As Style = MGRDoc.AddStyle("Descrizione", "Normal")
        myValoreStyle.Font.Name = TryParseDefault(drL("ElementFontName"), "Verdana")
        myValoreStyle.Font.Size = TryParseDefault(drL("ElementFontSize"), "3mm")
        If InStr(TryParse(drL("ElementFontStyle"), ""), "Bold") Then
            myValoreStyle.Font.Bold = True
        Else
            myValoreStyle.Font.Bold = False
        End If
        If InStr(TryParse(drL("ElementFontStyle"), ""), "Italic") Then
            myValoreStyle.Font.Italic = True
        Else
            myValoreStyle.Font.Italic = False
        End If
        If InStr(TryParseDefault(drL("ElementTextAlign"), ""), "Left") Then
            myValoreStyle.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(TryParseDefault(drL("ElementTextAlign"), ""), "Right") Then
            myValoreStyle.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            myValoreStyle.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If
        Dim ft As FormattedText
        ' Each side's border is switched on independently by the same substring test: with Borders
        ' set to "Top Bottom" only the horizontal lines are drawn, and an empty value leaves the
        ' box without borders.
        Dim table As Table = sec.AddTable()
        table.Borders.Top.Visible = IIf(InStr(sBorder, "Top"), True, False)
        table.Borders.Bottom.Visible = IIf(InStr(sBorder, "Bottom"), True, False)
        table.Borders.Left.Visible = IIf(InStr(sBorder, "Left"), True, False)
        table.Borders.Right.Visible = IIf(InStr(sBorder, "Right"), True, False)

        ' Bare numbers convert to MigraDoc units in points, so the cell keeps 2pt above and below
        ' and 4pt on each side inside the given width and height.
        table.BottomPadding = 2
        table.TopPadding = 2
        table.LeftPadding = 4
        table.RightPadding = 4

        table.Rows.VerticalAlignment = VerticalAlignment.Top
        ' Exactly fixes the row at sHeight whatever the text needs, so the box keeps the size set
        ' in the layout instead of growing with a large font.
        table.Rows.HeightRule = RowHeightRule.Exactly
        table.Rows.Height = sHeight

        ' One column as wide as the layout width, holding one row, makes the single cell fill the
        ' whole box.
        table.AddColumn(sWidth)
        Dim myrow As Row = table.AddRow
        Dim pr As Paragraph = myrow.Cells(0).AddParagraph()
        ' The caption comes from Etichetta, with "Nr. Colli" passed as the default, and is wrapped
        ' in FormattedText so it alone takes the Intestazione font while the rest of the paragraph
        ' uses Descrizione.
        ft = pr.AddFormattedText(TryParseDefault(drL("Etichetta"), "Nr. Colli"))
        ft.Style = "Intestazione"
        ' The line break puts the value on the next line within the same paragraph and cell.
        pr.AddLineBreak()
        pr.Style = "Descrizione"
        pr.AddText(TryParse(dr("colli"), ""))

        ' PrepareDocument must run after the table is complete and before RenderObject;
        ' RenderObject then draws only the table at PosX/PosY with width sWidth, not a whole page,
        ' so several boxes can share one gfx.
        printer.PrepareDocument()
        printer.RenderObject(gfx, PosX, PosY, sWidth, table)

    End Sub
    ''' <summary>
    ''' Same steps as StampaNumeroColli, but the caption default is "Peso Lordo" and the value comes
    ''' from the peso column of dr.
    ''' </summary>
    Public Sub StampaPesoLordo(ByVal idtipologia As Integer, ByVal dr As DataRow, ByVal drL As DataRow, ByVal gfx As XGraphics)
        Dim MGRDoc As New Document()
        Dim sec As Section = MGRDoc.AddSection()
        Dim printer As New DocumentRenderer(MGRDoc)
        Dim PosX As String = TryParse(drL("PosX"), "")
        Dim PosY As String = TryParse(drL("PosY"), "")
        Dim sWidth As String = TryParse(drL("Width"), "")
        Dim sHeight As String = TryParse(drL("height"), "")
        Dim sBorder As String = TryParse(drL("Borders"), "")

        Dim myHeading1Style As Style = MGRDoc.AddStyle("Intestazione", "Heading1")
        myHeading1Style.Font.Name = TryParseDefault(drL("LabelFontName"), "Verdana")
        myHeading1Style.Font.Size = TryParseDefault(drL("LabelFontSize"), "6mm")
        If InStr(TryParse(drL("LabelFontStyle"), ""), "Bold") Then
            myHeading1Style.Font.Bold = True
        Else
            myHeading1Style.Font.Bold = False
        End If
        If InStr(TryParse(drL("LabelFontStyle"), ""), "Italic") Then
            myHeading1Style.Font.Italic = True
        Else
            myHeading1Style.Font.Italic = False
        End If
        If InStr(TryParseDefault(drL("TextAlign"), ""), "Left") Then
            myHeading1Style.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(TryParseDefault(drL("TextAlign"), ""), "Right") Then
            myHeading1Style.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            myHeading1Style.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If

        Dim myValoreStyle As Style = MGRDoc.AddStyle("Descrizione", "Normal")
        myValoreStyle.Font.Name = TryParseDefault(drL("ElementFontName"), "Verdana")
        myValoreStyle.Font.Size = TryParseDefault(drL("ElementFontSize"), "3mm")
        If InStr(TryParse(drL("ElementFontStyle"), ""), "Bold") Then
            myValoreStyle.Font.Bold = True
        Else
            myValoreStyle.Font.Bold = False
        End If
        If InStr(TryParse(drL("ElementFontStyle"), ""), "Italic") Then
            myValoreStyle.Font.Italic = True
        Else
            myValoreStyle.Font.Italic = False
        End If
        If InStr(TryParseDefault(drL("ElementTextAlign"), ""), "Left") Then
            myValoreStyle.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(TryParseDefault(drL("ElementTextAlign"), ""), "Right") Then
            myValoreStyle.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            myValoreStyle.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If
        Dim ft As FormattedText
        Dim table As Table = sec.AddTable()
        table.Borders.Top.Visible = IIf(InStr(sBorder, "Top"), True, False)
        table.Borders.Bottom.Visible = IIf(InStr(sBorder, "Bottom"), True, False)
        table.Borders.Left.Visible = IIf(InStr(sBorder, "Left"), True, False)
        table.Borders.Right.Visible = IIf(InStr(sBorder, "Right"), True, False)

        table.BottomPadding = 2
        table.TopPadding = 2
        table.LeftPadding = 4
        table.RightPadding = 4

        table.Rows.VerticalAlignment = VerticalAlignment.Top
        table.Rows.HeightRule = RowHeightRule.Exactly
        ' The height goes through table.Rows, so it applies to every row of the table, which here
        ' is only the one added below.
        table.Rows.Height = sHeight

        table.AddColumn(sWidth)
        Dim myrow As Row = table.AddRow
        Dim pr As Paragraph = myrow.Cells(0).AddParagraph()
        ft = pr.AddFormattedText(TryParseDefault(drL("Etichetta"), "Peso Lordo"))
        ft.Style = "Intestazione"
        pr.AddLineBreak()
        ' Setting the paragraph style after the caption was added still covers the caption's
        ' paragraph, while the FormattedText keeps its own Intestazione style on top of it.
        pr.Style = "Descrizione"
        ' The peso value is written as text exactly as it comes from dr, with no number formatting
        ' or unit added here.
        pr.AddText(TryParse(dr("peso"), ""))

        printer.PrepareDocument()
        printer.RenderObject(gfx, PosX, PosY, sWidth, table)

    End Sub
    ''' <summary>
    ''' Same layout as the other two; only the caption default "Peso Netto" and the pesoNetto column
    ''' differ, so a styling change made in one method has to be repeated in the other two to keep
    ''' the boxes alike.
    ''' </summary>
    Public Sub StampaPesoNetto(ByVal idtipologia As Integer, ByVal dr As DataRow, ByVal drL As DataRow, ByVal gfx As XGraphics)
        Dim MGRDoc As New Document()
        Dim sec As Section = MGRDoc.AddSection()
        Dim printer As New DocumentRenderer(MGRDoc)
        Dim PosX As String = TryParse(drL("PosX"), "")
        Dim PosY As String = TryParse(drL("PosY"), "")
        Dim sWidth As String = TryParse(drL("Width"), "")
        Dim sHeight As String = TryParse(drL("height"), "")
        Dim sBorder As String = TryParse(drL("Borders"), "")

        Dim myHeading1Style As Style = MGRDoc.AddStyle("Intestazione", "Heading1")
        myHeading1Style.Font.Name = TryParseDefault(drL("LabelFontName"), "Verdana")
        myHeading1Style.Font.Size = TryParseDefault(drL("LabelFontSize"), "6mm")
        If InStr(TryParse(drL("LabelFontStyle"), ""), "Bold") Then
            myHeading1Style.Font.Bold = True
        Else
            myHeading1Style.Font.Bold = False
        End If
        If InStr(TryParse(drL("LabelFontStyle"), ""), "Italic") Then
            myHeading1Style.Font.Italic = True
        Else
            myHeading1Style.Font.Italic = False
        End If
        If InStr(TryParseDefault(drL("TextAlign"), ""), "Left") Then
            myHeading1Style.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(TryParseDefault(drL("TextAlign"), ""), "Right") Then
            myHeading1Style.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            myHeading1Style.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If

        Dim myValoreStyle As Style = MGRDoc.AddStyle("Descrizione", "Normal")
        myValoreStyle.Font.Name = TryParseDefault(drL("ElementFontName"), "Verdana")
        myValoreStyle.Font.Size = TryParseDefault(drL("ElementFontSize"), "3mm")
        If InStr(TryParse(drL("ElementFontStyle"), ""), "Bold") Then
            myValoreStyle.Font.Bold = True
        Else
            myValoreStyle.Font.Bold = False
        End If
        If InStr(TryParse(drL("ElementFontStyle"), ""), "Italic") Then
            myValoreStyle.Font.Italic = True
        Else
            myValoreStyle.Font.Italic = False
        End If
        ' Example: ElementTextAlign "Right" aligns the value line right, while "Center", "Justify"
        ' or an empty value fall to the Else branch and center it.
        If InStr(TryParseDefault(drL("ElementTextAlign"), ""), "Left") Then
            myValoreStyle.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(TryParseDefault(drL("ElementTextAlign"), ""), "Right") Then
            myValoreStyle.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            myValoreStyle.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If
        Dim ft As FormattedText
        Dim table As Table = sec.AddTable()
        table.Borders.Top.Visible = IIf(InStr(sBorder, "Top"), True, False)
        table.Borders.Bottom.Visible = IIf(InStr(sBorder, "Bottom"), True, False)
        table.Borders.Left.Visible = IIf(InStr(sBorder, "Left"), True, False)
        table.Borders.Right.Visible = IIf(InStr(sBorder, "Right"), True, False)

        table.BottomPadding = 2
        table.TopPadding = 2
        table.LeftPadding = 4
        table.RightPadding = 4

        table.Rows.VerticalAlignment = VerticalAlignment.Top
        table.Rows.HeightRule = RowHeightRule.Exactly
        table.Rows.Height = sHeight

        table.AddColumn(sWidth)
        Dim myrow As Row = table.AddRow
        Dim pr As Paragraph = myrow.Cells(0).AddParagraph()
        ft = pr.AddFormattedText(TryParseDefault(drL("Etichetta"), "Peso Netto"))
        ft.Style = "Intestazione"
        pr.AddLineBreak()
        pr.Style = "Descrizione"
        ' dr must carry a pesoNetto column; the DataRow indexer throws if it doesn't, and that
        ' happens before anything is drawn.
        pr.AddText(TryParse(dr("pesoNetto"), ""))

        printer.PrepareDocument()
        ' Nothing is returned; the only output is what RenderObject draws on gfx, which stays
        ' owned by the caller.
        printer.RenderObject(gfx, PosX, PosY, sWidth, table)

    End Sub

#End Region

End Class
