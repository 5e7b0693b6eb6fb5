' Draws the document-total and withholding-tax boxes of a print layout onto a PDF page. Each
' method builds a throwaway MigraDoc document that holds one table. The layout row drL sets the
' table's fonts, alignment, borders, position and size, and the data row dr supplies its values.
' Only that table is rendered, at the layout position, onto the caller's XGraphics. The table has
' a heading row whose height follows the label font and a value row that takes the rest of the
' layout height.
Imports System.Data
Imports GSBLL.BLReport
Imports GSBLL.BLSetting
Imports GSModel.Report

Imports MigraDocCore.DocumentObjectModel
Imports MigraDocCore.DocumentObjectModel.Tables
Imports PdfSharpCore.Drawing
Imports MigraDocCore.Rendering
Imports MigraDocCore.DocumentObjectModel.Fields
Imports GSModel
Imports GSModel.Login
Imports GSBLL.DALBase
Imports System.Drawing
Imports MigraDocCore.DocumentObjectModel.Shapes
Imports PdfSharpCore.Fonts
Imports System.Windows.Forms
Imports GSBLL
Imports System.Xml.Serialization
Imports PdfSharpCore
Imports PdfSharpCore.Pdf
Partial Public Class StampaDaLayout

    ''' <summary>
    ''' Draws a one-column box with a label above the order total. The label comes from the layout's
    ''' Etichetta, falling back to a name chosen by document type. The amount is read from
    ''' dr("TotaleOrdine") and formatted according to the layout's TipoEtichetta.
    ''' </summary>
    Public Sub StampaTotaleDocumento(idtipologia As Integer,
                                     dr As DataRow,
                                     drL As DataRow,
                                     TotDocumento As Decimal,
                                     gfx As XGraphics)
        ' A fresh document per call keeps the two named styles below from clashing between boxes.
        ' The section exists only to host the table, which is later rendered on its own.
        Dim doc As Document = New Document()
        Dim sec As Section = doc.AddSection()
        Dim renderer As DocumentRenderer = New DocumentRenderer(doc)

        ' Position and size stay strings carrying their units (e.g. "20mm") and are handed to
        ' MigraDoc and the renderer as they are.
        Dim PosX As String = TryParse(drL("PosX"), "")
        Dim PosY As String = TryParse(drL("PosY"), "")
        Dim Width As String = TryParse(drL("Width"), "")
        Dim height As String = TryParse(drL("height"), "")
        Dim Borders As String = TryParse(drL("Borders"), "")


        '**** def table
        Dim style1 As Style = doc.AddStyle("Intestazione", "Heading1")
        style1.Font.Name = TryParseDefault(drL("LabelFontName"), "Verdana")
        style1.Font.Size = TryParseDefault(drL("LabelFontSize"), "6mm")
        ' InStr returns the 1-based position or 0, and VB treats any nonzero value as True, so a
        ' style such as "Bold Italic" sets both flags.
        If InStr(TryParse(drL("LabelFontStyle"), ""), "Bold") Then
            style1.Font.Bold = True
        Else
            style1.Font.Bold = False
        End If
        If InStr(TryParse(drL("LabelFontStyle"), ""), "Italic") Then
            style1.Font.Italic = True
        Else
            style1.Font.Italic = False
        End If
        ' Left is tested before Right, so a value containing both gives Left alignment. An empty
        ' value or any other text centers it.
        If InStr(TryParseDefault(drL("TextAlign"), ""), "Left") Then
            style1.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(TryParseDefault(drL("TextAlign"), ""), "Right") Then
            style1.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            style1.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If
        ' Intestazione styles the label row and Descrizione the value row. The rows refer to them
        ' by these names, so the strings must match.
        Dim style As Style = doc.AddStyle("Descrizione", "Normal")
        style.Font.Name = TryParseDefault(drL("ElementFontName"), "Verdana")
        style.Font.Size = TryParseDefault(drL("ElementFontSize"), "3mm")
        If InStr(TryParse(drL("ElementFontStyle"), ""), "Bold") Then
            style.Font.Bold = True
        Else
            style.Font.Bold = False
        End If
        If InStr(TryParse(drL("ElementFontStyle"), ""), "Italic") Then
            style.Font.Italic = True
        Else
            style.Font.Italic = False
        End If
        If InStr(TryParseDefault(drL("ElementTextAlign"), ""), "Left") Then
            style.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(TryParseDefault(drL("ElementTextAlign"), ""), "Right") Then
            style.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            style.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If


        Dim table As Table = sec.AddTable
        ' Each border is shown when its side name appears anywhere in Borders, e.g. "Top,Bottom"
        ' draws only the horizontal edges.
        table.Borders.Top.Visible = IIf(InStr(Borders, "Top"), True, False)
        table.Borders.Bottom.Visible = IIf(InStr(Borders, "Bottom"), True, False)
        table.Borders.Left.Visible = IIf(InStr(Borders, "Left"), True, False)
        table.Borders.Right.Visible = IIf(InStr(Borders, "Right"), True, False)

        ' Bare numbers convert to MigraDoc units in points.
        table.BottomPadding = 2
        table.TopPadding = 2
        table.LeftPadding = 4
        table.RightPadding = 4
        table.Rows.VerticalAlignment = VerticalAlignment.Top
        ' With Exactly, each row keeps the height set below regardless of its text, so the two row
        ' heights decide the box's total height.
        table.Rows.HeightRule = RowHeightRule.Exactly
        ' The single column takes the layout width string as given.
        table.AddColumn(Width)


        '*** aggiunto riga custom 
        Dim r As Row = table.AddRow()
        ' Together with the value row added below, the table has exactly two rows: label, then
        ' value.
        r.HeadingFormat = True
        r.Style = "Intestazione"
        Dim NomeCampo As String = ""
        ' Fallback label used when the layout leaves Etichetta empty; any document type not listed
        ' gets the generic "Totale Documento".
        Select Case idtipologia
            Case GestionaleSempliceDataModels.PrivateModels.Enum.TipologiaDocumenti.FatturadiVendita
                NomeCampo = "Totale Fattura"
            Case GestionaleSempliceDataModels.PrivateModels.Enum.TipologiaDocumenti.NotadiCredito
                NomeCampo = "Totale Nota"
            Case GestionaleSempliceDataModels.PrivateModels.Enum.TipologiaDocumenti.Preventivo
                NomeCampo = "Totale Preventivo"
            Case GestionaleSempliceDataModels.PrivateModels.Enum.TipologiaDocumenti.ResoFornitore
                NomeCampo = "Totale Bolla"
            Case GestionaleSempliceDataModels.PrivateModels.Enum.TipologiaDocumenti.DocumentodiTrasporto
                NomeCampo = "Totale DDT"
            Case GestionaleSempliceDataModels.PrivateModels.Enum.TipologiaDocumenti.Ordine
                NomeCampo = "Totale Ordine"
            Case GestionaleSempliceDataModels.PrivateModels.Enum.TipologiaDocumenti.RicevutaFiscale
                NomeCampo = "Totale Ricevuta"
            Case Else
                NomeCampo = "Totale Documento"
        End Select

        r.Cells(0).AddParagraph(TryParseDefault(drL("Etichetta"), NomeCampo))

        ' Only the text before the first "m" is parsed, so Height is expected
        ' to carry an "mm" unit. A dot becomes a comma first, so "6.5mm" is read as "6,5".
        Dim height1 As Double = TryParse(Left(drL("Height"), drL("Height").ToString.IndexOf("m")).Replace(".", ","), 0.0)
        ' Heading row height is the label font size plus 2 mm; with the default "6mm" font it is 8
        ' mm.
        Dim height11 As Double = style1.Font.Size.Millimeter + 2
        r.Height = TryParse(height11, "") & "mm"
        ' GrigliaTabella = 1 draws a rule between label and value; any other value hides it.
        If TryParse(drL("GrigliaTabella"), 0) = 1 Then r.Borders.Bottom.Visible = True Else r.Borders.Bottom.Visible = False
        r = table.AddRow()
        r.Style = "Descrizione"

        ' The value row gets what is left of the layout height. For example, Height "20mm" with an
        ' 8 mm heading leaves 12 mm, so the two rows together fill Height.
        r.Height = TryParse(height1 - height11, "") & "mm"

        ' TipoEtichetta picks the amount format. "decimal" goes through clearString, and the euro
        ' cases go through EuroOutSimbolo with the digit in the case name as second argument. Any
        ' other value gets 2.
        Select Case drL("TipoEtichetta")
            Case "decimal"
                Dim TotaleOrdine = tryparseDecimal(dr("TotaleOrdine"), 0)

                r.Cells(0).AddParagraph(clearString(TotaleOrdine))
            Case "euro"
                Dim TotaleOrdine = tryparseDecimal(dr("TotaleOrdine"), 0)

                r.Cells(0).AddParagraph(EuroOutSimbolo(TotaleOrdine, "2"))
            Case "euro2"
                Dim TotaleOrdine = tryparseDecimal(dr("TotaleOrdine"), 0)

                r.Cells(0).AddParagraph(EuroOutSimbolo(TotaleOrdine, 2))
            Case "euro3"
                Dim TotaleOrdine = tryparseDecimal(dr("TotaleOrdine"), 0)

                r.Cells(0).AddParagraph(EuroOutSimbolo(TotaleOrdine, 3))
            Case "euro4"
                Dim TotaleOrdine = tryparseDecimal(dr("TotaleOrdine"), 0)

                r.Cells(0).AddParagraph(EuroOutSimbolo(TotaleOrdine, 4))
            Case Else
                Dim TotaleOrdine = tryparseDecimal(dr("TotaleOrdine"), 0)

                r.Cells(0).AddParagraph(EuroOutSimbolo(TotaleOrdine, 2))
        End Select

        ' The document must be prepared before RenderObject can lay out the table. Only the table
        ' is drawn, at PosX/PosY with the layout width, on the caller's graphics.
        renderer.PrepareDocument()
        renderer.RenderObject(gfx, PosX, PosY, Width, table)
    End Sub

    ''' <summary>
    ''' Draws a two-column withholding box. The left column labels the withholding with its
    ''' description and taxable base and shows its amount; the right column shows the amount due.
    ''' Styles, borders, row heights and formats follow the same layout fields as
    ''' StampaTotaleDocumento.
    ''' </summary>
    Public Sub StampaRitenutaAcconto(idtipologia As Integer,
                                     dr As DataRow,
                                     drL As DataRow,
                                     gfx As XGraphics)
        Dim doc As Document = New Document()
        Dim sec As Section = doc.AddSection()
        Dim renderer As DocumentRenderer = New DocumentRenderer(doc)

        Dim PosX As String = TryParse(drL("PosX"), "")
        Dim PosY As String = TryParse(drL("PosY"), "")
        Dim Width As String = TryParse(drL("Width"), "")
        Dim height As String = TryParse(drL("height"), "")
        Dim Borders As String = TryParse(drL("Borders"), "")


        '**** def table
        Dim style1 As Style = doc.AddStyle("Intestazione", "Heading1")
        style1.Font.Name = TryParseDefault(drL("LabelFontName"), "Verdana")
        style1.Font.Size = TryParseDefault(drL("LabelFontSize"), "6mm")
        If InStr(TryParse(drL("LabelFontStyle"), ""), "Bold") Then
            style1.Font.Bold = True
        Else
            style1.Font.Bold = False
        End If
        If InStr(TryParse(drL("LabelFontStyle"), ""), "Italic") Then
            style1.Font.Italic = True
        Else
            style1.Font.Italic = False
        End If
        If InStr(TryParseDefault(drL("TextAlign"), ""), "Left") Then
            style1.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(TryParseDefault(drL("TextAlign"), ""), "Right") Then
            style1.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            style1.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If
        Dim style As Style = doc.AddStyle("Descrizione", "Normal")
        style.Font.Name = TryParseDefault(drL("ElementFontName"), "Verdana")
        style.Font.Size = TryParseDefault(drL("ElementFontSize"), "3mm")
        If InStr(TryParse(drL("ElementFontStyle"), ""), "Bold") Then
            style.Font.Bold = True
        Else
            style.Font.Bold = False
        End If
        If InStr(TryParse(drL("ElementFontStyle"), ""), "Italic") Then
            style.Font.Italic = True
        Else
            style.Font.Italic = False
        End If
        If InStr(TryParseDefault(drL("ElementTextAlign"), ""), "Left") Then
            style.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(TryParseDefault(drL("ElementTextAlign"), ""), "Right") Then
            style.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            style.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If


        Dim table As Table = sec.AddTable
        table.Borders.Top.Visible = IIf(InStr(Borders, "Top"), True, False)
        table.Borders.Bottom.Visible = IIf(InStr(Borders, "Bottom"), True, False)
        table.Borders.Left.Visible = IIf(InStr(Borders, "Left"), True, False)
        table.Borders.Right.Visible = IIf(InStr(Borders, "Right"), True, False)

        table.BottomPadding = 2
        table.TopPadding = 2
        table.LeftPadding = 4
        table.RightPadding = 4
        table.Rows.VerticalAlignment = VerticalAlignment.Top
        table.Rows.HeightRule = RowHeightRule.Exactly

        ' Width is parsed like Height: the text before the first "m" is taken, with any dot turned
        ' into a comma. A Width with no "m" makes IndexOf return -1, and Left then throws.
        Dim width1 As Double = TryParse(Left(drL("Width"), drL("Width").ToString.IndexOf("m")).Replace(".", ","), 0.0)
        ' The columns split the width 60/40; for example, "100mm" gives 60 mm and 40 mm, so
        ' together they match the width used when rendering.
        table.AddColumn(TryParse(width1 * 0.6, "") & "mm")
        table.AddColumn(TryParse(width1 * 0.4, "") & "mm")

        '*** aggiunto riga custom 
        Dim r As Row = table.AddRow()
        r.HeadingFormat = True
        r.Style = "Intestazione"
        Dim NomeCampo As String = ""

        ' This heading is fixed text built from dr; unlike the total box, the layout's Etichetta
        ' is not read here.
        NomeCampo = "Ritenuta: " & TryParse(dr("RitenutaDes"), "") & " su " & tryparseDecimal(dr("ImponibileRitenuta"), 0)


        r.Cells(0).AddParagraph(NomeCampo)
        ' The right header cell is always the fixed "Totale Dovuto" caption, whatever the document
        ' type.
        r.Cells(1).AddParagraph("Totale Dovuto")

        Dim height1 As Double = TryParse(Left(drL("Height"), drL("Height").ToString.IndexOf("m")).Replace(".", ","), 0.0)
        ' Same height split as in the total box: label font size plus 2 mm for the heading, with
        ' the rest of Height going to the values.
        Dim height11 As Double = style1.Font.Size.Millimeter + 2
        r.Height = TryParse(height11, "") & "mm"
        If TryParse(drL("GrigliaTabella"), 0) = 1 Then r.Borders.Bottom.Visible = True Else r.Borders.Bottom.Visible = False
        r = table.AddRow()
        r.Style = "Descrizione"

        r.Height = TryParse(height1 - height11, "") & "mm"

        ' Same format choice as in the total box, applied to both cells so the withholding and the
        ' amount due always share one format.
        Select Case drL("TipoEtichetta")
            Case "decimal"
                Dim TotaleRitenuta = tryparseDecimal(dr("TotaleRitenuta"), 0)
                Dim Dovuto = tryparseDecimal(dr("Dovuto"), 0)
                r.Cells(0).AddParagraph(clearString(TotaleRitenuta))
                r.Cells(1).AddParagraph(clearString(Dovuto))
            Case "euro"
                Dim TotaleRitenuta = tryparseDecimal(dr("TotaleRitenuta"), 0)
                Dim Dovuto = tryparseDecimal(dr("Dovuto"), 0)
                r.Cells(0).AddParagraph(EuroOutSimbolo(TotaleRitenuta, "2"))
                r.Cells(1).AddParagraph(EuroOutSimbolo(Dovuto, "2"))
            Case "euro2"
                Dim TotaleRitenuta = tryparseDecimal(dr("TotaleRitenuta"), 0)
                Dim Dovuto = tryparseDecimal(dr("Dovuto"), 0)
                r.Cells(0).AddParagraph(EuroOutSimbolo(TotaleRitenuta, 2))
                r.Cells(1).AddParagraph(EuroOutSimbolo(Dovuto, 2))
            Case "euro3"
                Dim TotaleRitenuta = tryparseDecimal(dr("TotaleRitenuta"), 0)
                Dim Dovuto = tryparseDecimal(dr("Dovuto"), 0)
                r.Cells(0).AddParagraph(EuroOutSimbolo(TotaleRitenuta, 3))
                r.Cells(1).AddParagraph(EuroOutSimbolo(Dovuto, 3))
            Case "euro4"
                Dim TotaleRitenuta = tryparseDecimal(dr("TotaleRitenuta"), 0)
                Dim Dovuto = tryparseDecimal(dr("Dovuto"), 0)
                r.Cells(0).AddParagraph(EuroOutSimbolo(TotaleRitenuta, 4))
                r.Cells(1).AddParagraph(EuroOutSimbolo(Dovuto, 4))
            Case Else
                Dim TotaleRitenuta = tryparseDecimal(dr("TotaleRitenuta"), 0)
                Dim Dovuto = tryparseDecimal(dr("Dovuto"), 0)
                r.Cells(0).AddParagraph(EuroOutSimbolo(TotaleRitenuta, 2))
                r.Cells(1).AddParagraph(EuroOutSimbolo(Dovuto, 2))
        End Select

        ' As in the total box, the document is prepared first and then only the table is rendered
        ' at the layout position.
        renderer.PrepareDocument()
        renderer.RenderObject(gfx, PosX, PosY, Width, table)
    End Sub

End Class
