' Draws three text boxes of a printed document onto a PdfSharpCore XGraphics page that the caller
' already holds: the shipping address block, the document-type caption and the notes box. Each
' method takes a data row with the document's values (dr) and a layout row (drL) with position,
' size, borders, fonts and alignment. From these it builds a throwaway MigraDoc Document with a
' label style "Intestazione" based on Heading1, a body style "Descrizione" based on Normal, and a
' one-cell table. It then prepares the document and renders only that table at PosX/PosY. The
' methods share no state, and in each one PrepareDocument must run before RenderObject.
Imports MigraDocCore
Imports PdfSharpCore
Imports PdfSharpCore.Drawing
Imports PdfSharpCore.Pdf
Imports GSBLL
Imports GSModel
Imports MigraDocCore.Rendering
Imports MigraDocCore.DocumentObjectModel
Imports MigraDocCore.DocumentObjectModel.Tables

Partial Public Class StampaDaLayout


    ''' <summary>
    ''' Prints the shipping address box: the label on the first line, then the name, street,
    ''' postcode/town/province and phone lines, each closed by a line break.
    ''' </summary>
    Public Sub StampaIndirizzoCessionario(dr As DataRow, drL As DataRow, gfx As XGraphics)
        Dim document As Document = New Document
        Dim section As Section = document.AddSection()
        Dim renderer As DocumentRenderer = New DocumentRenderer(document)
        ' Layout values stay strings and are passed straight to MigraDoc, both for sizes and for
        ' the final RenderObject position, so they must be in a form the unit conversion accepts;
        ' an empty string is passed as the fallback.
        Dim PosX As String = GSBLL.Utility.TryParse(drL("PosX"), "")
        Dim PosY As String = GSBLL.Utility.TryParse(drL("PosY"), "")
        Dim Width As String = GSBLL.Utility.TryParse(drL("Width"), "")
        Dim Height As String = GSBLL.Utility.TryParse(drL("height"), "")
        Dim Borders As String = GSBLL.Utility.TryParse(drL("Borders"), "")


        'imposto Layout sullo stile Normal
        Dim styleEtich As Style = document.AddStyle("Intestazione", "Heading1")
        ' Label font settings use Verdana and 6mm as the fallbacks given to TryParseDefault, so a
        ' layout row without label font columns still yields a usable heading.
        styleEtich.Font.Name = GSBLL.Utility.TryParseDefault(drL("LabelFontName"), "Verdana")
        styleEtich.Font.Size = GSBLL.Utility.TryParseDefault(drL("LabelFontSize"), "6mm")

        ' InStr returns the 1-based match position or 0, and VB treats any nonzero position as
        ' True; for example "Bold Italic" gives 1 for Bold and 6 for Italic, so both flags are set
        ' from one column.
        If InStr(GSBLL.Utility.TryParse(drL("LabelFontStyle"), ""), "Bold") Then
            styleEtich.Font.Bold = True
        Else
            styleEtich.Font.Bold = False
        End If

        If InStr(GSBLL.Utility.TryParse(drL("LabelFontStyle"), ""), "Italic") Then
            styleEtich.Font.Italic = True
        Else
            styleEtich.Font.Italic = False
        End If

        ' Left is tested before Right, and anything else falls to Center, including an empty or
        ' unrecognised value; a value containing both words is aligned Left.
        If InStr(GSBLL.Utility.TryParseDefault(drL("TextAlign"), ""), "Left") Then
            styleEtich.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(GSBLL.Utility.TryParseDefault(drL("TextAlign"), ""), "Right") Then
            styleEtich.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            styleEtich.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If

        ' The body style follows the same pattern with its own Element* columns and a 3mm fallback
        ' size; it styles the paragraph, while the label keeps its own style through the
        ' FormattedText.
        Dim styleElem As Style = document.AddStyle("Descrizione", "Normal")
        styleElem.Font.Name = GSBLL.Utility.TryParseDefault(drL("ElementFontName"), "Verdana")
        styleElem.Font.Size = GSBLL.Utility.TryParseDefault(drL("ElementFontSize"), "3mm")

        If InStr(GSBLL.Utility.TryParse(drL("ElementFontStyle"), ""), "Bold") Then
            styleElem.Font.Bold = True
        Else
            styleElem.Font.Bold = False
        End If

        If InStr(GSBLL.Utility.TryParse(drL("ElementFontStyle"), ""), "Italic") Then
            styleElem.Font.Italic = True
        Else
            styleElem.Font.Italic = False
        End If

        If InStr(GSBLL.Utility.TryParseDefault(drL("ElementTextAlign"), ""), "Left") Then
            styleElem.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(GSBLL.Utility.TryParseDefault(drL("ElementTextAlign"), ""), "Right") Then
            styleElem.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            styleElem.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If

        Dim appo As String

        Dim table = section.AddTable()
        ' Each border side is turned on when its word appears anywhere in the Borders string, so
        ' "TopBottom" or "Top,Bottom" both draw only the horizontal borders.
        table.Borders.Top.Visible = IIf(InStr(Borders, "Top"), True, False)
        table.Borders.Bottom.Visible = IIf(InStr(Borders, "Bottom"), True, False)
        table.Borders.Left.Visible = IIf(InStr(Borders, "Left"), True, False)
        table.Borders.Right.Visible = IIf(InStr(Borders, "Right"), True, False)
        ' Numeric padding is read by MigraDoc as points; this box uses 4 on every side, unlike the
        ' other two boxes, which use 2 at top and bottom.
        table.BottomPadding = 4
        table.TopPadding = 4
        table.LeftPadding = 4
        table.RightPadding = 4
        table.Rows.VerticalAlignment = VerticalAlignment.Top
        ' With an exact row height the box keeps the layout Height however much text it holds, so
        ' longer addresses do not push the box down the page.
        table.Rows.HeightRule = RowHeightRule.Exactly
        table.Rows.Height = Height
        ' A single column as wide as the box; the same Width is passed to RenderObject, so the
        ' table and its render area match.
        table.AddColumn(Width)

        Dim row As Row = table.AddRow()
        Dim par As Paragraph = row.Cells(0).AddParagraph()
        ' The label goes in as formatted text inside the body paragraph, so it takes the heading
        ' style while the address lines after the break take the paragraph's body style.
        Dim res As FormattedText = par.AddFormattedText(GSBLL.Utility.TryParseDefault(drL("Etichetta"), "Destinazione"))
        res.Style = "Intestazione"
        par.Style = "Descrizione"
        par.AddLineBreak()


        ' A company name wins; otherwise surname and first name are joined by a space, e.g. an
        ' empty RagSocSped with cognomeSped "A" and nomeSped "B" prints "A B", and with both empty
        ' a single space is printed.
        If GSBLL.Utility.TryParse(dr("RagSocSped"), "") = "" Then
            appo = GSBLL.Utility.TryParse(dr("cognomeSped"), "").ToString + " " + GSBLL.Utility.TryParse(dr("nomeSped"), "").ToString
        Else
            appo = dr("RagSocSped").ToString
        End If
        par.AddText(appo)
        par.AddLineBreak()
        par.AddText(GSBLL.Utility.TryParse(dr("IndSpedizione"), "") + " ")
        par.AddLineBreak()
        appo = ""
        ' The postcode and its " - " separator are added only when a postcode exists, so a missing
        ' one leaves the town at the start of the line.
        Dim appo2 = GSBLL.Utility.TryParse(dr("CapS"), "")
        If appo2 <> "" Then
            appo = appo2 + " - "
            par.AddText(appo)
        End If

        par.AddText(GSBLL.Utility.TryParse(dr("DesComuneS"), "") + " ")
        appo = ""
        ' The province is wrapped in brackets only when present, e.g. CapS "00100", DesComuneS
        ' "X", provS "RM" gives "00100 - X (RM)".
        Dim appo1 As String = GSBLL.Utility.TryParse(dr("provS"), "")
        If appo1 <> "" Then
            appo = "(" + appo1 + ")"
        End If
        par.AddText(appo)
        par.AddLineBreak()
        appo = ""
        ' Phone and mobile are each added with their own prefix only when present; when both are
        ' empty an empty text is added and the line break still follows.
        Dim appoT = GSBLL.Utility.TryParse(dr("TelSped"), "")
        If appoT <> "" Then
            appo = "Tel: " + appoT + " "
        End If
        Dim appoC As String = GSBLL.Utility.TryParse(dr("CelSped"), "")
        If appoC <> "" Then
            appo = appo + "Cell: " + appoC + " "
        End If
        par.AddText(appo)
        par.AddLineBreak()

        ' PrepareDocument must run before RenderObject. Any exception from either is rethrown to
        ' the caller, as the other two methods let the exception propagate.
        Try
            renderer.PrepareDocument()
            renderer.RenderObject(gfx, PosX, PosY, Width, table)
        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Prints the document-type caption box: the label, then a description chosen from the document
    ''' type and, for invoices, from the invoice subtype.
    ''' </summary>
    Public Sub StampaTipoDocumento(idtipologia As Integer, idtipofattura As Integer, dr As DataRow, drL As DataRow, gfx As XGraphics)
        Dim document As Document = New Document
        Dim section As Section = document.AddSection()
        Dim renderer As DocumentRenderer = New DocumentRenderer(document)

        Dim PosX As String = GSBLL.Utility.TryParse(drL("PosX"), "")
        Dim PosY As String = GSBLL.Utility.TryParse(drL("PosY"), "")
        Dim Width As String = GSBLL.Utility.TryParse(drL("Width"), "")
        Dim Height As String = GSBLL.Utility.TryParse(drL("height"), "")
        Dim Borders As String = GSBLL.Utility.TryParse(drL("Borders"), "")

        'imposto Layout sullo stile Normal
        Dim styleEtich As Style = document.AddStyle("Intestazione", "Heading1")
        styleEtich.Font.Name = GSBLL.Utility.TryParseDefault(drL("LabelFontName"), "Verdana")
        styleEtich.Font.Size = GSBLL.Utility.TryParseDefault(drL("LabelFontSize"), "6mm")

        If InStr(GSBLL.Utility.TryParse(drL("LabelFontStyle"), ""), "Bold") Then
            styleEtich.Font.Bold = True
        Else
            styleEtich.Font.Bold = False
        End If

        If InStr(GSBLL.Utility.TryParse(drL("LabelFontStyle"), ""), "Italic") Then
            styleEtich.Font.Italic = True
        Else
            styleEtich.Font.Italic = False
        End If

        If InStr(GSBLL.Utility.TryParseDefault(drL("TextAlign"), ""), "Left") Then
            styleEtich.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(GSBLL.Utility.TryParseDefault(drL("TextAlign"), ""), "Right") Then
            styleEtich.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            styleEtich.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If

        Dim styleElem As Style = document.AddStyle("Descrizione", "Normal")
        styleElem.Font.Name = GSBLL.Utility.TryParseDefault(drL("ElementFontName"), "Verdana")
        styleElem.Font.Size = GSBLL.Utility.TryParseDefault(drL("ElementFontSize"), "3mm")

        If InStr(GSBLL.Utility.TryParse(drL("ElementFontStyle"), ""), "Bold") Then
            styleElem.Font.Bold = True
        Else
            styleElem.Font.Bold = False
        End If

        If InStr(GSBLL.Utility.TryParse(drL("ElementFontStyle"), ""), "Italic") Then
            styleElem.Font.Italic = True
        Else
            styleElem.Font.Italic = False
        End If

        If InStr(GSBLL.Utility.TryParseDefault(drL("ElementTextAlign"), ""), "Left") Then
            styleElem.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(GSBLL.Utility.TryParseDefault(drL("ElementTextAlign"), ""), "Right") Then
            styleElem.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            styleElem.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If


        Dim table = section.AddTable()
        table.Borders.Top.Visible = IIf(InStr(Borders, "Top"), True, False)
        table.Borders.Bottom.Visible = IIf(InStr(Borders, "Bottom"), True, False)
        table.Borders.Left.Visible = IIf(InStr(Borders, "Left"), True, False)
        table.Borders.Right.Visible = IIf(InStr(Borders, "Right"), True, False)
        ' Top and bottom padding is 2 points here, against 4 in the address box, leaving more of
        ' the fixed row height for text.
        table.BottomPadding = 2
        table.TopPadding = 2
        table.LeftPadding = 4
        table.RightPadding = 4
        table.Rows.VerticalAlignment = VerticalAlignment.Top
        table.Rows.HeightRule = RowHeightRule.Exactly
        table.Rows.Height = Height
        table.AddColumn(Width)

        Dim row As Row = table.AddRow()
        Dim par As Paragraph = row.Cells(0).AddParagraph()
        ' The label defaults to "Tipo Documento"; here the line break is added before the body
        ' style is set, which does not matter since the style applies to the whole paragraph.
        Dim res As FormattedText = par.AddFormattedText(GSBLL.Utility.TryParseDefault(drL("Etichetta"), "Tipo Documento"))
        res.Style = "Intestazione"
        par.AddLineBreak()
        par.Style = "Descrizione"

        ' Each document type maps to fixed Italian wording; credit notes and return notes also
        ' append the referenced invoice taken from the data row.
        Select Case idtipologia
            Case GestionaleSempliceDataModels.PrivateModels.Enum.TipologiaDocumenti.FatturadiVendita 'fattura
                ' An invoice whose subtype matches none of the four cases adds no text, so the box
                ' shows only the label.
                Select Case idtipofattura
                    Case GestionaleSempliceDataModels.PrivateModels.Enum.SottoTipoFattura.Immediata
                        par.AddText("Fattura Fiscale ")
                    Case GestionaleSempliceDataModels.PrivateModels.Enum.SottoTipoFattura.Accompagnatoria
                        par.AddText("Fattura Accompagnatoria ")
                    Case GestionaleSempliceDataModels.PrivateModels.Enum.SottoTipoFattura.Differita
                        par.AddText("Fattura Differita ")
                    Case GestionaleSempliceDataModels.PrivateModels.Enum.SottoTipoFattura.Acconto
                        par.AddText("Fattura di Acconto ")
                End Select
            Case GestionaleSempliceDataModels.PrivateModels.Enum.TipologiaDocumenti.NotadiCredito 'nota credito
                ' FatturaRif is joined with & straight from the data row, without the TryParse
                ' wrapper used for TipoDDT.
                par.AddText("Nota di Credito " & dr("FatturaRif"))
            Case GestionaleSempliceDataModels.PrivateModels.Enum.TipologiaDocumenti.Preventivo 'preventivo
                par.AddText("Preventivo ")
            Case GestionaleSempliceDataModels.PrivateModels.Enum.TipologiaDocumenti.ResoFornitore 'Bolla di Reso
                par.AddText("Bolla di Reso " & dr("FatturaRif"))
            Case GestionaleSempliceDataModels.PrivateModels.Enum.TipologiaDocumenti.DocumentodiTrasporto 'DDT
                ' The transport-document caption ends with the DDT kind read from TipoDDT, or
                ' nothing if that read gives an empty string.
                par.AddText("Documento di Trasporto " + GSBLL.Utility.TryParse(dr("TipoDDT"), ""))
            Case GestionaleSempliceDataModels.PrivateModels.Enum.TipologiaDocumenti.Ordine 'Ordine Cliente
                par.AddText("Ordine Cliente ")
            ' Any other document type prints only the label.
            Case Else
        End Select


        ' Not wrapped in Try here, so a failure while preparing or rendering reaches the caller
        ' directly.
        renderer.PrepareDocument()
        renderer.RenderObject(gfx, PosX, PosY, Width, table)

    End Sub


    ''' <summary>
    ''' Prints the notes box: a label, taken from a setting for type 1 documents or from the layout
    ''' otherwise, followed by the document notes cut to a length budget.
    ''' </summary>
    Public Sub StampaNoteDocumento(idtipologia As Integer, dr As DataRow, drL As DataRow, gfx As XGraphics)
        Dim document As Document = New Document
        Dim section As Section = document.AddSection()
        Dim renderer As DocumentRenderer = New DocumentRenderer(document)
        Dim PosX As String = GSBLL.Utility.TryParse(drL("PosX"), "")
        Dim PosY As String = GSBLL.Utility.TryParse(drL("PosY"), "")
        Dim Width As String = GSBLL.Utility.TryParse(drL("Width"), "")
        Dim Height As String = GSBLL.Utility.TryParse(drL("height"), "")
        Dim Borders As String = GSBLL.Utility.TryParse(drL("Borders"), "")

        'imposto Layout sullo stile Normal
        Dim styleEtich As Style = document.AddStyle("Intestazione", "Heading1")
        styleEtich.Font.Name = GSBLL.Utility.TryParseDefault(drL("LabelFontName"), "Verdana")
        styleEtich.Font.Size = GSBLL.Utility.TryParseDefault(drL("LabelFontSize"), "6mm")

        If InStr(GSBLL.Utility.TryParse(drL("LabelFontStyle"), ""), "Bold") Then
            styleEtich.Font.Bold = True
        Else
            styleEtich.Font.Bold = False
        End If

        If InStr(GSBLL.Utility.TryParse(drL("LabelFontStyle"), ""), "Italic") Then
            styleEtich.Font.Italic = True
        Else
            styleEtich.Font.Italic = False
        End If

        If InStr(GSBLL.Utility.TryParseDefault(drL("TextAlign"), ""), "Left") Then
            styleEtich.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(GSBLL.Utility.TryParseDefault(drL("TextAlign"), ""), "Right") Then
            styleEtich.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            styleEtich.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If

        Dim styleElem As Style = document.AddStyle("Descrizione", "Normal")
        styleElem.Font.Name = GSBLL.Utility.TryParseDefault(drL("ElementFontName"), "Verdana")
        styleElem.Font.Size = GSBLL.Utility.TryParseDefault(drL("ElementFontSize"), "3mm")

        If InStr(GSBLL.Utility.TryParse(drL("ElementFontStyle"), ""), "Bold") Then
            styleElem.Font.Bold = True
        Else
            styleElem.Font.Bold = False
        End If

        If InStr(GSBLL.Utility.TryParse(drL("ElementFontStyle"), ""), "Italic") Then
            styleElem.Font.Italic = True
        Else
            styleElem.Font.Italic = False
        End If

        If InStr(GSBLL.Utility.TryParseDefault(drL("ElementTextAlign"), ""), "Left") Then
            styleElem.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(GSBLL.Utility.TryParseDefault(drL("ElementTextAlign"), ""), "Right") Then
            styleElem.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            styleElem.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If


        Dim table = section.AddTable()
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
        table.Rows.Height = Height
        table.AddColumn(Width)

        Dim row As Row = table.AddRow()
        Dim par As Paragraph = row.Cells(0).AddParagraph()
        Dim res As FormattedText
        ' An empty FormattedText acts as a container in the heading style, so whichever label the
        ' branch below picks inherits that style.
        res = par.AddFormattedText()
        res.Style = "Intestazione"
        Dim al As Integer = 0
        Dim appoD As String
        ' For type 1 the "DesRifFattura" setting, when not empty, replaces the layout label and
        ' its length is counted against the notes budget; otherwise the label does not reduce the
        ' budget.
        If idtipologia = 1 Then
            Dim Setting01 As New Setting("DesRifFattura")
            If Setting01.getValore = "" Then
                res.AddFormattedText(GSBLL.Utility.TryParseDefault(drL("Etichetta"), "Note") + " ")
            Else
                res.AddFormattedText(Setting01.getValore + " ")
                ' The label costs its length plus the trailing space, e.g. a 9-character setting
                ' gives al = 10.
                al = Setting01.getValore.Length() + 1
            End If
        Else
            res.AddFormattedText(GSBLL.Utility.TryParseDefault(drL("Etichetta"), "Note") + " ")
        End If

        par.Style = "Descrizione"
        appoD = GSBLL.Utility.TryParse(dr("note"), "")
        ' Notes are cut to 370 - al characters, e.g. 360 with al = 10, so label and notes stay
        ' within 370 characters together; Left needs a non-negative length, so the setting must be
        ' shorter than 370 characters.
        par.AddText(Microsoft.VisualBasic.Left(appoD, 370 - al))


        renderer.PrepareDocument()
        ' Only the table is drawn, at PosX/PosY on the caller's page, with Width as the render
        ' width.
        renderer.RenderObject(gfx, PosX, PosY, Width, table)

    End Sub

End Class
