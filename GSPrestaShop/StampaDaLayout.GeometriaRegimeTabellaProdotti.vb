' Draws single layout elements onto a PdfSharpCore XGraphics page from DataRow layout
' descriptions, and builds the header of a product table from a layout DataSet. Each text-drawing
' method builds a throwaway MigraDoc Document, fills two styles from the row's Label* and Element*
' columns, and puts the text in a one-cell table. DocumentRenderer then draws only that table at
' the row's PosX/PosY. Positions and sizes stay as unit strings such as "12mm" that MigraDoc
' parses, while StampaLinea converts them to points itself. The table builder picks its rows from
' the DataSet by IdModulo 12 to 15.
Imports MigraDocCore
Imports MigraDocCore.DocumentObjectModel
Imports MigraDocCore.DocumentObjectModel.Tables
Imports MigraDocCore.Rendering
Imports PdfSharpCore.Drawing
Imports PdfSharpCore.Pdf
Imports GSBLL
Imports DevComponents.DotNetBar

Partial Public Class StampaDaLayout

  ''' <summary>
  ''' Draws a bordered box of the row's Width and height at PosX/PosY and writes the row's Etichetta
  ''' text in it with the Descrizione style.
  ''' </summary>
  Public Sub StampaGeometria(ByVal drL As DataRow, ByVal gfx As XGraphics)
    Dim doc As New Document()
    Dim sec As Section = doc.AddSection()
    Dim renderer As DocumentRenderer = New DocumentRenderer(doc)
    Dim prevX, prevY, prevWidth, prevHeight, prevBorder As String
    ' Each layout value is read as text with an empty-string default and handed on unchanged, so
    ' units like "mm" must already be part of the stored value.
    prevX = Utility.TryParse(drL("PosX"), "")
    prevY = Utility.TryParse(drL("PosY"), "")
    prevWidth = Utility.TryParse(drL("Width"), "")
    prevHeight = Utility.TryParse(drL("height"), "")
    prevBorder = Utility.TryParse(drL("Borders"), "")

    ' The style is named Intestazione, based on Heading1, and takes its font and alignment from
    ' the Label* and TextAlign columns.
    Dim styHeading As Style = doc.AddStyle("Intestazione", "Heading1")
    styHeading.Font.Name = Utility.TryParseDefault(drL("LabelFontName"), "Verdana")
    styHeading.Font.Size = Utility.TryParseDefault(drL("LabelFontSize"), "6mm")
    ' InStr returns the 1-based match position or 0, and a nonzero value counts as True, so "Bold"
    ' anywhere in the style text enables bold; "Bold, Italic" sets both flags.
    If InStr(Utility.TryParse(drL("LabelFontStyle"), ""), "Bold") Then
      styHeading.Font.Bold = True
    Else
      styHeading.Font.Bold = False
    End If
    If InStr(Utility.TryParse(drL("LabelFontStyle"), ""), "Italic") Then
      styHeading.Font.Italic = True
    Else
      styHeading.Font.Italic = False
    End If
    ' Any value without Left or Right, including an empty one, ends up centred.
    If InStr(Utility.TryParseDefault(drL("TextAlign"), ""), "Left") Then
      styHeading.ParagraphFormat.Alignment = ParagraphAlignment.Left
    ElseIf InStr(Utility.TryParseDefault(drL("TextAlign"), ""), "Right") Then
      styHeading.ParagraphFormat.Alignment = ParagraphAlignment.Right
    Else
      styHeading.ParagraphFormat.Alignment = ParagraphAlignment.Center
    End If

    Dim styDescrizione As Style = doc.AddStyle("Descrizione", "Normal")
    styDescrizione.Font.Name = Utility.TryParseDefault(drL("ElementFontName"), "Verdana")
    styDescrizione.Font.Size = Utility.TryParseDefault(drL("ElementFontSize"), "3mm")
    If InStr(Utility.TryParse(drL("ElementFontStyle"), ""), "Bold") Then
      styDescrizione.Font.Bold = True
    Else
      styDescrizione.Font.Bold = False
    End If
    If InStr(Utility.TryParse(drL("ElementFontStyle"), ""), "Italic") Then
      styDescrizione.Font.Italic = True
    Else
      styDescrizione.Font.Italic = False
    End If
    If InStr(Utility.TryParseDefault(drL("ElementTextAlign"), ""), "Left") Then
      styDescrizione.ParagraphFormat.Alignment = ParagraphAlignment.Left
    ElseIf InStr(Utility.TryParseDefault(drL("ElementTextAlign"), ""), "Right") Then
      styDescrizione.ParagraphFormat.Alignment = ParagraphAlignment.Right
    Else
      styDescrizione.ParagraphFormat.Alignment = ParagraphAlignment.Center
    End If

    'Stampa del RAGGRUPPAMENTO
    Dim table As Table = sec.AddTable()
    'Border Top, Bottom, Left, Right
    table.Borders.Top.Visible = IIf(InStr(prevBorder, "Top") <> Nothing, True, False)
    ' As with Top above, InStr returning 0 equals Nothing for an Integer, so a side is visible
    ' only when its name occurs in Borders, e.g. "Top,Bottom" draws two sides.
    table.Borders.Bottom.Visible = IIf(InStr(prevBorder, "Bottom") <> Nothing, True, False)
    table.Borders.Left.Visible = IIf(InStr(prevBorder, "Left") <> Nothing, True, False)
    table.Borders.Right.Visible = IIf(InStr(prevBorder, "Right") <> Nothing, True, False)
    ' Integer paddings convert to MigraDoc points: 2pt above and below, 4pt at the sides.
    table.BottomPadding = 2
    table.TopPadding = 2
    table.LeftPadding = 4
    table.RightPadding = 4
    table.Rows.VerticalAlignment = VerticalAlignment.Top
    ' With the Exactly rule the row keeps the layout height whatever the text length, so the box
    ' matches the designed size.
    table.Rows.HeightRule = RowHeightRule.Exactly

    table.Rows.Height = prevHeight
    table.AddColumn(prevWidth)

    Dim r As Row = table.AddRow()

    Dim paragraph As Paragraph = r.Cells(0).AddParagraph()
    paragraph.Style = "Descrizione"
    ' An empty label becomes a single space, so the cell still gets text.
    If Utility.TryParse(drL("Etichetta"), "") <> "" Then
      paragraph.AddText(Utility.TryParse(drL("Etichetta"), ""))
    Else
      paragraph.AddText(" ")
    End If

    ' PrepareDocument must run before RenderObject; the table is then drawn with its top-left
    ' corner at PosX/PosY and its width limited to Width.
    renderer.PrepareDocument()
    renderer.RenderObject(gfx, prevX, prevY, prevWidth, table)


  End Sub

  ''' <summary>
  ''' Draws one black line starting at PosX/PosY; Width and height are offsets added to that start,
  ''' not an end point.
  ''' </summary>
  Public Sub StampaLinea(ByVal drL As DataRow, ByVal gfx As XGraphics)
    Dim doc As New Document()
    Dim sec As Section = doc.AddSection()
    Dim renderer As DocumentRenderer = New DocumentRenderer(doc)
    Dim prevX, prevY, prevWidth, prevHeight, prevBorder As String
    prevX = Utility.TryParse(drL("PosX"), "")
    prevY = Utility.TryParse(drL("PosY"), "")
    prevWidth = Utility.TryParse(drL("Width"), "")
    prevHeight = Utility.TryParse(drL("height"), "")
    prevBorder = Utility.TryParse(drL("Borders"), "")

    Dim puntoXi, puntoYf, puntoXf, puntoYi As Double
    ' The text before the first "m" is taken, dots become commas, and millimetres become points at
    ' 72/25.4; "25.4mm" gives 25.4 and then 72 points. A value that fails to parse becomes 0.
    puntoXi = Utility.TryParse(Microsoft.VisualBasic.Left(prevX, prevX.ToString.IndexOf("m")).Replace(".", ","), 0.0) * 72 / 25.4
    puntoXf = Utility.TryParse(Microsoft.VisualBasic.Left(prevWidth, prevWidth.ToString.IndexOf("m")).Replace(".", ","), 0.0) * 72 / 25.4
    puntoYi = Utility.TryParse(Microsoft.VisualBasic.Left(prevY, prevY.ToString.IndexOf("m")).Replace(".", ","), 0.0) * 72 / 25.4
    puntoYf = Utility.TryParse(Microsoft.VisualBasic.Left(prevHeight, prevHeight.ToString.IndexOf("m")).Replace(".", ","), 0.0) * 72 / 25.4

    Dim pen As XPen
    pen = XPens.Black
    ' A height of 0 gives a horizontal line and a width of 0 a vertical one, and negative offsets
    ' go left or up.
    gfx.DrawLine(pen, puntoXi, puntoYi, puntoXi + puntoXf, puntoYi + puntoYf)


  End Sub

  ''' <summary>
  ''' Works like StampaGeometria, except that the cell text comes from the TestoStampa column of the
  ''' data row dr and not from the layout row.
  ''' </summary>
  Public Sub StampaRegimeMinimi(ByVal dr As DataRow, ByVal drL As DataRow, ByVal gfx As XGraphics)
    Dim doc As New Document()
    Dim sec As Section = doc.AddSection()
    Dim renderer As DocumentRenderer = New DocumentRenderer(doc)
    Dim prevX, prevY, prevWidth, prevHeight, prevBorder As String
    prevX = Utility.TryParse(drL("PosX"), "")
    prevY = Utility.TryParse(drL("PosY"), "")
    prevWidth = Utility.TryParse(drL("Width"), "")
    prevHeight = Utility.TryParse(drL("height"), "")
    prevBorder = Utility.TryParse(drL("Borders"), "")

    Dim styHeading As Style = doc.AddStyle("Intestazione", "Heading1")
    styHeading.Font.Name = Utility.TryParseDefault(drL("LabelFontName"), "Verdana")
    styHeading.Font.Size = Utility.TryParseDefault(drL("LabelFontSize"), "6mm")
    If InStr(Utility.TryParse(drL("LabelFontStyle"), ""), "Bold") Then
      styHeading.Font.Bold = True
    Else
      styHeading.Font.Bold = False
    End If
    If InStr(Utility.TryParse(drL("LabelFontStyle"), ""), "Italic") Then
      styHeading.Font.Italic = True
    Else
      styHeading.Font.Italic = False
    End If
    If InStr(Utility.TryParseDefault(drL("TextAlign"), ""), "Left") Then
      styHeading.ParagraphFormat.Alignment = ParagraphAlignment.Left
    ElseIf InStr(Utility.TryParseDefault(drL("TextAlign"), ""), "Right") Then
      styHeading.ParagraphFormat.Alignment = ParagraphAlignment.Right
    Else
      styHeading.ParagraphFormat.Alignment = ParagraphAlignment.Center
    End If

    Dim styDescrizione As Style = doc.AddStyle("Descrizione", "Normal")
    styDescrizione.Font.Name = Utility.TryParseDefault(drL("ElementFontName"), "Verdana")
    styDescrizione.Font.Size = Utility.TryParseDefault(drL("ElementFontSize"), "3mm")
    If InStr(Utility.TryParse(drL("ElementFontStyle"), ""), "Bold") Then
      styDescrizione.Font.Bold = True
    Else
      styDescrizione.Font.Bold = False
    End If
    If InStr(Utility.TryParse(drL("ElementFontStyle"), ""), "Italic") Then
      styDescrizione.Font.Italic = True
    Else
      styDescrizione.Font.Italic = False
    End If
    If InStr(Utility.TryParseDefault(drL("ElementTextAlign"), ""), "Left") Then
      styDescrizione.ParagraphFormat.Alignment = ParagraphAlignment.Left
    ElseIf InStr(Utility.TryParseDefault(drL("ElementTextAlign"), ""), "Right") Then
      styDescrizione.ParagraphFormat.Alignment = ParagraphAlignment.Right
    Else
      styDescrizione.ParagraphFormat.Alignment = ParagraphAlignment.Center
    End If

    'Stampa del RAGGRUPPAMENTO
    Dim table As Table = sec.AddTable()
    'Border Top, Bottom, Left, Right
    table.Borders.Top.Visible = IIf(InStr(prevBorder, "Top") <> Nothing, True, False)
    table.Borders.Bottom.Visible = IIf(InStr(prevBorder, "Bottom") <> Nothing, True, False)
    table.Borders.Left.Visible = IIf(InStr(prevBorder, "Left") <> Nothing, True, False)
    table.Borders.Right.Visible = IIf(InStr(prevBorder, "Right") <> Nothing, True, False)
    table.BottomPadding = 2
    table.TopPadding = 2
    table.LeftPadding = 4
    table.RightPadding = 4
    table.Rows.VerticalAlignment = VerticalAlignment.Top
    table.Rows.HeightRule = RowHeightRule.Exactly

    table.Rows.Height = prevHeight
    table.AddColumn(prevWidth)

    Dim r As Row = table.AddRow()

    Dim paragraph As Paragraph = r.Cells(0).AddParagraph()
    paragraph.Style = "Descrizione"
    ' AddFormattedText is given the text as it is; an empty value leaves the cell without the
    ' placeholder space StampaGeometria uses.
    paragraph.AddFormattedText(Utility.TryParse(dr("TestoStampa"), ""))

    renderer.PrepareDocument()
    renderer.RenderObject(gfx, prevX, prevY, prevWidth, table)


  End Sub


  '-----Crea tabelle Moduli
  Private Function CreaTabellaProdotti(ByVal sec As MigraDocCore.DocumentObjectModel.Section, ByVal dsLayout As DataSet, ByVal doc As MigraDocCore.DocumentObjectModel.Document) As Table
    ' Select returns an array and (0) takes its first row, so the layout must contain rows for
    ' IdModulo 15, 12 and 14, or indexing throws. Module 15 supplies default column fonts, 12 the
    ' borders, 13 one row per column and 14 the header row.
    Dim drTPH As DataRow = dsLayout.Tables(0).Select("IdModulo = " & 15)(0)
    Dim prevBorder As String = Utility.TryParse(dsLayout.Tables(0).Select("IdModulo = " & 12)(0)("Borders"), "")
    Dim tb As Table = sec.AddTable
    tb.Borders.Top.Visible = IIf(InStr(prevBorder, "Top") <> Nothing, True, False)
    tb.Borders.Bottom.Visible = IIf(InStr(prevBorder, "Bottom") <> Nothing, True, False)
    tb.Borders.Left.Visible = IIf(InStr(prevBorder, "Left") <> Nothing, True, False)
    tb.Borders.Right.Visible = IIf(InStr(prevBorder, "Right") <> Nothing, True, False)
    tb.BottomPadding = 2
    tb.TopPadding = 2
    tb.LeftPadding = 4
    tb.RightPadding = 4
    Dim numColonneTot As Integer = 0
    Dim c As MigraDocCore.DocumentObjectModel.Tables.Column
    ' Columns are added in ColumnItem order; the header loop below repeats the same query and
    ' order, so each label lands in the matching column.
    For Each drCOL As DataRow In dsLayout.Tables(0).Select("IdModulo = " & 13, "ColumnItem ASC")
      c = tb.AddColumn(Utility.TryParse(drCOL("Width"), ""))
      If InStr(Utility.TryParseDefault(drCOL("TextAlign"), ""), "Left") Then
        c.Format.Alignment = ParagraphAlignment.Left
      ElseIf InStr(Utility.TryParseDefault(drCOL("TextAlign"), ""), "Right") Then
        c.Format.Alignment = ParagraphAlignment.Right
      Else
        c.Format.Alignment = ParagraphAlignment.Center
      End If
      ' A column with an empty font name or size takes the one from the module-15 row.
      If Utility.TryParse(drCOL("ElementFontName"), "") <> "" Then
        c.Format.Font.Name = Utility.TryParse(drCOL("ElementFontName"), "")
      Else
        c.Format.Font.Name = Utility.TryParse(drTPH("ElementFontName"), "")
      End If
      If Utility.TryParse(drCOL("ElementFontSize"), "") <> "" Then
        c.Format.Font.Size = Utility.TryParse(drCOL("ElementFontSize"), "")
      Else
        c.Format.Font.Size = Utility.TryParse(drTPH("ElementFontSize"), "")
      End If

      'Line Spacing
      If Utility.TryParse(drCOL("ElementFontSize"), "") <> "" Then
        ' Line spacing is the font size in millimetres plus 0.2; "3mm" gives 3.2 followed by "mm".
        ' Without an "m" in the size, Left gets a negative length.
        c.Format.LineSpacing = Utility.TryParse(Microsoft.VisualBasic.Left(drCOL("ElementFontSize"), drCOL("ElementFontSize").ToString.IndexOf("m")).Replace(".", ","), 0.0) + 0.2 & "mm"
      Else
        c.Format.LineSpacing = Utility.TryParse(Microsoft.VisualBasic.Left(drTPH("ElementFontSize"), drTPH("ElementFontSize").ToString.IndexOf("m")).Replace(".", ","), 0.0) + 0.2 & "mm"
      End If
      ' Exactly keeps each line at that spacing, regardless of the font's natural height.
      c.Format.LineSpacingRule = LineSpacingRule.Exactly
      numColonneTot += 1
    Next
    Dim numColonne As Integer = numColonneTot
    Dim drTPR As DataRow = dsLayout.Tables(0).Select("IdModulo = " & 14)(0)
    Dim r As Row = tb.AddRow
    ' The header row height falls back to "5mm" only when the value can't be read.
    r.Height = Utility.TryParse(drTPR("height"), "5mm")
    ' HeadingFormat makes MigraDoc repeat this row at the top of each page when the table breaks
    ' across pages.
    r.HeadingFormat = True
    r.Format.Font.Name = Utility.TryParse(drTPR("LabelFontName"), "")
    r.Format.Font.Size = Utility.TryParse(drTPR("LabelFontSize"), "")
    ' The header's line spacing comes from the module-14 ElementFontSize, while its font size
    ' comes from LabelFontSize.
    r.Format.LineSpacing = Utility.TryParse(Microsoft.VisualBasic.Left(drTPR("ElementFontSize"), drTPR("ElementFontSize").ToString.IndexOf("m")).Replace(".", ","), 0.0) + 0.2 & "mm"
    If InStr(Utility.TryParse(drTPR("LabelFontStyle"), ""), "Italic") Then
      r.Format.Font.Italic = True
    Else
      r.Format.Font.Italic = False
    End If
    If InStr(Utility.TryParse(drTPR("LabelFontStyle"), ""), "Bold") Then
      r.Format.Font.Bold = True
    Else
      r.Format.Font.Bold = False
    End If
    ' The counter is reset and reused as the cell index for the header labels.
    numColonneTot = 0
    For Each drCOL As DataRow In dsLayout.Tables(0).Select("IdModulo = " & 13, "ColumnItem ASC")
      r.Cells(numColonneTot).AddParagraph(Utility.TryParse(drCOL("Etichetta"), ""))
      numColonneTot += 1
    Next
    ' The table comes back holding only the header row, with columns and formats already set.
    Return tb
  End Function


  ''' <summary>
  ''' Returns the widest column in millimetres, or 0 for a table without columns.
  ''' </summary>
  Private Function DeterminaMaxWidth(ByVal tb As Table) As Double
    Dim maxWidth As Double
    maxWidth = 0
    For i As Integer = 0 To tb.Columns.Count - 1
      If tb.Columns(i).Width.Millimeter >= maxWidth Then maxWidth = tb.Columns(i).Width.Millimeter
    Next
    Return maxWidth
  End Function

  Private Function clearString(ByVal str As String) As String
    ' In Visual Basic "\r\n" and "\t" are literal backslash sequences, not control characters, so
    ' these two calls replace that text; only vbTab replaces a real tab, and real line breaks
    ' stay.
    Dim rit As String = str.Replace("\r\n", " ")
    rit = rit.Replace("\t", " ")
    rit = rit.Replace(vbTab, " ")
    Return rit
  End Function
End Class
