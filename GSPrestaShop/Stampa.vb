' Draws the blocks of a sales or transport document onto PdfSharpCore pages: the seller's logo and
' letterhead, the customer and shipping address boxes, a document-data table, the product lines, a
' VAT and totals summary, a transport section and a fixed tax-regime notice. Each method builds a
' throwaway MigraDocCore document, lays out one table or image in it, prepares a DocumentRenderer
' and draws that one object at the X, Y and width the caller passes, on the XGraphics it is given.
' The product-line methods handle pagination themselves. After 18 lines they draw the current
' table, add a page to the PdfDocument, redraw the header blocks on it and pass the new XGraphics
' back through their ByRef parameter, so blocks drawn later must use that returned graphics. The
' page number, page count and running VAT totals are kept in instance fields that all calls share.
Imports System.IO
Imports MigraDocCore.DocumentObjectModel
Imports MigraDocCore.Rendering
Imports MigraDocCore.DocumentObjectModel.Tables
Imports [PageOrientation] = MigraDocCore.DocumentObjectModel.Orientation
Imports MigraDocCore.DocumentObjectModel.Styles
Imports System.Drawing
Imports PdfSharpCore
Imports PdfSharpCore.Drawing
Imports PdfSharpCore.Pdf

''' <summary>
''' Holds layout constants in points plus state that lasts between calls. The methods here only ever
''' increase numeroPagina, totaleImponibile and totaleIva and never reset them, so a second document
''' printed with the same instance starts from the first one's values.
''' </summary>
Public Class Stampa

    ''' <summary>
    ''' Last page added by a product-line method during a page break; the header blocks and the next
    ''' product table are then drawn on a graphics object taken from this page.
    ''' </summary>
    Private mypag As PdfPage 'Pagine
    Private XIndirizzo As Double = 320 'Larghezza cedente
    ''' <summary>
    ''' Left and right page margins. The product, summary, regime and transport tables are sized so
    ''' their columns fill exactly the width between them, for example 595 - 30 - 30 = 535 points on
    ''' a page 595 points wide.
    ''' </summary>
    Private XmargineS As Double = 30 'left
    Private XmargineD As Double = 30 'right
    ''' <summary>
    ''' Fixed logo height in points; StampaLogoCedente derives the width from it so the image keeps
    ''' its proportions.
    ''' </summary>
    Private logoH As Integer = 100
    ''' <summary>
    ''' Width passed to the seller letterhead each time it is redrawn on a new page.
    ''' </summary>
    Private wIntCed As Double = 265
    ''' <summary>
    ''' Width of the customer and shipping boxes on redrawn pages; the boxes sit at X 30 and X 305,
    ''' so 30 + 260 = 290 leaves a 15-point gap before the second box.
    ''' </summary>
    Private wIntCes As Double = 260
    ''' <summary>
    ''' Logo width last returned by StampaLogoCedente; the letterhead is placed 10 points to its
    ''' right. If the logo file is missing when a page is redrawn, the previous value is kept,
    ''' starting from 0.
    ''' </summary>
    Private wlogo As Double = 0
    ''' <summary>
    ''' Printed in the Pagina cell of the document table. The product-line methods add 1 before they
    ''' redraw the header on each new page, so the number shown there belongs to the new page.
    ''' </summary>
    Public Property numeroPagina As Integer = 1
    ''' <summary>
    ''' Top coordinate of the logo and letterhead on pages added during pagination.
    ''' </summary>
    Private Yrow As Double = 30
    ''' <summary>
    ''' Logo path, read once when the instance is created; File.Exists is checked against it before
    ''' each redraw.
    ''' </summary>
    Private immagine As String = ClsCurrent.CurrentPathImgAziendale
    ''' <summary>
    ''' Number of pages the product list needs; each product-line method recomputes it from the
    ''' record count at 18 lines per page.
    ''' </summary>
    Private PagineTot As Integer = 2

    ''' <summary>
    ''' Running taxable amount and VAT, added to only by product lines whose VAT rate is above zero,
    ''' so lines at 0% are left out of both totals.
    ''' </summary>
    Private totaleImponibile As Decimal = 0
    Private totaleIva As Decimal = 0


    ''' <summary>
    ''' Stampa il logo 
    ''' </summary>
    ''' <param name="gfx"></param>
    ''' <param name="X"></param>
    ''' <param name="Y"></param>
    ''' <returns></returns>
    Public Function StampaLogoCedente(gfx As XGraphics, X As Double, Y As Double) As Double

        '*******************************
        'imposta la larghezza del logo 
        '*******************************
        ''''''''''''''''
        'Rendering image
        ''''''''''''''''
        ' Create a document and set up the styles...
        Dim doc As Document = New Document()
        ' Each call builds its own MigraDoc document just to host one image; nothing from it
        ' outlives the call except what is drawn on gfx.
        Dim sec As Section = doc.AddSection()
        Dim rend As DocumentRenderer = New DocumentRenderer(doc)

        ' Insert some text and an image...
        Dim par As Paragraph = sec.AddParagraph()
        ' The image is added through ImmaginePdf.DaFile(immagine), and the Bitmap below opens the
        ' same path again only to read its pixel width and height.
        Dim img As MigraDocCore.DocumentObjectModel.Shapes.Image = par.AddImage(ImmaginePdf.DaFile(immagine))

        'imposta le dimensioni del logo
        Dim X1 As Bitmap = New Bitmap(immagine)

        ' Width that keeps the aspect ratio at the fixed height: a 400x200 pixel image gives 100 *
        ' 400 / 200 = 200 points. The same value is used as the render width and as the return
        ' value.
        Dim rapporto As Double = (logoH * X1.Width) / X1.Height
        ' With the aspect ratio locked, setting only the height scales the width along with it.
        img.LockAspectRatio = True
        img.Height = logoH

        img.WrapFormat.Style = MigraDocCore.DocumentObjectModel.Shapes.WrapStyle.Through


        ' The renderer must be prepared before RenderObject can draw any object of its document;
        ' every method in this class follows this order.
        rend.PrepareDocument()

        ' Render the paragraph. You can render tables or shapes the same way.
        rend.RenderObject(gfx, X, Y, rapporto, img)
        ' A Bitmap created from a file keeps that file locked until it is disposed, so it is
        ' released right after rendering.
        X1.Dispose()

        ' Callers use the returned width to place the letterhead; with a 30-point margin and a
        ' 200-point logo, the letterhead starts at 30 + 200 + 10 = 240.
        Return rapporto
    End Function

    ''' <summary>
    ''' Draws the seller letterhead from stored settings rather than from dr. It uses a single
    ''' borderless, padding-free column 250 points wide, so the text starts exactly at X, Y.
    ''' </summary>
    Public Sub StampaIntestazioneCedente(dr As DataRow, gfx As XGraphics, X As Double, Y As Double, W As Double)
        ' Create a document and set up the styles...
        Dim doc As Document = New Document()
        Dim sec As Section = doc.AddSection()
        Dim rend As DocumentRenderer = New DocumentRenderer(doc)

        ' Each Setting is looked up by key. The code treats getValore as a string and leaves out
        ' the optional lines when it is empty.
        Dim denominazione As New Setting("denominazione")
        Dim sottotitolo As New Setting("sottotitolo")
        Dim indirizzo As New Setting("indirizzo")
        Dim cap As New Setting("cap")
        Dim citta As New Setting("citta")
        Dim piva As New Setting("pIva")
        Dim provincia As New Setting("provincia")
        Dim cf As New Setting("codFiscale")
        Dim tel As New Setting("tel")
        Dim fax As New Setting("fax")
        Dim mail As New Setting("email")

        Dim table = sec.AddTable
        table.Borders.Visible = False
        table.BottomPadding = 0
        table.TopPadding = 0
        table.LeftPadding = 0
        table.RightPadding = 0
        table.Rows.VerticalAlignment = VerticalAlignment.Top
        Dim Tcol = table.AddColumn(Unit.FromPoint(250))
        Dim T1row = table.AddRow

        'Paragraph da strutturare
        Dim FCell = T1row.Cells(0)
        Dim FT = FCell.AddParagraph
        FT.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Left
        ' The company name is a separate formatted run at 18 points; the paragraph's base size of
        ' 8, set below, applies to all the other text.
        Dim ftTitolo = FT.AddFormattedText(denominazione.getValore)
        ftTitolo.Size = 18

        FT.Format.Font.Size = 8
        FT.AddLineBreak()
        FT.AddText(sottotitolo.getValore)
        FT.AddLineBreak()
        ' Address, city and postal code always print with their labels, even when the settings are
        ' empty.
        FT.AddText("Indirizzo: " & indirizzo.getValore & ", " & citta.getValore)
        FT.AddLineBreak()
        FT.AddText("Cap: " & cap.getValore)
        FT.AddLineBreak()

        ' The VAT number and tax code lines appear only when they are set; each is uppercased and
        ' ends with its own line break.
        If piva.getValore <> "" Then
            FT.AddText("P.Iva: " & piva.getValore.ToUpper)
            FT.AddLineBreak()
        End If

        If cf.getValore <> "" Then
            FT.AddText("C.F.:" & cf.getValore.ToUpper)
            FT.AddLineBreak()
        End If


        ' Phone and fax share one line: the phone text ends with a space and no break, the fax
        ' text starts with a space, and the break comes only after a fax. With a phone but no fax,
        ' the e-mail follows on the same line.
        If tel.getValore = "" Then
        Else
            FT.AddText("Tel: " & tel.getValore & " ")

        End If
        If fax.getValore <> "" Then
            FT.AddText(" Fax: " & fax.getValore & " ")
            FT.AddLineBreak()
        End If

        If mail.getValore <> "" Then
            FT.AddText("E-mail: " & mail.getValore)

        End If
        rend.PrepareDocument()
        ' Render the paragraph. You can render tables or shapes the same way.
        rend.RenderObject(gfx, X, Y, W, table)
    End Sub

    ''' <summary>
    ''' Draws the "Destinatario" box as one column of width W inside a bordered row with 8-point
    ''' padding. The row is fixed at 70 points, so a longer address does not make the box taller.
    ''' </summary>
    Public Sub StampaIntestazioneCessionario(dr As DataRow, gfx As XGraphics, X As Double, Y As Double, W As Double)

        ' Create a document and set up the styles...
        Dim FontSizeCes As Integer = 7 'font size cessionario
        Dim FontSizeProdCod As Integer = 9 'font size prodotti

        Dim doc As Document = New Document()
        Dim sec As Section = doc.AddSection()
        Dim rend As DocumentRenderer = New DocumentRenderer(doc)

        Dim text As String

        Dim table2 = sec.AddTable()
        table2.Borders.Visible = True
        table2.BottomPadding = 8
        table2.TopPadding = 8
        table2.LeftPadding = 8
        table2.RightPadding = 8
        table2.Rows.VerticalAlignment = VerticalAlignment.Top
        table2.Rows.HeightRule = RowHeightRule.Exactly
        table2.Rows.Height = 70
        ' The single column takes the whole width W, so the box width is set by the caller; it is
        ' wIntCes on redrawn pages.
        Dim Tcol = table2.AddColumn(Unit.FromPoint(W))
        Dim T1row = table2.AddRow

        'Paragraph da strutturare
        Dim FCell = T1row.Cells(0)
        Dim FT = FCell.AddParagraph
        FT.Format.Font.Name = "helvetica"


        FT.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Left
        ' Address lines use a base size of 9, while the heading run is overridden to 7 points,
        ' bold.
        FT.Format.Font.Size = FontSizeProdCod
        Dim tstIntDest = FT.AddFormattedText("Destinatario")
        tstIntDest.Bold = True
        tstIntDest.Font.Size = FontSizeCes
        FT.AddLineBreak()
        FT.AddText("Spett.le")
        FT.AddLineBreak()

        ' The company name is used when present. When RagioneSociale is empty, surname and first
        ' name are joined with a space instead.
        If Utility.TryParse(dr("RagioneSociale"), "") = "" Then
            text = dr("cognome").ToString & " " & dr("nome").ToString
        Else
            text = dr("RagioneSociale").ToString
        End If
        FT.AddText(text)
        FT.AddLineBreak()
        FT.AddText(Utility.TryParse(dr("Indirizzo"), "") & " ")
        FT.AddLineBreak()

        ' Postal code, municipality and province in brackets form one line, for example "12345 -
        ' Comune (XX)". The code and the brackets are dropped when their field is empty; the
        ' municipality is always added.
        Dim cap As String = Utility.TryParse(dr("Cap"), "")
        If cap <> "" Then
            text = cap & " - "
            FT.AddText(text)
        End If

        FT.AddText(Utility.TryParse(dr("DesComune"), "") & " ")
        Dim Sigla As String = Utility.TryParse(dr("Sigla"), "")
        If Sigla <> "" Then
            text = "(" & Sigla & ")"
            FT.AddText(text)
        End If
        FT.AddLineBreak()

        ' Preparing and drawing sit in a Try with an empty Catch, so a rendering error leaves the
        ' box undrawn and the caller carries on.
        Try

            rend.PrepareDocument()

            ' Render the paragraph. You can render tables or shapes the same way.
            rend.RenderObject(gfx, X, Y, W, table2)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same box layout as the customer box, but titled "Destinazione" and filled from the shipping
    ''' columns IndSpedizione, CapS, DesComuneS and provS. It has no "Spett.le" line, and the name
    ''' still comes from RagioneSociale or from cognome and nome.
    ''' </summary>
    Public Sub StampaIndirizzoCessionario(dr As DataRow, gfx As XGraphics, X As Double, Y As Double, W As Double)

        ' Create a document and set up the styles...
        Dim FontSizeCes As Integer = 7 'font size cessionario
        Dim FontSizeProdCod As Integer = 9 'font size prodotti

        Dim doc As Document = New Document()
        Dim sec As Section = doc.AddSection()
        Dim rend As DocumentRenderer = New DocumentRenderer(doc)

        'stampa una tabella con l'indirizzo di spedizione

        Dim text As String

        Dim table2 = sec.AddTable()
        table2.Borders.Visible = True
        table2.BottomPadding = 8
        table2.TopPadding = 8
        table2.LeftPadding = 8
        table2.RightPadding = 8
        table2.Rows.VerticalAlignment = VerticalAlignment.Top
        table2.Rows.HeightRule = RowHeightRule.Exactly
        table2.Rows.Height = 70
        Dim Tcol = table2.AddColumn(Unit.FromPoint(W))
        Dim T1row = table2.AddRow

        'Paragraph da strutturare
        Dim FCell = T1row.Cells(0)
        Dim FT = FCell.AddParagraph
        FT.Format.Font.Name = "helvetica"


        FT.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Left
        FT.Format.Font.Size = FontSizeProdCod
        Dim tstIntDest = FT.AddFormattedText("Destinazione")
        tstIntDest.Bold = True
        tstIntDest.Font.Size = FontSizeCes
        FT.AddLineBreak()

        If Utility.TryParse(dr("RagioneSociale"), "") = "" Then
            text = dr("cognome").ToString & " " & dr("nome").ToString
        Else
            text = dr("RagioneSociale").ToString
        End If
        FT.AddText(text)
        FT.AddLineBreak()
        FT.AddText(Utility.TryParse(dr("IndSpedizione"), "") & " ")
        FT.AddLineBreak()

        ' The shipping line is built the same way as the billing one: code followed by " - ",
        ' municipality, then the province in brackets only when provS is set.
        Dim cap As String = Utility.TryParse(dr("CapS"), "")
        If cap <> "" Then
            text = cap & " - "
            FT.AddText(text)
        End If

        FT.AddText(Utility.TryParse(dr("DesComuneS"), "") & " ")
        Dim Sigla As String = Utility.TryParse(dr("provS"), "")
        If Sigla <> "" Then
            text = "(" & Sigla & ")"
            FT.AddText(text)
        End If
        FT.AddLineBreak()

        Try

            rend.PrepareDocument()

            ' Render the paragraph. You can render tables or shapes the same way.
            rend.RenderObject(gfx, X, Y, W, table2)
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Draws the two-row document data table: document type and notes on the first row, then
    ''' number, date, page, tax code and VAT number on the second. All of these come from dr, plus
    ''' the instance's page number.
    ''' </summary>
    Public Sub StampaTabellaDocumento(ByVal idtipologia As Integer, idtipofattura As Integer, dr As DataRow, gfx As XGraphics, X As Double, Y As Double, W As Double)

        Dim FontSizeCes As Integer = 7 'font size cessionario
        Dim FontSizeDoc As Integer = 8 'font size tabella documento
        Dim FontSizeProd As Integer = 6 'font size prodotti
        Dim FontSizeProdCod As Integer = 2 'font size prodotti

        Dim doc As Document = New Document()
        Dim sec As Section = doc.AddSection()
        Dim rend As DocumentRenderer = New DocumentRenderer(doc)

        Dim table2 As Table


        Dim FT As Paragraph = sec.AddParagraph()
        table2 = sec.AddTable()
        table2.Borders.Visible = True
        table2.BottomPadding = 2
        table2.TopPadding = 2
        table2.LeftPadding = 4
        table2.RightPadding = 4
        table2.Rows.VerticalAlignment = VerticalAlignment.Top
        ' The first three columns take 70 + 100 + 70 = 240 points, so the two remaining columns
        ' split the space left between the margins: on a 595-point page, (595 - 240 - 30 - 30) / 2
        ' = 147.5 points each.
        Dim wIntDoc = (gfx.PageSize.Width - 240 - XmargineS - XmargineD) / 2


        table2.AddColumn(Unit.FromPoint(70))
        table2.Columns(0).Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Left
        table2.AddColumn(Unit.FromPoint(100))
        table2.Columns(1).Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Left
        table2.AddColumn(Unit.FromPoint(70))
        table2.Columns(2).Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Left
        table2.AddColumn(Unit.FromPoint(wIntDoc))
        table2.Columns(3).Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Left
        table2.AddColumn(Unit.FromPoint(wIntDoc))
        table2.Columns(4).Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Left
        ' Rows keep the heights set below whatever their content, so the first row stays 30 points
        ' tall even with long notes.
        table2.Rows.HeightRule = RowHeightRule.Exactly

        Dim Ccol = table2.AddRow
        Ccol.Height = 30

        ' MergeRight = 2 joins columns 0 to 2 into one 240-point cell for the document type.
        Ccol.Cells(0).MergeRight = 2
        FT = Ccol.Cells(0).AddParagraph()
        Dim tst = FT.AddFormattedText("Tipo Documento")
        tst.Bold = True
        tst.Font.Size = FontSizeCes

        FT.Format.Font.Size = FontSizeDoc
        FT.AddLineBreak()


        ' The label is chosen by document kind and, for sales invoices, by subtype. Credit notes
        ' and supplier returns add the referenced invoice from FatturaRif; transport documents add
        ' TipoDDT. Any other kind, or an invoice with an unlisted subtype, shows only the heading.
        Select Case idtipologia
            Case GestionaleSempliceDataModels.PrivateModels.Enum.TipologiaDocumenti.FatturadiVendita 'fattura fiscale1

                Select Case idtipofattura
                    Case GestionaleSempliceDataModels.PrivateModels.Enum.SottoTipoFattura.Immediata
                        FT.AddText("Fattura Fiscale ")
                    Case GestionaleSempliceDataModels.PrivateModels.Enum.SottoTipoFattura.Accompagnatoria
                        FT.AddText("Fattura Accompagnatoria ")
                    Case GestionaleSempliceDataModels.PrivateModels.Enum.SottoTipoFattura.Differita
                        FT.AddText("Fattura Differita ")
                    Case GestionaleSempliceDataModels.PrivateModels.Enum.SottoTipoFattura.Acconto
                        FT.AddText("Fattura d'Acconto")
                End Select
            Case GestionaleSempliceDataModels.PrivateModels.Enum.TipologiaDocumenti.NotadiCredito 'Nota di Credito
                FT.AddText("Nota di Credito " & dr("FatturaRif"))

            Case GestionaleSempliceDataModels.PrivateModels.Enum.TipologiaDocumenti.Preventivo 'preventivo
                FT.AddText("Preventivo ")
            Case GestionaleSempliceDataModels.PrivateModels.Enum.TipologiaDocumenti.ResoFornitore 'reso
                FT.AddText("Bolla di Reso " & dr("FatturaRif"))
            Case GestionaleSempliceDataModels.PrivateModels.Enum.TipologiaDocumenti.DocumentodiTrasporto 'DDT
                FT.AddText("Documento di Trasporto " & Utility.TryParse(dr("TipoDDT"), ""))
            Case GestionaleSempliceDataModels.PrivateModels.Enum.TipologiaDocumenti.Ordine 'ordi cliente
                FT.AddText("Ordine Cliente ")
        End Select

        'Note
        Ccol.Cells(3).MergeRight = 1
        ' Columns 3 and 4, merged just above, hold the notes heading and text.
        FT = Ccol.Cells(3).AddParagraph()

        ' For sales invoices the notes heading can be replaced by the DesRifFattura setting
        ' followed by a space. An empty setting, or any other document kind, keeps "Note ".
        If idtipologia = GestionaleSempliceDataModels.PrivateModels.Enum.TipologiaDocumenti.FatturadiVendita Then
            Dim DesRif As New Setting("DesRifFattura")
            If DesRif.getValore = "" Then
                tst = FT.AddFormattedText("Note ")
            Else
                tst = FT.AddFormattedText(DesRif.getValore & " ")
            End If
        Else
            tst = FT.AddFormattedText("Note ")
        End If


        tst.Bold = True
        tst.Font.Size = FontSizeCes


        FT.Format.Font.Size = FontSizeProd
        Dim note As String = Utility.TryParse(dr("note"), "")
        ' Only the first 250 characters of the notes are printed; Left returns the whole string
        ' when it is shorter.
        FT.AddText(Left(note, 250))

        'tabella numero, data, pagina
        Ccol = table2.AddRow
        ' The second row is 20 points tall with its content vertically centred, under the same
        ' exact-height rule.
        Ccol.Height = 20
        Ccol.VerticalAlignment = VerticalAlignment.Center


        'cella Numero
        FT = Ccol.Cells(0).AddParagraph()
        tst = FT.AddFormattedText("Numero")
        tst.Bold = True
        tst.Font.Size = FontSizeCes


        FT.Format.Font.Size = FontSizeDoc
        FT.AddLineBreak()
        FT.AddText(Utility.TryParse(dr("NumeroFattura"), ""))

        'cella data
        FT = Ccol.Cells(1).AddParagraph()
        tst = FT.AddFormattedText("Data")
        tst.Bold = True
        tst.Font.Size = FontSizeCes


        FT.Format.Font.Size = FontSizeDoc
        FT.AddLineBreak()
        FT.AddText(Utility.TryParse(dr("DataFattura"), ""))

        'cella pagina
        FT = Ccol.Cells(2).AddParagraph()
        tst = FT.AddFormattedText("Pagina")
        tst.Bold = True
        tst.Font.Size = FontSizeCes


        FT.Format.Font.Size = FontSizeDoc

        FT.AddLineBreak()
        ' Prints the instance's current page number, so numeroPagina must already be set or
        ' advanced before a page's document table is drawn.
        FT.AddText(numeroPagina)


        'Codice Fiscale
        If Utility.TryParse(dr("CFCli"), "") <> "" Then
            ' The tax code and VAT cells get content only when the customer has these values;
            ' otherwise they stay empty but keep their borders.
            FT = Ccol.Cells(3).AddParagraph()
            tst = FT.AddFormattedText("Codice Fiscale")
            tst.Bold = True
            tst.Font.Size = FontSizeCes


            FT.Format.Font.Size = FontSizeDoc
            FT.AddLineBreak()
            FT.AddText(dr("CFCli"))
        End If

        'Partita IVA
        If Utility.TryParse(dr("IvaCli"), "") <> "" Then
            FT = Ccol.Cells(4).AddParagraph()
            tst = FT.AddFormattedText("P. Iva")
            tst.Bold = True
            tst.Font.Size = FontSizeCes


            FT.Format.Font.Size = FontSizeDoc

            FT.AddLineBreak()
            FT.AddText(dr("IvaCli"))
        End If

        rend.PrepareDocument()

        ' Render the paragraph. You can render tables or shapes the same way.
        rend.RenderObject(gfx, X, Y, W, table2)
    End Sub

    ''' <summary>
    ''' Crea la tabella con i prodotti
    ''' </summary>
    ''' <param name="idtipologia">Tipo Documento</param>
    ''' <param name="idtipofattura">tipo fattura</param>
    ''' <param name="pdfdoc">Documento principale</param>
    ''' <param name="dr">riferimento al datarow dell''ordine</param>
    ''' <param name="dsProdotti"></param>
    ''' <param name="gfx"></param>
    ''' <param name="X"></param>
    ''' <param name="Y"></param>
    ''' <param name="W"></param>
    Public Sub StampaDettaglioProdotti(ByVal idtipologia As Integer, idtipofattura As Integer, pdfdoc As PdfDocument, dr As DataRow,
                                       dsProdotti As DataSet, ByRef gfx As XGraphics, X As Double, Y As Double, W As Double)

        ' Fills the product table at 18 lines per page and adds pages to pdfdoc as needed. Because
        ' gfx is ByRef, the caller gets back the graphics of the last page, which is where
        ' anything drawn afterwards must go.
        Dim FontSizeCes As Integer = 6 'font size cessionario
        Dim FontSizeProd As Integer = 7 'font size prodotto
        Dim doc As Document = New Document()
        Dim sec As Section = doc.AddSection()
        Dim rend As DocumentRenderer = New DocumentRenderer(doc)
        Dim FT As Paragraph = sec.AddParagraph()
        Dim nRec As Integer
        Dim CountProd As Integer = 0
        Dim ContIndexPrd As Short = 0
        ' Page capacity; every count, page break and padding step below is measured against this
        ' value.
        Dim QtaPerPagina As Short = 18 'prodotti stampabili in una pagina
        ' The first table carries its own heading row; CreaTabellaProdotti gives each new page a
        ' fresh table with its heading.
        Dim table2 As Table = CreaTabellaProdotti(sec)

        Dim riga As Row
        If dsProdotti IsNot Nothing AndAlso dsProdotti.Tables.Count > 0 Then
            '_______________________________
            'popolazione tabella con i dati
            '_______________________________
            'numero record 
            nRec = dsProdotti.Tables(0).Rows.Count
            'record moltiplicato la larghezza per stabilire quante possono essere le pagine
            PagineTot = nRec \ QtaPerPagina
            ' Ceiling division: 40 lines give 40 \ 18 = 2 with remainder 4, so 3 pages; 36 lines
            ' give exactly 2.
            If nRec Mod QtaPerPagina <> 0 Then PagineTot += 1

            Dim ValTunit As Decimal
            Dim ValQta As Decimal
            Dim ValSconto As Decimal
            Dim ValImponibile As Double
            For Each rp In dsProdotti.Tables(0).Rows
                CountProd = CountProd + 1

                ' On the 19th line, the full table is drawn on the current page at the same X and
                ' Y used for every page. A new page then gets the logo, letterhead, both address
                ' boxes and the document table before a new product table begins. CountProd
                ' restarts at 1 because the current line is the first one on the new page.
                If CountProd > QtaPerPagina Then
                    rend.PrepareDocument()

                    ' Render the paragraph. You can render tables or shapes the same way.
                    rend.RenderObject(gfx, X, Y, W, table2)
                    ' The page number goes up before StampaTabellaDocumento runs, so the new page
                    ' shows its own number.
                    numeroPagina += 1
                    mypag = pdfdoc.AddPage()
                    gfx = XGraphics.FromPdfPage(mypag)
                    'Stampa Logo

                    If File.Exists(immagine) Then
                        ' The logo is redrawn only if the file exists; its returned width decides
                        ' where the letterhead starts on this page.
                        wlogo = StampaLogoCedente(gfx, XmargineS, Yrow)
                    End If
                    StampaIntestazioneCedente(dr, gfx, XmargineS + wlogo + 10, Yrow, wIntCed)

                    StampaIntestazioneCessionario(dr, gfx, 30, 150, wIntCes)

                    'indirizzo spedizione
                    StampaIndirizzoCessionario(dr, gfx, 305, 150, wIntCes)

                    StampaTabellaDocumento(idtipologia, idtipofattura, dr, gfx, XmargineS, 230, wIntCes)
                    '230 posizione Y tabella Documento 
                    table2 = CreaTabellaProdotti(sec)
                    CountProd = 1

                End If

                ValTunit = Utility.tryparseDecimal(rp("Prezzo"), 0)
                ValQta = Utility.tryparseDecimal(rp("Qta"), 0)
                ValSconto = Utility.tryparseDecimal(rp("Sconto"), 0)
                ' The taxable amount is read ready-made from the Imponibile column; it is not
                ' computed here from price, quantity and discount.
                ValImponibile = Utility.tryparseDecimal(rp("Imponibile"), 0)

                riga = table2.AddRow()
                riga.Format.Font.Size = FontSizeProd
                ' Inner lines have no bottom border, so the body reads as one framed block. The
                ' block is closed only by the 18th line of a page or by the last row added after
                ' the loop.
                riga.Borders.Bottom.Visible = False

                ' Names are flattened to one line because rows are fixed at 15 points.
                riga.Cells(0).AddParagraph(clearString(Utility.TryParse(rp("nome"), "")))
                ' Lines whose price and taxable amount are both zero show only their name and
                ' leave the numeric cells empty. A line with price 0 and Imponibile 0, for
                ' example, prints just its text.
                If Utility.tryparseDecimal(rp("prezzo"), 0) <> 0 Or Utility.tryparseDecimal(rp("imponibile"), 0) <> 0 Then
                    riga.Cells(1).AddParagraph(Utility.TryParse(rp("misura"), ""))
                    riga.Cells(2).AddParagraph(Utility.tryparseDecimal(rp("Qta"), 0))
                    ' Price and taxable amount are formatted through EuroOutSimbolo with "2";
                    ' quantity, discount and rate print as plain decimals.
                    riga.Cells(3).AddParagraph(Utility.EuroOutSimbolo(Utility.tryparseDecimal(rp("Prezzo"), 0), "2"))
                    riga.Cells(4).AddParagraph(Utility.tryparseDecimal(rp("Sconto"), 0))
                    riga.Cells(5).AddParagraph(Utility.tryparseDecimal(rp("Iva"), 0))

                    riga.Cells(6).AddParagraph(Utility.EuroOutSimbolo(Utility.tryparseDecimal((ValImponibile), 0), "2"))
                End If
                If Utility.tryparseDecimal(rp("Iva"), 0) > 0 Then
                    ' VAT is added line by line as the taxable amount times the rate over 100:
                    ' 150.00 at 22 adds 33.00. Only lines with a positive rate count toward either
                    ' total.
                    totaleIva += ValImponibile * Utility.tryparseDecimal(rp("Iva"), 0) / 100
                    totaleImponibile += ValImponibile
                End If

                ' When the 18th line of a page is a product, its bottom border closes the block,
                ' and the padding loop below adds nothing.
                If CountProd = QtaPerPagina Then riga.Borders.Bottom.Visible = True


            Next

        End If

        ' Pads with empty rows up to 18 so every page's table has the same height. With 5 lines on
        ' the last page, it adds rows for i = 5 to 17, which is 13 rows. With no products at all,
        ' CountProd is 0 and 18 blank rows are added.
        For i As Integer = CountProd To QtaPerPagina - 1
            riga = table2.AddRow()
            riga.Borders.Top.Visible = False
            riga.Borders.Bottom.Visible = False

        Next
        ' Closes the block on whichever row came last, whether padding or product.
        riga.Borders.Bottom.Visible = True
        table2.Borders.Visible = True
        table2.Borders.Color = MigraDocCore.DocumentObjectModel.Colors.Black


        ' Draws the last (or only) page's table with gfx, which may have been replaced inside the
        ' loop.
        rend.PrepareDocument()
        rend.RenderObject(gfx, X, Y, W, table2)

    End Sub


    ''' <summary>
    ''' Crea la tabella con i prodotti
    ''' </summary>
    ''' <param name="idtipologia">Tipo Documento</param>
    ''' <param name="pdfdoc">Documento principale</param>
    ''' <param name="dr">riferimento al datarow dell''ordine</param>
    ''' <param name="dsProdotti"></param>
    ''' <param name="gfx"></param>
    ''' <param name="X"></param>
    ''' <param name="Y"></param>
    ''' <param name="W"></param>
    Public Sub StampaDettaglioProdottiResoFornitore(ByVal idtipologia As Integer, pdfdoc As PdfDocument, dr As DataRow,
                                       dsProdotti As DataSet, ByRef gfx As XGraphics, X As Double, Y As Double, W As Double)

        ' Same pagination and padding as StampaDettaglioProdotti, applied to supplier returns. It
        ' uses the six-column table without a discount column, and the subtype it passes to
        ' StampaTabellaDocumento on new pages is always 0.
        Dim FontSizeCes As Integer = 6 'font size cessionario
        Dim FontSizeProd As Integer = 7 'font size prodotto
        Dim doc As Document = New Document()
        Dim sec As Section = doc.AddSection()
        Dim rend As DocumentRenderer = New DocumentRenderer(doc)
        Dim FT As Paragraph = sec.AddParagraph()
        Dim nRec As Integer
        Dim CountProd As Integer = 0
        Dim ContIndexPrd As Short = 0
        Dim QtaPerPagina As Short = 18 'prodotti stampabili in una pagina
        Dim table2 As Table = CreaTabellaProdottiresoFornotire(sec)

        Dim riga As Row
        If dsProdotti IsNot Nothing AndAlso dsProdotti.Tables.Count > 0 Then
            '_______________________________
            'popolazione tabella con i dati
            '_______________________________
            'numero record 
            nRec = dsProdotti.Tables(0).Rows.Count
            'record moltiplicato la larghezza per stabilire quante possono essere le pagine
            PagineTot = nRec \ QtaPerPagina
            ' Same ceiling division as above: 19 lines give 1 + 1 = 2 pages.
            If nRec Mod QtaPerPagina <> 0 Then PagineTot += 1

            Dim ValTunit As Decimal
            Dim ValQta As Decimal
            Dim ValImponibile As Double
            For Each rp In dsProdotti.Tables(0).Rows
                CountProd = CountProd + 1

                If CountProd > QtaPerPagina Then
                    rend.PrepareDocument()

                    ' Render the paragraph. You can render tables or shapes the same way.
                    rend.RenderObject(gfx, X, Y, W, table2)
                    numeroPagina += 1
                    mypag = pdfdoc.AddPage()
                    gfx = XGraphics.FromPdfPage(mypag)
                    'Stampa Logo

                    If File.Exists(immagine) Then
                        wlogo = StampaLogoCedente(gfx, XmargineS, Yrow)
                    End If
                    StampaIntestazioneCedente(dr, gfx, XmargineS + wlogo + 10, Yrow, wIntCed)

                    StampaIntestazioneCessionario(dr, gfx, 30, 150, wIntCes)

                    'indirizzo spedizione
                    StampaIndirizzoCessionario(dr, gfx, 305, 150, wIntCes)

                    StampaTabellaDocumento(idtipologia, 0, dr, gfx, XmargineS, 230, wIntCes)
                    '230 posizione Y tabella Documento 
                    table2 = CreaTabellaProdottiresoFornotire(sec)
                    CountProd = 1

                End If

                ValTunit = Utility.tryparseDecimal(rp("Prezzo"), 0)
                ValQta = Utility.tryparseDecimal(rp("Qta"), 0)
                ' The taxable amount is price times quantity, with no discount: 12.50 x 4 = 50.00.
                ' This computed value is also what feeds the running totals.
                ValImponibile = (ValTunit * ValQta)

                riga = table2.AddRow()
                riga.Format.Font.Size = FontSizeProd
                riga.Borders.Bottom.Visible = False

                ' Name and Riferimento are joined with a space and then flattened to one line.
                riga.Cells(0).AddParagraph(clearString(Utility.TryParse(rp("nome"), "") & " " & Utility.TryParse(rp("Riferimento"), "")))
                riga.Cells(1).AddParagraph(Utility.TryParse(rp("misura"), ""))
                riga.Cells(2).AddParagraph(Utility.tryparseDecimal(rp("Qta"), 0))
                riga.Cells(3).AddParagraph(Utility.EuroOutSimbolo(Utility.tryparseDecimal(rp("Prezzo"), 0), "2"))
                ' Cell 4 holds the rate and cell 5 the taxable amount, matching the heading built
                ' by CreaTabellaProdottiresoFornotire.
                riga.Cells(4).AddParagraph(Utility.tryparseDecimal(rp("Iva"), 0))
                riga.Cells(5).AddParagraph(Utility.EuroOutSimbolo(Utility.tryparseDecimal((ValImponibile), 0), "2"))
                If Utility.tryparseDecimal(rp("Iva"), 0) > 0 Then
                    totaleIva += ValImponibile * Utility.tryparseDecimal(rp("Iva"), 0) / 100
                    totaleImponibile += ValImponibile
                End If

                If CountProd = QtaPerPagina Then riga.Borders.Bottom.Visible = True

            Next

        End If

        ' Padding works as in the other product method: with 7 lines, rows for i = 7 to 17 are
        ' added, which is 11 rows.
        For i As Integer = CountProd To QtaPerPagina - 1
            riga = table2.AddRow()
            riga.Borders.Top.Visible = False
            riga.Borders.Bottom.Visible = False

        Next
        riga.Borders.Bottom.Visible = True
        table2.Borders.Visible = True
        table2.Borders.Color = MigraDocCore.DocumentObjectModel.Colors.Black


        rend.PrepareDocument()
        rend.RenderObject(gfx, X, Y, W, table2)

    End Sub

    ''' <summary>
    ''' Draws the summary under the product lines: a VAT breakdown by rate with the payments beside
    ''' it, then a totals row with expenses and the grand total. It requires dsProdotti to hold a
    ''' second table with SubImponibile and PIva per rate.
    ''' </summary>
    Public Sub StampaRiepilogo(ByVal idtipologia As Integer, dsProdotti As DataSet, dsSpese As DataSet, dsPagamenti As DataSet, gfx As XGraphics, X As Double, Y As Double, W As Double)
        Dim FontSizeCes As Integer = 6 'font size cessionario
        Dim FontSizeProd As Integer = 7 'font size prodotto
        Dim doc As Document = New Document()
        Dim sec As Section = doc.AddSection()
        Dim rend As DocumentRenderer = New DocumentRenderer(doc)
        Dim FT As Paragraph = sec.AddParagraph()
        Dim par, par2 As Paragraph
        Dim Ccol As Row
        Dim table2 As Table = sec.AddTable()


        table2.Borders.Visible = True
        table2.BottomPadding = 2
        table2.TopPadding = 2
        table2.LeftPadding = 4
        table2.RightPadding = 4
        table2.Rows.VerticalAlignment = VerticalAlignment.Top
        table2.Rows.HeightRule = RowHeightRule.Exactly

        ' Columns add up to 35 + 55 + 55 + 300 + 90 = 535 points, the width between the margins on
        ' a 595-point page.
        table2.AddColumn(Unit.FromPoint(35))
        table2.Columns(0).Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Right
        table2.AddColumn(Unit.FromPoint(55))
        table2.Columns(1).Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Right
        table2.AddColumn(Unit.FromPoint(55))
        table2.Columns(2).Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Right
        table2.AddColumn(Unit.FromPoint(300))
        table2.Columns(3).Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Left
        table2.AddColumn(Unit.FromPoint(90))
        table2.Columns(4).Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Left


        'Intestazione Tabella
        Ccol = table2.AddRow
        Ccol.HeadingFormat = True
        Ccol.Height = 10
        Ccol.VerticalAlignment = VerticalAlignment.Center
        Ccol.Format.Font.Bold = True
        Ccol.Format.Font.Size = FontSizeCes

        Ccol.Cells(0).AddParagraph("% Iva")

        Ccol.Cells(1).AddParagraph("Imponibile")
        Ccol.Cells(2).AddParagraph("Imposta")

        Ccol.Cells(0).Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Center
        Ccol.Cells(1).Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Center
        Ccol.Cells(2).Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Center

        ' Cells 3 and 4 are merged in the heading row; the "Pagamenti" label appears only when the
        ' first payments table has rows.
        Ccol.Cells(3).MergeRight = 1
        Ccol.Cells(3).Borders.Bottom.Visible = False
        If dsPagamenti IsNot Nothing AndAlso dsPagamenti.Tables.Count > 0 AndAlso dsPagamenti.Tables(0).Rows.Count > 0 Then
            Ccol.Cells(3).AddParagraph("Pagamenti")
        End If
        ' TotImpos collects the tax across all rates and SubTotal2 the taxable base across all
        ' rates; both start at 0, so an empty rate table prints zero totals.
        Dim TotImpos As Decimal = 0
        Dim SubImpo As Decimal = 0
        Dim SubTotal As Decimal = 0
        Dim SubTotal2 As Decimal = 0
        Dim iva As Decimal = 0
        'riga valori
        Ccol = table2.AddRow
        Ccol.Height = 40
        Ccol.Format.Font.Size = FontSizeProd

        ' Each of the three columns gets one paragraph that collects every rate. Each pass appends
        ' to all three and then breaks the line in all three, so the rate, base and tax of one
        ' entry stay aligned across the cells.
        FT = Ccol.Cells(0).AddParagraph
        par = Ccol.Cells(1).AddParagraph
        par2 = Ccol.Cells(2).AddParagraph
        Ccol.Cells(3).MergeRight = 1
        '  RIEPILODO IVA 
        For Each rp As DataRow In dsProdotti.Tables(1).Rows
            SubImpo = Utility.tryparseDecimal(rp("SubImponibile"), 0)
            iva = Utility.tryparseDecimal(rp("PIva"), 0)
            ' Tax per rate: a base of 200.00 at 22 gives 200 / 100 * 22 = 44.00.
            SubTotal = SubImpo / 100 * iva

            FT.AddText(iva)
            par.AddText(Utility.EuroOutSimbolo(SubImpo, "2"))
            par2.AddText(Utility.EuroOutSimbolo(SubTotal, "2"))

            FT.AddLineBreak()
            par.AddLineBreak()
            par2.AddLineBreak()

            TotImpos += SubTotal
            SubTotal2 += SubImpo
        Next
        If dsPagamenti IsNot Nothing AndAlso dsPagamenti.Tables.Count > 0 AndAlso dsPagamenti.Tables(0).Rows.Count > 0 Then
            Dim iPag As Integer
            Ccol.Cells(3).Format.Font.Size = FontSizeProd
            iPag = 0
            ' All payments go into one paragraph in the merged cell, each as "[date amount name:
            ' description]". The description part is added only when it is not empty, and line
            ' feeds inside it become spaces.
            FT = Ccol.Cells(3).AddParagraph()
            For Each rp As DataRow In dsPagamenti.Tables(0).Rows
                iPag += 1
                FT.AddText("[" & Utility.DateOutput(rp("data")) & " " & Utility.EuroOutSimbolo(Utility.tryparseDecimal(rp("importo"), 0), "2") & " " & rp("nome"))
                If Utility.TryParse(rp("descrizione"), "") <> "" Then
                    FT.AddText(": " & rp("descrizione").Replace(Chr(10), " "))
                End If
                FT.AddText("]")

                ' A " ; " separator and five spaces follow every payment except the last one,
                ' which is found by comparing the counter with the row count.
                If iPag <> dsPagamenti.Tables(0).Rows.Count Then
                    FT.AddText(" ; ")
                    FT.AddText("     ")
                End If


            Next

        End If
        Ccol.Cells(0).Borders.Bottom.Visible = True
        Ccol.Cells(1).Borders.Bottom.Visible = True
        Ccol.Cells(2).Borders.Bottom.Visible = True
        '________________________________
        'TOTALI
        '________________________________
        Ccol = table2.AddRow
        Ccol.HeadingFormat = True
        Ccol.Cells(0).Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Center
        Ccol.Cells(1).Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Center
        Ccol.Cells(2).Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Center

        Ccol.Borders.Visible = True
        Ccol.Height = 10
        Ccol.VerticalAlignment = VerticalAlignment.Center
        Ccol.Format.Font.Bold = True
        Ccol.Format.Font.Size = FontSizeCes
        Ccol.Cells(1).AddParagraph("Tot. Impon.")
        Ccol.Cells(2).AddParagraph("Tot. Imposta")

        ' The label over the grand total depends on the document kind; a kind not listed here
        ' leaves it blank.
        Select Case idtipologia
            Case GestionaleSempliceDataModels.PrivateModels.Enum.TipologiaDocumenti.FatturadiVendita
                Ccol.Cells(4).AddParagraph("Totale Fattura")

            Case GestionaleSempliceDataModels.PrivateModels.Enum.TipologiaDocumenti.NotadiCredito
                Ccol.Cells(4).AddParagraph("Totale Nota")

            Case GestionaleSempliceDataModels.PrivateModels.Enum.TipologiaDocumenti.Preventivo
                Ccol.Cells(4).AddParagraph("Totale Preventico")

            Case GestionaleSempliceDataModels.PrivateModels.Enum.TipologiaDocumenti.ResoFornitore
                Ccol.Cells(4).AddParagraph("Totale Bolla")
            Case GestionaleSempliceDataModels.PrivateModels.Enum.TipologiaDocumenti.DocumentodiTrasporto
                Ccol.Cells(4).AddParagraph("Totale DDT")
            Case GestionaleSempliceDataModels.PrivateModels.Enum.TipologiaDocumenti.Ordine

                Ccol.Cells(4).AddParagraph("Totale Ordine")
        End Select

        ' Spese stays 0 when there are no expenses, so the grand total is then just the base plus
        ' the tax.
        Dim Spese As Decimal
        If dsSpese IsNot Nothing AndAlso dsSpese.Tables.Count > 0 AndAlso dsSpese.Tables(0).Rows.Count > 0 Then

            Ccol.Cells(3).AddParagraph("Spese (importo comprensivo di Iva)")
        End If

        'riga valori
        Ccol = table2.AddRow
        Ccol.Height = 12
        Ccol.VerticalAlignment = VerticalAlignment.Center
        Ccol.Format.Font.Size = 8
        Ccol.Cells(1).AddParagraph(Utility.EuroOutSimbolo(SubTotal2, "2"))
        Ccol.Cells(2).AddParagraph(Utility.EuroOutSimbolo(TotImpos, "2"))


        'aggiunge la riga con le spese
        If dsSpese IsNot Nothing AndAlso dsSpese.Tables.Count > 0 AndAlso dsSpese.Tables(0).Rows.Count > 0 Then
            ' Only the first expenses row is used: it is described by DesSpese and its tasso rate,
            ' and its SpeseConIva amount, which already includes VAT, is added to the total as it
            ' is.
            Spese = Utility.tryparseDecimal((dsSpese.Tables(0).Rows(0)("SpeseConIva")), 0)

            Ccol.Cells(3).AddParagraph(dsSpese.Tables(0).Rows(0)("DesSpese") & " (Iva " & dsSpese.Tables(0).Rows(0)("tasso") & "): " &
                                    Utility.EuroOutSimbolo(Spese, "2"))
        End If
        Ccol.Cells(4).Format.Font.Bold = True
        Ccol.Cells(4).Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Right

        ' Grand total = taxable base + tax + expenses, for example 200.00 + 44.00 + 10.00 =
        ' 254.00. It is built from the rate table, not from totaleImponibile or totaleIva.
        Ccol.Cells(4).AddParagraph(Utility.EuroOutSimbolo(SubTotal2 + TotImpos + Spese, "2"))


        rend.PrepareDocument()

        ' Render the paragraph. You can render tables or shapes the same way.
        rend.RenderObject(gfx, X, Y, W, table2)
    End Sub

    ''' <summary>
    ''' Draws a full-width, single-cell bordered box holding a fixed tax-regime notice; the text is
    ''' constant and takes nothing from the document data.
    ''' </summary>
    Public Sub StampaRegimeMinimi(gfx As XGraphics, X As Double, Y As Double, W As Double)
        Dim FontSizeCes As Integer = 6 'font size cessionario
        Dim FontSizeProd As Integer = 7 'font size prodotto
        Dim doc As Document = New Document()
        Dim sec As Section = doc.AddSection()
        Dim rend As DocumentRenderer = New DocumentRenderer(doc)
        Dim FT As Paragraph = sec.AddParagraph()
        Dim table2 As Table = sec.AddTable()
        Dim Ccol As Row

        table2.Borders.Visible = True
        table2.Borders.Distance = 4
        ' The column spans the page width minus both margins, 535 points on a 595-point page; the
        ' W argument is used only by RenderObject.
        table2.AddColumn(Unit.FromPoint(gfx.PageSize.Width - XmargineS - XmargineD))
        table2.Columns(0).Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Left
        Ccol = table2.AddRow
        Ccol.Height = 20
        Ccol.VerticalAlignment = VerticalAlignment.Center


        FT = Ccol.Cells(0).AddParagraph()
        FT.Format.Font.Size = FontSizeProd


        FT.AddText("Regime contribuenti minimi previsto art. 1 comma 96 e seguenti, della legge 24/12/2007 e succ. modifiche. Si richiede la non applicazione della ritenuta alla fonte a titolo di acconto come previsto dal Provvedimento dell'Agenzia delle Entrate 22/12/2011 prot.185820.")


        rend.PrepareDocument()

        ' Render the paragraph. You can render tables or shapes the same way.
        rend.RenderObject(gfx, X, Y, W, table2)

    End Sub

    ''' <summary>
    ''' Draws the transport section as three stacked four-column tables. Each table is drawn before
    ''' the next is built, and each one starts lower by the height of the one before, because one
    ''' renderer call draws one object at one position.
    ''' </summary>
    Public Sub StampaTrasporto(dr As DataRow, gfx As XGraphics, X As Double, Y As Double, W As Double)

        Dim FontSizeCes As Integer = 6 'font size cessionario
        Dim FontSizeProd As Integer = 7 'font size prodotto
        Dim doc As Document = New Document()
        Dim sec As Section = doc.AddSection()
        Dim rend As DocumentRenderer = New DocumentRenderer(doc)
        Dim FT As Paragraph = sec.AddParagraph()
        Dim table2 As Table = sec.AddTable()
        Dim Wcol As Double
        Dim tst As FormattedText

        table2.Borders.Visible = True
        table2.BottomPadding = 2
        table2.TopPadding = 2
        table2.LeftPadding = 4
        table2.RightPadding = 4
        table2.Rows.VerticalAlignment = VerticalAlignment.Top
        table2.Rows.HeightRule = RowHeightRule.Exactly
        table2.Rows.Height = 25
        table2.Format.Font.Size = 7
        ' The bottom border is hidden, so the divider between this table and the next comes from
        ' the next table's top border.
        table2.Borders.Bottom.Visible = False

        ' Four equal columns fill the space between the margins: 535 / 4 = 133.75 points each on a
        ' 595-point page.
        Wcol = (gfx.PageSize.Width - XmargineS - XmargineD) / 4
        table2.AddColumn(Unit.FromPoint(Wcol))
        table2.Columns(0).Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Left
        table2.AddColumn(Unit.FromPoint(Wcol))
        table2.Columns(1).Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Left
        table2.AddColumn(Unit.FromPoint(Wcol))
        table2.Columns(2).Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Left
        table2.AddColumn(Unit.FromPoint(Wcol))
        table2.Columns(3).Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Left

        Dim RigaT = table2.AddRow
        '______________________
        'Cella [causale Trasporto]
        FT = RigaT.Cells(0).AddParagraph
        tst = FT.AddFormattedText("Causale del trasporto")
        tst.Bold = True
        tst.Font.Size = FontSizeCes

        FT.Format.Font.Size = FontSizeProd
        FT.AddLineBreak()
        FT.AddText(Utility.TryParse(dr("CausaleTrasporto"), ""))
        '______________________
        'Cella [aspetto beni]
        FT = RigaT.Cells(1).AddParagraph
        tst = FT.AddFormattedText("Aspetto dei Beni")
        tst.Bold = True
        tst.Font.Size = FontSizeCes

        FT.Format.Font.Size = FontSizeProd
        FT.AddLineBreak()
        FT.AddText(Utility.TryParse(dr("AspettoBeni"), ""))
        '______________________
        'Cella [incarico trasporto]
        FT = RigaT.Cells(2).AddParagraph
        tst = FT.AddFormattedText("Incaricato del trasporto")
        tst.Bold = True
        tst.Font.Size = FontSizeCes

        FT.Format.Font.Size = FontSizeProd
        FT.AddLineBreak()
        FT.AddText(Utility.TryParse(dr("incaricatoTrasporto"), ""))
        '______________________
        'Cella [porto]
        FT = RigaT.Cells(3).AddParagraph
        tst = FT.AddFormattedText("Porto")
        tst.Bold = True
        tst.Font.Size = FontSizeCes

        FT.Format.Font.Size = FontSizeProd
        FT.AddLineBreak()
        FT.AddText(Utility.TryParse(dr("PortoTrasporto"), ""))
        '______________________
        'Stampa tabella 1
        rend.PrepareDocument()
        rend.RenderObject(gfx, X, Y, W, table2)

        'Cede le coordinate di stampa per la seconda tabella
        Wcol = 0
        ' Moves down by row height times row count: one 25-point row takes Y from 500 to 525. This
        ' holds because the rows use the exact-height rule.
        Y += table2.Rows.Height.Value * (table2.Rows.Count)

        Dim table3 As Table = sec.AddTable()
        '______________________
        'crea una tabella
        table3 = sec.AddTable()

        'imposta le caratteristiche come la tabella 2
        table3.Borders.Visible = True
        table3.BottomPadding = 2
        table3.TopPadding = 2
        table3.LeftPadding = 4
        table3.RightPadding = 4
        table3.Rows.VerticalAlignment = VerticalAlignment.Top
        table3.Rows.HeightRule = RowHeightRule.Exactly
        table3.Rows.Height = 25
        table3.Format.Font.Size = 7
        table3.Borders.Bottom.Visible = False

        Wcol = (gfx.PageSize.Width - XmargineS - XmargineD) / 4
        table3.AddColumn(Unit.FromPoint(Wcol))
        table3.Columns(0).Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Left
        table3.AddColumn(Unit.FromPoint(Wcol))
        table3.Columns(1).Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Left
        table3.AddColumn(Unit.FromPoint(Wcol))
        table3.Columns(2).Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Left
        table3.AddColumn(Unit.FromPoint(Wcol))
        table3.Columns(3).Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Left
        RigaT = table3.AddRow
        '______________________
        'Cella [data inizio trasporto]
        FT = RigaT.Cells(0).AddParagraph
        tst = FT.AddFormattedText("Data e ora di inizio Trasporto")
        tst.Bold = True
        tst.Font.Size = FontSizeCes

        FT.Format.Font.Size = FontSizeProd
        FT.AddLineBreak()
        ' Date and time both come from DataOraIniTrasp; they are formatted separately and joined
        ' with a space.
        FT.AddText(Utility.DateOutput(dr("DataOraIniTrasp")) & " " & Utility.OraOutput(dr("DataOraIniTrasp")))
        '______________________
        'Cella [nr. colli]
        FT = RigaT.Cells(1).AddParagraph
        tst = FT.AddFormattedText("Nr. Colli")
        tst.Bold = True
        tst.Font.Size = FontSizeCes

        FT.Format.Font.Size = FontSizeProd
        FT.AddLineBreak()
        FT.AddText(Utility.TryParse(dr("colli"), ""))
        '______________________
        'Cella [peso]
        FT = RigaT.Cells(2).AddParagraph
        tst = FT.AddFormattedText("Peso Lordo")
        tst.Bold = True
        tst.Font.Size = FontSizeCes

        FT.Format.Font.Size = FontSizeProd
        FT.AddLineBreak()
        FT.AddText(Utility.TryParse(dr("peso"), ""))
        '______________________
        'Cella [peso netto]
        FT = RigaT.Cells(3).AddParagraph
        tst = FT.AddFormattedText("Peso Netto")
        tst.Bold = True
        tst.Font.Size = FontSizeCes

        FT.Format.Font.Size = FontSizeProd
        FT.AddLineBreak()
        FT.AddText(Utility.TryParse(dr("pesoNetto"), ""))
        '-----------------------------------------------------
        'stampa la tabella 3 
        '-----------------------------------------------------
        rend.PrepareDocument()
        rend.RenderObject(gfx, X, Y, W, table3)
        'Cede le coordinate di stampa per la terza tabella
        Wcol = 0
        ' Same step as for the first table: the single 25-point row of table3 moves the last table
        ' down by another 25.
        Y += table3.Rows.Height.Value * (table3.Rows.Count)

        Dim table4 As Table = sec.AddTable()
        '______________________
        'crea una tabella
        table4 = sec.AddTable()

        'imposta le caratteristiche come la tabella 2
        table4.Borders.Visible = True
        table4.BottomPadding = 2
        table4.TopPadding = 2
        table4.LeftPadding = 4
        table4.RightPadding = 4
        table4.Rows.VerticalAlignment = VerticalAlignment.Top
        table4.Rows.HeightRule = RowHeightRule.Exactly
        table4.Rows.Height = 25
        table4.Format.Font.Size = 7

        Wcol = (gfx.PageSize.Width - XmargineS - XmargineD) / 4
        table4.AddColumn(Unit.FromPoint(Wcol))
        table4.Columns(0).Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Left
        table4.AddColumn(Unit.FromPoint(Wcol))
        table4.Columns(1).Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Left
        table4.AddColumn(Unit.FromPoint(Wcol))
        table4.Columns(2).Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Left
        table4.AddColumn(Unit.FromPoint(Wcol))
        table4.Columns(3).Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Left
        RigaT = table4.AddRow
        '______________________
        'Cella [vettore]
        FT = RigaT.Cells(0).AddParagraph
        tst = FT.AddFormattedText("Vettore")
        tst.Bold = True
        tst.Font.Size = FontSizeCes

        FT.Format.Font.Size = FontSizeProd
        FT.AddLineBreak()
        FT.AddText(Utility.TryParse(dr("Vettore"), ""))
        '______________________
        'Cella [Firma vettore]
        FT = RigaT.Cells(1).AddParagraph
        ' The signature cells hold only their headings, leaving the rest of each 25-point cell
        ' blank.
        tst = FT.AddFormattedText("Firma Vettore")
        tst.Bold = True
        tst.Font.Size = FontSizeCes

        FT.Format.Font.Size = FontSizeProd
        FT.AddLineBreak()

        '______________________
        'Cella [Firma conducente]
        FT = RigaT.Cells(2).AddParagraph
        tst = FT.AddFormattedText("Firma Conducente")
        tst.Bold = True
        tst.Font.Size = FontSizeCes

        FT.Format.Font.Size = FontSizeProd
        FT.AddLineBreak()
        '______________________
        'Cella [Firma Destinatario]
        FT = RigaT.Cells(3).AddParagraph
        tst = FT.AddFormattedText("Firma Destinatario")
        tst.Bold = True
        tst.Font.Size = FontSizeCes

        FT.Format.Font.Size = FontSizeProd
        FT.AddLineBreak()

        '_______________________ 
        'nuova riga 
        RigaT = table4.AddRow
        ' The second row merges all four columns for the notes, which makes table4 50 points tall.
        ' Y is not advanced after it, so the caller has to allow for that height.
        RigaT.Cells(0).MergeRight = 3

        FT = RigaT.Cells(0).AddParagraph
        tst = FT.AddFormattedText("Annotazioni")
        tst.Bold = True
        tst.Font.Size = FontSizeCes

        FT.Format.Font.Size = FontSizeProd
        FT.AddLineBreak()
        FT.AddText(Utility.TryParse(dr("Annotazioni"), ""))

        '-----------------------------------------------------
        'stampa la tabella 4 
        '-----------------------------------------------------
        rend.PrepareDocument()
        rend.RenderObject(gfx, X, Y, W, table4)
        Wcol = 0


    End Sub

    ''' <summary>
    ''' Builds the seven-column product table with its bold heading row in the given section. Rows
    ''' are fixed at 15 points, and the column widths 280 + 25 + 35 + 55 + 50 + 30 + 60 = 535 fill
    ''' the space between the margins. Callers fill the cells in the order name, unit, quantity,
    ''' price, discount, VAT, taxable amount.
    ''' </summary>
    Private Function CreaTabellaProdotti(sec As Section) As MigraDocCore.DocumentObjectModel.Tables.Table
        Dim FontSizeCes As Integer = 6 'font size cessionario
        Dim FontSizeProd As Integer = 7 'font size prodotto

        Dim Riga As Row
        Dim table2 As Table
        table2 = sec.AddTable()
        table2.Borders.Visible = True
        table2.BottomPadding = 2
        table2.TopPadding = 2
        table2.LeftPadding = 4
        table2.RightPadding = 4
        table2.Rows.VerticalAlignment = VerticalAlignment.Center
        table2.Rows.HeightRule = RowHeightRule.Exactly
        table2.Rows.Height = 15
        table2.AddColumn(Unit.FromPoint(280))
        table2.Columns(0).Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Left
        table2.AddColumn(Unit.FromPoint(25))
        table2.Columns(1).Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Right
        table2.AddColumn(Unit.FromPoint(35))
        table2.Columns(2).Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Right
        table2.AddColumn(Unit.FromPoint(55))
        table2.Columns(3).Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Right
        table2.AddColumn(Unit.FromPoint(50))
        table2.Columns(4).Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Right
        table2.AddColumn(Unit.FromPoint(30))
        table2.Columns(5).Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Right
        table2.AddColumn(Unit.FromPoint(60))
        table2.Columns(6).Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Right

        Riga = table2.AddRow()
        Riga.HeadingFormat = True
        Riga.Format.Font.Bold = True
        Riga.Format.Font.Size = FontSizeProd
        Riga.Cells(0).AddParagraph("Prodotto")
        Riga.Cells(1).AddParagraph("U.M.")
        Riga.Cells(2).AddParagraph("Qta")
        Riga.Cells(3).AddParagraph("Prezzo")
        Riga.Cells(4).AddParagraph("Sconto(%)")
        Riga.Cells(5).AddParagraph("Iva")
        Riga.Cells(6).AddParagraph("Imponibile")
        Return table2
    End Function

    ''' <summary>
    ''' Six-column variant for supplier returns: the discount column is dropped and its 50 points go
    ''' to the name column, 330 + 25 + 35 + 55 + 30 + 60 = 535. Cell 4 is therefore the VAT rate and
    ''' cell 5 the taxable amount.
    ''' </summary>
    Private Function CreaTabellaProdottiresoFornotire(sec As Section) As MigraDocCore.DocumentObjectModel.Tables.Table
        Dim FontSizeCes As Integer = 6 'font size cessionario
        Dim FontSizeProd As Integer = 7 'font size prodotto

        Dim Riga As Row
        Dim table2 As Table
        table2 = sec.AddTable()
        table2.Borders.Visible = True
        table2.BottomPadding = 2
        table2.TopPadding = 2
        table2.LeftPadding = 4
        table2.RightPadding = 4
        table2.Rows.VerticalAlignment = VerticalAlignment.Center
        table2.Rows.HeightRule = RowHeightRule.Exactly
        table2.Rows.Height = 15
        table2.AddColumn(Unit.FromPoint(330))
        table2.Columns(0).Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Left
        table2.AddColumn(Unit.FromPoint(25))
        table2.Columns(1).Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Right
        table2.AddColumn(Unit.FromPoint(35))
        table2.Columns(2).Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Right
        table2.AddColumn(Unit.FromPoint(55))
        table2.Columns(3).Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Right
        table2.AddColumn(Unit.FromPoint(30))
        table2.Columns(4).Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Right
        table2.AddColumn(Unit.FromPoint(60))
        table2.Columns(5).Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Right

        Riga = table2.AddRow()
        Riga.HeadingFormat = True
        Riga.Format.Font.Bold = True
        Riga.Format.Font.Size = FontSizeProd
        Riga.Cells(0).AddParagraph("Prodotto")
        Riga.Cells(1).AddParagraph("U.M.")
        Riga.Cells(2).AddParagraph("Qta")
        Riga.Cells(3).AddParagraph("Prezzo")
        Riga.Cells(4).AddParagraph("Iva")
        Riga.Cells(5).AddParagraph("Imponibile")
        Return table2
    End Function

    ''' <summary>
    ''' Turns a product description into a single line so it fits the fixed-height rows. VB string
    ''' literals have no escape sequences, so "\r\n" and "\t" here are the literal backslash
    ''' sequences, replaced as text alongside the real control characters.
    ''' </summary>
    Private Function clearString(str As String) As String
        ' vbCrLf is replaced before vbCr and vbLf, so a Windows line ending becomes one space
        ' rather than two.
        Dim S As String = str.Replace("\r\n", " ").Replace(vbCrLf, " ")
        S = S.Replace("\t", " ").Replace(vbCr, " ").Replace(vbLf, " ")
        S = S.Replace(vbTab, " ")
        Return S
    End Function

    ''' <summary>
    ''' Same pagination and padding as StampaDettaglioProdotti, with three differences: it computes
    ''' each line's taxable amount from price, quantity and discount, always fills every numeric
    ''' cell, and appends Riferimento to the name.
    ''' </summary>
    Public Sub StampaDettaglioProdotti_old(ByVal idtipologia As Integer, idtipofattura As Integer, pdfdoc As PdfDocument, dr As DataRow,
                                       dsProdotti As DataSet, ByRef gfx As XGraphics, X As Double, Y As Double, W As Double)

        Dim FontSizeCes As Integer = 6 'font size cessionario
        Dim FontSizeProd As Integer = 7 'font size prodotto
        Dim doc As Document = New Document()
        Dim sec As Section = doc.AddSection()
        Dim rend As DocumentRenderer = New DocumentRenderer(doc)
        Dim FT As Paragraph = sec.AddParagraph()
        Dim nRec As Integer
        Dim CountProd As Integer = 0
        Dim ContIndexPrd As Short = 0
        Dim QtaPerPagina As Short = 18 'prodotti stampabili in una pagina
        Dim table2 As Table = CreaTabellaProdotti(sec)


        Dim riga As Row
        If dsProdotti IsNot Nothing AndAlso dsProdotti.Tables.Count > 0 Then
            '_______________________________
            'popolazione tabella con i dati
            '_______________________________
            'numero record 
            nRec = dsProdotti.Tables(0).Rows.Count
            'record moltiplicato la larghezza per stabilire quante possono essere le pagine
            PagineTot = nRec \ QtaPerPagina
            If nRec Mod QtaPerPagina <> 0 Then PagineTot += 1

            Dim ValTunit As Decimal
            Dim ValQta As Decimal
            Dim ValSconto As Decimal
            Dim ValImponibile As Double
            For Each rp In dsProdotti.Tables(0).Rows
                CountProd = CountProd + 1

                If CountProd > QtaPerPagina Then
                    rend.PrepareDocument()

                    ' Render the paragraph. You can render tables or shapes the same way.
                    rend.RenderObject(gfx, X, Y, W, table2)
                    numeroPagina += 1
                    mypag = pdfdoc.AddPage()
                    gfx = XGraphics.FromPdfPage(mypag)
                    'Stampa Logo

                    If File.Exists(immagine) Then
                        wlogo = StampaLogoCedente(gfx, XmargineS, Yrow)
                    End If
                    StampaIntestazioneCedente(dr, gfx, XmargineS + wlogo + 10, Yrow, wIntCed)

                    StampaIntestazioneCessionario(dr, gfx, 30, 150, wIntCes)

                    'indirizzo spedizione
                    StampaIndirizzoCessionario(dr, gfx, 305, 150, wIntCes)

                    StampaTabellaDocumento(idtipologia, idtipofattura, dr, gfx, XmargineS, 230, wIntCes)
                    '230 posizione Y tabella Documento 
                    table2 = CreaTabellaProdotti(sec)
                    CountProd = 1

                End If

                ValTunit = Utility.tryparseDecimal(rp("Prezzo"), 0)
                ValQta = Utility.tryparseDecimal(rp("Qta"), 0)
                ValSconto = Utility.tryparseDecimal(rp("Sconto"), 0)
                ' Discounted amount: price 10.00, quantity 3 and discount 20 give (100 - 20) * 10
                ' / 100 * 3 = 24.00; this value feeds both the cell and the running totals.
                ValImponibile = (100 - ValSconto) * ValTunit / 100 * ValQta

                riga = table2.AddRow()
                riga.Format.Font.Size = FontSizeProd
                riga.Borders.Bottom.Visible = False

                riga.Cells(0).AddParagraph(clearString(Utility.TryParse(rp("nome"), "") & " " & Utility.TryParse(rp("Riferimento"), "")))
                riga.Cells(1).AddParagraph(Utility.TryParse(rp("misura"), ""))
                riga.Cells(2).AddParagraph(Utility.tryparseDecimal(rp("Qta"), 0))
                riga.Cells(3).AddParagraph(Utility.EuroOutSimbolo(Utility.tryparseDecimal(rp("Prezzo"), 0), "2"))
                riga.Cells(4).AddParagraph(Utility.tryparseDecimal(rp("Sconto"), 0))
                riga.Cells(5).AddParagraph(Utility.tryparseDecimal(rp("Iva"), 0))

                riga.Cells(6).AddParagraph(Utility.EuroOutSimbolo(Utility.tryparseDecimal((ValImponibile), 0), "2"))
                If Utility.tryparseDecimal(rp("Iva"), 0) > 0 Then
                    totaleIva += ValImponibile * Utility.tryparseDecimal(rp("Iva"), 0) / 100
                    totaleImponibile += ValImponibile
                End If

                If CountProd = QtaPerPagina Then riga.Borders.Bottom.Visible = True


            Next

        End If

        For i As Integer = CountProd To QtaPerPagina - 1
            riga = table2.AddRow()
            riga.Borders.Top.Visible = False
            riga.Borders.Bottom.Visible = False

        Next
        riga.Borders.Bottom.Visible = True
        table2.Borders.Visible = True
        table2.Borders.Color = MigraDocCore.DocumentObjectModel.Colors.Black


        rend.PrepareDocument()
        rend.RenderObject(gfx, X, Y, W, table2)

    End Sub

    ''' <summary>
    ''' Prints the lines grouped by transport document. For each row of the third table it writes a
    ''' "rif." row with nomeDDT, followed by the lines of the first table whose idDDT matches; each
    ''' line's amount uses the discounted formula.
    ''' </summary>
    Public Sub StampaDettaglioProdottiDifferita_old(ByVal idtipologia As Integer, idtipofattura As Integer, pdfdoc As PdfDocument, dr As DataRow,
                                       dsProdotti As DataSet, ByRef gfx As XGraphics, X As Double, Y As Double, W As Double)

        Dim FontSizeCes As Integer = 6 'font size cessionario
        Dim FontSizeProd As Integer = 7 'font size prodotto
        Dim doc As Document = New Document()
        Dim sec As Section = doc.AddSection()
        Dim rend As DocumentRenderer = New DocumentRenderer(doc)
        Dim FT As Paragraph = sec.AddParagraph()
        Dim nRec As Integer
        Dim CountProd As Integer = 0
        Dim ContIndexPrd As Short = 0
        Dim QtaPerPagina As Short = 18 'prodotti stampabili in una pagina
        Dim ValTunit As Decimal
        Dim ValQta As Decimal
        Dim ValSconto As Decimal
        Dim ValImponibile As Double

        Dim table2 As Table = CreaTabellaProdotti(sec)


        Dim riga As Row

        If dsProdotti IsNot Nothing AndAlso dsProdotti.Tables.Count > 0 Then

            'numero record 
            nRec = dsProdotti.Tables(0).Rows.Count
            'record moltiplicato la larghezza per stabilire quante possono essere le pagine
            PagineTot = nRec \ QtaPerPagina
            ' The page count comes from the first table's lines only, while the "rif." rows also
            ' take up places on each page.
            If nRec Mod QtaPerPagina <> 0 Then PagineTot += 1

            For Each rp In dsProdotti.Tables(2).Rows
                '_______________________________
                'popolazione tabella con i dati
                '_______________________________
                CountProd = CountProd + 1


                ' Group heading rows count toward the 18 per page just like product lines. The
                ' outer and inner loops break pages the same way, so a group can continue onto the
                ' next page without repeating its heading.
                If CountProd > QtaPerPagina Then
                    rend.PrepareDocument()

                    ' Render the paragraph. You can render tables or shapes the same way.
                    rend.RenderObject(gfx, X, Y, W, table2)
                    numeroPagina += 1
                    mypag = pdfdoc.AddPage()
                    gfx = XGraphics.FromPdfPage(mypag)
                    'Stampa Logo

                    If File.Exists(immagine) Then
                        wlogo = StampaLogoCedente(gfx, XmargineS, Yrow)
                    End If
                    StampaIntestazioneCedente(dr, gfx, XmargineS + wlogo + 10, Yrow, wIntCed)

                    StampaIntestazioneCessionario(dr, gfx, 30, 150, wIntCes)

                    'indirizzo spedizione
                    StampaIndirizzoCessionario(dr, gfx, 305, 150, wIntCes)

                    StampaTabellaDocumento(idtipologia, idtipofattura, dr, gfx, XmargineS, 230, wIntCes)
                    '230 posizione Y tabella Documento 
                    table2 = CreaTabellaProdotti(sec)
                    CountProd = 1

                End If
                riga = table2.AddRow()
                riga.Format.Font.Size = FontSizeProd
                riga.Borders.Bottom.Visible = False

                riga.Cells(0).AddParagraph(clearString("rif. " & Utility.TryParse(rp("nomeDDT"), "")))
                If CountProd = QtaPerPagina Then riga.Borders.Bottom.Visible = True

                ' DataTable.Select filters the first table with an expression built from the
                ' current group's idDDT, returning the matching lines in table order.
                Dim righeDDT = dsProdotti.Tables(0).Select("idDDT = " & Utility.TryParse(rp("idDDT"), ""))

                For Each riga2 In righeDDT
                    CountProd = CountProd + 1


                    If CountProd > QtaPerPagina Then
                        rend.PrepareDocument()

                        ' Render the paragraph. You can render tables or shapes the same way.
                        rend.RenderObject(gfx, X, Y, W, table2)
                        numeroPagina += 1
                        mypag = pdfdoc.AddPage()
                        gfx = XGraphics.FromPdfPage(mypag)
                        'Stampa Logo

                        If File.Exists(immagine) Then
                            wlogo = StampaLogoCedente(gfx, XmargineS, Yrow)
                        End If
                        StampaIntestazioneCedente(dr, gfx, XmargineS + wlogo + 10, Yrow, wIntCed)

                        StampaIntestazioneCessionario(dr, gfx, 30, 150, wIntCes)

                        'indirizzo spedizione
                        StampaIndirizzoCessionario(dr, gfx, 305, 150, wIntCes)

                        StampaTabellaDocumento(idtipologia, idtipofattura, dr, gfx, XmargineS, 230, wIntCes)
                        '230 posizione Y tabella Documento 
                        table2 = CreaTabellaProdotti(sec)
                        CountProd = 1

                    End If

                    'dichiara i valori
                    ValTunit = Utility.tryparseDecimal(riga2("Prezzo"), 0)
                    ValQta = Utility.tryparseDecimal(riga2("Qta"), 0)
                    ValSconto = Utility.tryparseDecimal(riga2("Sconto"), 0)
                    ' Same discounted formula as above: (100 - Sconto) * Prezzo / 100 * Qta.
                    ValImponibile = (100 - ValSconto) * ValTunit / 100 * ValQta

                    riga = table2.AddRow()
                    riga.Format.Font.Size = FontSizeProd
                    riga.Borders.Bottom.Visible = False

                    riga.Cells(0).AddParagraph(clearString(Utility.TryParse(riga2("nome"), "") & " " & Utility.TryParse(riga2("Riferimento"), "")))
                    riga.Cells(1).AddParagraph(Utility.TryParse(riga2("misura"), ""))
                    riga.Cells(2).AddParagraph(Utility.tryparseDecimal(riga2("Qta"), 0))
                    riga.Cells(3).AddParagraph(Utility.EuroOutSimbolo(Utility.tryparseDecimal(riga2("Prezzo"), 0), "2"))
                    riga.Cells(4).AddParagraph(Utility.tryparseDecimal(riga2("Sconto"), 0))
                    riga.Cells(5).AddParagraph(Utility.tryparseDecimal(riga2("Iva"), 0))

                    riga.Cells(6).AddParagraph(Utility.EuroOutSimbolo(Utility.tryparseDecimal((ValImponibile), 0), "2"))
                    If Utility.tryparseDecimal(riga2("Iva"), 0) > 0 Then
                        totaleIva += ValImponibile * Utility.tryparseDecimal(riga2("Iva"), 0) / 100
                        totaleImponibile += ValImponibile
                    End If

                    If CountProd = QtaPerPagina Then riga.Borders.Bottom.Visible = True


                Next

            Next
        End If

        ' Padding works as in the other methods, so the final page's table is always 18 rows below
        ' its heading, group rows included.
        For i As Integer = CountProd To QtaPerPagina - 1
            riga = table2.AddRow()
            riga.Borders.Top.Visible = False
            riga.Borders.Bottom.Visible = False

        Next
        riga.Borders.Bottom.Visible = True
        table2.Borders.Visible = True
        table2.Borders.Color = MigraDocCore.DocumentObjectModel.Colors.Black


        rend.PrepareDocument()
        rend.RenderObject(gfx, X, Y, W, table2)

    End Sub

End Class
