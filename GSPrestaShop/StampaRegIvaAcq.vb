' Builds a purchase VAT register as a PDF file from the result sets of a stored procedure and
' opens it once it is saved. StampaRegistro fills the DataSet, stores the VAT credit total in a
' field and hands the data to CreaRiepilogo, which draws every page with PdfSharpCore graphics.
' CreaRiepilogo writes MigraDoc objects into one shared Section and renders each at a fixed
' position. Column layouts come from CreaTabella and CreaTabellaRiepilogo, and page footers come
' from printfooter. The fields mydoc, mypag, mygfx and numeroPagina carry the current document,
' page, drawing surface and page count between these methods.
Imports PdfSharpCore.Pdf
Imports PdfSharpCore.Drawing
Imports PdfSharpCore
Imports MigraDocCore.Rendering
Imports MigraDocCore.DocumentObjectModel
Imports MigraDocCore.DocumentObjectModel.Tables
Imports System.Data.SqlClient
Imports System.IO
Imports System.IO.Directory
Imports GestionaleSempliceDataModels

Public Class StampaRegIvaAcq
    ''' <summary>
    ''' Top margin in points for the title and seller header; the footer is also placed this far,
    ''' plus 10, above the bottom edge.
    ''' </summary>
    Private Yrow As Double = 30
    ''' <summary>
    ''' Counter printed in each footer; it is reset to 1 at the start of every print and raised by
    ''' one after each footer.
    ''' </summary>
    Property numeroPagina As Integer = 1
    Private PagineTot As Integer = 2
    Dim totaleImponibile As Decimal = 0
    Dim totaleAnticipazioni As Decimal = 0
    Dim totaleIva As Decimal = 0

    'dichiarazione variabili


    Dim XNFatt As Double = 30
    Private pathassoluto As String = ClsCurrent.CurrentPathFilePdf
    Private immagine As String = ClsCurrent.CurrentPathImgAziendale
    Private XIndirizzo As Double = 320
    Private XmargineS As Double = 30
    Private XmargineD As Double = 30
    Private logoH As Integer = 100
    ''' <summary>
    ''' Width handed to the seller header block, which starts after the logo width plus 10 points.
    ''' </summary>
    Private wIntCed As Double = 265
    Private wIntCes As Double = 260
    ''' <summary>
    ''' Set from the width the logo drawing reports, so the seller header shifts right only when a
    ''' logo file exists.
    ''' </summary>
    Private wlogo As Double = 0
    Dim interlinea As Integer = 10
    ''' <summary>
    ''' Vertical space for one invoice: a detail row of hsezreg - hsezsubreg (60) points plus a
    ''' totals row of hsezsubreg (15) points. It also sets how many invoices fit on a page.
    ''' </summary>
    Dim hsezreg As Integer = 75
    Dim hsezsubreg As Integer = 15
    Dim Xprot As Integer = XmargineS
    ''' <summary>
    ''' Column widths 100+245+20+60+60+50 add up to 535 points, which is the page width minus both
    ''' 30-point margins on a 595-point-wide page.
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

    Dim mydoc As PdfDocument
    Dim mypag As PdfPage
    Dim mygfx As XGraphics

    ''' <summary>
    ''' Read by the summary for the 22% rate, so StampaRegistro must set it before it calls
    ''' CreaRiepilogo.
    ''' </summary>
    Dim TotIVAcredito As Decimal = 0

    ''' <summary>
    ''' Selects the invoices for the given partition, year, sign and amount, builds the PDF through
    ''' CreaRiepilogo, saves it to filesalv and opens it.
    ''' </summary>
    Public Sub StampaRegistro(TotIVAcredito As Decimal, ByVal datadal As Date, dataal As Date, ByVal partizione As Integer, ByVal anno As Integer, ByVal segno As String, ByVal importo As Decimal, ByVal tiporiepilogo As Short, ByVal elem As String, ByVal filesalv As String)
        Try

            numeroPagina = 1

            'elabora i dati

            Dim ds As New DataSet

            Dim da As New SqlDataAdapter("dbo.Sel_Lista_Documenti_RegistroIvaAcq", CurrentSession.DbConnection)
            da.SelectCommand.CommandType = CommandType.StoredProcedure
            da.SelectCommand.Parameters.AddWithValue("@Partizione", partizione)
            da.SelectCommand.Parameters.AddWithValue("@Anno", anno)
            da.SelectCommand.Parameters.AddWithValue("@Segno", segno)
            da.SelectCommand.Parameters.AddWithValue("@Importo", importo)
            ' A Date equals Nothing only when it holds the default value, so an unset start date
            ' sends NULL for both bounds. The procedure then applies no date range.
            If datadal <> Nothing Then
                da.SelectCommand.Parameters.AddWithValue("@datdal", datadal)
                da.SelectCommand.Parameters.AddWithValue("@datal", dataal)
            Else
                da.SelectCommand.Parameters.AddWithValue("@datdal", DBNull.Value)
                da.SelectCommand.Parameters.AddWithValue("@datal", DBNull.Value)
            End If
            da.Fill(ds)

            ' Copied into the field because CreaRiepilogo reads the field and takes no parameter
            ' for it.
            Me.TotIVAcredito = TotIVAcredito
            ' mydoc is created only inside CreaRiepilogo, so the Save below depends on this call
            ' having run.
            If ds IsNot Nothing AndAlso ds.Tables.Count > 0 Then
                CreaRiepilogo(ds, elem, tiporiepilogo)
            End If

            If Not Exists(pathassoluto) Then
                CreateDirectory(pathassoluto)
            End If

            mydoc.Save(filesalv)
            Process.Start(filesalv)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' Draws the register. With tiporiepilogo = 1 it first prints one detail block per invoice from
    ''' tables 0–2, then starts a new page. It then prints the per-rate summary from table 3.
    ''' </summary>
    Private Sub CreaRiepilogo(ByVal ds As DataSet, ByVal elem As String, ByVal tiporiepilogo As Short)
        Try
            ' Stays True unless detail pages are printed. In that case the summary goes onto the
            ' first page instead of a fresh one.
            Dim nuovapagina As Boolean = True

            Dim inizio As Integer = 8
            Dim riga As Integer = inizio
            'crea un nuovo documento
            mydoc = New PdfDocument
            mypag = mydoc.AddPage()
            mygfx = XGraphics.FromPdfPage(mypag)

            'definisce la sezione
            ' Each MigraDoc document needs at least one section.
            Dim doc As Document = New Document()
            Dim sec As Section = doc.AddSection()

            Dim renderer As MigraDocCore.Rendering.DocumentRenderer = New MigraDocCore.Rendering.DocumentRenderer(doc)

            ' Tolerance, in currency units, between the stored invoice totals and the totals
            ' recomputed from the VAT lines.
            Dim diffe As Decimal = 0.1D
            Dim ts As String = ""

            Dim totg As Integer = 0
            'intestazione
            Dim p1 As Paragraph = sec.AddParagraph
            p1.Format.Alignment = ParagraphAlignment.Right
            p1.AddFormattedText("Registro Iva Acquisti " & elem.Replace("|", " "), TextFormat.Underline)
            ' The same Section receives every paragraph and table. The document is prepared again
            ' before each RenderObject so the object just added can be laid out.
            renderer.PrepareDocument()
            renderer.RenderObject(mygfx, XmargineS, Yrow, mygfx.PageSize.Width - XmargineS - XmargineD, p1)

            'stampa cedente
            Dim st As New Stampa
            If File.Exists(immagine) Then
                wlogo = st.StampaLogoCedente(mygfx, XmargineS, Yrow + 30)
            End If
            st.StampaIntestazioneCedente(Nothing, mygfx, XmargineS + wlogo + 10, Yrow + 30, wIntCed)

            'stampa intestazione tabella

            Dim table As MigraDocCore.DocumentObjectModel.Tables.Table = CreaTabella(sec)


            'stampa colonne della tabella lettura/scrittura
            '*******************************************
            Dim nrrighe As Integer = Math.Floor(((mygfx.PageSize.Height - 60 - 200) / hsezreg))

            If tiporiepilogo = 1 Then
                nuovapagina = False
                'query di stampa

                For Each row In ds.Tables(0).Rows
                    totg = totg + 1

                    ' When the page is full, the table so far is drawn at y = 200 and the footer
                    ' is added. A new page then gets its own title, seller header and empty table.
                    ' totg restarts at 1 because the current invoice is the first on the new page.
                    If totg > nrrighe Then
                        renderer.PrepareDocument()
                        renderer.RenderObject(mygfx, XmargineS, 200, mygfx.PageSize.Width - XmargineS - XmargineD, table)
                        ' The footer label is the four characters after the first "|" in elem;
                        ' "X|ABCD" gives "ABCD". If there is no "|", InStr returns 0 and the first
                        ' four characters are used.
                        printfooter(Mid(elem, InStr(elem, "|") + 1, 4), mygfx, sec, renderer)
                        mypag = mydoc.AddPage()
                        mygfx = XGraphics.FromPdfPage(mypag)

                        'stampa intestazione
                        p1 = sec.AddParagraph
                        p1.Format.Alignment = ParagraphAlignment.Right
                        p1.AddFormattedText("Registro Iva Acquisti " & elem.Replace("|", " "), TextFormat.Underline)
                        renderer.PrepareDocument()
                        renderer.RenderObject(mygfx, XmargineS, Yrow, mygfx.PageSize.Width - XmargineS - XmargineD, p1)

                        'stampa cedente
                        If File.Exists(immagine) Then wlogo = st.StampaLogoCedente(mygfx, XmargineS, Yrow + 30)
                        st.StampaIntestazioneCedente(Nothing, mygfx, XmargineS + wlogo + 10, Yrow + 30, wIntCed)

                        'stampa intestazione tabella

                        table = CreaTabella(sec)
                        totg = 1
                    End If

                    Dim row1 As Row = table.AddRow()
                    row1.Borders.Top.Visible = True
                    ' riga is 8, so every data row uses an 8-point font.
                    row1.Format.Font.Size = riga
                    ' Protocol cell shows the invoice number followed by its date; the document
                    ' cell below repeats the number with its type and date, then the counterparty
                    ' on a second line.
                    row1.Cells(0).AddParagraph(TryParse(row("numerof"), "") & "   " & DateOutput(row("dataf")))
                    row1.Cells(1).AddParagraph(TryParse(row("tipof"), "") & " " & TryParse(row("numerof"), "") & " del " & DateOutput(row("dataf")))
                    row1.Cells(1).AddParagraph(TryParse(row("contropartef"), ""))

                    Dim ivaRows() As DataRow
                    ' Each VAT rate of the invoice adds one paragraph to cells 2–5, so several
                    ' rates stack inside the one fixed-height row.
                    ivaRows = ds.Tables(1).Select("IdFatturaAcquisto = " & row("IdFatturaAcquisto"))

                    For Each rowC As DataRow In ivaRows
                        row1.Cells(2).AddParagraph(EuroOut(rowC.Item("iva"), "2"))
                        row1.Cells(3).AddParagraph(EuroOut(rowC.Item("importo"), "2"))
                        row1.Cells(4).AddParagraph(EuroOut(rowC.Item("imponibile"), "2"))
                        row1.Cells(5).AddParagraph(EuroOut(rowC.Item("imposta"), "2"))
                    Next

                    ' Second row of the invoice block: bold, 15 points high and closed by a bottom
                    ' border, it holds the recomputed totals.
                    row1 = table.AddRow()
                    row1.Format.Font.Size = riga
                    row1.Height = hsezsubreg
                    row1.Borders.Bottom.Visible = True
                    row1.Format.Font.Bold = True
                    row1.Cells(1).Format.Alignment = ParagraphAlignment.Right
                    Dim rowcalc As DataRow
                    ' Takes the first totals row for this invoice from table 2.
                    rowcalc = ds.Tables(2).Select("IdFatturaAcquisto = " & row("IdFatturaAcquisto"))(0)
                    ' Flags the invoice when its stored total or tax differs from the recomputed
                    ' value by more than 0.1. For example, 100.00 against 100.15 is flagged, while
                    ' 100.00 against 100.08 is not. The protocol and date are appended to ts.
                    If Math.Abs(row("totalef") - rowcalc.Item("importotot")) > diffe _
                    Or Math.Abs(row("impostaf") - rowcalc.Item("impostatot")) > diffe Then

                        ts = ts & "Prot. " & row("numerof") & " del " & DateOutput(row("dataf")) & ", "
                    End If
                    row1.Cells(1).AddParagraph("Totale")

                    row1.Cells(3).AddParagraph(EuroOut(rowcalc.Item("importotot"), "2"))
                    row1.Cells(4).AddParagraph(EuroOut(rowcalc.Item("imponibiletot"), "2"))
                    row1.Cells(5).AddParagraph(EuroOut(rowcalc.Item("impostatot"), "2"))
                Next

                ' Draws the last, possibly partial, page of invoices and its footer after the loop
                ' ends.
                renderer.PrepareDocument()
                renderer.RenderObject(mygfx, XmargineS, 200, mygfx.PageSize.Width - XmargineS - XmargineD, table)
                printfooter(Mid(elem, InStr(elem, "|") + 1, 4), mygfx, sec, renderer)

            End If

            ' Only when detail pages were printed does the summary start on a new page with its
            ' own title.
            If Not nuovapagina Then
                mypag = mydoc.AddPage()
                mygfx = XGraphics.FromPdfPage(mypag)

                'stampa intestazione
                p1 = sec.AddParagraph
                p1.Format.Alignment = ParagraphAlignment.Right
                p1.AddFormattedText("Registro Iva Acquisti " & elem.Replace("|", " "), TextFormat.Underline)
                renderer.PrepareDocument()
                renderer.RenderObject(mygfx, XmargineS, Yrow, mygfx.PageSize.Width - XmargineS - XmargineD, p1)
            End If

            'stampa cedente
            '********************************************
            If File.Exists(immagine) Then
                wlogo = st.StampaLogoCedente(mygfx, XmargineS, Yrow + 30)
            End If
            st.StampaIntestazioneCedente(Nothing, mygfx, XmargineS + wlogo + 10, Yrow + 30, wIntCed)

            ' Summary table with three equal columns spanning the usable width.
            table = CreaTabellaRiepilogo(sec)


            '********************************
            Dim listaimp As New List(Of String)
            Dim listaiva As New List(Of String)
            ' Overwritten by every summary row, so the totals line shows ImpTot and IvaTot from
            ' the last row of table 3. They stay "0" when table 3 is empty.
            Dim totimp As String = "0"
            Dim totiva As String = "0"

            Dim imponib As Decimal = 0
            Dim ivadetra As Decimal = 0
            ' The summary uses one data row; each rate adds a paragraph to its three cells, so the
            ' rates stack vertically.
            Dim row2 As Row = table.AddRow()
            row2.Borders.Bottom.Visible = True
            row2.Format.Font.Size = riga

            For Each drow2 In ds.Tables(3).Rows
                totimp = drow2("ImpTot")
                totiva = drow2("IvaTot")
                ' The rate is compared by its formatted text, "22,00". Only that rate has its tax
                ' raised by the gap between the VAT credit total and the table's IvaTot. For
                ' example, impostasub 220, credit 500 and IvaTot 450 give 220 + 50 = 270.
                If EuroOut(drow2("iva"), "2") = "22,00" Then
                    ivadetra = TryparseDecimal(drow2("impostasub"), 0) + (TotIVAcredito - totiva)
                    imponib = TryparseDecimal(drow2("imponibilesub"), 0)
                Else
                    ivadetra = TryparseDecimal(drow2("impostasub"), 0)
                    imponib = TryparseDecimal(drow2("imponibilesub"), 0)
                End If
                row2.Cells(0).AddParagraph(EuroOutSimbolo(imponib, "2"))
                row2.Cells(1).AddParagraph(EuroOut(drow2("iva"), "2") & " : " & drow2("nome"))
                row2.Cells(2).AddParagraph(EuroOutSimbolo(ivadetra, "2"))
            Next
            row2 = table.AddRow()
            row2.Format.Font.Size = riga
            row2.Borders.Top.Visible = True
            row2.Format.Font.Bold = True
            ' The totals line is bold and has a top border; its middle column stays empty.
            row2.Cells(0).AddParagraph(EuroOutSimbolo(totimp, "2"))
            row2.Cells(2).AddParagraph(EuroOutSimbolo(totiva, "2"))

            renderer.PrepareDocument()
            renderer.RenderObject(mygfx, XmargineS, 200, mygfx.PageSize.Width - XmargineS - XmargineD, table)
            printfooter(Mid(elem, InStr(elem, "|") + 1, 4), mygfx, sec, renderer)
            '************************************************************************************

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Adds a six-column detail table to the section with a repeating bold header row. Rows use an
    ''' exact height of 60 points unless a row sets its own.
    ''' </summary>
    Private Function CreaTabella(ByVal sec As Section) As MigraDocCore.DocumentObjectModel.Tables.Table
        Dim inizio As Integer = 8
        Dim table As MigraDocCore.DocumentObjectModel.Tables.Table = sec.AddTable()
        table.Borders.Visible = False
        table.BottomPadding = MigraDocCore.DocumentObjectModel.Unit.FromPoint(2)
        table.TopPadding = MigraDocCore.DocumentObjectModel.Unit.FromPoint(2)
        table.LeftPadding = MigraDocCore.DocumentObjectModel.Unit.FromPoint(4)
        table.RightPadding = MigraDocCore.DocumentObjectModel.Unit.FromPoint(4)


        ' The Exactly rule keeps each invoice block at the height used to compute invoices per
        ' page, whatever the number of VAT lines.
        table.Rows.HeightRule = MigraDocCore.DocumentObjectModel.Tables.RowHeightRule.Exactly
        table.Rows.Height = hsezreg - hsezsubreg
        table.Rows.VerticalAlignment = MigraDocCore.DocumentObjectModel.Tables.VerticalAlignment.Top

        'definizione delle colonne
        table.AddColumn(Wprot)
        table.Columns(0).Format.Alignment = ParagraphAlignment.Left

        table.AddColumn(Wdoc)
        table.Columns(1).Format.Alignment = ParagraphAlignment.Left

        table.AddColumn(Wpiva)
        table.Columns(2).Format.Alignment = ParagraphAlignment.Right

        table.AddColumn(Wtot)
        table.Columns(3).Format.Alignment = ParagraphAlignment.Right

        table.AddColumn(Wimp)
        table.Columns(4).Format.Alignment = ParagraphAlignment.Right

        table.AddColumn(Wiva)
        table.Columns(5).Format.Alignment = ParagraphAlignment.Right
        'definizione delle righe di intestazione

        Dim row As Row = table.AddRow()
            ' Marked as a heading row so MigraDoc can repeat it if the table breaks.
            row.HeadingFormat = True
            row.Height = 20
            row.Format.Font.Bold = True
        row.Format.Font.Size = inizio
        row.Borders.Bottom.Visible = True
        row.Cells(0).AddParagraph("Protocollo")
            row.Cells(1).AddParagraph("Documento")
            row.Cells(2).AddParagraph("Iva(%)")
        row.Cells(3).AddParagraph("Importo")
        row.Cells(4).AddParagraph("Imponibile")
        row.Cells(5).AddParagraph("Imposta")


        Return (table)
    End Function
    ''' <summary>
    ''' Adds the summary table: a bold title row merged across all three columns, then a caption row
    ''' for taxable amount, rate and tax.
    ''' </summary>
    Private Function CreaTabellaRiepilogo(ByVal sec As Section) As MigraDocCore.DocumentObjectModel.Tables.Table
        Dim inizio As Integer = 8
        Dim table As MigraDocCore.DocumentObjectModel.Tables.Table = sec.AddTable()

        table.Borders.Visible = False
        table.BottomPadding = MigraDocCore.DocumentObjectModel.Unit.FromPoint(2)
        table.TopPadding = MigraDocCore.DocumentObjectModel.Unit.FromPoint(2)
        table.LeftPadding = MigraDocCore.DocumentObjectModel.Unit.FromPoint(4)
        table.RightPadding = MigraDocCore.DocumentObjectModel.Unit.FromPoint(4)


        table.Rows.VerticalAlignment = MigraDocCore.DocumentObjectModel.Tables.VerticalAlignment.Center

        'definizione delle colonne
        Dim wcol As Double = (mygfx.PageSize.Width - XmargineS - XmargineD) / 3
        table.AddColumn(wcol)
        table.Columns(0).Format.Alignment = ParagraphAlignment.Right

        table.AddColumn(wcol)
        table.Columns(1).Format.Alignment = ParagraphAlignment.Left


        table.AddColumn(wcol)
        table.Columns(2).Format.Alignment = ParagraphAlignment.Left


        'definizione delle righe di intestazione

        Dim row As Row = table.AddRow()
        row.HeadingFormat = True
        row.Format.Font.Bold = True
        row.Format.Font.Size = inizio
        row.Borders.Top.Visible = True
        row.Format.Alignment = ParagraphAlignment.Center
        ' MergeRight = 2 joins cell 0 with the next two, so the title spans the full table.
        row.Cells(0).MergeRight = 2
        row.Cells(0).AddParagraph("Riepilogo dei Totali")

        row = table.AddRow()
        row.HeadingFormat = True
        row.Format.Font.Bold = True
        row.Format.Font.Size = inizio
        row.Cells(0).AddParagraph("Imponibile")
        row.Cells(1).AddParagraph("Aliquote Iva")
        row.Cells(2).AddParagraph("Imposta")


        Return table
    End Function



    ''' <summary>
    ''' Adds a "Pag. label/number" paragraph and renders it 200 points wide near the bottom-left
    ''' corner. It then advances the page counter, so each call must match exactly one page.
    ''' </summary>
    Private Sub printfooter(ByVal anno As String, ByVal mygfx As XGraphics, ByVal sec As Section, ByVal render As MigraDocCore.Rendering.DocumentRenderer)
        Dim p As Paragraph
        p = sec.AddParagraph
        p.AddText("Pag. " & anno & "/" & numeroPagina)

        render.PrepareDocument()
        ' Placed 40 points above the bottom edge (Yrow 30 plus 10).
        render.RenderObject(mygfx, XmargineS, mygfx.PageSize.Height - Yrow - 10, 200, p)
        numeroPagina += 1
    End Sub

End Class
