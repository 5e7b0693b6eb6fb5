' Lays out a document's product lines as a MigraDoc table and renders it onto PDF pages through
' PdfSharpCore graphics. When the lines no longer fit in the product area, it starts a new page.
' Layout rows selected by IdModulo supply positions and styles: 12 is the product area, 15 the row
' style, 13 the ordered columns, and 1 to 11 the logo and heading blocks that are redrawn on each
' added page. Each overflow renders the table built so far, adds a page, replaces the caller's
' graphics object and starts a fresh table, so class-level page counters and VAT totals grow as
' the loop runs.
Imports System.IO
Imports System.Windows.Forms
Imports EntityFramework.Utilities
Imports GestionaleSempliceDataModels
Imports GestionaleSempliceDataModels.DataModels
Imports GSBLL
Imports GSBLL.DataModels
Imports GSModel
Imports MigraDocCore.DocumentObjectModel
Imports MigraDocCore.DocumentObjectModel.Tables
Imports MigraDocCore.Rendering

Partial Public Class StampaDaLayout

#Region "preparazione tabella prodotti"

    ''' <summary>
    ''' Walks every product row once, with myrownum counting the table rows used on the current
    ''' page. gfx is ByRef because each page break replaces it with graphics for the new page, so
    ''' the caller ends up holding the last page. dr is the document header row; only the heading
    ''' blocks and the shipping-address and notes checks read it.
    ''' </summary>
    Public Sub StampaDettaglioProdotti(idtipologia As Integer, idtipofattura As Integer, pdfdoc As PdfSharpCore.Pdf.PdfDocument, dr As DataRow, dsLayout As DataSet, dsProdotti As DataSet, ByRef gfx As PdfSharpCore.Drawing.XGraphics)
        Dim mydoc As Document = New Document()
        Dim mysezione As Section = mydoc.AddSection()

        ' One renderer serves every table built here; it is prepared again before each render,
        ' after rows or a new table have been added to the document.
        Dim xr As MigraDocCore.Rendering.DocumentRenderer = New MigraDocCore.Rendering.DocumentRenderer(myDoc)

        ' IdModulo 12 gives the product area's position, width and total height, and 15 gives the
        ' look of each row; both are taken with (0), so the layout must contain them.
        Dim myRowLayoutDett As DataRow = dsLayout.Tables(0).Select("IdModulo = " & 12)(0)
        Dim myRowsLayoutDett As DataRow = dsLayout.Tables(0).Select("IdModulo = " & 15)(0)

        'bordi della tabella
        Dim borders As String = Utility.TryParse(myRowsLayoutDett("Borders"), "")

        ' x, y and p_width go unchanged to every RenderObject call (X and Y there are the same
        ' variables, since VB names ignore case), so the table sits at the same place and width on
        ' every page.
        Dim x As String = Utility.TryParse(myRowLayoutDett("PosX"), "") ' posizione x sul documento di una colonna
        Dim y As String = Utility.TryParse(myRowLayoutDett("PosY"), "") ' posizione y del documento
        Dim p_width As String = Utility.TryParse(myRowLayoutDett("Width"), "") ' larghezza 
        Dim p_height As String = Utility.TryParse(myRowLayoutDett("height"), "") ' altezza  

        Dim mytab As Table = CreaTabellaProdotti(mysezione, dsLayout, mydoc)
        mytab.Rows.HeightRule = RowHeightRule.Exactly
        ' Rows get exactly this height, with 5mm when the row style has none, so the number of
        ' rows per page can be worked out from heights alone.
        mytab.Rows.Height = Utility.TryParseDefault(myRowsLayoutDett("Height"), "5mm")

        Dim totalRowProdotti As Integer
        Dim myrownum As Integer = 0
        ' A height is read as the text before its first "m", with "." turned into "," before
        ' parsing; "120mm" gives 120.
        Dim altezzaArea As Double = Utility.TryParse(Left(myRowLayoutDett("Height"), myRowLayoutDett("Height").ToString.IndexOf("m")).Replace(".", ","), 0.0)
        Dim altezzaRiga As Double = Utility.TryParse(Left(myRowsLayoutDett("Height"), myRowsLayoutDett("Height").ToString.IndexOf("m")).Replace(".", ","), 0.0)
        ' One row is held back from those that fit: a 120mm area with 5mm rows gives Floor(24) - 1
        ' = 23 rows per page.
        Dim maxRowxPage As Short = Math.Floor(altezzaArea / altezzaRiga) - 1
        Dim myrow As MigraDocCore.DocumentObjectModel.Tables.Row = Nothing
        ' With no product table the loop is skipped, and the padding below still renders an empty
        ' table of blank rows.
        If Not dsProdotti Is Nothing AndAlso dsProdotti.Tables.Count > 0 Then
            totalRowProdotti = dsProdotti.Tables(0).Rows.Count
            ' The page total counts product rows, not wrapped lines. For example, 50 products at
            ' 23 per page give Truncate(2.17) = 2, and the remainder of 4 adds a third page.
            PagineTot = CInt(Math.Truncate(totalRowProdotti / maxRowxPage))
            If totalRowProdotti Mod maxRowxPage <> 0 Then
                PagineTot = PagineTot + 1
            End If
            For Each p In dsProdotti.Tables(0).Rows
                myrownum = myrownum + 1

                ' The page limit was already passed before this product, so the table so far is
                ' flushed and this product opens a new page.
                If myrownum > maxRowxPage Then
                    xr.PrepareDocument()
                    xr.RenderObject(gfx, X, Y, p_width, mytab)
                    ' numeroPagina advances before the headings are redrawn, and from here gfx
                    ' points at the new page for all further drawing, including the caller's.
                    numeroPagina += 1
                    mypag = pdfdoc.AddPage()
                    gfx = PdfSharpCore.Drawing.XGraphics.FromPdfPage(mypag)
                    ' The logo is redrawn only when the Immagine file exists, and in that case
                    ' layout module 1 must be present.
                    If System.IO.File.Exists(Immagine) Then
                        Dim myRowLayoutLogo As DataRow = dsLayout.Tables(0).Select("idModulo = " & 1)(0)
                        Dim x_L As String = Utility.TryParse(myRowLayoutLogo("PosX"), "")
                        Dim y_L As String = Utility.TryParse(myRowLayoutLogo("PosY"), "")
                        Dim w_L As String = Utility.TryParse(myRowLayoutLogo("Width"), "")
                        Dim h_L As String = Utility.TryParse(myRowLayoutLogo("Height"), "")
                        StampaLogoCedente(gfx, x_L, y_L, w_L, h_L)
                    End If
                    ' Each heading block from 2 to 11 is drawn only if its layout row exists.
                    If (dsLayout.Tables(0).Select("idModulo = " & 2)).Length > 0 Then
                        Dim myRowLayout As DataRow = dsLayout.Tables(0).Select("idModulo = " & 2)(0)
                        StampaIntestazioneCedente(myRowLayout, gfx)
                    End If

                    If dsLayout.Tables(0).Select("idModulo = " & 3).Length > 0 Then
                        Dim myRowLayout As DataRow = dsLayout.Tables(0).Select("idModulo = " & 3)(0)
                        StampaIntestazioneCessionario(dr, myRowLayout, gfx)
                    End If
                    If dsLayout.Tables(0).Select("idModulo = " & 4).Length > 0 Then
                        ' For ResoFornitore documents the address block is always printed; for any
                        ' other type it is printed only when indSpedizione is not empty.
                        If Utility.TryParse(dr("indSpedizione"), "") <> "" And idtipologia <> PrivateModels.Enum.TipologiaDocumenti.ResoFornitore Then
                            Dim myRowLayout As DataRow = dsLayout.Tables(0).Select("idModulo = " & 4)(0)
                            StampaIndirizzoCessionario(dr, myRowLayout, gfx)
                        ElseIf idtipologia = PrivateModels.Enum.TipologiaDocumenti.ResoFornitore Then
                            Dim myRowLayout As DataRow = dsLayout.Tables(0).Select("idModulo = " & 4)(0)
                            StampaIndirizzoCessionario(dr, myRowLayout, gfx)
                        End If
                    End If

                    If dsLayout.Tables(0).Select("idModulo = " & 5).Length > 0 Then
                        Dim myRowLayout As DataRow = dsLayout.Tables(0).Select("idModulo = " & 5)(0)
                        StampaTipoDocumento(idtipologia, idtipofattura, dr, myRowLayout, gfx)
                    End If

                    If dsLayout.Tables(0).Select("idModulo = " & 6).Length > 0 Then
                        ' The notes block is printed only when the header row has notes.
                        If Utility.TryParse(dr("note"), "") <> "" Then
                            Dim myRowLayout As DataRow = dsLayout.Tables(0).Select("idModulo = " & 6)(0)
                            StampaNoteDocumento(idtipologia, dr, myRowLayout, gfx)
                        End If
                    End If

                    If dsLayout.Tables(0).Select("idModulo = " & 7).Length > 0 Then
                        Dim myRowLayout As DataRow = dsLayout.Tables(0).Select("idModulo = " & 7)(0)
                        StampaNumeroDocumento(idtipologia, dr, myRowLayout, gfx)
                    End If
                    If dsLayout.Tables(0).Select("idModulo = " & 8).Length > 0 Then
                        Dim myRowLayout As DataRow = dsLayout.Tables(0).Select("idModulo = " & 8)(0)
                        StampaDataDocumento(idtipologia, dr, myRowLayout, gfx)
                    End If
                    If dsLayout.Tables(0).Select("idModulo = " & 9).Length > 0 Then
                        Dim myRowLayout As DataRow = dsLayout.Tables(0).Select("idModulo = " & 9)(0)
                        StampaPaginaDocumento(idtipologia, dr, myRowLayout, dsLayout, dsProdotti, gfx)
                    End If
                    If dsLayout.Tables(0).Select("idModulo = " & 10).Length > 0 Then
                        Dim myRowLayout As DataRow = dsLayout.Tables(0).Select("idModulo = " & 10)(0)
                        StampaCodFiscaleCessionario(idtipologia, dr, myRowLayout, gfx)
                    End If
                    If dsLayout.Tables(0).Select("idModulo = " & 11).Length > 0 Then
                        Dim myRowLayout As DataRow = dsLayout.Tables(0).Select("idModulo = " & 11)(0)
                        StampaPIvaCessionario(idtipologia, dr, myRowLayout, gfx)
                    End If
                    ' The fresh table for the new page gets the same exact row height, and the
                    ' count restarts at 1 because this product takes its first row.
                    mytab = CreaTabellaProdotti(mysezione, dsLayout, mydoc)
                    mytab.Rows.HeightRule = RowHeightRule.Exactly
                    mytab.Rows.Height = Utility.TryParseDefault(myRowsLayoutDett("Height"), "5mm")
                    myrownum = 1
                End If

                ' Kept as a Double for the VAT totals at the end of this iteration.
                Dim imponibile As Double = CDbl(Utility.tryparseDecimal(p("Imponibile"), 0)) 'imponibile

                ' The font returned for the "nome" column is used to measure the name below, so
                ' wrapping is estimated with that font.
                Dim myStyleFontDaColonnaDb As MigraDocCore.DocumentObjectModel.Style = GetFontDaColonnaDB(mydoc, dsLayout, "nome")

                ' The values row is added before the overflow check below, so on overflow it
                ' becomes the last, still empty row of the flushed page.
                myrow = mytab.AddRow

                ' The module 15 Borders text works as a set of flags: an edge shows when its name
                ' appears anywhere in it, so "Top,Bottom" shows both.
                myrow.Borders.Top.Visible = IIf(InStr(borders, "Top") <> 0, True, False)
                myrow.Borders.Bottom.Visible = IIf(InStr(borders, "Bottom") <> 0, True, False)

                'New Font Style Italic, Bold, Normal
                If InStr(Utility.TryParse(myRowsLayoutDett("ElementFontStyle"), ""), "Italic") <> 0 Then
                    myrow.Format.Font.Italic = True
                Else
                    myrow.Format.Font.Italic = False
                End If
                'New Font Style Italic, Bold, Normal
                If InStr(Utility.TryParse(myRowsLayoutDett("ElementFontStyle"), ""), "Bold") <> 0 Then
                    myrow.Format.Font.Bold = True
                Else
                    myrow.Format.Font.Bold = False
                End If

                'determino il numero di linee che il nome del prodotto occupera' nella tabella
                'prelevo il nome del prodotto dal rigo del dataset
                Dim testoquery As String = clearString(Utility.TryParse(p("nome"), ""))

                'cerco di capire quante linee occupera' questa colonna in funzione dell'ampiezza della stessa nel testo
                'creo un oggetto MigraDoc.DocumentObjectModel.TextMeasurement che eseguira' le misurazioni del testo utilizzando
                'il font passatogli come parametro
                Dim tm As MigraDocCore.DocumentObjectModel.TextMeasurement = New MigraDocCore.DocumentObjectModel.TextMeasurement(gfx, myStyleFontDaColonnaDb.Font)

                'splitto la stringa sui ritorni a capo (e' inutile che misuri le righe senza testo)
                Dim testoToArray() As String = testoquery.Split(vbNewLine)
                Dim sz As PdfSharpCore.Drawing.XSize

                Dim larghezzaTesto As Double
                Dim mywidthcolonna As Double = 0
                Dim partialLineeElement As Integer = 0
                Dim totalLinees As Integer = 0
                'cosi calcolo le misure anche delle pagine seguenti
                For Each s In testoToArray
                    'misuro la linea
                    sz = tm.MeasureString(s, MigraDocCore.DocumentObjectModel.UnitType.Millimeter)
                    'divido la width delel singola colonna per diviso la larghezza del testo sulla pagina

                    larghezzaTesto = Utility.tryparseDouble(sz.Width, 0)

                    ' Empty segments measure zero width and add no lines.
                    If larghezzaTesto > 0 Then
                        ' Width is inflated by a tenth before dividing by the width that
                        ' DeterminaMaxWidth returns. For example, a 75mm segment in a 40mm column
                        ' gives Ceiling(82.5 / 40) = Ceiling(2.06) = 3 lines.
                        mywidthcolonna = DeterminaMaxWidth(mytab)
                        'attenzione modificato il 15/02/2012: ceiling al posto di Round
                        partialLineeElement = Math.Ceiling((larghezzaTesto * 1.1) / (mywidthcolonna))
                        totalLinees += partialLineeElement
                    End If
                Next

                ' A name that wraps to N lines takes N table rows: one with the values, plus N-1
                ' blank rows added after the cells. An empty name still takes its one row.
                myrownum = myrownum + Math.Max(totalLinees, 1) - 1

                ' The wrapped name no longer fits on this page. The page is closed with a bottom
                ' border on the empty row just added, and the product is written on the next page
                ' instead.
                If myrownum > maxRowxPage Then
                    myrow.Borders.Bottom.Visible = True
                    xr.PrepareDocument()
                    xr.RenderObject(gfx, X, Y, p_width, mytab)
                    numeroPagina += 1
                    mypag = pdfdoc.AddPage()
                    gfx = PdfSharpCore.Drawing.XGraphics.FromPdfPage(mypag)
                    If System.IO.File.Exists(Immagine) Then
                        Dim myRowLayoutLogo As DataRow = dsLayout.Tables(0).Select("idModulo = " & 1)(0)
                        Dim x_L As String = Utility.TryParse(myRowLayoutLogo("PosX"), "")
                        Dim y_L As String = Utility.TryParse(myRowLayoutLogo("PosY"), "")
                        Dim w_L As String = Utility.TryParse(myRowLayoutLogo("Width"), "")
                        Dim h_L As String = Utility.TryParse(myRowLayoutLogo("Height"), "")
                        StampaLogoCedente(gfx, x_L, y_L, w_L, h_L)
                    End If
                    If (dsLayout.Tables(0).Select("idModulo = " & 2)).Length > 0 Then
                        Dim myRowLayout As DataRow = dsLayout.Tables(0).Select("idModulo = " & 2)(0)
                        StampaIntestazioneCedente(myRowLayout, gfx)
                    End If

                    If dsLayout.Tables(0).Select("idModulo = " & 3).Length > 0 Then
                        Dim myRowLayout As DataRow = dsLayout.Tables(0).Select("idModulo = " & 3)(0)
                        StampaIntestazioneCessionario(dr, myRowLayout, gfx)
                    End If
                    If dsLayout.Tables(0).Select("idModulo = " & 4).Length > 0 Then
                        If Utility.TryParse(dr("indSpedizione"), "") <> "" And idtipologia <> PrivateModels.Enum.TipologiaDocumenti.ResoFornitore Then
                            Dim myRowLayout As DataRow = dsLayout.Tables(0).Select("idModulo = " & 4)(0)
                            StampaIndirizzoCessionario(dr, myRowLayout, gfx)
                        ElseIf idtipologia = PrivateModels.Enum.TipologiaDocumenti.ResoFornitore Then
                            Dim myRowLayout As DataRow = dsLayout.Tables(0).Select("idModulo = " & 4)(0)
                            StampaIndirizzoCessionario(dr, myRowLayout, gfx)
                        End If
                    End If

                    If dsLayout.Tables(0).Select("idModulo = " & 5).Length > 0 Then
                        Dim myRowLayout As DataRow = dsLayout.Tables(0).Select("idModulo = " & 5)(0)
                        StampaTipoDocumento(idtipologia, idtipofattura, dr, myRowLayout, gfx)
                    End If

                    If dsLayout.Tables(0).Select("idModulo = " & 6).Length > 0 Then
                        If Utility.TryParse(dr("note"), "") <> "" Then
                            Dim myRowLayout As DataRow = dsLayout.Tables(0).Select("idModulo = " & 6)(0)
                            StampaNoteDocumento(idtipologia, dr, myRowLayout, gfx)
                        End If
                    End If

                    If dsLayout.Tables(0).Select("idModulo = " & 7).Length > 0 Then
                        Dim myRowLayout As DataRow = dsLayout.Tables(0).Select("idModulo = " & 7)(0)
                        StampaNumeroDocumento(idtipologia, dr, myRowLayout, gfx)
                    End If
                    If dsLayout.Tables(0).Select("idModulo = " & 8).Length > 0 Then
                        Dim myRowLayout As DataRow = dsLayout.Tables(0).Select("idModulo = " & 8)(0)
                        StampaDataDocumento(idtipologia, dr, myRowLayout, gfx)
                    End If
                    If dsLayout.Tables(0).Select("idModulo = " & 9).Length > 0 Then
                        Dim myRowLayout As DataRow = dsLayout.Tables(0).Select("idModulo = " & 9)(0)
                        StampaPaginaDocumento(idtipologia, dr, myRowLayout, dsLayout, dsProdotti, gfx)
                    End If
                    If dsLayout.Tables(0).Select("idModulo = " & 10).Length > 0 Then
                        Dim myRowLayout As DataRow = dsLayout.Tables(0).Select("idModulo = " & 10)(0)
                        StampaCodFiscaleCessionario(idtipologia, dr, myRowLayout, gfx)
                    End If
                    If dsLayout.Tables(0).Select("idModulo = " & 11).Length > 0 Then
                        Dim myRowLayout As DataRow = dsLayout.Tables(0).Select("idModulo = " & 11)(0)
                        StampaPIvaCessionario(idtipologia, dr, myRowLayout, gfx)
                    End If

                    mytab = CreaTabellaProdotti(mysezione, dsLayout, mydoc)
                    mytab.Rows.HeightRule = RowHeightRule.Exactly
                    mytab.Rows.Height = Utility.TryParseDefault(myRowsLayoutDett("Height"), "5mm")

                    ' On the new page the product's own lines are the first used, so the count
                    ' restarts at totalLinees; a name measuring zero lines leaves it at 0.
                    myrownum = totalLinees
                    myrow = mytab.AddRow
                    myrow.Borders.Top.Visible = IIf(InStr(borders, "Top") <> 0, True, False)
                    myrow.Borders.Bottom.Visible = IIf(InStr(borders, "Bottom") <> 0, True, False)


                    ' Only this row-creation path also sets font name, size and exact line
                    ' spacing. Line spacing is the font size's number before its first "m" plus
                    ' 0.2, in mm, so "3mm" gives 3.2mm.
                    myrow.Format.Font.Name = Utility.TryParse(myRowsLayoutDett("ElementFontName"), "") 'font carattere
                    myrow.Format.Font.Size = Utility.TryParse(myRowsLayoutDett("ElementFontSize"), "") ' dimensione font
                    myrow.Format.LineSpacing = CStr(Utility.TryParse(Left(myRowsLayoutDett("ElementFontSize"), myRowsLayoutDett("ElementFontSize").ToString.IndexOf("m")).Replace(".", ","), 0.0) + 0.2) + "mm"
                    myrow.Format.LineSpacingRule = LineSpacingRule.Exactly
                    'New Font Style Italic, Bold, Normal
                    If InStr(Utility.TryParse(myRowsLayoutDett("ElementFontStyle"), ""), "Italic") <> 0 Then
                        myrow.Format.Font.Italic = True
                    Else
                        myrow.Format.Font.Italic = False
                    End If
                    'New Font Style Italic, Bold, Normal
                    If InStr(Utility.TryParse(myRowsLayoutDett("ElementFontStyle"), ""), "Bold") <> 0 Then
                        myrow.Format.Font.Bold = True
                    Else
                        myrow.Format.Font.Bold = False
                    End If
                End If

                ' myRowCells is the index of the cell being filled. It follows the module 13
                ' layout rows in ColumnItem order, and each column left blank still advances it,
                ' so the following values stay under their own headings.
                Dim myRowCells As Integer = 0
                Dim myRows() As DataRow = dsLayout.Tables(0).Select("IdModulo = 13", "ColumnItem ASC")
                For Each myRowRiferimenti In myRows
                    ' The column read for this product's cell; the layout row itself stays as it is.
                    Dim colonna As String = Utility.TryParse(myRowRiferimenti("ColonnaDBProdotti"), "")
                    ' A zero quantity leaves its cell blank.
                    If Utility.TryParse(myRowRiferimenti("ColonnaDBProdotti"), "").ToLower = "qta" And Utility.tryparseDecimal(p(myRowRiferimenti("ColonnaDBProdotti")), 0) = 0 Then
                        'salto il campo quantità se vale 0
                        myRowCells = myRowCells + 1
                    Else

                        ' A zero price shows the taxable amount instead when CustomOption contains
                        ' accontoimpsuprezzosi; otherwise its cell stays blank.
                        If Utility.TryParse(myRowRiferimenti("ColonnaDBProdotti"), "").ToLower = "prezzo" And Utility.tryparseDecimal(p(myRowRiferimenti("ColonnaDBProdotti")), 0) = 0 Then
                            If InStr(Utility.TryParse(myRowRiferimenti("CustomOption"), "").ToLower, "accontoimpsuprezzosi") <> 0 Then
                                ' This product's cell shows its taxable amount instead.
                                colonna = "imponibile"
                            Else
                                'salto il campo prezzo il campo se vale 0
                                myRowCells = myRowCells + 1
                                Continue For
                            End If
                        End If

                        ' The discount cell shows sconto as a percentage when it is non-zero.
                        ' Otherwise it shows importosconto with 2 decimals when that is non-zero,
                        ' and otherwise it stays blank. Either way exactly one cell is used.
                        If Utility.TryParse(myRowRiferimenti("ColonnaDBProdotti"), "").ToLower = "sconto" Then
                            If Utility.TryParse(p("sconto"), "") <> "" AndAlso Not Convert.ToInt32(p("sconto")) = 0 Then
                                myrow.Cells(myRowCells).AddParagraph(clearString(Utility.tryparseDecimal(p("sconto"), 0)) & " %")
                            ElseIf (Utility.TryParse(p("importosconto"), "") <> "") AndAlso Not Convert.ToInt32(p("importosconto")) = 0 Then
                                myrow.Cells(myRowCells).AddParagraph(Utility.EuroOutSimbolo(Utility.tryparseDecimal(p("importosconto"), 0), 2))
                            End If
                            myRowCells = myRowCells + 1
                            Continue For
                        End If
                        ' The remaining columns are written when they are nome or riferimento, or
                        ' when the product has a non-zero price or taxable amount, so a zero-value
                        ' line fills only these descriptive columns.
                        If Utility.TryParse(myRowRiferimenti("ColonnaDBProdotti"), "") = "nome" Or Utility.TryParse(myRowRiferimenti("ColonnaDBProdotti"), "") = "riferimento" Or Utility.tryparseDecimal(p("prezzo"), 0) <> 0 Or Utility.tryparseDecimal(p("imponibile"), 0) <> 0 Then
                            ' TipoEtichetta picks the formatting: text, plain number, or a euro
                            ' amount with 2, 3 or 4 decimals. An unrecognised value leaves the
                            ' cell empty but still advances the index.
                            Select Case myRowRiferimenti("TipoEtichetta")
                                Case Is = "stringa"
                                    myrow.Cells(myRowCells).AddParagraph(clearString(Utility.TryParse(p(colonna), "")))
                                Case Is = "decimal"
                                    myrow.Cells(myRowCells).AddParagraph(clearString(Utility.tryparseDecimal(p(colonna), 0)))
                                Case Is = "euro"
                                    myrow.Cells(myRowCells).AddParagraph(Utility.EuroOutSimbolo(Utility.tryparseDecimal(p(colonna), 0), "2"))
                                Case Is = "euro2"
                                    myrow.Cells(myRowCells).AddParagraph(Utility.EuroOutSimbolo(Utility.tryparseDecimal(p(colonna), 0), 2))
                                Case Is = "euro3"
                                    myrow.Cells(myRowCells).AddParagraph(Utility.EuroOutSimbolo(Utility.tryparseDecimal(p(colonna), 0), 3))
                                Case Is = "euro4"
                                    myrow.Cells(myRowCells).AddParagraph(Utility.EuroOutSimbolo(Utility.tryparseDecimal(p(colonna), 0), 4))
                            End Select

                            myRowCells = myRowCells + 1
                        End If
                    End If
                Next
                ' Adds one blank row for each wrapped name line after the first; none are added
                ' when totalLinees is 0 or 1.
                For i As Integer = 1 To totalLinees - 1
                    myrow = mytab.AddRow
                    myrow.Borders.Top.Visible = IIf(InStr(borders, "Top") <> 0, True, False)
                    myrow.Borders.Bottom.Visible = IIf(InStr(borders, "Bottom") <> 0, True, False)
                Next
                'faccio i totalizzatori
                If Utility.tryparseDecimal(p("Iva"), 0) > 0 Then
                    ' Only products with Iva above zero count toward both totals. For example, an
                    ' imponibile of 200 at Iva 22 adds 44 to totaleIva and 200 to
                    ' totaleImponibile.
                    totaleIva = CDec(CDbl(totaleIva) + (imponibile * CDbl(Utility.tryparseDecimal(p("Iva"), 0)) / 100))
                    totaleImponibile = CDec(CDbl(totaleImponibile) + imponibile)
                End If

                'testing se termina la pagina devo mettere una scritta punto 
                If myrownum = maxRowxPage Then
                    ' A page filled exactly gets a closing bottom border on its last row.
                    myrow.Borders.Bottom.Visible = True
                End If
            Next
        End If

        ' Pads the last page with borderless blank rows up to maxRowxPage - 1, so the table fills
        ' its area. With 23 rows per page and myrownum at 10 after the loop, k runs from 11 to 22
        ' and adds 12 rows.
        myrownum += 1

        For k As Integer = myrownum To maxRowxPage - 1 'ultima riga
            myrow = mytab.AddRow
            myrow.Borders.Top.Visible = False
            myrow.Borders.Bottom.Visible = False
        Next

        ' The last row added, whether padding or product, closes the table with a bottom border,
        ' and the table's own borders are drawn in black.
        myrow.Borders.Bottom.Visible = True
        mytab.Borders.Visible = True
        mytab.Borders.Color = Colors.Black

        Dim myRowAlignment As Integer = 0
        'settaggio dell'allineamento
        Dim myRowss() As DataRow = dsLayout.Tables(0).Select("IdModulo = 13", "ColumnItem ASC")
        ' Sets alignment per column in the same ColumnItem order used for the cells. TextAlign
        ' containing Left or Right sets that alignment; anything else, including empty text,
        ' centres the column.
        For Each myRowRiferimenti In myRowss
            'ora posso procedere alla costruzione degli elementi impostando l'allineamento
            'prelevo il testo di allineamento
            If InStr(Utility.TryParseDefault(myRowRiferimenti("TextAlign"), ""), "Left") <> 0 Then
                mytab.Columns(myRowAlignment).Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Left
            ElseIf InStr(Utility.TryParseDefault(myRowRiferimenti("TextAlign"), ""), "Right") <> 0 Then
                mytab.Columns(myRowAlignment).Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Right
            Else
                mytab.Columns(myRowAlignment).Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Center
            End If
            myRowAlignment += 1
        Next

        ' The final render goes on the current page: the first page if nothing overflowed,
        ' otherwise the last one added.
        xr.PrepareDocument()
        xr.RenderObject(gfx, X, Y, p_width, mytab)

    End Sub
#End Region
End Class
