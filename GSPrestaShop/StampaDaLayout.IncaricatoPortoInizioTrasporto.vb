' Draws the carrier, the carriage terms ("porto") and the transport start date and time of a
' document as labelled boxes on a PDF page that the caller already holds as an XGraphics. Each of
' the three methods follows the same path. It builds its own MigraDoc Document with one section
' and defines a label style and a value style from the layout row drL. It then fills a one-column,
' one-row table with the label, a line break and the value taken from the data row dr, and renders
' that table at the layout position. Each call creates its own Document and styles, so the methods
' need no particular order on the same page.
Imports GSPrestaShop.DataModels
Imports System.Data
Imports System.Data.SqlClient
Imports PdfSharpCore
Imports PdfSharpCore.Drawing
Imports PdfSharpCore.Pdf
Imports MigraDocCore.DocumentObjectModel
Imports MigraDocCore.DocumentObjectModel.Styles
Imports MigraDocCore.Rendering
Imports MigraDocCore.DocumentObjectModel.Tables
Imports System.Web
Imports System.Drawing
Imports System.Drawing.Imaging

Partial Public Class StampaDaLayout

    ''' <summary>
    ''' Renders the carrier box: drL gives the box's position, size, borders, fonts and label text,
    ''' and dr gives the value from its incaricatoTrasporto column.
    ''' </summary>
    Public Sub StampaIncaricatoTrasporto(ByVal idtipologia As Integer, dr As DataRow, drL As DataRow, gfx As XGraphics)
        Dim document As New Document
        Dim sectionDDT As Section = document.AddSection
        Dim renderer As New DocumentRenderer(document)

        ' Position and size stay as text, for example "20mm", and go straight into MigraDoc and
        ' the renderer; Borders is a free string scanned below for the words Top, Bottom, Left and
        ' Right.
        Dim pdfSectionLeft As String = Utility.TryParse(drL("PosX"), "")
        Dim pdfSectionTop As String = Utility.TryParse(drL("PosY"), "")
        Dim pdfSectionWidth As String = Utility.TryParse(drL("Width"), "")
        Dim pdfSectionHeight As String = Utility.TryParse(drL("height"), "")
        Dim pdfSectionBorders As String = Utility.TryParse(drL("Borders"), "")


        ' The style belongs to this method's own Document, so the name Intestazione cannot clash
        ' with the same name added by the sibling methods; because it is based on Heading1, any
        ' property not set here comes from that built-in style.
        Dim pdfLabelStyle As Style = document.AddStyle("Intestazione", "Heading1")
        pdfLabelStyle.Font.Name = Utility.TryParseDefault(drL("LabelFontName"), "Verdana")
        pdfLabelStyle.Font.Size = Utility.TryParseDefault(drL("LabelFontSize"), "6mm")
        ' InStr returns the 1-based position of the word or 0, and If treats any nonzero position
        ' as True, so a value such as "Bold Italic" turns on both flags while an empty column
        ' turns on neither.
        If InStr(Utility.TryParse(drL("LabelFontStyle"), ""), "Bold") Then
            pdfLabelStyle.Font.Bold = True
        Else
            pdfLabelStyle.Font.Bold = False
        End If
        If InStr(Utility.TryParse(drL("LabelFontStyle"), ""), "Italic") Then
            pdfLabelStyle.Font.Italic = True
        Else
            pdfLabelStyle.Font.Italic = False
        End If
        ' Left is tested before Right, so a value holding both words aligns left; any value with
        ' neither word, including an empty one, centres the label. For example "TopRight" gives
        ' InStr 0 for Left and 4 for Right, so the label is right aligned.
        If InStr(Utility.TryParseDefault(drL("TextAlign"), ""), "Left") Then
            pdfLabelStyle.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(Utility.TryParseDefault(drL("TextAlign"), ""), "Right") Then
            pdfLabelStyle.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            pdfLabelStyle.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If


        ' The value style reads the Element columns the same way the label style reads the Label
        ' columns, with 3mm instead of 6mm as the default size.
        Dim pdfDescrizioneStyle As Style = document.AddStyle("Descrizione", "Normal")
        pdfDescrizioneStyle.Font.Name = Utility.TryParseDefault(drL("ElementFontName"), "Verdana")
        pdfDescrizioneStyle.Font.Size = Utility.TryParseDefault(drL("ElementFontSize"), "3mm")
        If InStr(Utility.TryParse(drL("ElementFontStyle"), ""), "Bold") Then
            pdfDescrizioneStyle.Font.Bold = True
        Else
            pdfDescrizioneStyle.Font.Bold = False
        End If
        If InStr(Utility.TryParse(drL("ElementFontStyle"), ""), "Italic") Then
            pdfDescrizioneStyle.Font.Italic = True
        Else
            pdfDescrizioneStyle.Font.Italic = False
        End If
        If InStr(Utility.TryParseDefault(drL("ElementTextAlign"), ""), "Left") Then
            pdfDescrizioneStyle.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(Utility.TryParseDefault(drL("ElementTextAlign"), ""), "Right") Then
            pdfDescrizioneStyle.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            pdfDescrizioneStyle.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If

        Dim tableIncaricato As Table = sectionDDT.AddTable
        ' Each side is visible only if its name appears in the Borders string: "Top,Bottom" draws
        ' the top and bottom lines and leaves the sides open.
        tableIncaricato.Borders.Top.Visible = IIf(InStr(pdfSectionBorders, "Top"), True, False)
        tableIncaricato.Borders.Bottom.Visible = IIf(InStr(pdfSectionBorders, "Bottom"), True, False)
        tableIncaricato.Borders.Left.Visible = IIf(InStr(pdfSectionBorders, "Left"), True, False)
        tableIncaricato.Borders.Right.Visible = IIf(InStr(pdfSectionBorders, "Right"), True, False)
        ' Plain numbers are points in MigraDoc, so the text sits 2 points from the top and bottom
        ' edges and 4 points from the sides.
        tableIncaricato.BottomPadding = 2
        tableIncaricato.TopPadding = 2
        tableIncaricato.LeftPadding = 4
        tableIncaricato.RightPadding = 4
        tableIncaricato.Rows.VerticalAlignment = VerticalAlignment.Top
        ' With HeightRule Exactly the row keeps the layout height whatever the text needs, so the
        ' box does not grow past its place on the page even when the value is long.
        tableIncaricato.Rows.HeightRule = RowHeightRule.Exactly
        tableIncaricato.Rows.Height = pdfSectionHeight

        ' The single column takes the whole layout width, which is also passed as the render width
        ' below, so the table fills the configured area.
        tableIncaricato.AddColumn(pdfSectionWidth)

        Dim rowIncaricato As Row = tableIncaricato.AddRow
        Dim cellIncaricato = rowIncaricato.Cells(0)
        Dim paraIncaricato As Paragraph = cellIncaricato.AddParagraph()
        ' Label and value share one paragraph: the label is a formatted run with the Intestazione
        ' style, then a line break puts the value on the next line.
        Dim labelIncaricato As FormattedText = paraIncaricato.AddFormattedText(Utility.TryParseDefault(drL("Etichetta"), "Incaricato del trasporto"))
        labelIncaricato.Style = "Intestazione"
        paraIncaricato.AddLineBreak()

        ' The paragraph style covers all text in the paragraph, including text added after this
        ' line; the label run keeps its own Intestazione style, which overrides it.
        paraIncaricato.Style = "Descrizione"
        paraIncaricato.AddText(Utility.TryParse(dr("incaricatoTrasporto"), ""))


        ' PrepareDocument formats the Document as it is at this point, so it has to run after the
        ' styles and the table are complete; RenderObject then draws only the table onto gfx at
        ' PosX and PosY.
        renderer.PrepareDocument()
        renderer.RenderObject(gfx, pdfSectionLeft, pdfSectionTop, pdfSectionWidth, tableIncaricato)

    End Sub
    
    ''' <summary>
    ''' Renders the carriage-terms box from the PortoTrasporto column of dr, building styles, table
    ''' and paragraph the same way as StampaIncaricatoTrasporto, with "Porto" as the default label;
    ''' a change to the layout rules has to be made in all three methods to keep the boxes alike.
    ''' </summary>
    Public Sub StampaPortoTrasporto(ByVal idtipologia As Integer, dr As DataRow, drL As DataRow, gfx As XGraphics)
        Dim document As New Document
        Dim sectionDDT As Section = document.AddSection
        Dim renderer As New DocumentRenderer(document)

        Dim pdfSectionLeft As String = Utility.TryParse(drL("PosX"), "")
        Dim pdfSectionTop As String = Utility.TryParse(drL("PosY"), "")
        Dim pdfSectionWidth As String = Utility.TryParse(drL("Width"), "")
        Dim pdfSectionHeight As String = Utility.TryParse(drL("height"), "")
        Dim pdfSectionBorders As String = Utility.TryParse(drL("Borders"), "")


        Dim pdfLabelStyle As Style = document.AddStyle("Intestazione", "Heading1")
        pdfLabelStyle.Font.Name = Utility.TryParseDefault(drL("LabelFontName"), "Verdana")
        pdfLabelStyle.Font.Size = Utility.TryParseDefault(drL("LabelFontSize"), "6mm")
        If InStr(Utility.TryParse(drL("LabelFontStyle"), ""), "Bold") Then
            pdfLabelStyle.Font.Bold = True
        Else
            pdfLabelStyle.Font.Bold = False
        End If
        If InStr(Utility.TryParse(drL("LabelFontStyle"), ""), "Italic") Then
            pdfLabelStyle.Font.Italic = True
        Else
            pdfLabelStyle.Font.Italic = False
        End If
        If InStr(Utility.TryParseDefault(drL("TextAlign"), ""), "Left") Then
            pdfLabelStyle.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(Utility.TryParseDefault(drL("TextAlign"), ""), "Right") Then
            pdfLabelStyle.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            pdfLabelStyle.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If


        Dim pdfDescrizioneStyle As Style = document.AddStyle("Descrizione", "Normal")
        pdfDescrizioneStyle.Font.Name = Utility.TryParseDefault(drL("ElementFontName"), "Verdana")
        pdfDescrizioneStyle.Font.Size = Utility.TryParseDefault(drL("ElementFontSize"), "3mm")
        If InStr(Utility.TryParse(drL("ElementFontStyle"), ""), "Bold") Then
            pdfDescrizioneStyle.Font.Bold = True
        Else
            pdfDescrizioneStyle.Font.Bold = False
        End If
        If InStr(Utility.TryParse(drL("ElementFontStyle"), ""), "Italic") Then
            pdfDescrizioneStyle.Font.Italic = True
        Else
            pdfDescrizioneStyle.Font.Italic = False
        End If


        ' Same alignment rule as the label: Left wins over Right, and a value with neither word
        ' centres the text.
        If InStr(Utility.TryParseDefault(drL("ElementTextAlign"), ""), "Left") Then
            pdfDescrizioneStyle.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(Utility.TryParseDefault(drL("ElementTextAlign"), ""), "Right") Then
            pdfDescrizioneStyle.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            pdfDescrizioneStyle.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If

        ' Same border, padding and fixed-height rules as the carrier box, so boxes placed next to
        ' each other on the page are framed and sized the same way.
        Dim tablePorto As Table = sectionDDT.AddTable
        tablePorto.Borders.Top.Visible = IIf(InStr(pdfSectionBorders, "Top"), True, False)
        tablePorto.Borders.Bottom.Visible = IIf(InStr(pdfSectionBorders, "Bottom"), True, False)
        tablePorto.Borders.Left.Visible = IIf(InStr(pdfSectionBorders, "Left"), True, False)
        tablePorto.Borders.Right.Visible = IIf(InStr(pdfSectionBorders, "Right"), True, False)
        tablePorto.BottomPadding = 2
        tablePorto.TopPadding = 2
        tablePorto.LeftPadding = 4
        tablePorto.RightPadding = 4
        tablePorto.Rows.VerticalAlignment = VerticalAlignment.Top
        tablePorto.Rows.HeightRule = RowHeightRule.Exactly
        tablePorto.Rows.Height = pdfSectionHeight

        tablePorto.AddColumn(pdfSectionWidth)

        Dim rowPorto As Row = tablePorto.AddRow
        Dim cellPorto = rowPorto.Cells(0)
        Dim paraPorto As Paragraph = cellPorto.AddParagraph()
        Dim labelPorto As FormattedText = paraPorto.AddFormattedText(Utility.TryParseDefault(drL("Etichetta"), "Porto"))
        labelPorto.Style = "Intestazione"
        paraPorto.AddLineBreak()

        paraPorto.Style = "Descrizione"
        paraPorto.AddText(Utility.TryParse(dr("PortoTrasporto"), ""))


        renderer.PrepareDocument()
        renderer.RenderObject(gfx, pdfSectionLeft, pdfSectionTop, pdfSectionWidth, tablePorto)


    End Sub

    ''' <summary>
    ''' Renders the transport start box; unlike the other two, it builds its value from the
    ''' DataOraIniTrasp column through Utility.DateOutput and Utility.OraOutput instead of printing
    ''' a column as text.
    ''' </summary>
    Public Sub StampaDataOraInizioTrasporto(ByVal idtipologia As Integer, dr As DataRow, drL As DataRow, gfx As XGraphics)
        Dim document As New Document
        Dim sectionDDT As Section = document.AddSection
        Dim renderer As New DocumentRenderer(document)

        Dim pdfSectionLeft As String = Utility.TryParse(drL("PosX"), "")
        Dim pdfSectionTop As String = Utility.TryParse(drL("PosY"), "")
        Dim pdfSectionWidth As String = Utility.TryParse(drL("Width"), "")
        Dim pdfSectionHeight As String = Utility.TryParse(drL("height"), "")
        Dim pdfSectionBorders As String = Utility.TryParse(drL("Borders"), "")


        Dim pdfLabelStyle As Style = document.AddStyle("Intestazione", "Heading1")
        pdfLabelStyle.Font.Name = Utility.TryParseDefault(drL("LabelFontName"), "Verdana")
        pdfLabelStyle.Font.Size = Utility.TryParseDefault(drL("LabelFontSize"), "6mm")

        If InStr(Utility.TryParse(drL("LabelFontStyle"), ""), "Bold") Then
            pdfLabelStyle.Font.Bold = True
        Else
            pdfLabelStyle.Font.Bold = False
        End If
        If InStr(Utility.TryParse(drL("LabelFontStyle"), ""), "Italic") Then
            pdfLabelStyle.Font.Italic = True
        Else
            pdfLabelStyle.Font.Italic = False
        End If
        If InStr(Utility.TryParseDefault(drL("TextAlign"), ""), "Left") Then
            pdfLabelStyle.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(Utility.TryParseDefault(drL("TextAlign"), ""), "Right") Then
            pdfLabelStyle.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            pdfLabelStyle.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If


        Dim pdfDescrizioneStyle As Style = document.AddStyle("Descrizione", "Normal")
        pdfDescrizioneStyle.Font.Name = Utility.TryParseDefault(drL("ElementFontName"), "Verdana")
        pdfDescrizioneStyle.Font.Size = Utility.TryParseDefault(drL("ElementFontSize"), "3mm")
        If InStr(Utility.TryParse(drL("ElementFontStyle"), ""), "Bold") Then
            pdfDescrizioneStyle.Font.Bold = True
        Else
            pdfDescrizioneStyle.Font.Bold = False
        End If
        If InStr(Utility.TryParse(drL("ElementFontStyle"), ""), "Italic") Then
            pdfDescrizioneStyle.Font.Italic = True
        Else
            pdfDescrizioneStyle.Font.Italic = False
        End If
        If InStr(Utility.TryParseDefault(drL("ElementTextAlign"), ""), "Left") Then
            pdfDescrizioneStyle.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(Utility.TryParseDefault(drL("ElementTextAlign"), ""), "Right") Then
            pdfDescrizioneStyle.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            pdfDescrizioneStyle.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If

        Dim tableData As Table = sectionDDT.AddTable
        tableData.Borders.Top.Visible = IIf(InStr(pdfSectionBorders, "Top"), True, False)
        tableData.Borders.Bottom.Visible = IIf(InStr(pdfSectionBorders, "Bottom"), True, False)
        tableData.Borders.Left.Visible = IIf(InStr(pdfSectionBorders, "Left"), True, False)
        tableData.Borders.Right.Visible = IIf(InStr(pdfSectionBorders, "Right"), True, False)
        tableData.BottomPadding = 2
        tableData.TopPadding = 2
        tableData.LeftPadding = 4
        tableData.RightPadding = 4
        tableData.Rows.VerticalAlignment = VerticalAlignment.Top
        tableData.Rows.HeightRule = RowHeightRule.Exactly
        tableData.Rows.Height = pdfSectionHeight

        tableData.AddColumn(pdfSectionWidth)

        Dim rowData As Row = tableData.AddRow
        Dim cellData = rowData.Cells(0)
        Dim paraData As Paragraph = cellData.AddParagraph()
        ' Only the default label differs from the other boxes; a non-empty Etichetta in the layout
        ' row replaces it.
        Dim labelData As FormattedText = paraData.AddFormattedText(Utility.TryParseDefault(drL("Etichetta"), "Data e ora di inizio trasporto"))
        labelData.Style = "Intestazione"
        paraData.AddLineBreak()

        paraData.Style = "Descrizione"
        ' Both helpers read the same column, so date and time come from one value and are joined
        ' with a single space, the date first and the time after it.
        paraData.AddText(Utility.DateOutput(dr("DataOraIniTrasp")) & " " & Utility.OraOutput(dr("DataOraIniTrasp")))


        ' As in the other methods, the document is prepared only after the table is filled, and
        ' the table alone is drawn at the layout position with the layout width.
        renderer.PrepareDocument()
        renderer.RenderObject(gfx, pdfSectionLeft, pdfSectionTop, pdfSectionWidth, tableData)

    End Sub

End Class
