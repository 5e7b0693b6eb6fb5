' Draws one stored document onto a PDF page, following a layout kept in the database.
' StampaDocumento loads the document header, product lines, expenses, payments and layout rows
' through stored procedures. It then walks fixed module ids in order and, for each id the layout
' contains, passes the matching layout row with the header row or other data to a StampaDaLayout
' method that draws it. The header's invoice subtype is read first because the layout query
' depends on it. The PDF document, page and graphics are either created here and saved to a file
' at the end, or taken from the caller, who then keeps ownership and does the saving.
Imports System.Data.SqlClient
Imports PdfSharpCore.Pdf
Imports PdfSharpCore.Drawing
Imports MigraDocCore.DocumentObjectModel.Styles
Imports MigraDocCore.DocumentObjectModel
Imports System.IO
Imports GestionaleSempliceDataModels

''' <summary>
''' Each StampaDocumento call replaces the PDF objects held by the instance, but idTipoFattura is
''' replaced only when the document type is not ResoFornitore.
''' </summary>
Public Class StampaDocumentiDaLayout

    Private idTipologia As Integer = 0
    ''' <summary>
    ''' Invoice subtype from the header column IdSTFattura, also sent as a parameter of the layout
    ''' query, so it affects which layout rows come back. For ResoFornitore calls it is not read
    ''' from the header and keeps its earlier value, which is 0 on a fresh instance.
    ''' </summary>
    Private idTipoFattura As Integer = 0
    Private Yrow As Double = 30
    Private _numeroPagina As Integer = 1
    Private PagineTot As Integer = 2
    Private totaleImponibile As Decimal = 0
    Private totaleAnticipazioni As Decimal = 0
    Private totaleIva As Decimal = 0

    Private XNFatt As Double = 30

    Dim pathassoluto As String = ClsCurrent.CurrentPathFilePdf
    ''' <summary>
    ''' Logo path captured when the instance is created, so later changes to ClsCurrent are not seen
    ''' here. The logo is drawn only if a file exists at this path.
    ''' </summary>
    Dim immagine As String = ClsCurrent.CurrentPathImgAziendale

    Const unicode As Boolean = False

    ''' <summary>
    ''' These are either created by StampaDocumento or taken from the caller, and every block in a
    ''' call is drawn through mygfx.
    ''' </summary>
    Private mydoc As PdfDocument
    Private mypag As PdfPage
    Private mygfx As XGraphics

    Property numeroPagina As Integer
        Get
            Return _numeroPagina
        End Get
        Set(ByVal i As Integer)
            _numeroPagina = i
        End Set
    End Property


    ''' <summary>
    ''' Draws the document identified by IdOrdine and IdTipologia using layout idlayout. When pdfdoc
    ''' and pdfpage are both Nothing it builds its own one-page document, saves it to fileSalv and
    ''' can open it. Otherwise it draws onto the caller's page through gfx and leaves saving to the
    ''' caller, so fileSalv and ApriDocumento then have no effect.
    ''' </summary>
    Public Sub StampaDocumento(IdOrdine As Integer, IdTipologia As Integer, fileSalv As String, ByRef pdfdoc As PdfDocument, ByRef pdfpage As PdfPage, ByRef gfx As XGraphics, ByVal idlayout As Integer, Optional ApriDocumento As Boolean = True)
        Try


            ' Both must be Nothing to get a new document; if either one is supplied, all three
            ' caller objects are used as given.
            If pdfdoc Is Nothing And pdfpage Is Nothing Then
                mydoc = New PdfDocument
                mypag = mydoc.AddPage
                mygfx = XGraphics.FromPdfPage(mypag)
            Else
                mydoc = pdfdoc
                mypag = pdfpage
                mygfx = gfx
            End If

            Me.idTipologia = IdTipologia

            Dim dsTes As New DataSet
            Dim daTes As SqlDataAdapter

            ' Header query: the first row of its first table (dr0 below) supplies the customer,
            ' numbering, totals and transport fields read by almost every module.
            daTes = New SqlDataAdapter("dbo.Sel_DocumentoStampa_byID", CurrentSession.DbConnection)
            daTes.SelectCommand.CommandType = CommandType.StoredProcedure
            daTes.SelectCommand.Parameters.AddWithValue("@IdTipologia", IdTipologia)
            daTes.SelectCommand.Parameters.AddWithValue("@IdOrdine", IdOrdine)
            daTes.Fill(dsTes)

            If IdTipologia <> PrivateModels.Enum.TipologiaDocumenti.ResoFornitore Then
                ' Rows(0) throws when the header query returns no row; the Catch below then
                ' reports it, and no block is drawn or saved.
                Dim sr = dsTes.Tables(0).Rows(0)
                Me.idTipoFattura = Utility.TryParse(sr("IdSTFattura"), 0)
            End If


            Dim dsPro As New DataSet
            Dim daPro As SqlDataAdapter

            ' Product lines for the document, used by the page, product detail, subtotal, fiscal
            ' and discount modules.
            daPro = New SqlDataAdapter("dbo.Sel_ProdottiPerStampa", CurrentSession.DbConnection)
            daPro.SelectCommand.CommandType = CommandType.StoredProcedure
            daPro.SelectCommand.Parameters.AddWithValue("@IdTipologia", IdTipologia)
            daPro.SelectCommand.Parameters.AddWithValue("@IdOrdine", IdOrdine)
            daPro.Fill(dsPro)

            Dim dsSpe As New DataSet
            Dim daSpe As SqlDataAdapter
            ' Expenses, and payments in the next query, are keyed by order id only, not by
            ' document type.
            daSpe = New SqlDataAdapter("dbo.Sel_SpesePerStampa", CurrentSession.DbConnection)
            daSpe.SelectCommand.CommandType = CommandType.StoredProcedure
            daSpe.SelectCommand.Parameters.AddWithValue("@IdOrdine", IdOrdine)
            daSpe.Fill(dsSpe)

            Dim dsPag As New DataSet
            Dim daPag As SqlDataAdapter
            daPag = New SqlDataAdapter("dbo.Sel_PagamentiPerStampa", CurrentSession.DbConnection)
            daPag.SelectCommand.CommandType = CommandType.StoredProcedure
            daPag.SelectCommand.Parameters.AddWithValue("@IdOrdine", IdOrdine)
            daPag.Fill(dsPag)

            Dim dsLay As New DataSet
            Dim daLay As SqlDataAdapter
            ' Each layout row carries an idModulo naming the block it positions, plus that block's
            ' coordinates. This query must run after idTipoFattura is set above, because that
            ' value is one of its parameters.
            daLay = New SqlDataAdapter("dbo.Sel_LayoutStampa", CurrentSession.DbConnection)
            daLay.SelectCommand.CommandType = CommandType.StoredProcedure
            daLay.SelectCommand.Parameters.AddWithValue("@idLayout", idlayout)
            daLay.SelectCommand.Parameters.AddWithValue("@IdTipologia", IdTipologia)
            daLay.SelectCommand.Parameters.AddWithValue("@idTipoFattura", Me.idTipoFattura)
            daLay.Fill(dsLay)


            If Not dsTes Is Nothing AndAlso dsTes.Tables.Count > 0 Then

                Dim dr As DataRow
                Dim dr0 As DataRow = dsTes.Tables(0).Rows(0)
                ' The printer object does the drawing; this method only decides which modules run,
                ' in what order, and which data each receives. For most modules only the first
                ' layout row with that idModulo is used.
                Dim sd As New StampaDaLayout

                ' The logo prints when the logo file exists and the layout contains a module 1
                ' row. Otherwise the section is skipped.
                Dim drsLogo() As DataRow = dsLay.Tables(0).Select("idModulo = " & 1)
                If File.Exists(immagine) AndAlso drsLogo.Length > 0 Then
                    dr = drsLogo(0)
                    ' Logo placement comes from the PosX, PosY, Width and Height of the first
                    ' module 1 row.
                    sd.StampaLogoCedente(mygfx, Utility.TryParse(dr("PosX"), ""), Utility.TryParse(dr("PosY"), ""), Utility.TryParse(dr("Width"), ""), Utility.TryParse(dr("Height"), ""))
                End If

                'SPAZIO PER IMMAGINE GENERICO
                Dim drsBox() As DataRow = dsLay.Tables(0).Select("idModulo = " & 42)
                ' Unlike most modules, every module 42 row is drawn, not just the first.
                For Each dr In drsBox
                    sd.StampaBoxImmagine(dr, mygfx)
                Next dr


                'INTESTAZIONE CEDENTE
                Dim drs() As DataRow = dsLay.Tables(0).Select("idModulo = " & 2)
                If drs.Length > 0 Then
                    dr = drs(0)
                    sd.StampaIntestazioneCedente(dr, mygfx)
                End If

                'INTESTAZIONE CESSIONARIO
                drs = dsLay.Tables(0).Select("idModulo = " & 3)
                If drs.Length > 0 Then
                    dr = drs(0)
                    sd.StampaIntestazioneCessionario(dr0, dr, mygfx)
                End If

                'INDIRIZZO CESSIONARIO
                drs = dsLay.Tables(0).Select("idModulo = " & 4)
                If drs.Length > 0 Then
                    ' For types other than ResoFornitore, the shipping address prints only when
                    ' indSpedizione is non-empty; a ResoFornitore document prints it whatever that
                    ' field holds. Example: an invoice with an empty indSpedizione skips module 4
                    ' even when the layout has it.
                    If Utility.TryParse(dr0("indSpedizione"), "") <> "" And IdTipologia <> PrivateModels.Enum.TipologiaDocumenti.ResoFornitore Then
                        dr = drs(0)
                        sd.StampaIndirizzoCessionario(dr0, dr, mygfx)
                    Else
                        If IdTipologia = PrivateModels.Enum.TipologiaDocumenti.ResoFornitore Then
                            dr = drs(0)
                            sd.StampaIndirizzoCessionario(dr0, dr, mygfx)
                        End If
                    End If
                End If

                'TIPO
                drs = dsLay.Tables(0).Select("idModulo = " & 5)
                If drs.Length > 0 Then
                    dr = drs(0)
                    ' Apart from product detail, this is the only block that also receives
                    ' idTipoFattura.
                    sd.StampaTipoDocumento(IdTipologia, Me.idTipoFattura, dr0, dr, mygfx)
                End If

                'NOTE FATTURA
                drs = dsLay.Tables(0).Select("idModulo = " & 6)
                If drs.Length > 0 Then
                    dr = drs(0)
                    sd.StampaNoteDocumento(IdTipologia, dr0, dr, mygfx)
                End If

                'NUMERO FATTURA
                drs = dsLay.Tables(0).Select("idModulo = " & 7)
                If drs.Length > 0 Then
                    dr = drs(0)
                    sd.StampaNumeroDocumento(IdTipologia, dr0, dr, mygfx)
                End If

                'DATA
                drs = dsLay.Tables(0).Select("idModulo = " & 8)
                If drs.Length > 0 Then
                    dr = drs(0)
                    sd.StampaDataDocumento(IdTipologia, dr0, dr, mygfx)
                End If

                'PAGINA
                drs = dsLay.Tables(0).Select("idModulo = " & 9)
                If drs.Length > 0 Then
                    dr = drs(0)
                    ' The page block receives the whole layout and product sets, not just this row
                    ' and the header.
                    sd.StampaPaginaDocumento(IdTipologia, dr0, dr, dsLay, dsPro, mygfx)
                End If

                'CODICE FISCALE
                drs = dsLay.Tables(0).Select("idModulo = " & 10)
                If drs.Length > 0 Then
                    dr = drs(0)
                    sd.StampaCodFiscaleCessionario(IdTipologia, dr0, dr, mygfx)
                End If

                'PARTITA IVA
                drs = dsLay.Tables(0).Select("idModulo = " & 11)
                If drs.Length > 0 Then
                    dr = drs(0)
                    sd.StampaPIvaCessionario(IdTipologia, dr0, dr, mygfx)
                End If

                'DETTAGLIO PRODOTTI
                drs = dsLay.Tables(0).Select("idModulo = " & 12)
                If drs.Length > 0 Then
                    ' Product detail gets the document object and the whole layout set instead of
                    ' the module 12 row; the row only switches the block on.
                    sd.StampaDettaglioProdotti(IdTipologia, Me.idTipoFattura, mydoc, dr0, dsLay, dsPro, mygfx)
                End If

                'SUB_TOTALI IN FOOTER
                'SUB_IVA
                drs = dsLay.Tables(0).Select("idModulo = " & 16)
                If drs.Length > 0 Then
                    dr = drs(0)
                    ' Module 16 draws from the product set, and no result is kept from it.
                    sd.StampaSubIva(IdTipologia, dr0, dr, dsPro, mygfx)
                End If
                'SUB_IMPONIBILE
                Dim subImponibile As Decimal = 0
                drs = dsLay.Tables(0).Select("idModulo = " & 17)
                If drs.Length > 0 Then
                    dr = drs(0)
                    ' If module 17 is absent, the taxable subtotal stays 0. Module 19 prints the
                    ' header's stored TotaleImponibile, not this value.
                    subImponibile = sd.StampaSubImponibile(IdTipologia, dr0, dr, dsPro, mygfx)
                End If
                'SUB_IMPOSTA
                Dim subIva As Decimal = 0
                drs = dsLay.Tables(0).Select("idModulo = " & 18)
                If drs.Length > 0 Then
                    dr = drs(0)
                    ' If module 18 is absent, the tax subtotal stays 0. Module 20 prints the
                    ' header's stored TotaleIva, not this value.
                    subIva = sd.StampaSubImposta(IdTipologia, dr0, dr, dsPro, mygfx)
                End If
                ' Fiscal details (39) and discount details (40) also draw from the product set,
                ' and nothing they return is used here.
                drs = dsLay.Tables(0).Select("idModulo = " & 39)
                If drs.Length > 0 Then
                    dr = drs(0)
                    sd.StampaDettagliFiscali(IdTipologia, dr0, dr, dsPro, mygfx)
                End If

                drs = dsLay.Tables(0).Select("idModulo = " & 40)
                If drs.Length > 0 Then
                    dr = drs(0)
                    sd.StampaDettagliSconti(IdTipologia, dr0, dr, dsPro, mygfx)
                End If
                'TOTALI IN FOOTER
                'TOT_IMPONIBILE
                drs = dsLay.Tables(0).Select("idModulo = " & 19)
                If drs.Length > 0 Then
                    dr = drs(0)
                    sd.StampaTotaleImponibile(IdTipologia, dr0, dr, subImponibile, mygfx)
                End If

                'TOT_IMPOSTA
                drs = dsLay.Tables(0).Select("idModulo = " & 20)
                If drs.Length > 0 Then
                    dr = drs(0)
                    sd.StampaTotaleImposta(IdTipologia, dr0, dr, subIva, mygfx)
                End If
                'SPESE 
                Dim totSpese As Decimal = 0
                drs = dsLay.Tables(0).Select("idModulo = " & 21)
                If drs.Length > 0 Then
                    dr = drs(0)
                    ' Expenses print only when the expense query returned at least one row;
                    ' otherwise totSpese stays 0 even when the layout has module 21.
                    If Not dsSpe Is Nothing AndAlso Not dsSpe.Tables.Count = 0 AndAlso dsSpe.Tables(0).Rows.Count > 0 Then
                        totSpese = sd.StampaSpese(IdTipologia, dr0, dr, dsSpe, mygfx)
                    End If
                End If
                Dim totContributi As Decimal = 0
                drs = dsLay.Tables(0).Select("idModulo = " & 38)
                If drs.Length > 0 Then
                    dr = drs(0)
                    ' All three contribution fields must be non-empty. Example: ContributiImporto
                    ' set but ContributiDes empty leaves the block undrawn and totContributi at 0.
                    If Utility.TryParse(dr0("ContributiDes"), "") <> "" And Utility.TryParse(dr0("ContributiVal"), "") <> "" And Utility.TryParse(dr0("ContributiImporto"), "") <> "" Then
                        totContributi = sd.StampaContributi(IdTipologia, dr0, dr, mygfx)
                    End If
                End If

                'TOTALE DOCUMENTO
                drs = dsLay.Tables(0).Select("idModulo = " & 22)
                If drs.Length > 0 Then
                    dr = drs(0)
                    ' The printed total is the header's stored TotaleOrdine, whichever modules the
                    ' layout has. The sum passed here (subIva + subImponibile + totSpese +
                    ' totContributi) is not printed.
                    sd.StampaTotaleDocumento(IdTipologia, dr0, dr, subIva + subImponibile + totSpese + totContributi, mygfx)
                End If


                'RITENUTA D'ACCONTO
                drs = dsLay.Tables(0).Select("idModulo = " & 41)
                If drs.Length > 0 Then
                    ' The withholding block is drawn only when TotaleRitenuta, read with a default
                    ' of 0, is non-zero; the layout row is fetched only after that check.
                    If Utility.tryparseDecimal(dr0("TotaleRitenuta"), 0) <> 0 Then
                        dr = drs(0)
                        sd.StampaRitenutaAcconto(IdTipologia, dr0, dr, mygfx)
                    End If
                End If

                'PAGAMENTI
                drs = dsLay.Tables(0).Select("idModulo = " & 23)
                If drs.Length > 0 Then
                    dr = drs(0)
                    ' Payments take the layout row and the payment set, but not the header row.
                    sd.StampaPagamenti(IdTipologia, dr, dsPag, mygfx)
                End If

                'CAUSALE TRASPORTO
                drs = dsLay.Tables(0).Select("idModulo = " & 25)
                If drs.Length > 0 Then
                    dr = drs(0)
                    sd.StampaCausaleTrasporto(IdTipologia, dr0, dr, mygfx)
                End If

                ' Transport modules 26 to 37 each run Select twice, once to test and once to
                ' fetch, and draw the first matching row. None of them has a data condition beyond
                ' the layout row.
                If dsLay.Tables(0).Select("idModulo = " & 26).Length > 0 Then
                    dr = dsLay.Tables(0).Select("idModulo = " & 26)(0)
                    sd.StampaAspettoBeni(IdTipologia, dr0, dr, mygfx)
                End If

                If dsLay.Tables(0).Select("idModulo = " & 27).Length > 0 Then
                    dr = dsLay.Tables(0).Select("idModulo = " & 27)(0)
                    sd.StampaIncaricatoTrasporto(IdTipologia, dr0, dr, mygfx)
                End If

                If dsLay.Tables(0).Select("idModulo = " & 28).Length > 0 Then
                    dr = dsLay.Tables(0).Select("idModulo = " & 28)(0)
                    sd.StampaPortoTrasporto(IdTipologia, dr0, dr, mygfx)
                End If
                If dsLay.Tables(0).Select("idModulo = " & 29).Length > 0 Then
                    dr = dsLay.Tables(0).Select("idModulo = " & 29)(0)
                    sd.StampaDataOraInizioTrasporto(IdTipologia, dr0, dr, mygfx)
                End If
                If dsLay.Tables(0).Select("idModulo = " & 30).Length > 0 Then
                    dr = dsLay.Tables(0).Select("idModulo = " & 30)(0)
                    sd.StampaNumeroColli(IdTipologia, dr0, dr, mygfx)
                End If
                If dsLay.Tables(0).Select("idModulo = " & 31).Length > 0 Then
                    dr = dsLay.Tables(0).Select("idModulo = " & 31)(0)
                    sd.StampaPesoLordo(IdTipologia, dr0, dr, mygfx)
                End If
                If dsLay.Tables(0).Select("idModulo = " & 32).Length > 0 Then
                    dr = dsLay.Tables(0).Select("idModulo = " & 32)(0)
                    sd.StampaPesoNetto(IdTipologia, dr0, dr, mygfx)
                End If
                If dsLay.Tables(0).Select("idModulo = " & 33).Length > 0 Then
                    dr = dsLay.Tables(0).Select("idModulo = " & 33)(0)
                    sd.StampaVettore(IdTipologia, dr0, dr, mygfx)
                End If
                If dsLay.Tables(0).Select("idModulo = " & 34).Length > 0 Then
                    dr = dsLay.Tables(0).Select("idModulo = " & 34)(0)
                    sd.StampaFirmaVettore(IdTipologia, dr0, dr, mygfx)
                End If
                If dsLay.Tables(0).Select("idModulo = " & 35).Length > 0 Then
                    dr = dsLay.Tables(0).Select("idModulo = " & 35)(0)
                    sd.StampaFirmaConducente(IdTipologia, dr0, dr, mygfx)
                End If
                If dsLay.Tables(0).Select("idModulo = " & 36).Length > 0 Then
                    dr = dsLay.Tables(0).Select("idModulo = " & 36)(0)
                    sd.StampaFirmaDestinatario(IdTipologia, dr0, dr, mygfx)
                End If
                If dsLay.Tables(0).Select("idModulo = " & 37).Length > 0 Then
                    dr = dsLay.Tables(0).Select("idModulo = " & 37)(0)
                    sd.StampaAnnotazioniTrasporto(IdTipologia, dr0, dr, mygfx)
                End If

                ' Shapes (100) and lines (101) draw every matching row and come after the text
                ' blocks, so in PDF painting order they lie over anything already drawn in the
                ' same area.
                Dim drsGeom() As DataRow = dsLay.Tables(0).Select("idModulo = " & 100)
                For Each dr In drsGeom
                    sd.StampaGeometria(dr, mygfx)
                Next dr

                Dim drsLinea() As DataRow = dsLay.Tables(0).Select("idModulo = " & 101)
                For Each dr In drsLinea
                    sd.StampaLinea(dr, mygfx)
                Next

                'ANNOTAZIONE TASSAZIONE MINIMI
                If IdTipologia <> PrivateModels.Enum.TipologiaDocumenti.ResoFornitore Then
                    ' The tax-regime note needs a type other than ResoFornitore, IdRegime above 0,
                    ' non-blank TestoStampa and a module 24 row. It is the last block drawn.
                    If Utility.TryParse(dr0("IdRegime"), 0) > 0 And Utility.TryParse(dr0("TestoStampa"), "").Trim <> "" Then
                        If dsLay.Tables(0).Select("idModulo = " & 24).Length > 0 Then
                            dr = dsLay.Tables(0).Select("idModulo = " & 24)(0)
                            sd.StampaRegimeMinimi(dr0, dr, mygfx)
                        End If
                    End If
                End If

                ' Only a document created by this call is saved here. When ApriDocumento is True,
                ' Process.Start is then given the saved path to open.
                If pdfdoc Is Nothing And pdfpage Is Nothing Then
                    mydoc.Save(fileSalv)
                    If ApriDocumento = True Then
                        Process.Start(fileSalv)
                    End If
                End If


            End If
        Catch ex As Exception
            ' Any failure in the queries, drawing or saving ends up here. It is shown in a message
            ' box and not rethrown, so the caller cannot tell success from failure. On a borrowed
            ' page, blocks drawn before the error stay on it.
            MessageBox.Show("Rilevato errore: " & ex.Message, Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
        End Try
    End Sub


End Class
