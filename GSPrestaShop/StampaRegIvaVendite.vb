' Builds the sales VAT register as a PDF. A stored procedure returns the documents, their per-rate
' VAT lines, their totals and a per-rate summary, which are laid out in MigraDoc tables drawn onto
' PdfSharp pages, then saved and opened. StampaRegistro fetches the data and stores the supplied
' debit VAT before CreaRiepilogo uses it. CreaRiepilogo runs the page loop, calling CreaTabella or
' CreaTabellaRiepilogo for each fresh table and printfooter to close each page. The PDF, its
' current page and its graphics are kept in fields so a new page replaces them, and numeroPagina
' carries the page count across footers.
Imports GestionaleSempliceDataModels
Imports GSBLL
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports BN.B2B.Library.InvoicingBaseTypes

Imports MigraDocCore.DocumentObjectModel
Imports MigraDocCore.DocumentObjectModel.Tables
Imports System.IO

Imports SD = GestionaleSempliceDataModels
Imports PdfSharpCore
Imports PdfSharpCore.Fonts
Imports PdfSharpCore.Pdf
Imports PdfSharpCore.Drawing


''' <summary>
''' Creazione stampa cartacea del documento pdf
''' </summary>
''' <remarks></remarks>
Public Class StampaRegIvaVendite

    ''' <summary>
    ''' Top offset in points for the title, logo and issuer header; printfooter also draws the
    ''' footer Yrow + 10 above the bottom edge.
    ''' </summary>
    Dim Yrow As Double = 30
    ''' <summary>
    ''' Page counter printed by printfooter. It is reset to 1 at the start of each StampaRegistro
    ''' and incremented after every footer.
    ''' </summary>
    Public Property numeroPagina As Integer = 1
    Dim PagineTot As Integer = 2
    Dim totaleImponibile As Decimal = 0
    Dim totaleAnticipazioni As Decimal = 0
    Dim totaleIva As Decimal = 0
    Dim XNFatt As Double = 30

    ''' <summary>
    ''' Nome File Riepilogo
    ''' </summary>
    ''' <remarks></remarks>
    Dim pathassoluto As String = ClsCurrent.CurrentPathFilePdf
    Dim immagine As String = ClsCurrent.CurrentPathImgAziendale

    ''' <summary>
    ''' Current PDF, page and drawing surface. CreaRiepilogo replaces mypag and mygfx whenever it
    ''' starts a page, and StampaRegistro saves mydoc, which exists only after CreaRiepilogo has
    ''' run.
    ''' </summary>
    Dim mydoc As PdfDocument
    Dim mypag As PdfPage
    Dim mygfx As XGraphics
    Dim XIndirizzo As Double = 320
    Dim XmargineS As Double = 30
    Dim XmargineD As Double = 30
    Dim logoH As Integer = 100
    Dim wIntCed As Double = 265
    Dim wIntCes As Double = 260
    Dim wlogo As Double = 0
    Dim interlinea As Integer = 10
    ''' <summary>
    ''' Vertical space for one document: its detail row (hsezreg - hsezsubreg = 60) plus its total
    ''' row (hsezsubreg = 15). The per-page document limit divides by this value.
    ''' </summary>
    Dim hsezreg As Integer = 75
    Dim hsezsubreg As Integer = 15

    Dim Xprot As Integer = XmargineS
    ''' <summary>
    ''' Column widths used by CreaTabella: 100 + 245 + 20 + 60 + 60 + 50 = 535 points across the six
    ''' columns.
    ''' </summary>
    Dim Wprot As Integer = 100
    Dim Xdoc As Integer = Xprot + Wprot
    Dim Wdoc As Integer = 245
    Dim Xpiva As Integer = Xdoc + Wdoc
    Dim Wpiva As Integer = 20
    Dim Xtot As Integer = Xpiva + Wpiva
    Dim Wtot As Integer = 60
    Dim Ximp As Integer = Xtot + Wtot
    Dim Wimp As Integer = 60
    Dim Xiva As Integer = Ximp + Wimp
    Dim Wiva As Integer = 50

    ''' <summary>
    ''' Debit VAT supplied by the caller. CreaRiepilogo adds its difference from the computed VAT
    ''' total to the 22% summary line.
    ''' </summary>
    Dim TotIVAdebito As Decimal = 0


    ''' <summary>
    ''' Loads the register data, writes the PDF to filesalv and opens it with the system's
    ''' associated program. elem carries a "|"-separated label used in the title and in page
    ''' numbers, and tiporiepilogo = 1 adds the per-document pages before the summary.
    ''' </summary>
    Public Sub StampaRegistro(TotIVAdebito As Decimal, datadal As Date, dataal As Date, partizione As Integer, anno As Integer, segno As String, importo As Decimal, descrdoc As String, tiporiepilogo As Short, elem As String, filesalv As String)
        Try
            numeroPagina = 1
            Dim rds As New DataSet
            Dim da As New SqlDataAdapter("dbo.Sel_Lista_Documenti_RegistroIvaVendite", GestionaleSempliceDataModels.CurrentSession.DbConnection)
            da.SelectCommand.CommandType = CommandType.StoredProcedure
            da.SelectCommand.Parameters.AddWithValue("@Partizione", partizione)
            da.SelectCommand.Parameters.AddWithValue("@Anno", anno)
            da.SelectCommand.Parameters.AddWithValue("@Descr", descrdoc)
            da.SelectCommand.Parameters.AddWithValue("@Segno", segno)
            da.SelectCommand.Parameters.AddWithValue("@Importo", importo)
            ' Date.MinValue means no range was chosen, so both date parameters are sent as NULL
            ' instead of a date.
            If datadal <> Date.MinValue Then
                da.SelectCommand.Parameters.AddWithValue("@datdal", datadal)
                da.SelectCommand.Parameters.AddWithValue("@datal", dataal)

            Else
                da.SelectCommand.Parameters.AddWithValue("@datdal", DBNull.Value)
                da.SelectCommand.Parameters.AddWithValue("@datal", DBNull.Value)
            End If

            da.Fill(rds)
            ' Must be set before CreaRiepilogo, which reads the field rather than this parameter.
            Me.TotIVAdebito = TotIVAdebito
            ' Four tables are read below by index: documents (0), their VAT lines keyed by
            ' idOrdine (1), their totals keyed by idOrdine (2) and the rate summary (3).
            If Not rds Is Nothing AndAlso rds.Tables.Count > 0 Then

                CreaRiepilogo(rds, elem, tiporiepilogo)

            End If


            If Not System.IO.Directory.Exists(pathassoluto) Then
                System.IO.Directory.CreateDirectory(pathassoluto)
            End If

            mydoc.Save(filesalv)
            System.Diagnostics.Process.Start(filesalv)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Private Sub CreaRiepilogo(ds As DataSet, elem As String, tiporiepilogo As Short)
        Try
            Dim first As Boolean = True
            Dim sizeTabLetReg = 8
            Dim sizeTab As Integer = 8

            ' Each call starts a new PdfDocument with one page and its graphics.
            mydoc = New PdfDocument
            mypag = mydoc.AddPage
            mygfx = XGraphics.FromPdfPage(mypag)

            ' The MigraDoc document only holds a section for the tables and paragraphs. The
            ' renderer draws each object on its own at the coordinates given, onto the PdfSharp
            ' page.
            Dim mydocument As New Document()
            Dim section As Section = mydocument.AddSection()
            Dim render As MigraDocCore.Rendering.DocumentRenderer = New MigraDocCore.Rendering.DocumentRenderer(mydocument)
            Dim toll As Decimal = 0.1
            Dim currenttotalisconto As String = ""

            Dim myimp As Integer = 0

            Dim par As Paragraph = section.AddParagraph()
            par.Format.Alignment = ParagraphAlignment.Right
            par.AddFormattedText("Registro Iva Vendite " & elem.Replace("|", " "), TextFormat.Underline)

            ' PrepareDocument lays out the section again. This is needed before every RenderObject
            ' because objects keep being added to the same section.
            render.PrepareDocument()
            render.RenderObject(mygfx, XmargineS, Yrow, mygfx.PageSize.Width - XmargineS - XmargineD, par)
            Dim stp As New Stampa
            If System.IO.File.Exists(immagine) Then
                ' The returned value is used as the logo's width, pushing the issuer block to the
                ' right. Without an image file, wlogo keeps its previous value, 0 at first.
                wlogo = stp.StampaLogoCedente(mygfx, XmargineS, Yrow + 30)

            End If
            stp.StampaIntestazioneCedente(Nothing, mygfx, XmargineS + wlogo + 10, Yrow + 30, wIntCed)

            Dim tab As Table
            tab = CreaTabella(section)

            ' Documents per page: the page height less 200 for the header area (tables start at y
            ' 200) and 60 for the footer, divided by hsezreg. For example, an 842-point page gives
            ' (842 - 260) / 75 = 7.76, floored to 7.
            Dim maxrowpagina As Integer = Math.Floor((mygfx.PageSize.Height - 60 - 200) / hsezreg)


            ' Only type 1 prints the per-document register. Setting first = False then sends the
            ' summary to a page of its own.
            If tiporiepilogo = 1 Then
                first = False

                For Each dr As DataRow In ds.Tables(0).Rows
                    myimp += 1
                    ' When the page is full, the table so far is drawn and closed with a footer. A
                    ' new page then gets its own title, logo, header and table, and myimp becomes
                    ' 1 because the current document is the first on that page.
                    If myimp > maxrowpagina Then
                        render.PrepareDocument()
                        render.RenderObject(mygfx, XmargineS, 200, mygfx.PageSize.Width - XmargineS - XmargineD, tab)
                        ' The four characters after the first "|" go into the page number;
                        ' "A|BCDE" gives "BCDE". With no "|", InStr returns 0 and the first four
                        ' characters are used.
                        printfooter(Mid(elem, InStr(elem, "|") + 1, 4), mygfx, section, render)
                        mypag = mydoc.AddPage
                        mygfx = XGraphics.FromPdfPage(mypag)
                        par = section.AddParagraph()
                        par.Format.Alignment = ParagraphAlignment.Right
                        par.AddFormattedText("Registro Iva Vendite " & elem.Replace("|", " "), TextFormat.Underline)

                        render.PrepareDocument()
                        render.RenderObject(mygfx, XmargineS, Yrow, mygfx.PageSize.Width - XmargineS - XmargineD, par)
                        If System.IO.File.Exists(immagine) Then
                            wlogo = stp.StampaLogoCedente(mygfx, XmargineS, Yrow + 30)

                        End If
                        stp.StampaIntestazioneCedente(Nothing, mygfx, XmargineS + wlogo + 10, Yrow + 30, wIntCed)
                        tab = CreaTabella(section)
                        myimp = 1
                    End If
                    Dim row As Row = tab.AddRow()
                    row.Borders.Top.Visible = True
                    row.Format.Font.Size = sizeTab


                    ' The first row of each document keeps the fixed 60-point height from
                    ' CreaTabella. It holds the protocol number and date, then the document type,
                    ' number, date and counterpart.
                    row.Cells(0).AddParagraph(Utility.TryParse(dr("numerof"), "") & "   " & Utility.DateOutput(dr("dataf")))
                    row.Cells(1).AddParagraph(Utility.TryParse(dr("tipof"), "") & " " & Utility.TryParse(dr("numerof"), "") & " del " & Utility.DateOutput(dr("dataf")))
                    row.Cells(1).AddParagraph(Utility.TryParse(dr("contropartef"), ""))

                    ' Each matching VAT line with a non-empty rate adds one stacked paragraph to
                    ' the rate, amount, taxable and tax cells. idOrdine is joined into the filter
                    ' text, so it must be a value DataTable.Select can read as a number.
                    For Each drDetail As DataRow In ds.Tables(1).Select("idOrdine = " & dr("idOrdine"))
                        If Utility.TryParse(drDetail("iva"), "") <> "" Then
                            row.Cells(2).AddParagraph(Utility.EuroOut(Utility.tryparseDecimal(drDetail("iva"), 0), "2"))
                            row.Cells(3).AddParagraph(Utility.EuroOut(Utility.tryparseDecimal(drDetail("importo"), 0), "2"))
                            row.Cells(4).AddParagraph(Utility.EuroOut(Utility.tryparseDecimal(drDetail("imponibile"), 0), "2"))
                            row.Cells(5).AddParagraph(Utility.EuroOut(Utility.tryparseDecimal(drDetail("imposta"), 0), "2"))

                        End If
                    Next
                    ' A second bold row, 15 points high, shows the document totals from the first
                    ' matching row of the third table. Each document needs such a row, because
                    ' indexing with (0) requires a match.
                    row = tab.AddRow()
                    row.Format.Font.Size = sizeTab
                    row.Height = hsezsubreg
                    row.Borders.Bottom.Visible = True
                    row.Format.Font.Bold = True
                    row.Cells(1).Format.Alignment = ParagraphAlignment.Right
                    Dim driv As DataRow = ds.Tables(2).Select("idOrdine = " & dr("idOrdine"))(0)
                    If Math.Abs(dr("totalef") - driv("importotot")) > toll Or Math.Abs(dr("impostaf") - driv("impostatot")) > toll Then
                        currenttotalisconto &= "Prot. " & dr("numerof") & " del " & Utility.DateOutput(dr("dataf")) & ", "
                    End If
                    row.Cells(1).AddParagraph("Totale")
                    row.Cells(3).AddParagraph(Utility.EuroOut(driv("importotot"), "2"))
                    row.Cells(4).AddParagraph(Utility.EuroOut(driv("imponibiletot"), "2"))
                    row.Cells(5).AddParagraph(Utility.EuroOut(driv("impostatot"), "2"))

                Next
                ' After the loop, the last, partly filled table and its footer are drawn.
                render.PrepareDocument()
                render.RenderObject(mygfx, XmargineS, 200, mygfx.PageSize.Width - XmargineS - XmargineD, tab)
                printfooter(Mid(elem, InStr(elem, "|") + 1, 4), mygfx, section, render)

            End If

            ' If the register was printed, the summary starts on a new page with its own title.
            ' Otherwise it shares the first page, where the title is already drawn.
            If first = False Then
                mypag = mydoc.AddPage
                mygfx = XGraphics.FromPdfPage(mypag)
                par = section.AddParagraph()
                par.Format.Alignment = ParagraphAlignment.Right
                par.AddFormattedText("Registro Iva Vendite " & elem.Replace("|", " "), TextFormat.Underline)

                render.PrepareDocument()
                render.RenderObject(mygfx, XmargineS, Yrow, mygfx.PageSize.Width - XmargineS - XmargineD, par)
            End If
            ' The logo and issuer header are drawn on the page that holds the summary. On the
            ' first page this repeats them at the same position.
            If System.IO.File.Exists(immagine) Then
                wlogo = stp.StampaLogoCedente(mygfx, XmargineS, Yrow + 30)

            End If
            stp.StampaIntestazioneCedente(Nothing, mygfx, XmargineS + wlogo + 10, Yrow + 30, wIntCed)

            tab = CreaTabellaRiepilogo(section)
            Dim totaleimp As String = "0"
            Dim totalepiva As String = "0"
            Dim imposta As Decimal = 0
            Dim imponibile As Decimal = 0

            Dim row1 As Row
            row1 = tab.AddRow()
            row1.Borders.Bottom.Visible = True
            row1.Format.Font.Size = sizeTab
            ' Every summary row with a rate adds stacked paragraphs into the single row1, so all
            ' rates share one table row, aligned line by line.
            For Each dr As DataRow In ds.Tables(3).Rows
                If Utility.TryParse(dr("iva"), "") <> "" Then
                    ' These two values are overwritten on each qualifying row, so the closing row
                    ' shows those of the last one. With no rate rows they stay "0".
                    totaleimp = dr("ImpTot")
                    totalepiva = dr("IvaTot")
                    ' The line whose rate formats as "22,00" absorbs the gap between the caller's
                    ' debit VAT and IvaTot. For example, impostasub 220, TotIVAdebito 1000 and
                    ' IvaTot 998 give 220 + 2 = 222. Other rates show impostasub unchanged.
                    If Utility.EuroOut(dr("iva"), "2") = "22,00" Then
                        imposta = CDbl(Utility.tryparseDecimal(dr("impostasub"), 0)) + (CDbl(TotIVAdebito) - totalepiva)
                        imponibile = Utility.tryparseDecimal(dr("imponibilesub"), 0)
                    Else
                        imposta = Utility.tryparseDecimal(dr("impostasub"), 0)
                        imponibile = Utility.tryparseDecimal(dr("imponibilesub"), 0)
                    End If

                    row1.Cells(0).AddParagraph(Utility.EuroOutSimbolo(imponibile, "2"))
                    row1.Cells(1).AddParagraph(Utility.EuroOut(Utility.tryparseDecimal(dr("iva"), 0), "2") & " : " & dr("nome"))
                    row1.Cells(2).AddParagraph(Utility.EuroOutSimbolo(imposta, "2"))
                End If
            Next
            ' The closing bold row shows ImpTot and IvaTot as returned, not the adjusted per-rate
            ' tax.
            row1 = tab.AddRow()
            row1.Format.Font.Size = sizeTab
            row1.Borders.Top.Visible = True
            row1.Format.Font.Bold = True
            row1.Cells(0).AddParagraph(Utility.EuroOutSimbolo(totaleimp, "2"))
            row1.Cells(2).AddParagraph(Utility.EuroOutSimbolo(totalepiva, "2"))
            render.PrepareDocument()
            render.RenderObject(mygfx, XmargineS, 200, mygfx.PageSize.Width - XmargineS - XmargineD, tab)
            printfooter(Mid(elem, InStr(elem, "|") + 1, 4), mygfx, section, render)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' Adds a new six-column register table with a bold header row to the shared section. Rows
    ''' default to an exact 60-point height (hsezreg - hsezsubreg), so every detail row keeps the
    ''' size the page limit assumes. The header row overrides this with 20, and the total rows with
    ''' 15.
    ''' </summary>
    Private Function CreaTabella(sec As Section) As Table
        Dim sizeTab As Integer = 8

        Dim tab As Table
        tab = sec.AddTable()
        tab.Borders.Visible = False
        tab.BottomPadding = 2
        tab.TopPadding = 2
        tab.LeftPadding = 4
        tab.RightPadding = 4
        tab.Rows.HeightRule = RowHeightRule.Exactly
        tab.Rows.Height = (hsezreg - hsezsubreg)
        tab.Rows.VerticalAlignment = VerticalAlignment.Top


        tab.AddColumn(Wprot)
        tab.Columns(0).Format.Alignment = ParagraphAlignment.Left

        tab.AddColumn(Wdoc)
        tab.Columns(1).Format.Alignment = ParagraphAlignment.Left

        tab.AddColumn(Wpiva)
        tab.Columns(2).Format.Alignment = ParagraphAlignment.Right

        tab.AddColumn(Wtot)
        tab.Columns(3).Format.Alignment = ParagraphAlignment.Right

        tab.AddColumn(Wimp)
        tab.Columns(4).Format.Alignment = ParagraphAlignment.Right

        tab.AddColumn(Wiva)
        tab.Columns(5).Format.Alignment = ParagraphAlignment.Right


        Dim row As Row
        row = tab.AddRow
        row.HeadingFormat = True
        row.Height = 20
        row.Format.Font.Bold = True
        row.Format.Font.Size = sizeTab
        row.Borders.Bottom.Visible = True

        row.Cells(0).AddParagraph("Protocollo")
        row.Cells(1).AddParagraph("Documento")
        row.Cells(2).AddParagraph("Iva(%)")
        row.Cells(3).AddParagraph("Importo")
        row.Cells(4).AddParagraph("Imponibile")
        row.Cells(5).AddParagraph("Imposta")

        Return tab
    End Function
    ''' <summary>
    ''' Adds the summary table: three equal columns filling the width between the margins, with two
    ''' bold heading rows, a title and the column captions.
    ''' </summary>
    Private Function CreaTabellaRiepilogo(sec As Section) As Table
        Dim sizeTab As Integer = 8
        Dim tab As Table
        tab = sec.AddTable()
        tab.Borders.Visible = False
        tab.BottomPadding = 2
        tab.TopPadding = 2
        tab.LeftPadding = 4
        tab.RightPadding = 4
        tab.Rows.VerticalAlignment = VerticalAlignment.Center
        Dim w As Double = (mygfx.PageSize.Width - XmargineS - XmargineD) / 3
        tab.AddColumn(w)
        tab.Columns(0).Format.Alignment = ParagraphAlignment.Right

        tab.AddColumn(w)
        tab.Columns(1).Format.Alignment = ParagraphAlignment.Left

        tab.AddColumn(w)
        tab.Columns(2).Format.Alignment = ParagraphAlignment.Left


        Dim row As Row
        row = tab.AddRow
        row.HeadingFormat = True
        row.Format.Font.Bold = True
        row.Format.Font.Size = sizeTab
        row.Borders.Top.Visible = True
        row.Format.Alignment = ParagraphAlignment.Center
        ' MergeRight = 2 joins the first cell with the two cells to its right, so the title spans
        ' the whole table.
        row.Cells(0).MergeRight = 2
        row.Cells(0).AddParagraph("Riepilogo dei Totali")
        row = tab.AddRow
        row.HeadingFormat = True
        row.Format.Font.Bold = True
        row.Format.Font.Size = sizeTab

        row.Cells(0).AddParagraph("Imponibile")
        row.Cells(1).AddParagraph("Aliquote Iva")
        row.Cells(2).AddParagraph("Imposta")

        Return tab
    End Function

    ''' <summary>
    ''' Adds "Pag. anno/numeroPagina" to the section, draws it 200 points wide at the left margin
    ''' and advances the counter. It must be called once per page, after that page's content.
    ''' </summary>
    Private Sub printfooter(ByVal anno As String, ByVal mygfx As XGraphics, ByVal sec As MigraDocCore.DocumentObjectModel.Section, ByVal render As MigraDocCore.Rendering.DocumentRenderer)
        Dim para1 As MigraDocCore.DocumentObjectModel.Paragraph
        para1 = sec.AddParagraph
        para1.AddText("Pag. " & anno & "/" & numeroPagina)
        render.PrepareDocument()
        render.RenderObject(mygfx, XmargineS, mygfx.PageSize.Height - Yrow - 10, 200, para1)
        numeroPagina = numeroPagina + 1
    End Sub
End Class
