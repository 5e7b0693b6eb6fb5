' Saves the withdrawal (return) document edited in this form through Entity Framework, updating
' the existing order when idOrdine is positive and inserting a new one otherwise. Header values
' are first read from the form's controls into locals. The grids for product rows, payments,
' conversation messages and attachments are then written inside one database transaction, together
' with stock movements and DDT links. The header must be saved before its rows so they can use its
' key, and each row before its stock movement for the same reason. Deletions queued in the form's
' lists are applied and attachment files are moved out of the temporary folder, and after the
' commit other open list forms are refreshed.
Imports DevComponents.DotNetBar.Controls
Imports System.Data.SqlClient
Imports DevComponents.DotNetBar
Imports System.IO
Imports System.Math
Imports GestionaleSempliceDataModels
Imports System.Data.OleDb
Imports System.Security.Cryptography
Imports PdfSharpCore.Fonts
Imports PdfSharpCore.Drawing
Imports PdfSharpCore.Pdf
Imports System.Data.Entity
Imports System.Web
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports Ionic.Zip
Imports FEImplementation.Utility


Partial Public Class FrmRecesso
    Inherits DevComponents.DotNetBar.Office2007Form

#Region " Metodi "
    ''' <summary>
    ''' Returns False without touching the database when validation fails, returns True after a
    ''' committed save, and lets any exception from the save reach the caller. Sets the form field
    ''' salvato on the False paths and on the success path. IBStampa only decides whether payment
    ''' and withdrawal details are reloaded afterwards.
    ''' </summary>
    Private Function SalvaModifiche(IBStampa As Boolean)
        ' DatiObbligatoriFattura is checked first, and a False result ends the save before any
        ' value is read from the controls.
        If DatiObbligatoriFattura() = False Then
            salvato = False
            Return False
        End If
        ' Payment rows are checked only when the payment section is in use, the same flag that
        ' later decides whether dgrPagamenti is written at all.
        If IBPagamenti Then
            If ControllaPagamenti() = False Then
                salvato = False
                Return False
            End If
        End If

        ' The outer Try covers both the reading of controls and the database work. What it catches
        ' is thrown again, so callers see a failure as an exception rather than as a False result.
        Try
            ' These locals gather the header values in one place so the update and insert branches
            ' can assign the same set to the Ordine entity. Several are fixed at zero or at a
            ' placeholder date and are written as they are.
            Dim DaPagare As Decimal = 0
            Dim idCliente As Integer = 0
            Dim idIndFatt As Integer = 0
            Dim idIndSped As Integer = 0
            Dim DataOra As Date = Nothing
            Dim numFatt As Integer = 0
            Dim numerazione As Short = 0
            Dim Listino As Integer = 0
            Dim Spese As Decimal = 0.00
            Dim IvaSpese As Integer = -1
            Dim Sp As Short = 0
            Dim Salda As Decimal = 0
            Dim imponibile As Decimal = 0.00
            Dim Imposta As Decimal = 0.00
            Dim Totale As Decimal = 0.00
            Dim SpeseTrasporto As Decimal = 0.00
            Dim Spedocumentata As Boolean = 0
            Dim ScontoProdotto As Integer = 0
            Dim ScontoApiede As Integer = 0
            Dim Annotazioni As String = ""
            Dim idVettore As Integer = 0
            Dim IdTipoDDT As Short = 0
            Dim IdCausaleTrasp As Short = 0
            Dim IdPorto As Short = 0
            Dim IdAspetto As Short = 0
            Dim IdIncaricoTrasp As Short = 0
            Dim PesoLordo As Decimal = 0.00
            Dim PesoNetto As Decimal = 0.00
            Dim NumColli As Integer = 0
            Dim datasca As Date = Nothing
            ' Nothing for a Byte is 0, so EsitoRecesso stays 0 when none of the three outcome
            ' radio buttons is checked.
            Dim EsitoRecesso As Byte = Nothing
            Dim Tracking As String = Nothing
            Dim FattRif As String = Nothing
            Dim DataIniTrasp As Date = Nothing
            Dim DataArrivo As Date = Nothing
            Dim EsitoImporto As Byte


            ' Totals are read back from labels and text boxes the form has already filled. Text
            ' that does not parse as a decimal is stored as 0 rather than raising an error.
            DaPagare = tryparseDecimal(lblDaSaldare.Text, 0.00)
            idCliente = Utility.TryParse(cboCliente.SelectedValue, 0)
            ' Address ids fall back to 0. A zero delivery address is later saved as null, while a
            ' zero billing address is written as 0.
            idIndFatt = TryParse(cboIndirizzoFatturazione.SelectedValue, 0)

            idIndSped = TryParse(cboIndirizzoDestinazione.SelectedValue, 0)

            ' The date part comes from the picker and the time part from the clock at the moment
            ' of saving. A document dated the 3rd in the picker and saved at 15:42:10 is stored as
            ' the 3rd at 15:42:10.
            DataOra = New Date(dtpData.Value.Year, dtpData.Value.Month, dtpData.Value.Day, Date.Now.Hour, Date.Now.Minute, Date.Now.Second)

            ' A number that is not numeric becomes 0 and still goes into the protocol string built
            ' below.
            numFatt = Utility.TryParse(Me.txtNumeroFattura.Text, 0)
            numerazione = Utility.TryParse(Me.cboNumerazione.SelectedValue, 0)
            Listino = 0

            Spese = tryparseDecimal(txt_importoSpese.Text, 0.00)
            ' Here -1 stands for no VAT rate chosen for the expenses. It is turned into Nothing
            ' when written to IdIvaSpese.
            IvaSpese = Utility.TryParse(CboIvaSpese.SelectedValue, -1)
            Sp = Utility.TryParse(CboSpese.SelectedValue, 0)
            Salda = tryparseDecimal(lblSaldato.Text, 0.00)
            imponibile = tryparseDecimal(txtTotaleImponibile.Text, 0.00)
            Imposta = tryparseDecimal(txtTotaleIva.Text, 0.00)
            Totale = tryparseDecimal(txtTotaleFattura.Text, 0.00)

            ' Transport cost, documented shipping and both discounts are not read from any control
            ' on this form and are saved as zero.
            SpeseTrasporto = 0
            Spedocumentata = 0
            ScontoProdotto = 0
            ScontoApiede = 0

            Annotazioni = TryParse(txtAnnotazioni.Text, "")
            EsitoImporto = 0
            idVettore = 0
            IdTipoDDT = 0
            IdCausaleTrasp = 0
            IdPorto = 0
            IdAspetto = 0
            IdIncaricoTrasp = 0
            PesoLordo = 0.00
            PesoNetto = 0.00
            NumColli = 0
            ' datasca holds the placeholder date that the checks below compare against to mean no
            ' due date.
            datasca = New Date(1900, 1, 1)


            ' Outcome codes are 1 for under evaluation, 2 for accepted and 3 for refused. Because
            ' of the ElseIf chain, only the first checked button counts.
            If rdbInValutazione.Checked Then
                EsitoRecesso = 1
            ElseIf rdbAccettato.Checked Then
                EsitoRecesso = 2
            ElseIf rdbRifiutato.Checked Then
                EsitoRecesso = 3
            End If
            ' An unchecked arrival picker is represented by the placeholder date, which the save
            ' turns into a null DataArrivo.
            If dtDataArrivo.Checked Then
                DataArrivo = New Date(dtDataArrivo.Value.Year, dtDataArrivo.Value.Month, dtDataArrivo.Value.Day)
            Else
                DataArrivo = New Date(1900, 1, 1)
            End If
            Tracking = TryParse(txtTracking.Text, "")
            ' Empty tracking text becomes Nothing, so the column is stored as null instead of an
            ' empty string.
            If Tracking = "" Then
                Tracking = Nothing
            End If
            FattRif = ""
            ' The invoice reference gets the same treatment: empty text is saved as null, and
            ' otherwise the text box contents are used as typed.
            If TryParse(txt_FattRif.Text, "") = "" Then
                FattRif = Nothing
            Else
                FattRif = txt_FattRif.Text
            End If

            ' Transport values are read only when the shipping section is in use. Otherwise they
            ' keep the zero defaults above and, further down, are not written to the order at all.
            If IBSpedizione Then
                DataIniTrasp = New Date(dtSpedizione.Value.Year, dtSpedizione.Value.Month, dtSpedizione.Value.Day, dtSpedizione.Value.Hour, dtSpedizione.Value.Minute, dtSpedizione.Value.Second)
                idVettore = TryParse(cboVettore.SelectedValue, 0)
                IdCausaleTrasp = TryParse(cboCausaleTrasp.SelectedValue, 0)
                IdAspetto = TryParse(CboAspetto.SelectedValue, 0)
                IdIncaricoTrasp = TryParse(CboIncaricato.SelectedValue, 0)
                IdPorto = TryParse(CboPorto.SelectedValue, 0)
                PesoLordo = tryparseDecimal(txtPesoLordo.Text, 0)
                PesoNetto = tryparseDecimal(txtPesoNetto.Text, 0)
                NumColli = TryParse(txtColli.Text, 0)
            End If

            ' Declared as Object so it can hold either the text or Nothing. An empty note is
            ' stored as null.
            Dim Note As Object = IIf(txtNote.Text <> "", txtNote.Text, Nothing)

            Dim vstrCausale As String = ""
            ' Nothing for an Integer is 0, so a blank causale combo leaves intIdCausale at 0. The
            ' row loops read that 0 as no stock movement.
            Dim intIdCausale As Integer = Nothing
            Dim idmovimento As Integer = 0
            vstrCausale = CboCausale.Text
            Dim strProtocollo As String = ""
            ' Every stock movement written by this method carries this sign value.
            Dim blnSegno As Boolean = True
            If vstrCausale <> "" Then
                intIdCausale = CInt(CboCausale.SelectedValue)
            End If
            ' The protocol joins the number, a slash, the four-digit year of DataOra and the
            ' numbering text, with no separator between year and numbering text. Number 12 with
            ' numbering text "B" gives "12/", then the year, then "B".
            strProtocollo = numFatt.ToString & "/" & DataOra.Year.ToString & cboNumerazione.Text
            ' These lists collect new child entities so that each kind is added with one AddRange
            ' after its grid has been walked.
            Dim listamovimenti As New List(Of MovimentoMagazzino)
            Dim listapagamenti As New List(Of Pagamento)
            Dim listamessaggi As New List(Of Dat_MessaggiRecesso)
            Dim listaallegati As New List(Of Dat_AllegatiOrdine)
            ' Kept so the insert branch can put the form back to its previous id if anything fails
            ' after the new key was assigned.
            Dim vordineoriginale As Integer = Me.idOrdine

            ' A positive idOrdine means the document already exists and is updated in place. A
            ' value of 0 or less takes the insert branch.
            If (idOrdine > 0) Then
                Using gsdb = New GSDataModel
                    ' Both branches call SaveChanges several times inside this transaction to
                    ' obtain generated keys. Those intermediate writes become permanent only at
                    ' Commit and are undone by Rollback.
                    Using t = gsdb.Database.BeginTransaction()
                        Try

                            ' The collections of the loaded order (rows, stock movements,
                            ' payments, messages, attachments) are searched below to decide, entry
                            ' by entry, between updating an existing child and creating a new one.
                            Dim ordine As Ordine = gsdb.Ordine.Where(Function(c) c.idOrdine = Me.idOrdine).FirstOrDefault

                            ordine.tipologia = tipologia
                            ' IIf returns Object, so Nothing reaches the nullable property as
                            ' null. The same rule, where 0 means none, is used for the optional
                            ' foreign keys that follow.
                            ordine.IdSTFattura = IIf(IdSottoTipoFattura = 0, Nothing, IdSottoTipoFattura)
                            ordine.dataOrdine = DataOra
                            ordine.numero = numFatt
                            ordine.Protocollo = strProtocollo
                            ordine.IdNumDoc = IIf(numerazione = 0, Nothing, numerazione)
                            ordine.imponibile = imponibile
                            ordine.imposta = Imposta
                            ordine.totale = Totale
                            ordine.sconto = ScontoApiede
                            ordine.scontoprodotti = ScontoProdotto
                            ordine.spedizione = SpeseTrasporto
                            ordine.spedizionedocumentata = Spedocumentata
                            ordine.idCliente = idCliente
                            ordine.idIndirizzoFatturazione = idIndFatt
                            ordine.idIndirizzoSpedizione = IIf(idIndSped = 0, Nothing, idIndSped)
                            ordine.idListino = IIf(Listino = 0, Nothing, Listino)
                            ordine.note = Note
                            ordine.ImportoSpese = Spese
                            ordine.IdIvaSpese = IIf(IvaSpese = -1, Nothing, IvaSpese)
                            ordine.IdSpese = IIf(Sp = 0, Nothing, Sp)
                            ordine.ImportoDaSaldare = DaPagare
                            ordine.ImportoSaldato = Salda
                            ordine.IdTipoDDT = IIf(IdTipoDDT = 0, Nothing, IdTipoDDT)
                            ordine.EsitoRecesso = EsitoRecesso
                            ' The placeholder date from an unchecked arrival picker is stored as
                            ' null. Any other date is saved as picked, with no time part.
                            ordine.DataArrivo = IIf(DataArrivo.Equals(New Date(1900, 1, 1)), Nothing, DataArrivo)
                            ordine.TrackSpedizione = Tracking
                            ordine.RecessoRifFattura = FattRif
                            If datasca.Equals(New Date(1900, 1, 1)) = False Then
                                ordine.DataSca = datasca
                            End If
                            ' When the shipping section is off, the transport columns of the
                            ' existing order are left as they were.
                            If IBSpedizione Then
                                ' An unchecked shipping picker clears the transport start time,
                                ' even though DataIniTrasp was read above.
                                If dtSpedizione.Checked Then
                                    ordine.DataOraIniTrasp = DataIniTrasp
                                Else
                                    ordine.DataOraIniTrasp = Nothing
                                End If
                                ordine.peso = PesoLordo
                                ordine.pesoNetto = PesoNetto
                                ordine.Annotazioni = Annotazioni
                                ordine.colli = NumColli
                                ordine.idVettore = IIf(idVettore = 0, Nothing, idVettore)
                                ordine.IdCauTras = IIf(IdCausaleTrasp = 0, Nothing, IdCausaleTrasp)
                                ordine.IdPorto = IIf(IdPorto = 0, Nothing, IdPorto)
                                ordine.IdApsBeni = IIf(IdAspetto = 0, Nothing, IdAspetto)
                                ordine.IdIncTras = IIf(IdIncaricoTrasp = 0, Nothing, IdIncaricoTrasp)
                            End If

                            ' Each grid row maps to one ProdottoOrdine. The fixed columns are 0
                            ' row key (0 for rows added in the form), 1 product id, 6 description,
                            ' 7 quantity, 8 price, 9 discount, 10 VAT, 11 taxable amount and 12
                            ' gross amount. The other columns are found through the Index fields.
                            For Each r As DataGridViewRow In dgrProdotti.Rows
                                Dim idProdOrdine As Integer = Utility.TryParse(r.Cells(0).Value, 0)
                                Dim NOMEProdotto As String = Utility.TryParse(r.Cells(6).Value, "")
                                ' This is the stock-movement flag column. A value of 1 asks for a
                                ' movement, and any other value, including the -1 fallback, leaves
                                ' movements untouched.
                                Dim idRiga As Integer = Utility.TryParse(r.Cells(IndexColFlgMovMagazzino).Value, -1)
                                Dim idOrdineOrginarioFattAcconto As Long = Utility.TryParse(r.Cells(IndexOrdineOriginarioFAcconto).Value, 0)
                                Dim idProdOrdCollegato As Integer = Utility.TryParse(r.Cells(IndexProdOrdineAttuale).Value, 0)
                                Dim idDDT As Long = Utility.TryParse(r.Cells(IndexColDDT).Value, 0)
                                Dim idProdotto As Long = Utility.TryParse(r.Cells(1).Value, 0)
                                Dim TipoRiga As Short = Utility.TryParse(r.Cells(IndexColTipoRow).Value, 0)
                                Dim imp As Decimal = Utility.tryparseDecimal(r.Cells(11).Value, 0)
                                Dim lordo As Decimal = Utility.tryparseDecimal(r.Cells(12).Value, 0)
                                Dim prezzo As Decimal = Utility.tryparseDecimal(r.Cells(8).Value, 0)
                                Dim qta As Decimal = Utility.tryparseDecimal(r.Cells(7).Value, 0)
                                Dim sconto As Decimal = Utility.tryparseDecimal(r.Cells(9).Value, 0)
                                Dim IVA As Decimal = Utility.tryparseDecimal(r.Cells(10).Value, 0)
                                ' Deductibility is saved as 100 on every row, and lot and expiry
                                ' are saved as Nothing.
                                Dim detraibile As Integer = 100
                                Dim lotto = Nothing
                                Dim scadenza = Nothing
                                Dim SiglaMisura As String = Utility.TryParse(r.Cells(IndexSiglaMisura).Value, "")
                                Dim Riferimento As String = Utility.TryParse(r.Cells(IndexRiferimento).Value, "")
                                Dim conformita As String = Utility.TryParse(r.Cells(IndexConformita).Value, "")
                                Dim idCombinazione As Integer = Utility.TryParse(r.Cells(IndexProdottoAttributo).Value, 0)

                                ' A row key that matches none of the order's rows, 0 included,
                                ' leads to a new ProdottoOrdine. A matching row is updated in
                                ' place.
                                Dim POrd As ProdottoOrdine = ordine.ProdottoOrdine1.Where(Function(c) c.IdProdOrdine = idProdOrdine).FirstOrDefault
                                If POrd Is Nothing Then
                                    ' New rows take the document's idOrdine and map each 0 id to
                                    ' null, as the header does.
                                    POrd = New ProdottoOrdine With {.idOrdine = idOrdine, .idProdotto = IIf(idProdotto = 0, Nothing, idProdotto), .nome = NOMEProdotto _
                                                                        , .riferimento = Riferimento, .ean = "", .qta = qta, .prezzo = prezzo _
                                                                        , .sconto = sconto, .raee = 0.00, .iva = IVA, .detraibile = detraibile _
                                                                        , .lotto = lotto, .scadenza = scadenza, .IdDDT = IIf(idDDT = 0, Nothing, idDDT), .IdTipologiaRow = TipoRiga _
                                                                        , .Imponibile = imp, .Lordo = lordo, .IdFatturaDacconto = IIf(idOrdineOrginarioFattAcconto = 0, Nothing, idOrdineOrginarioFattAcconto) _
                                                                        , .IdProdOrdineCollegato = IIf(idProdOrdCollegato = 0, Nothing, idProdOrdCollegato) _
                                                                        , .SiglaMisura = SiglaMisura _
                                                                        , .DataSca = IIf(datasca.Equals(New Date(1900, 1, 1)), Nothing, datasca), .ConformitaRecesso = conformita _
                                                                        , .Id_Product_Attribute = IIf(idCombinazione = 0, Nothing, idCombinazione)}
                                    gsdb.ProdottoOrdine.Add(POrd)
                                Else
                                    ' Updating keeps the row's product, DDT, row type,
                                    ' advance-invoice link, linked row and attribute. Only the
                                    ' description, amounts, VAT and measure fields are
                                    ' overwritten.
                                    With POrd
                                        .nome = NOMEProdotto
                                        .riferimento = Riferimento
                                        .ean = ""
                                        .qta = qta
                                        .prezzo = prezzo
                                        .sconto = sconto
                                        .raee = 0.00
                                        .iva = IVA
                                        .detraibile = detraibile
                                        .lotto = lotto
                                        .scadenza = scadenza
                                        .Imponibile = imp
                                        .Lordo = lordo
                                        .SiglaMisura = SiglaMisura
                                        .ConformitaRecesso = conformita
                                        ' The due date of an existing row can change only when
                                        ' WebOrder is False and datasca differs from the
                                        ' placeholder.
                                        If WebOrder = False Then
                                            If datasca.Equals(New Date(1900, 1, 1)) = False Then
                                                .DataSca = datasca
                                            End If
                                        End If
                                    End With
                                End If

                                ' Saving once per row gives a newly added ProdottoOrdine its
                                ' database key, which the stock movement below needs as
                                ' IdProdOrdine.
                                gsdb.SaveChanges()
                                idmovimento = POrd.IdProdOrdine

                                ' A flagged row has three cases. With no movement yet and a
                                ' causale chosen, a new movement is queued. With a movement and no
                                ' causale, the movement is removed. With a movement and a causale,
                                ' the movement is overwritten with the current row and header
                                ' values.
                                If idRiga = 1 Then
                                    Dim movm = ordine.MovimentoMagazzino.Where(Function(c) c.IdProdOrdine = idmovimento).FirstOrDefault
                                    If movm Is Nothing Then
                                        If intIdCausale <> 0 Then
                                            ' The movement is queued rather than added at once,
                                            ' and the list is added just before the final
                                            ' SaveChanges.
                                            listamovimenti.Add(New MovimentoMagazzino With {.IdProdOrdine = idmovimento, .idProdotto = idProdotto, .idTipoMovimento = intIdCausale, .data = DataOra, .qta = qta _
                                                                                           , .scadenza = scadenza, .causale = vstrCausale, .segno = blnSegno, .idCliente = idCliente, .idDocumentoVendita = idOrdine _
                                                                                           , .prezzoVendita = prezzo, .Id_Product_Attribute = idCombinazione, .id_shop = Utility.ShopdiRiferimento})
                                        End If
                                    Else
                                        If intIdCausale = 0 Then
                                            ' Clearing the causale on the form therefore removes
                                            ' the existing movement of each flagged row on the
                                            ' next save.
                                            gsdb.MovimentoMagazzino.Remove(movm)
                                        Else
                                            With movm
                                                .idProdotto = idProdotto
                                                .idTipoMovimento = intIdCausale
                                                .data = DataOra
                                                .qta = qta
                                                .scadenza = scadenza
                                                .causale = vstrCausale
                                                .segno = blnSegno
                                                .idCliente = idCliente
                                                .Id_Product_Attribute = idCombinazione
                                                .idDocumentoVendita = idOrdine
                                                .prezzoVendita = prezzo
                                            End With
                                        End If
                                    End If
                                End If
                                ' Only new rows (idProdOrdine 0) get a DDT link, so saving the
                                ' same document again does not add the link twice. Row type 1 is
                                ' a product row and never gets a link.
                                If TipoRiga <> RigaDocTypeEntity.Riga Then
                                    If idProdOrdine = 0 Then
                                        gsdb.Ass_DDT_Fatture.Add(New Ass_DDT_Fatture With {.IdDDT = idDDT, .IdFattura = idOrdine})
                                    End If
                                End If
                            Next
                            ' Payment grid columns are 0 payment key, 3 date, 4 amount, 6 note, 7
                            ' the "Si" flag and 8 payment type. Rows are matched to the order's
                            ' payments by key, in the same way as product rows.
                            If IBPagamenti Then
                                For Each r As DataGridViewRow In dgrPagamenti.Rows

                                    Dim idPag As Integer = Utility.TryParse(r.Cells(0).Value, 0)
                                    Dim dataPag As Date = Utility.TryParse(r.Cells(3).Value, New Date(1900, 1, 1))
                                    Dim ImportoPag As Decimal = Utility.tryparseDecimal(r.Cells(4).Value, 0.00)
                                    ' Only the text "Si" gives 1. Any other value gives 0, and the
                                    ' result is saved in saldato.
                                    Dim Accontoorcart As Byte = IIf(r.Cells(7).Value = "Si", 1, 0)
                                    Dim IdTipoPagamento As Integer = Utility.TryParse(r.Cells(8).Value, 0)
                                    Dim NotaPagamento As String = r.Cells(6).Value

                                    Dim pg As Pagamento = ordine.Pagamento.Where(Function(c) c.idPagamento = idPag).FirstOrDefault
                                    If pg Is Nothing Then
                                        pg = New Pagamento With {.idOrdine = idOrdine, .importo = ImportoPag _
                                                                 , .data = dataPag, .idTipoPagamento = IdTipoPagamento, .saldato = Accontoorcart, .note = NotaPagamento}
                                        listapagamenti.Add(pg)
                                    Else
                                        With pg
                                            .importo = ImportoPag
                                            .data = dataPag
                                            .idTipoPagamento = IdTipoPagamento
                                            .saldato = Accontoorcart
                                            .note = NotaPagamento

                                        End With
                                    End If
                                Next
                                ' Only new payments are in this list. Edited ones are already
                                ' tracked through the loaded order.
                                gsdb.Pagamento.AddRange(listapagamenti)

                            End If
                            ' Conversation messages are saved only for withdrawal documents. For
                            ' other document types dgrConversazioni is not read.
                            If tipologia = PrivateModels.Enum.TipologiaDocumenti.Recesso Then 'Recesso
                                ' Columns are 2 message key, 4 text, 5 date, 7 e-mail and 8
                                ' direction. A date that cannot be parsed falls back to the
                                ' placeholder date.
                                For Each r As DataGridViewRow In dgrConversazioni.Rows
                                    Dim idMessaggio As Integer = Utility.TryParse(r.Cells(2).Value, 0)
                                    Dim TestoMessaggio As String = Utility.TryParse(r.Cells(4).Value, "")
                                    Dim DataMessaggio As Date = Utility.TryParse(r.Cells(5).Value, New Date(1900, 1, 1, 0, 0, 0))
                                    Dim Email As String = Utility.TryParse(r.Cells(7).Value, "")
                                    Dim DirezioneMess As Short = Utility.TryParse(r.Cells(8).Value, 0)

                                    Dim me1 As Dat_MessaggiRecesso = ordine.Dat_MessaggiRecesso.Where(Function(c) c.IdMessaggio = idMessaggio).FirstOrDefault
                                    If me1 Is Nothing Then

                                        me1 = New Dat_MessaggiRecesso With {.IdOrdine = idOrdine, .TestoMessaggio = TestoMessaggio _
                                                                            , .DataMessaggio = DataMessaggio, .Email = Email, .DirezioneMess = DirezioneMess}

                                        listamessaggi.Add(me1)
                                    Else
                                        With me1
                                            .IdOrdine = idOrdine
                                            .TestoMessaggio = TestoMessaggio
                                            .DataMessaggio = DataMessaggio
                                            .Email = Email
                                            .DirezioneMess = DirezioneMess
                                        End With
                                    End If
                                Next
                                gsdb.Dat_MessaggiRecesso.AddRange(listamessaggi)
                            End If
                            ' Attachment rows store only metadata. The files themselves are moved
                            ' by the ListaInsAllegati loop that follows.
                            If dgrAllegati.Rows.Count > 0 Then
                                For Each r As DataGridViewRow In dgrAllegati.Rows

                                    '"ID,idOrdine,Nome,Percorso,DataInserimentoAllegato"
                                    Dim idallegato As Integer = Utility.TryParse(r.Cells(0).Value, 0)
                                    Dim datainseallega As Date = Utility.TryParse(r.Cells(4).Value, New Date(1900, 1, 1))
                                    ' The stored path is the attachments base path, "Recessi",
                                    ' the order id and the file name from cell 3. For order 57 and
                                    ' "foto.jpg" this gives base, Recessi, 57, foto.jpg.
                                    Dim percorsoallegato As String = Path.Combine(ClsCurrent.CurrentAllegatiFilePath(), "Recessi", idOrdine.ToString, Utility.TryParse(r.Cells(3).Value, ""))

                                    ' An existing attachment has its path rebuilt from the current
                                    ' base folder and file name on every save.
                                    Dim ALL As Dat_AllegatiOrdine = ordine.Dat_AllegatiOrdine.Where(Function(c) c.IdAllegato = idallegato).FirstOrDefault
                                    If ALL Is Nothing Then

                                        ALL = New Dat_AllegatiOrdine With {.IdOrdine = idOrdine _
                                                                           , .Percorso = percorsoallegato, .DataCaricamento = datainseallega}
                                        listaallegati.Add(ALL)
                                    Else
                                        With ALL
                                            .IdOrdine = idOrdine
                                            .Percorso = percorsoallegato
                                            .DataCaricamento = datainseallega
                                        End With

                                    End If
                                Next


                                gsdb.Dat_AllegatiOrdine.AddRange(listaallegati)

                                ' ListaInsAllegati holds names of files waiting in foldertemp.
                                ' foldertemp is joined by plain concatenation, so it must already
                                ' end with a separator. A file whose name already exists in the
                                ' order folder stays in foldertemp and is not overwritten. These
                                ' moves happen on the file system, outside the database
                                ' transaction.
                                For Each f As String In ListaInsAllegati
                                    If System.IO.File.Exists(foldertemp & f) Then
                                        Dim dirpathall As String = Path.Combine(ClsCurrent.CurrentAllegatiFilePath(), "Recessi", idOrdine.ToString)
                                        If Not System.IO.File.Exists(Path.Combine(dirpathall, f)) Then
                                            If Not System.IO.Directory.Exists(dirpathall) Then
                                                Directory.CreateDirectory(dirpathall)
                                            End If
                                            File.Move(foldertemp & f, Path.Combine(dirpathall, f))
                                        End If
                                    End If
                                Next
                                ' Cleared here so a later save does not attempt the same moves
                                ' again.
                                ListaInsAllegati.Clear()
                            End If
                            ' Queued movements are added only now, after every row has received
                            ' its key.
                            gsdb.MovimentoMagazzino.AddRange(listamovimenti)
                            ' ListaDelProdotti holds the keys of rows removed from the grid. Each
                            ' row's stock movement is removed before the row itself.
                            For Each v In ListaDelProdotti
                                Dim idProdordine As Integer = v
                                Dim mov = gsdb.MovimentoMagazzino.Where(Function(c) c.IdProdOrdine = idProdordine).FirstOrDefault
                                If mov IsNot Nothing Then
                                    gsdb.MovimentoMagazzino.Remove(mov)
                                End If
                                gsdb.ProdottoOrdine.Remove(gsdb.ProdottoOrdine.Where(Function(c) c.IdProdOrdine = idProdordine).FirstOrDefault)
                            Next
                            ' Removed payments, messages and attachment records are deleted by key
                            ' in the same way.
                            For Each v In ListaDelPagamenti
                                Dim idpagamento As Integer = v
                                gsdb.Pagamento.Remove(gsdb.Pagamento.Where(Function(c) c.idPagamento = idpagamento).FirstOrDefault)
                            Next
                            For Each v In ListaDelMessaggi
                                Dim IdMessaggio As Integer = v
                                gsdb.Dat_MessaggiRecesso.Remove(gsdb.Dat_MessaggiRecesso.Where(Function(c) c.IdMessaggio = IdMessaggio).FirstOrDefault)
                            Next
                            For Each v In ListaDelAllegati
                                Dim IdAllegato As Long = v
                                gsdb.Dat_AllegatiOrdine.Remove(gsdb.Dat_AllegatiOrdine.Where(Function(c) c.IdAllegato = IdAllegato).FirstOrDefault)
                            Next
                            ' Files listed in ListaPercorsoAllegati are deleted from disk here,
                            ' before Commit, and a later rollback does not restore them.
                            For Each f As String In ListaPercorsoAllegati
                                If File.Exists(f) Then
                                    My.Computer.FileSystem.DeleteFile(f)
                                End If
                            Next
                            ListaDelAllegati.Clear()
                            ListaDelMessaggi.Clear()
                            ListaPercorsoAllegati.Clear()

                            ' This SaveChanges writes the pending updates, additions and removals.
                            ' Commit then makes them permanent, together with the earlier per-row
                            ' saves.
                            gsdb.SaveChanges()
                            t.Commit()

                        Catch ex As Exception
                            ' As in the insert branch, the error is passed to the caller after the
                            ' Rollback.
                            t.Rollback()
                            Throw
                        End Try
                    End Using
                End Using

            Else

                Using gsdb = New GSDataModel
                    Using t = gsdb.Database.BeginTransaction()
                        Try

                            ' In the insert branch the header is built and saved first, because
                            ' every child row needs the new idOrdine.
                            Dim ordine As New Ordine

                            ordine.tipologia = tipologia
                            ordine.numero = numFatt
                            ordine.dataOrdine = DataOra
                            ordine.Protocollo = strProtocollo
                            ordine.IdNumDoc = IIf(numerazione = 0, Nothing, numerazione)
                            ordine.imponibile = imponibile
                            ordine.imposta = Imposta
                            ordine.totale = Totale

                            ordine.sconto = ScontoApiede
                            ordine.scontoprodotti = ScontoProdotto
                            ordine.spedizione = SpeseTrasporto
                            ordine.spedizionedocumentata = Spedocumentata
                            ordine.idCliente = idCliente
                            ordine.idIndirizzoFatturazione = idIndFatt
                            ordine.idIndirizzoSpedizione = IIf(idIndSped = 0, Nothing, idIndSped)
                            ' This value is replaced below, where 0 becomes Nothing.
                            ordine.idListino = Listino
                            ordine.note = Note
                            ordine.ImportoSpese = Spese
                            ordine.IdIvaSpese = IIf(IvaSpese = -1, Nothing, IvaSpese)
                            ordine.IdSpese = IIf(Sp = 0, Nothing, Sp)
                            ordine.ImportoDaSaldare = DaPagare
                            ordine.ImportoSaldato = Salda
                            ' The shop reference and idOrdineRelativo are set only when the
                            ' document is created. The update branch does not change them.
                            ordine.id_shop = Utility.ShopdiRiferimento

                            With ordine
                                .idListino = IIf(Listino = 0, Nothing, Listino)
                                .IdSTFattura = IIf(IdSottoTipoFattura = 0, Nothing, IdSottoTipoFattura)
                                .IdTipoDDT = IIf(IdTipoDDT = 0, Nothing, IdTipoDDT)
                                .idOrdineRelativo = IIf(idOrdineRelativo = 0, Nothing, idOrdineRelativo)

                                ' Transport fields follow the same rules as in the update branch.
                                If IBSpedizione Then
                                    If dtSpedizione.Checked Then
                                        .DataOraIniTrasp = DataIniTrasp
                                    Else
                                        .DataOraIniTrasp = Nothing
                                    End If

                                    .peso = PesoLordo
                                    .pesoNetto = PesoNetto
                                    .Annotazioni = Annotazioni
                                    .colli = NumColli
                                    .idVettore = IIf(idVettore = 0, Nothing, idVettore)
                                    .IdCauTras = IIf(IdCausaleTrasp = 0, Nothing, IdCausaleTrasp)
                                    .IdPorto = IIf(IdPorto = 0, Nothing, IdPorto)
                                    .IdApsBeni = IIf(IdAspetto = 0, Nothing, IdAspetto)
                                    .IdIncTras = IIf(IdIncaricoTrasp = 0, Nothing, IdIncaricoTrasp)
                                End If

                                If datasca.Equals(New Date(1900, 1, 1)) = False Then
                                    .DataSca = datasca
                                End If
                                .EsitoRecesso = EsitoRecesso
                                .DataArrivo = IIf(DataArrivo.Equals(New Date(1900, 1, 1)), Nothing, DataArrivo)
                                .TrackSpedizione = Tracking
                                .RecessoRifFattura = FattRif
                            End With

                            ' SaveChanges here makes the database assign idOrdine, which is read
                            ' back just below.
                            gsdb.Ordine.Add(ordine)
                            gsdb.SaveChanges()
                            ' The form field now holds the new key, so a failure after this point
                            ' must restore it (see the Catch below).
                            idOrdine = ordine.idOrdine

                            ' Every grid row becomes a new ProdottoOrdine, whatever its column 0
                            ' holds, since the order did not exist before.
                            For Each r As DataGridViewRow In dgrProdotti.Rows

                                Dim Voce As String = Utility.TryParse(r.Cells(6).Value, "")
                                Dim idRiga As Integer = Utility.TryParse(r.Cells(IndexColFlgMovMagazzino).Value, -1)
                                Dim TipoRiga As Short = Utility.TryParse(r.Cells(IndexColTipoRow).Value, 0)
                                Dim idDDT As Long = Utility.TryParse(r.Cells(IndexColDDT).Value, 0)
                                Dim idProdotto As Long = Utility.TryParse(r.Cells(1).Value, 0)
                                Dim idOrdineOrginarioFattAcconto As Long = Utility.TryParse(r.Cells(IndexOrdineOriginarioFAcconto).Value, 0)
                                Dim idProdOrdCollegato As Integer = Utility.TryParse(r.Cells(IndexProdOrdineAttuale).Value, 0)
                                Dim imp As Decimal = Utility.tryparseDecimal(r.Cells(11).Value, 0)
                                Dim lordo As Decimal = Utility.tryparseDecimal(r.Cells(12).Value, 0)
                                Dim prezzo As Decimal = Utility.tryparseDecimal(r.Cells(8).Value, 0)
                                Dim qta As Decimal = Utility.tryparseDecimal(r.Cells(7).Value, 0)
                                Dim sconto As Decimal = Utility.tryparseDecimal(r.Cells(9).Value, 0)
                                Dim IVA As Decimal = Utility.tryparseDecimal(r.Cells(10).Value, 0)
                                Dim detraibile As Decimal = 100
                                Dim lotto = Nothing
                                Dim scadenza = Nothing
                                Dim SiglaMisura As String = Utility.TryParse(r.Cells(IndexSiglaMisura).Value, "")
                                Dim Riferimento As String = Utility.TryParse(r.Cells(IndexRiferimento).Value, "")
                                Dim conformita As String = Utility.TryParse(r.Cells(IndexConformita).Value, "")
                                Dim idCombinazione As Integer = Utility.TryParse(r.Cells(IndexProdottoAttributo).Value, 0)

                                Dim ProdOrd = New ProdottoOrdine With {.idOrdine = idOrdine, .idProdotto = IIf(idProdotto = 0, Nothing, idProdotto) _
                                                                        , .nome = Voce, .riferimento = Riferimento, .ean = "", .qta = qta _
                                                                        , .prezzo = prezzo, .sconto = sconto, .raee = 0.00, .iva = IVA, .detraibile = detraibile _
                                                                        , .lotto = lotto, .scadenza = scadenza _
                                                                            , .IdDDT = IIf(idDDT = 0, Nothing, idDDT), .IdTipologiaRow = TipoRiga _
                                                                            , .Imponibile = imp, .Lordo = lordo, .IdFatturaDacconto = IIf(idOrdineOrginarioFattAcconto = 0, Nothing, idOrdineOrginarioFattAcconto) _
                                                                            , .IdProdOrdineCollegato = IIf(idProdOrdCollegato = 0, Nothing, idProdOrdCollegato), .SiglaMisura = SiglaMisura _
                                                                            , .DataSca = IIf(datasca.Equals(New Date(1900, 1, 1)), Nothing, datasca), .ConformitaRecesso = conformita _
                                                                            , .Id_Product_Attribute = IIf(idCombinazione = 0, Nothing, idCombinazione)}
                                gsdb.ProdottoOrdine.Add(ProdOrd)
                                ' The per-row save gives the row its key for the movement that
                                ' follows.
                                gsdb.SaveChanges()

                                idmovimento = ProdOrd.IdProdOrdine

                                ' A movement is queued only for flagged rows with a positive
                                ' causale id. Here there is no existing movement to update or
                                ' remove.
                                If idRiga = 1 AndAlso intIdCausale > 0 Then
                                    listamovimenti.Add(New MovimentoMagazzino With {.IdProdOrdine = ProdOrd.IdProdOrdine, .idProdotto = idProdotto _
                                                                                    , .idTipoMovimento = intIdCausale, .data = DataOra, .qta = qta, .lotto = lotto _
                                                                                    , .scadenza = scadenza, .causale = vstrCausale, .segno = blnSegno, .Id_Product_Attribute = idCombinazione _
                                                                                    , .idCliente = idCliente, .idDocumentoVendita = idOrdine, .prezzoVendita = prezzo, .id_shop = Utility.ShopdiRiferimento})
                                End If

                                ' In this branch every non-product row gets a DDT link, because
                                ' all rows are new.
                                If TipoRiga <> RigaDocTypeEntity.Riga Then  'diverso da riga prodotto
                                    gsdb.Ass_DDT_Fatture.Add(New Ass_DDT_Fatture With {.IdDDT = idDDT, .IdFattura = idOrdine})
                                End If

                            Next

                            If IBPagamenti Then
                                ' Each payment row is added as a new Pagamento, using the same
                                ' column layout as the update branch.
                                For Each r As DataGridViewRow In dgrPagamenti.Rows

                                    Dim idPag As Integer = Utility.TryParse(r.Cells(0).Value, 0)
                                    Dim dataPag As Date = Utility.TryParse(r.Cells(3).Value, New Date(1900, 1, 1))
                                    Dim ImportoPag As Decimal = Utility.tryparseDecimal(r.Cells(4).Value, 0.00)
                                    Dim Acconto As Byte = IIf(r.Cells(7).Value = "Si", 1, 0)
                                    Dim IdTipoPag As Integer = Utility.TryParse(r.Cells(8).Value, 0)
                                    Dim NotaPagamento As String = r.Cells(6).Value

                                    Dim pg = New Pagamento With {.idOrdine = idOrdine, .importo = ImportoPag _
                                                             , .data = dataPag, .idTipoPagamento = IdTipoPag, .saldato = Acconto, .note = NotaPagamento}
                                    listapagamenti.Add(pg)

                                Next
                                gsdb.Pagamento.AddRange(listapagamenti)
                            End If
                            If tipologia = PrivateModels.Enum.TipologiaDocumenti.Recesso Then 'Recesso

                                ' Messages are all inserted as new records, with the same columns
                                ' as in the update branch.
                                For Each r As DataGridViewRow In dgrConversazioni.Rows
                                    Dim idMessaggio As Integer = Utility.TryParse(r.Cells(2).Value, 0)
                                    Dim TestoMessaggio As String = Utility.TryParse(r.Cells(4).Value, "")
                                    Dim DataMessaggio As Date = Utility.TryParse(r.Cells(5).Value, New Date(1900, 1, 1, 0, 0, 0))
                                    Dim Email As String = Utility.TryParse(r.Cells(7).Value, "")
                                    Dim DirezioneMess As Short = Utility.TryParse(r.Cells(8).Value, 0)

                                    Dim me1 As New Dat_MessaggiRecesso With {.IdOrdine = idOrdine, .TestoMessaggio = TestoMessaggio _
                                                                        , .DataMessaggio = DataMessaggio, .Email = Email, .DirezioneMess = DirezioneMess}

                                    listamessaggi.Add(me1)

                                Next

                                gsdb.Dat_MessaggiRecesso.AddRange(listamessaggi)
                            End If


                            If dgrAllegati.Rows.Count > 0 Then
                                For Each r As DataGridViewRow In dgrAllegati.Rows

                                    '"ID,idOrdine,Nome,Percorso,DataInserimentoAllegato"
                                    Dim idallegato As Long = Utility.TryParse(r.Cells(0).Value, 0)
                                    Dim datainseallega As Date = Utility.TryParse(r.Cells(4).Value, New Date(1900, 1, 1))
                                    ' ordine.idOrdine equals idOrdine here, so both branches build
                                    ' the same folder path. An attachment of the case a credit note
                                    ' comes from (id > 0) keeps its file where it is.
                                    Dim percorsoallegato As String = If(idallegato > 0, Utility.TryParse(r.Cells(5).Value, ""), Path.Combine(ClsCurrent.CurrentAllegatiFilePath(), "Recessi", ordine.idOrdine.ToString, Utility.TryParse(r.Cells(3).Value, "")))

                                    ' Each attachment row becomes a new record of this document,
                                    ' whatever its id.
                                    Dim ALL As New Dat_AllegatiOrdine With {.IdOrdine = idOrdine _
                                                               , .Percorso = percorsoallegato, .DataCaricamento = datainseallega}

                                    listaallegati.Add(ALL)

                                Next


                                gsdb.Dat_AllegatiOrdine.AddRange(listaallegati)

                                ' Files are moved under the same rules as in the update branch,
                                ' now into the folder named after the new id.
                                For Each f As String In ListaInsAllegati
                                    If System.IO.File.Exists(foldertemp & f) Then
                                        Dim dirpathall As String = Path.Combine(ClsCurrent.CurrentAllegatiFilePath(), "Recessi", idOrdine.ToString)
                                        If Not System.IO.File.Exists(Path.Combine(dirpathall, f)) Then
                                            If Not System.IO.Directory.Exists(dirpathall) Then
                                                Directory.CreateDirectory(dirpathall)
                                            End If
                                            File.Move(foldertemp & f, Path.Combine(dirpathall, f))
                                        End If

                                    End If
                                Next
                                ListaInsAllegati.Clear()
                            End If

                            gsdb.MovimentoMagazzino.AddRange(listamovimenti)

                            ' Nothing written in this branch, the header included, stays in the
                            ' database unless this Commit is reached.
                            gsdb.SaveChanges()
                            t.Commit()

                        Catch ex As Exception
                            ' With idOrdine back at its earlier value, a retry of the save takes
                            ' the insert path again instead of updating a key that was rolled
                            ' back.
                            idOrdine = vordineoriginale
                            t.Rollback()
                            Throw
                        End Try
                    End Using
                End Using
            End If

            ' Reloads payment and withdrawal details for idOrdine, which now holds the saved
            ' document's key in both branches.
            If IBStampa Then
                LoadDettagliPagamenti(idOrdine, False)
                LoadDettagliRecesso()

            End If
            ' Reached only after a committed insert or update.
            salvato = True

            ' The pending-deletion and pending-file lists are emptied so the next save starts with
            ' no queued work.
            ListaDelProdotti.Clear()
            ListaDelPagamenti.Clear()
            ListaDelAllegati.Clear()
            ListaInsAllegati.Clear()
            ListaPercorsoAllegati.Clear()

            ' My.Forms gives the default instances of the list forms. Their grids are reloaded so
            ' they show the saved document.
            My.Forms.FrmEleDocAttivi.LoadGriglia()
            My.Forms.FrmEleDocTrasporto.LoadGriglia()
            My.Forms.FrmElePagamenti.LoadGriglia()

            ' Product data is reloaded after every successful save.
            Utility.RefreshProdotti()

            Return True
        Catch ex As Exception
            ' Any failure, including the rethrow after a rollback, leaves salvato unchanged and
            ' reaches the caller as an exception.
            Throw ex
        End Try
    End Function
#End Region

End Class
