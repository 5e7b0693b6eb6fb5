' Saves the document being edited in this form as one Ordine record, together with its
' ProdottoOrdine, Pagamento, MovimentoMagazzino, Log_MovimentiMagazzino and Ass_DDT_Fatture rows,
' all inside a single serializable transaction. A positive idOrdine selects the update path: it
' edits the stored entities in place and applies the deletions queued in ListaDelProdotti,
' ListaDelPagamenti and ListaDelDDT. Otherwise a new Ordine is inserted and idOrdine takes its
' generated key. Both paths first call RepoOrdini.ValidaProgressivo and let the user stop on a
' clash, and only NotadiCredito and Ordine documents produce stock movements. After the commit,
' orders may push their state to the e-commerce plugin and record a state-change action, the
' deletion lists are cleared and the listing forms are reloaded.
Imports System.Linq.Expressions
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Controls
Imports DevComponents.DotNetBar.TabStrip
Imports FluentValidation
Imports FluentValidation.Results
Imports GestionaleSempliceDataModels
Imports ZalmeLia
Imports GSModel
Imports License
Imports ServiceManager
Imports SupportUtility
Imports System.Data.Entity
Imports GSBLL
Imports DevComponents.Editors.DateTimeAdv
Imports DevComponents.Editors
Imports GSPInterface

Partial Public Class Fattura
    Inherits DevComponents.DotNetBar.Office2007Form

#Region "Metodi Privati"
    ''' <summary>
    ''' Returns True after a successful save and False when validation fails. It returns Nothing,
    ''' which a Boolean caller reads as False, when the user declines at the progressive warning;
    ''' database errors are rethrown. IBStampa only decides whether payments and details are
    ''' reloaded from the database afterwards. The member field salvato follows the True/False
    ''' outcomes, but the Nothing exit leaves it unchanged.
    ''' </summary>
    Private Function SalvaModifiche(ByVal IBStampa As Boolean)

        ' The required-field check runs before any control is read or any database work starts; a
        ' failure marks salvato False and stops here.
        If DatiObbligatoriFattura() = False Then
            salvato = False
            Return False
        End If

        ' The payment grid is checked only when the form shows payments; with IBPagamenti off,
        ' ControllaPagamenti is skipped and so are both payment loops further down.
        If IBPagamenti = True Then
            If Not ControllaPagamenti() Then
                salvato = False
                Return False
            End If
        End If

        Try
            ' Amounts are parsed back from the display labels and text boxes, so what is saved is
            ' exactly what those controls show at this moment; unparsable text becomes 0.
            Dim importoDaSaldare As Decimal = Utility.tryparseDecimal(lblDaSaldare.Text, 0)

            ' A combo with no selection gives 0. Later, 0 becomes null for the shipping address
            ' but is stored as read for the customer and the billing address.
            Dim idCliente As Integer = Utility.TryParse(cboCliente.SelectedValue, 0)
            Dim idIndirizzoFatturazione As Integer = Utility.TryParse(cboIndirizzoFatturazione.SelectedValue, 0)
            Dim idIndirizzoSpedizione As Integer = Utility.TryParse(cboIndirizzoDestinazione.SelectedValue, 0)

            ' The day comes from the picker while the time comes from the clock. For example,
            ' picker day 10 with the clock at 14:05:09 gives day 10 at 14:05:09.
            Dim dataOrdine As New Date(dtpData.Value.Year, dtpData.Value.Month, dtpData.Value.Day, Date.Now.Hour, Date.Now.Minute, Date.Now.Second)

            ' This number is the progressive checked by ValidaProgressivo and embedded in
            ' Protocollo.
            Dim numeroOrdine As Integer = Utility.TryParse(txtNumeroFattura.Text, 0)
            ' IdNumDoc and idListino are Int16; 0 stands for none and is written as null further
            ' down.
            Dim IdNumDoc As Int16 = Utility.TryParse(cboNumerazione.SelectedValue, 0)
            Dim idListino As Int16 = Utility.TryParse(cboListino.SelectedValue, 0)

            Dim ImportoSpese As Decimal = Utility.tryparseDecimal(txt_importoSpese.Text, 0)
            ' Unlike the other ids this defaults to -1, and only -1 is turned into null at save
            ' time, so a selected value of 0 is stored as 0.
            Dim IdIvaSpese As Integer = Utility.TryParse(CboIvaSpese.SelectedValue, -1)
            Dim IdSpese As Int16 = Utility.TryParse(CboSpese.SelectedValue, 0)
            ' importoSaldato and importoDaSaldare are saved as displayed, not recomputed from the
            ' payment rows.
            Dim importoSaldato As Decimal = Utility.tryparseDecimal(lblSaldato.Text, 0)

            Dim imponibile As Decimal = Utility.tryparseDecimal(txtTotaleImponibile.Text, 0)
            Dim Imposta As Decimal = Utility.tryparseDecimal(txtTotaleIva.Text, 0)
            Dim totale As Decimal = Utility.tryparseDecimal(txtTotaleFattura.Text, 0)

            ' These four values are fixed at 0/False, yet they still overwrite the matching header
            ' columns on every save.
            Dim spedizione As Integer = 0
            Dim spedizioneDocumentata As Boolean = False
            Dim sconto As Integer = 0
            Dim scontoProdotti As Integer = 0
            ' Free texts default to an empty string, so RifeOrdine and Annotazioni are never
            ' written as null.
            Dim RiferimentoWebOrder As String = Utilities.TryParse(txt_RifWeb.Text, "")
            Dim Annotazioni As String = Utility.TryParse(txtAnnotazioni.Text, "")


            Dim RegimeCauzionMinIVA As Byte

            ' The setting is read on every save; its value reaches IdRegime only when
            ' Chk_RegimeMinimi is checked, otherwise IdRegime is cleared to null.
            Dim ImpostazioneRegimeCauzionMin = New Setting("ABIREGCONMIN")
            RegimeCauzionMinIVA = Utility.TryParse(ImpostazioneRegimeCauzionMin.getValore(), 0)
            Dim idVettore As Integer = 0
            Dim IdTipoDDTinFAtt As Int16 = 0
            Dim IdCauTras As Int16 = 0
            Dim IdPorto As Int16 = 0
            Dim IdApsBeni As Int16 = 0
            Dim IdIncTras As Int16 = 0
            Dim peso As Decimal = 0
            Dim pesoNetto As Decimal = 0
            Dim Colli As Integer = 0
            Dim TrackSpedizione As String
            ' The value 1900-01-01 marks "no due date". Only the Ordine branch replaces it, and
            ' every later use compares against this same value before writing DataSca.
            Dim DataScadenza As New Date(1900, 1, 1)

            ' DataArrivo is a non-nullable Date, so assigning Nothing to it below gives the type's
            ' default value rather than null; what reaches the database is decided later by
            ' dtDataArrivo.Checked.
            Dim dataOraSpedizione, DataArrivo As Date

            ' Transport values are read only when the shipping section is enabled. Otherwise they
            ' keep their zero/empty defaults, and on update the stored transport columns stay
            ' untouched.
            If IBSpedizione = True Then
                ' Unlike dataOrdine, the start of transport keeps the picker's own hour, minute
                ' and second.
                dataOraSpedizione = New Date(dtSpedizione.Value.Year, dtSpedizione.Value.Month, dtSpedizione.Value.Day, dtSpedizione.Value.Hour, dtSpedizione.Value.Minute, dtSpedizione.Value.Second)
                idVettore = Utility.TryParse(cboVettore.SelectedValue, 0)
                IdCauTras = Utility.TryParse(cboCausaleTrasp.SelectedValue, 0)
                IdApsBeni = Utility.TryParse(CboAspetto.SelectedValue, 0)
                IdIncTras = Utility.TryParse(CboIncaricato.SelectedValue, 0)
                IdPorto = Utility.TryParse(CboPorto.SelectedValue, 0)
                peso = Utility.tryparseDecimal(txtPesoLordo.Text, 0)
                pesoNetto = Utility.tryparseDecimal(txtPesoNetto.Text, 0)
                Colli = Utility.TryParse(txtColli.Text, 0)
                If pnlDataArrivo.Visible Then
                    ' Arrival keeps only the day, with the time at midnight.
                    DataArrivo = New Date(dtDataArrivo.Value.Year, dtDataArrivo.Value.Month, dtDataArrivo.Value.Day)
                Else
                    DataArrivo = Nothing
                End If
                ' TrackSpedizione is assigned only in this branch and read only under
                ' IBSpedizione, so a hidden tracking panel stores a null tracking code.
                If pnlTracking.Visible Then
                    TrackSpedizione = Utility.TryParse(txtTracking.Text, "")
                Else
                    TrackSpedizione = Nothing
                End If
            End If
            ' The transport document type is captured only for DocumentodiTrasporto with its panel
            ' visible; in every other case IdTipoDDT is saved as null.
            If tipologia = PrivateModels.Enum.TipologiaDocumenti.DocumentodiTrasporto Then
                If pnl_tipodoctrasporto.Visible Then
                    IdTipoDDTinFAtt = Utility.TryParse(cboTipoDocTrasporto.SelectedValue, 0)
                End If
            End If
            ' An empty note is stored as null rather than an empty string; IIf makes note an
            ' Object.
            Dim note = IIf(txtNote.Text <> "", txtNote.Text, Nothing)


            Dim causale As String = ""
            ' idTipoMovimento stays -1 unless the Select Case sets it, and -1 turns off every
            ' stock movement, so only NotadiCredito and Ordine documents create MovimentoMagazzino
            ' rows. Segno keeps its default False for all other types.
            Dim idTipoMovimento As Integer = -1
            Dim IdProdOrdine As Integer = 0
            Dim IdStOrdineImport As Int16 = 0

            Dim Segno As Boolean
            Dim NumOrdine As String = ""

            ' Protocollo is the number, a slash, the year of dataOrdine, then the series text
            ' shown in cboNumerazione. For example, number 15 in year Y with series text B gives
            ' 15/YB.
            Select Case tipologia
                Case PrivateModels.Enum.TipologiaDocumenti.FatturadiVendita, PrivateModels.Enum.TipologiaDocumenti.RicevutaFiscale ' Fattura di vendita, Ricevuta fiscale
                    NumOrdine = numeroOrdine.ToString & "/" & dataOrdine.Year.ToString & cboNumerazione.Text
                Case PrivateModels.Enum.TipologiaDocumenti.DocumentodiTrasporto 'documento di trasporto
                    NumOrdine = numeroOrdine.ToString & "/" & dataOrdine.Year.ToString & cboNumerazione.Text
                Case PrivateModels.Enum.TipologiaDocumenti.NotadiCredito ' Nota di credito
                    ' Segno is True for credit notes and False for type 7; the sign of both
                    ' the stock movement and the log entry follows it.
                    Segno = True
                    idTipoMovimento = 1
                    NumOrdine = numeroOrdine.ToString & "/" & dataOrdine.Year.ToString & cboNumerazione.Text
                Case PrivateModels.Enum.TipologiaDocumenti.Ordine
                    Segno = False
                    idTipoMovimento = 1
                    ' The state is the Key of the selected item, so CboStatoOrdine must hold
                    ' KeyPairValues(Of Int16) items with one selected. The delivery date picker
                    ' fills DataScadenza only here, which is why only orders replace the 1900
                    ' marker.
                    IdStOrdineImport = CType(CboStatoOrdine.SelectedItem, GSModel.KeyPairValues(Of Int16)).Key
                    DataScadenza = New Date(dtDataConsegna.Value.Year, dtDataConsegna.Value.Month, dtDataConsegna.Value.Day)
                    ' Orders leave out the slash and the year: number 15 with series text B gives
                    ' 15B.
                    NumOrdine = numeroOrdine.ToString & cboNumerazione.Text
                Case PrivateModels.Enum.TipologiaDocumenti.Preventivo ' Preventivo
                    NumOrdine = numeroOrdine.ToString & "/" & dataOrdine.Year.ToString & cboNumerazione.Text
            End Select

            ' Stock movements, new payments and log entries are queued here and added to the
            ' context in bulk just before the final SaveChanges.
            Dim listaMovimentoMagazzino As New List(Of GestionaleSempliceDataModels.MovimentoMagazzino)
            Dim listPagamento As New List(Of GestionaleSempliceDataModels.Pagamento)
            Dim ListMovimentiMagazzinoLog As New List(Of GestionaleSempliceDataModels.Log_MovimentiMagazzino)


            ' The original id is kept so the insert path can restore idOrdine if the transaction
            ' fails after idOrdine was set to the new key.
            Dim IdFattDaSalvare As Integer = idOrdine

            ' Used only to look up each product's unit of measure by its code.
            Dim repoProdotti As New GestionaleSempliceDataModels.RepoProdotti

            ' A positive idOrdine means the document already exists and its stored entities are
            ' edited; zero or less takes the insert path in the Else branch.
            If idOrdine > 0 Then
                Using dbTransaction = New GestionaleSempliceDataModels.GSDataModel

                    ' Serializable isolation holds the progressive check and all writes in one
                    ' isolated unit; every SaveChanges below stays uncommitted until trans.Commit.
                    Using trans As DbContextTransaction = dbTransaction.Database.BeginTransaction(Data.IsolationLevel.Serializable)
                        Try
                            ' A False result is only a warning. Yes saves anyway; No rolls back,
                            ' disposes the context and leaves the function with Nothing, with
                            ' salvato unchanged.
                            Dim ValidaOk = GestionaleSempliceDataModels.RepoOrdini.ValidaProgressivo(dbTransaction, numeroOrdine, idOrdine, tipologia, dataOrdine, IdNumDoc, NumeraSeparatamenteNCF)

                            If ValidaOk = False Then
                                Dim msgResult = MessageBox.Show("Attenzione!" & vbCrLf & _
                                                                "il progressivo del documento è già presente oppure il binomio inserito (data/progressivo) non è coerente con i documenti già presenti." & vbCrLf & _
                                                                "Sei sicuro di voler continuare?", projectName, MessageBoxButtons.YesNo, MessageBoxIcon.Warning)

                                If msgResult = Windows.Forms.DialogResult.No Then
                                    trans.Rollback()
                                    Exit Function
                                End If
                            End If

                            ' The stored header is loaded and edited in place. The code that
                            ' follows assumes it exists and uses its collections ProdottoOrdine1,
                            ' MovimentoMagazzino and Pagamento to match grid rows to stored rows.
                            Dim DaModificare = (From c In dbTransaction.Ordine
                                                Where c.idOrdine = idOrdine
                                                Select c).FirstOrDefault

                            DaModificare.tipologia = tipologia
                            ' Each IIf maps the field's "none" value (0 here) to Nothing so the
                            ' column is written as null.
                            DaModificare.IdSTFattura = IIf(IdSottoTipoFattura = 0, Nothing, IdSottoTipoFattura)
                            DaModificare.dataOrdine = dataOrdine
                            DaModificare.numero = numeroOrdine
                            DaModificare.Protocollo = NumOrdine
                            DaModificare.IdNumDoc = IIf(IdNumDoc = 0, Nothing, IdNumDoc)
                            DaModificare.imponibile = imponibile
                            DaModificare.imposta = Imposta
                            DaModificare.totale = totale
                            DaModificare.sconto = sconto
                            DaModificare.scontoprodotti = scontoProdotti
                            DaModificare.spedizione = spedizione
                            DaModificare.spedizionedocumentata = spedizioneDocumentata
                            DaModificare.idCliente = idCliente
                            DaModificare.idIndirizzoFatturazione = idIndirizzoFatturazione
                            ' A shipping address of 0 becomes null, unlike the billing address,
                            ' which is stored as read.
                            DaModificare.idIndirizzoSpedizione = IIf(idIndirizzoSpedizione = 0, Nothing, idIndirizzoSpedizione)
                            DaModificare.idListino = IIf(idListino = 0, Nothing, idListino)
                            DaModificare.note = note
                            DaModificare.ImportoSpese = ImportoSpese
                            DaModificare.IdIvaSpese = IIf(IdIvaSpese = -1, Nothing, IdIvaSpese)
                            DaModificare.IdSpese = IIf(IdSpese = 0, Nothing, IdSpese)
                            DaModificare.ImportoDaSaldare = importoDaSaldare
                            DaModificare.ImportoSaldato = importoSaldato
                            DaModificare.IdTipoDDT = IIf(IdTipoDDTinFAtt = 0, Nothing, IdTipoDDTinFAtt)
                            DaModificare.IdRegime = IIf(Chk_RegimeMinimi.Checked, RegimeCauzionMinIVA, Nothing)
                            ' DataSca is overwritten only when a real due date was read; for
                            ' documents other than Ordine the stored value is left as it is.
                            If DataScadenza.Equals(New Date(1900, 1, 1)) = False Then
                                DaModificare.DataSca = DataScadenza
                            End If
                            ' The order state is written only while its panel is visible, so
                            ' saving with the panel hidden keeps the stored state.
                            If Pnl_StatoOrdine.Visible Then
                                DaModificare.IdStOrdineImport = IdStOrdineImport
                            End If

                            ' RifeOrdine is overwritten on every save, unlike the transport
                            ' columns below.
                            DaModificare.RifeOrdine = RiferimentoWebOrder
                            ' Transport columns change only when IBSpedizione is on. Inside this
                            ' block, each date picker's Checked flag chooses between the picked
                            ' value and null.
                            If IBSpedizione Then
                                If dtSpedizione.Checked = True Then
                                    DaModificare.DataOraIniTrasp = dataOraSpedizione
                                Else
                                    DaModificare.DataOraIniTrasp = Nothing
                                End If
                                If dtDataArrivo.Checked = True Then
                                    DaModificare.DataArrivo = DataArrivo
                                Else
                                    DaModificare.DataArrivo = Nothing
                                End If

                                ' Weights, colli, annotations and tracking belong to the shipping
                                ' block, so they keep their stored values when IBSpedizione is
                                ' off.
                                DaModificare.peso = peso
                                DaModificare.pesoNetto = pesoNetto
                                DaModificare.Annotazioni = Annotazioni
                                DaModificare.colli = Colli
                                DaModificare.TrackSpedizione = TrackSpedizione
                                DaModificare.idVettore = IIf(idVettore = 0, Nothing, idVettore)
                                DaModificare.IdCauTras = IIf(IdCauTras = 0, Nothing, IdCauTras)
                                DaModificare.IdPorto = IIf(IdPorto = 0, Nothing, IdPorto)
                                DaModificare.IdApsBeni = IIf(IdApsBeni = 0, Nothing, IdApsBeni)
                                DaModificare.IdIncTras = IIf(IdIncTras = 0, Nothing, IdIncTras)
                            End If


                            ' ListaDelDDT holds the transport document ids queued for unlinking;
                            ' each one deletes this document's association with that DDT. The
                            ' deletion runs before the row loop, whose per-row SaveChanges also
                            ' flushes these removals.
                            For Each i In ListaDelDDT
                                dbTransaction.Ass_DDT_Fatture.Remove(dbTransaction.Ass_DDT_Fatture.Where(Function(c) c.IdDDT = i AndAlso c.IdFattura = idOrdine).FirstOrDefault())
                            Next
                            ' Columns are read by position: 0 is the stored row key (0 for unsaved
                            ' rows), 1 the product code, 6 the description, 7 quantity, 8 unit
                            ' price, 9 discount, 10 VAT rate, 11 and 12 the net and VAT-inclusive
                            ' amounts. Other columns use the form's Index* fields.
                            For Each row As DataGridViewRow In dgrProdotti.Rows
                                Dim prgK As Integer = Utility.TryParse(row.Cells(0).Value, 0)
                                Dim riferimento = Utility.TryParse(row.Cells(6).Value, "")


                                ' An unreadable flag becomes -1, which never passes the "= 1" test
                                ' below, so such a row never creates a stock movement.
                                Dim FlgMovMagaz As Integer = Utility.TryParse(row.Cells(IndexColFlgMovMagazzino).Value, -1)
                                Dim iDFattAcconto As Long = Utility.TryParse(row.Cells(IndexOrdineOriginarioFAcconto).Value, 0)
                                Dim IdProdottoOrdine As Integer = Utility.TryParse(row.Cells(IndexProdOrdineAttuale).Value, 0)
                                Dim IdDdt As Long = Utility.TryParse(row.Cells(IndexColDDT).Value, 0)

                                ' Codice 0 marks a row with no product: idProdotto becomes null
                                ' and no unit of measure is looked up.
                                Dim Codice As Long = Utility.TryParse(row.Cells(1).Value, 0)
                                Dim TipoRow As Int16 = Utility.TryParse(row.Cells(IndexColTipoRow).Value, 0)

                                ' Each numeric cell is read twice: the parsed number supplies the
                                ' value and the raw string decides null. In VB an empty or Nothing
                                ' string equals "", so a blank cell is saved as null, while
                                ' unparsable text is saved as 0.
                                Dim BasePrezzo As Decimal = Utility.tryparseDecimal(row.Cells(11).Value, 0)
                                Dim StringaBasePrezzo As String = row.Cells(11).Value
                                Dim BasePrezzoIvato As Decimal = Utility.tryparseDecimal(row.Cells(12).Value, 0)
                                Dim StringaBasePrezzoIvato As String = row.Cells(12).Value

                                Dim Qta As Decimal = Utility.tryparseDecimal(row.Cells(7).Value, 0)
                                Dim StringQta As String = row.Cells(7).Value

                                Dim PrezzoUnitario As Decimal = Utility.tryparseDecimal(row.Cells(8).Value, 0)
                                Dim StringaPrezzoUnitario As String = row.Cells(8).Value

                                Dim ScontoNum As Decimal = Utility.tryparseDecimal(row.Cells(9).Value, 0)
                                Dim StringaScontoNum As String = row.Cells(9).Value

                                ' TipoSconto decides where the discount goes: "%" fills sconto,
                                ' "€" fills ImportoSconto, and any other value leaves both null.
                                Dim TipoSconto As String = row.Cells(IndexTipoSconto).Value
                                Dim AliqIva As Decimal = Utility.tryparseDecimal(row.Cells(10).Value, 0)

                                Dim StringaAliqIva As String = row.Cells(10).Value
                                Dim PrezzoLordo As Decimal
                                ' Detraibile is always 100 and lot and expiry are always Nothing
                                ' here, so those row columns are reset on every save.
                                Dim Detraibile As Integer = 100

                                Dim LottoProdotto As Object = Nothing
                                Dim ScadenzaProdotto As Object = Nothing

                                Dim UnMis As String = ""
                                Dim RiferimentoProd As String = Utility.TryParse(row.Cells(IndexRiferimento).Value, "")
                                Dim ProdottoAttr As Integer = Utility.TryParse(row.Cells(IndexProdottoAttributo).Value, 0)
                                ' Without a VAT rate the gross price equals the unit price.
                                ' Otherwise it is price × (100 + rate) / 100: 10 at rate 22 gives
                                ' 12.2, which then passes through Utility.EuroOut with "2".
                                If StringaAliqIva = "" Then
                                    PrezzoLordo = PrezzoUnitario
                                Else
                                    PrezzoLordo = Utility.EuroOut((PrezzoUnitario * (100 + AliqIva) / 100), "2")
                                End If

                                ' Rows without a product code keep an empty unit of measure.
                                If Codice > 0 Then
                                    UnMis = repoProdotti.getUnitadiMisura(Codice)
                                End If

                                ' Rows are matched by stored key within this document's own rows;
                                ' key 0, or a key not belonging to this document, matches nothing
                                ' and is inserted as new.
                                Dim ProdAdaggiorno = (From Riga As ProdottoOrdine In DaModificare.ProdottoOrdine1
                                                      Where Riga.IdProdOrdine = prgK
                                                      Select Riga).FirstOrDefault

                                If ProdAdaggiorno Is Nothing Then
                                    'Nell'insert non conta l'associazione manuale delle unità di misura, vuol dire che le sto inserendo ex novo e quindi non c'è scorporo

                                    Dim ins As New GestionaleSempliceDataModels.ProdottoOrdine
                                    ' A new row gets every field, including idProdotto, IdDDT,
                                    ' IdTipologiaRow, IdFatturaDacconto, IdProdOrdineCollegato and
                                    ' Id_Product_Attribute. The update branch never changes those
                                    ' fields afterwards.
                                    ins.idOrdine = idOrdine
                                    ins.idProdotto = IIf(Codice = 0, Nothing, Codice)
                                    ins.nome = riferimento

                                    ins.riferimento = RiferimentoProd
                                    ins.ean = ""
                                    ' An empty quantity cell gives null, "3" gives 3 and
                                    ' unparsable text gives 0.
                                    ins.qta = IIf(StringQta = "", Nothing, Qta)

                                    ins.prezzo = IIf(StringaPrezzoUnitario = "", Nothing, PrezzoUnitario)
                                    ins.PrezzoLordo = IIf(StringaPrezzoUnitario = "", Nothing, PrezzoLordo)
                                    ' For example, "%" with discount cell "10" gives sconto 10 and
                                    ' ImportoSconto null, while "€" with the same cell gives the
                                    ' reverse.
                                    ins.sconto = IIf(TipoSconto = "%", IIf(StringaScontoNum = "", Nothing, ScontoNum), Nothing)
                                    ins.ImportoSconto = IIf(TipoSconto = "€", IIf(StringaScontoNum = "", Nothing, ScontoNum), Nothing)
                                    ins.raee = 0
                                    ins.iva = IIf(StringaAliqIva = "", Nothing, AliqIva)
                                    ins.detraibile = Detraibile
                                    ins.lotto = LottoProdotto
                                    ins.scadenza = ScadenzaProdotto
                                    ins.IdDDT = IIf(IdDdt = 0, Nothing, IdDdt)
                                    ins.IdTipologiaRow = TipoRow
                                    ins.Imponibile = IIf(StringaBasePrezzo = "", Nothing, BasePrezzo)
                                    ins.Lordo = IIf(StringaBasePrezzoIvato = "", Nothing, BasePrezzoIvato)
                                    ins.IdFatturaDacconto = IIf(iDFattAcconto = 0, Nothing, iDFattAcconto)
                                    ins.IdProdOrdineCollegato = IIf(IdProdottoOrdine = 0, Nothing, IdProdottoOrdine)
                                    ins.SiglaMisura = UnMis
                                    ' New rows inherit the header's due date, or null when no
                                    ' order due date was read.
                                    ins.DataSca = IIf(DataScadenza.Equals(New Date(1900, 1, 1)), Nothing, DataScadenza)
                                    ins.Id_Product_Attribute = IIf(ProdottoAttr = 0, Nothing, ProdottoAttr)
                                    ProdAdaggiorno = ins
                                    dbTransaction.ProdottoOrdine.Add(ProdAdaggiorno)


                                Else
                                    Dim mod1 = ProdAdaggiorno
                                    'Non modifico accorpando ma modifico riga per riga
                                    mod1.nome = riferimento

                                    mod1.riferimento = RiferimentoProd
                                    mod1.ean = ""
                                    mod1.qta = IIf(StringQta = "", Nothing, Qta)

                                    mod1.prezzo = IIf(StringaPrezzoUnitario = "", Nothing, PrezzoUnitario)
                                    mod1.PrezzoLordo = IIf(StringaPrezzoUnitario = "", Nothing, PrezzoLordo)
                                    mod1.sconto = IIf(TipoSconto = "%", IIf(StringaScontoNum = "", Nothing, ScontoNum), Nothing)
                                    mod1.ImportoSconto = IIf(TipoSconto = "€", IIf(StringaScontoNum = "", Nothing, ScontoNum), Nothing)

                                    mod1.raee = 0
                                    mod1.iva = IIf(StringaAliqIva = "", Nothing, AliqIva)
                                    mod1.detraibile = Detraibile
                                    mod1.lotto = LottoProdotto
                                    mod1.scadenza = ScadenzaProdotto

                                    mod1.Imponibile = IIf(StringaBasePrezzo = "", Nothing, BasePrezzo)
                                    mod1.Lordo = IIf(StringaBasePrezzoIvato = "", Nothing, BasePrezzoIvato)
                                    mod1.SiglaMisura = UnMis
                                    ' A row's due date is refreshed only when the document is not
                                    ' flagged WebOrder and a due date exists; otherwise the stored
                                    ' row date stays.
                                    If WebOrder = False Then
                                        If DataScadenza.Equals(New Date(1900, 1, 1)) = False Then
                                            mod1.DataSca = DataScadenza
                                        End If
                                    End If


                                End If

                                ' Saving after each row gives a new row its generated IdProdOrdine
                                ' before the stock movement links to it. It also flushes the
                                ' header edits and DDT unlinks made so far, still inside the
                                ' transaction.
                                dbTransaction.SaveChanges()

                                IdProdOrdine = ProdAdaggiorno.IdProdOrdine

                                ' Only rows flagged 1 on a NotadiCredito or Ordine document, the
                                ' two types with idTipoMovimento 1, touch stock.
                                If (FlgMovMagaz = 1 AndAlso idTipoMovimento > -1) Then
                                    ' The existing movement is found through the header's
                                    ' collection by row key. A new movement is queued in
                                    ' listaMovimentoMagazzino rather than added at once.
                                    Dim LaRigaDaModificare = DaModificare.MovimentoMagazzino.Where(Function(c) c.IdProdOrdine = IdProdOrdine).FirstOrDefault
                                    If LaRigaDaModificare Is Nothing Then

                                        Dim MMagazzino As New GestionaleSempliceDataModels.MovimentoMagazzino
                                        MMagazzino.IdProdOrdine = IdProdOrdine
                                        MMagazzino.idProdotto = Codice
                                        MMagazzino.idTipoMovimento = Nothing
                                        MMagazzino.data = dataOrdine
                                        MMagazzino.qta = Qta
                                        MMagazzino.scadenza = ScadenzaProdotto
                                        MMagazzino.causale = causale
                                        MMagazzino.segno = Segno
                                        MMagazzino.idCliente = idCliente
                                        MMagazzino.idDocumentoVendita = idOrdine
                                        MMagazzino.prezzoVendita = PrezzoUnitario
                                        MMagazzino.Id_Product_Attribute = ProdottoAttr
                                        MMagazzino.DesMovimento = riferimento
                                        ' Movements, logs and payments inherit the header's
                                        ' id_shop, not the current shop setting.
                                        MMagazzino.id_shop = DaModificare.id_shop
                                        listaMovimentoMagazzino.Add(MMagazzino)


                                        ' A new movement logs the whole quantity through
                                        ' Convert.ToInt32, which rounds halves to even: 2.5 gives
                                        ' 2 and 3.5 gives 4.
                                        If ProdAdaggiorno.FlgOrdineOnline = 0 Then
                                            'Inserisco nel Log solo se è un ordine fatto dalla web app
                                            ListMovimentiMagazzinoLog.Add(New GestionaleSempliceDataModels.Log_MovimentiMagazzino With {.id_product = Codice, .id_product_attribute = ProdottoAttr, .id_shop = DaModificare.id_shop, .DataMov = Date.Now, .quantity = Convert.ToInt32(Qta), .segno = Utility.BoolToByte(Segno, 0)})
                                        End If
                                    Else

                                        Dim diff As Integer = 0
                                        ' For an existing movement only the change is logged.
                                        ' Stored 5 with grid 8 logs 3, grid 3 logs -2, and an
                                        ' unchanged quantity logs nothing. This branch logs
                                        ' without checking FlgOrdineOnline.
                                        diff = Convert.ToInt32((Qta - LaRigaDaModificare.qta).Value)


                                        Dim MMagazzino As GestionaleSempliceDataModels.MovimentoMagazzino
                                        ' The tracked entity is edited in place, so the final
                                        ' SaveChanges writes it without an Add.
                                        MMagazzino = LaRigaDaModificare
                                        MMagazzino.idProdotto = Codice
                                        MMagazzino.idTipoMovimento = Nothing
                                        MMagazzino.data = dataOrdine
                                        MMagazzino.qta = Qta
                                        MMagazzino.scadenza = ScadenzaProdotto
                                        MMagazzino.causale = causale
                                        MMagazzino.segno = Segno
                                        MMagazzino.idCliente = idCliente
                                        MMagazzino.idDocumentoVendita = idOrdine
                                        MMagazzino.prezzoVendita = PrezzoUnitario
                                        MMagazzino.Id_Product_Attribute = ProdottoAttr
                                        MMagazzino.DesMovimento = riferimento
                                        MMagazzino.id_shop = DaModificare.id_shop
                                        If diff <> 0 Then
                                            ListMovimentiMagazzinoLog.Add(New GestionaleSempliceDataModels.Log_MovimentiMagazzino With {.id_product = Codice, .id_product_attribute = ProdottoAttr, .id_shop = DaModificare.id_shop, .DataMov = Date.Now, .quantity = diff, .segno = Utility.BoolToByte(Segno, 0)})
                                        End If

                                    End If

                                End If

                                ' A row that is neither type 1 nor type 5, on a document that is
                                ' not a credit note, gets linked to its transport
                                ' document. On update only new rows (key 0) are linked, because
                                ' existing links are kept.
                                If Not (TipoRow = RigaDocTypeEntity.Riga Or TipoRow = RigaDocTypeEntity.TestoLibero) And Not tipologia = PrivateModels.Enum.TipologiaDocumenti.NotadiCredito Then


                                    'Ho un DdT
                                    If prgK = 0 Then
                                        'Insert
                                        Dim ass = New GestionaleSempliceDataModels.Ass_DDT_Fatture
                                        ' IdDdt is taken from the row's DDT column and stored as
                                        ' read, 0 included.
                                        ass.IdDDT = IdDdt
                                        ass.IdFattura = idOrdine
                                        dbTransaction.Ass_DDT_Fatture.Add(ass)
                                    End If

                                End If

                            Next
                            ' Payment columns: 0 is the id (0 when new), 3 the date (1900-01-01
                            ' when unreadable), 4 the amount, 6 the note, 7 the settled flag and 8
                            ' the payment type.
                            If IBPagamenti = True Then
                                For Each row As DataGridViewRow In dgrPagamenti.Rows
                                    Dim idPagamento As Integer = Utility.TryParse(row.Cells(0).Value, 0)
                                    Dim dataPag As Date = Utility.TryParse(row.Cells(3).Value, New Date(1900, 1, 1))
                                    Dim importoPag As Decimal = Utility.tryparseDecimal(row.Cells(4).Value, 0)
                                    ' Only the exact text "Si" counts as settled; anything else,
                                    ' including an empty cell, gives 0.
                                    Dim saldato As Byte = IIf(row.Cells(7).Value = "Si", 1, 0)
                                    Dim idTipoPag As Integer = Utility.TryParse(row.Cells(8).Value, 0)
                                    Dim note1 As String = row.Cells(6).Value
                                    ' Payments are matched by id among this document's payments.
                                    ' Unmatched rows become new Pagamento entities queued in
                                    ' listPagamento; matched ones are edited in place.
                                    Dim pagamento = DaModificare.Pagamento.Where(Function(c) c.idPagamento = idPagamento).FirstOrDefault
                                    If pagamento Is Nothing Then
                                        Dim pag As New GestionaleSempliceDataModels.Pagamento
                                        pag.idOrdine = idOrdine
                                        pag.importo = importoPag
                                        pag.data = dataPag
                                        pag.idTipoPagamento = idTipoPag
                                        pag.saldato = saldato
                                        pag.note = note1
                                        pag.id_shop = DaModificare.id_shop
                                        pagamento = pag
                                        listPagamento.Add(pagamento)
                                    Else
                                        With pagamento
                                            .importo = importoPag
                                            .data = dataPag
                                            .idTipoPagamento = idTipoPag
                                            .saldato = saldato
                                            .note = note1
                                            .id_shop = DaModificare.id_shop
                                        End With
                                    End If
                                Next
                                ' Only new payments need adding; edited ones are already tracked
                                ' by the context.
                                dbTransaction.Pagamento.AddRange(listPagamento)
                            End If
                            dbTransaction.MovimentoMagazzino.AddRange(listaMovimentoMagazzino)

                            ' QtaSegno is the sign written to the log for deleted rows: 0 when
                            ' Segno is True, 1 otherwise.
                            Dim QtaSegno As Byte = 1
                            If Segno Then
                                QtaSegno = 0
                            End If

                            ' ListaDelProdotti holds the row keys removed from the grid. For each,
                            ' the stock movement is deleted and logged first, then the row itself,
                            ' so no movement is left pointing at a deleted row.
                            For Each j In ListaDelProdotti
                                Dim q = dbTransaction.ProdottoOrdine.Where(Function(c) c.IdProdOrdine = j).FirstOrDefault

                                If Not q Is Nothing Then

                                    Dim q1 = dbTransaction.MovimentoMagazzino.Where(Function(c) c.IdProdOrdine = j).FirstOrDefault
                                    If Not q1 Is Nothing Then
                                        dbTransaction.MovimentoMagazzino.Remove(q1)
                                        ' The product, attribute and quantity come from the stored
                                        ' row, so the log reflects what was saved earlier, not the
                                        ' current grid.
                                        ListMovimentiMagazzinoLog.Add(New GestionaleSempliceDataModels.Log_MovimentiMagazzino With {.id_product = q.idProdotto.Value, .id_product_attribute = q.Id_Product_Attribute, .id_shop = DaModificare.id_shop, .DataMov = Date.Now, .quantity = Convert.ToInt32(q.qta.Value), .segno = QtaSegno})
                                    End If

                                End If
                                dbTransaction.ProdottoOrdine.Remove(dbTransaction.ProdottoOrdine.Where(Function(c) c.IdProdOrdine = j).FirstOrDefault)

                            Next
                            ' Logs are added after the removal loop so deletion entries join those
                            ' from the row loop in one batch.
                            dbTransaction.Log_MovimentiMagazzino.AddRange(ListMovimentiMagazzinoLog)

                            ' Payments removed from the grid are deleted by id.
                            For Each j In ListaDelPagamenti
                                dbTransaction.Pagamento.Remove(dbTransaction.Pagamento.Where(Function(c) c.idPagamento = j).FirstOrDefault)
                            Next
                            ' One SaveChanges flushes the queued movements, payments, logs and
                            ' deletions; Commit then makes the whole save visible at once.
                            dbTransaction.SaveChanges()
                            trans.Commit()
                            ' The web update and the state action run after the commit, so a
                            ' failure in them cannot undo the saved document.
                            If tipologia = PrivateModels.Enum.TipologiaDocumenti.Ordine Then
                                Dim statoCambiato As Boolean = False
                                Try
                                    ' Only orders flagged online (FlgOrdineOnline = 1) push their
                                    ' state to the e-commerce plugin, using the data
                                    ' BLLWebOrderUpdate builds for idOrdine. An exception here
                                    ' shows a message and also skips the state comparison that
                                    ' follows.
                                    If DaModificare.FlgOrdineOnline = 1 Then
                                        With New GSBLL.TabelleDiBase.BLLWebOrderUpdate
                                            _plgPresta.UpdateStatoOrdine(.GetOrderUpdateWeb(idOrdine))
                                        End With
                                    End If
                                    ' _IdStatoOrdineCorrente holds the state last saved by this
                                    ' form; updating it means a second save with the same state
                                    ' does not repeat the action.
                                    If Me._IdStatoOrdineCorrente <> IdStOrdineImport Then
                                        statoCambiato = True
                                        Me._IdStatoOrdineCorrente = IdStOrdineImport
                                    End If
                                Catch ex As Exception
                                    MessageBox.Show("Impossibile aggiornare l'ordine sull'e-commerce", projectName, MessageBoxButtons.OK)
                                End Try
                                ' The state-change action is recorded only when the state differs
                                ' from the one held before this save.
                                If statoCambiato Then SalvaAzionePerCambioStato(IdStOrdineImport, idCliente, idIndirizzoSpedizione, 0)

                            End If
                        Catch ex As Exception
                            ' Any failure rolls back every write of this save and passes the
                            ' exception on to the outer handler.
                            trans.Rollback()
                            Throw
                        End Try

                    End Using
                End Using
            Else
                Using dbTransaction = New GestionaleSempliceDataModels.GSDataModel

                    Using trans As DbContextTransaction = dbTransaction.Database.BeginTransaction(Data.IsolationLevel.Serializable)
                        Try
                            ' The same check runs for a new document, with idOrdine at zero or
                            ' less.
                            Dim ValidaOk = GestionaleSempliceDataModels.RepoOrdini.ValidaProgressivo(dbTransaction, numeroOrdine, idOrdine, tipologia, dataOrdine, IdNumDoc, NumeraSeparatamenteNCF)

                            If ValidaOk = False Then
                                Dim msgResult = MessageBox.Show("Attenzione!" & vbCrLf & _
                                                                "il progressivo del documento è già presente oppure il binomio inserito (data/progressivo) non è coerente con i documenti già presenti." & vbCrLf & _
                                                                "Sei sicuro di voler continuare?", projectName, MessageBoxButtons.YesNo, MessageBoxIcon.Warning)

                                If msgResult = Windows.Forms.DialogResult.No Then
                                    trans.Rollback()
                                    Exit Function
                                End If
                            End If

                            Dim Fattura As New GestionaleSempliceDataModels.Ordine
                            ' Header fields mirror the update path one for one, with the same
                            ' mapping of "none" values to null.
                            Fattura.tipologia = tipologia
                            Fattura.numero = numeroOrdine
                            Fattura.dataOrdine = dataOrdine
                            Fattura.Protocollo = NumOrdine
                            Fattura.IdNumDoc = IIf(IdNumDoc = 0, Nothing, IdNumDoc)
                            Fattura.imponibile = imponibile
                            Fattura.imposta = Imposta
                            Fattura.totale = totale
                            Fattura.sconto = sconto
                            Fattura.scontoprodotti = scontoProdotti
                            Fattura.spedizione = spedizione
                            Fattura.spedizionedocumentata = spedizioneDocumentata

                            Fattura.idCliente = idCliente
                            Fattura.idIndirizzoFatturazione = idIndirizzoFatturazione
                            Fattura.idIndirizzoSpedizione = IIf(idIndirizzoSpedizione = 0, Nothing, idIndirizzoSpedizione)
                            Fattura.note = note
                            Fattura.ImportoSpese = ImportoSpese
                            Fattura.IdIvaSpese = IIf(IdIvaSpese = -1, Nothing, IdIvaSpese)
                            Fattura.IdSpese = IIf(IdSpese = 0, Nothing, IdSpese)
                            Fattura.ImportoDaSaldare = importoDaSaldare
                            Fattura.ImportoSaldato = importoSaldato
                            With Fattura
                                ' A new header also gets id_shop from Utility.ShopdiRiferimento,
                                ' idLang from idSelLingua and idOrdineRelativo, fields the update
                                ' path never changes.
                                .id_shop = Utility.ShopdiRiferimento
                                .idLang = idSelLingua
                                .idListino = IIf(idListino = 0, Nothing, idListino)
                                .IdSTFattura = IIf(IdSottoTipoFattura = 0, Nothing, IdSottoTipoFattura)
                                .IdTipoDDT = IIf(IdTipoDDTinFAtt = 0, Nothing, IdTipoDDTinFAtt)
                                .IdRegime = IIf(Chk_RegimeMinimi.Checked, RegimeCauzionMinIVA, Nothing)
                                .idOrdineRelativo = IIf(idOrdineRelativo = 0, Nothing, idOrdineRelativo)
                                If IBSpedizione Then
                                    If dtSpedizione.Checked = True Then
                                        .DataOraIniTrasp = dataOraSpedizione
                                    Else
                                        .DataOraIniTrasp = Nothing
                                    End If
                                    If dtDataArrivo.Checked = True Then
                                        .DataArrivo = DataArrivo
                                    Else
                                        .DataArrivo = Nothing
                                    End If

                                    .peso = peso
                                    .pesoNetto = pesoNetto
                                    .Annotazioni = Annotazioni
                                    .colli = Colli
                                    .TrackSpedizione = TrackSpedizione
                                    .idVettore = IIf(idVettore = 0, Nothing, idVettore)
                                    .IdCauTras = IIf(IdCauTras = 0, Nothing, IdCauTras)
                                    .IdPorto = IIf(IdPorto = 0, Nothing, IdPorto)
                                    .IdApsBeni = IIf(IdApsBeni = 0, Nothing, IdApsBeni)
                                    .IdIncTras = IIf(IdIncTras = 0, Nothing, IdIncTras)
                                End If

                                If DataScadenza.Equals(New Date(1900, 1, 1)) = False Then
                                    .DataSca = DataScadenza
                                End If
                                ' Unlike the update path, the state is written whatever the
                                ' panel's visibility, with 0 stored as null.
                                .IdStOrdineImport = IIf(IdStOrdineImport = 0, Nothing, IdStOrdineImport)
                                .RifeOrdine = RiferimentoWebOrder
                            End With

                            dbTransaction.Ordine.Add(Fattura)
                            ' Saving at once produces the generated key; idOrdine now holds it,
                            ' and the rows, movements, links and payments below all use it.
                            dbTransaction.SaveChanges()
                            idOrdine = Fattura.idOrdine

                            ' Every grid row is inserted, with no key lookup and no use of the
                            ' deletion lists.
                            For Each row As DataGridViewRow In dgrProdotti.Rows
                                Dim riferimento = Utility.TryParse(row.Cells(6).Value, "")
                                Dim FlgMovMagaz As Integer = Utility.TryParse(row.Cells(IndexColFlgMovMagazzino).Value, -1)
                                Dim TipoRow As Int16 = Utility.TryParse(row.Cells(IndexColTipoRow).Value, 0)
                                Dim IdDdt As Long = Utility.TryParse(row.Cells(IndexColDDT).Value, 0)
                                Dim Codice As Long = Utility.TryParse(row.Cells(1).Value, 0)
                                Dim iDFattAcconto As Long = Utility.TryParse(row.Cells(IndexOrdineOriginarioFAcconto).Value, 0)
                                Dim IdProdottoOrdine As Integer = Utility.TryParse(row.Cells(IndexProdOrdineAttuale).Value, 0)

                                Dim BasePrezzo As Decimal = Utility.tryparseDecimal(row.Cells(11).Value, 0)
                                Dim StringaBasePrezzo As String = row.Cells(11).Value
                                Dim BasePrezzoIvato As Decimal = Utility.tryparseDecimal(row.Cells(12).Value, 0)
                                Dim StringaBasePrezzoIvato As String = row.Cells(12).Value


                                Dim Qta As Decimal = Utility.tryparseDecimal(row.Cells(7).Value, 0)
                                Dim StringQta As String = row.Cells(7).Value

                                Dim PrezzoUnitario As Decimal = Utility.tryparseDecimal(row.Cells(8).Value, 0)
                                Dim StringaPrezzoUnitario As String = row.Cells(8).Value

                                Dim ScontoNum As Decimal = Utility.tryparseDecimal(row.Cells(9).Value, 0)
                                Dim StringaScontoNum As String = row.Cells(9).Value

                                Dim TipoSconto As String = row.Cells(IndexTipoSconto).Value
                                Dim AliqIva As Decimal = Utility.tryparseDecimal(row.Cells(10).Value, 0)

                                Dim StringaAliqIva As String = row.Cells(10).Value

                                Dim PrezzoLordo As Decimal
                                Dim Detraibile As Integer = 100

                                Dim LottoProdotto As Object = Nothing
                                Dim ScadenzaProdotto As Object = Nothing

                                Dim UnMis As String = ""
                                Dim RiferimentoProd As String = Utility.TryParse(row.Cells(IndexRiferimento).Value, "")
                                If StringaAliqIva = "" Then
                                    PrezzoLordo = PrezzoUnitario
                                Else
                                    ' Here the gross price is not passed through Utility.EuroOut:
                                    ' 10 at 22 stores 12.2 and 10.15 at 22 stores 12.383.
                                    PrezzoLordo = (PrezzoUnitario * (100 + AliqIva) / 100)
                                End If

                                If Codice > 0 Then
                                    UnMis = repoProdotti.getUnitadiMisura(Codice)
                                End If
                                Dim ProdottoAttr As Integer = Utility.TryParse(row.Cells(IndexProdottoAttributo).Value, 0)


                                'Nell'insert non conta l'associazione manuale delle unità di misura, vuol dire che le sto inserendo ex novo e quindi non c'è scorporo

                                Dim ins As New GestionaleSempliceDataModels.ProdottoOrdine
                                ins.idOrdine = idOrdine
                                ins.idProdotto = IIf(Codice = 0, Nothing, Codice)
                                ins.nome = riferimento

                                ins.riferimento = RiferimentoProd
                                ins.ean = ""
                                ins.qta = IIf(StringQta = "", Nothing, Qta)

                                ins.prezzo = IIf(StringaPrezzoUnitario = "", Nothing, PrezzoUnitario) 'listino a cui lo scarico

                                ins.PrezzoLordo = IIf(StringaPrezzoUnitario = "", Nothing, PrezzoLordo)
                                ins.sconto = IIf(TipoSconto = "%", IIf(StringaScontoNum = "", Nothing, ScontoNum), Nothing)
                                ins.ImportoSconto = IIf(TipoSconto = "€", IIf(StringaScontoNum = "", Nothing, ScontoNum), Nothing)


                                ins.raee = 0
                                ins.iva = IIf(StringaAliqIva = "", Nothing, AliqIva)
                                ins.detraibile = Detraibile
                                ins.lotto = LottoProdotto
                                ins.scadenza = ScadenzaProdotto
                                ins.IdDDT = IIf(IdDdt = 0, Nothing, IdDdt)
                                ins.IdTipologiaRow = TipoRow
                                ins.Imponibile = IIf(StringaBasePrezzo = "", Nothing, BasePrezzo)
                                ins.Lordo = IIf(StringaBasePrezzoIvato = "", Nothing, BasePrezzoIvato)
                                ins.IdFatturaDacconto = IIf(iDFattAcconto = 0, Nothing, iDFattAcconto)

                                ins.IdProdOrdineCollegato = IIf(IdProdottoOrdine = 0, Nothing, IdProdottoOrdine)

                                ins.SiglaMisura = UnMis
                                ins.DataSca = IIf(DataScadenza.Equals(New Date(1900, 1, 1)), Nothing, DataScadenza)
                                ins.Id_Product_Attribute = IIf(ProdottoAttr = 0, Nothing, ProdottoAttr)
                                dbTransaction.ProdottoOrdine.Add(ins)
                                ' Each row is saved at once so its IdProdOrdine exists for the
                                ' movement below.
                                dbTransaction.SaveChanges()
                                IdProdOrdine = ins.IdProdOrdine

                                ' Movements follow the same rule as on update, but every new
                                ' movement is logged with no FlgOrdineOnline check, and lotto is
                                ' copied as well.
                                If FlgMovMagaz = 1 AndAlso idTipoMovimento > -1 Then
                                    'Movimento Magazzino

                                    Dim MMagazzino As New GestionaleSempliceDataModels.MovimentoMagazzino
                                    MMagazzino.IdProdOrdine = ins.IdProdOrdine
                                    MMagazzino.idProdotto = Codice
                                    MMagazzino.idTipoMovimento = Nothing
                                    MMagazzino.data = dataOrdine
                                    MMagazzino.qta = Qta
                                    MMagazzino.lotto = LottoProdotto
                                    MMagazzino.scadenza = ScadenzaProdotto
                                    MMagazzino.causale = causale
                                    MMagazzino.segno = Segno
                                    MMagazzino.idCliente = idCliente
                                    MMagazzino.idDocumentoVendita = idOrdine
                                    MMagazzino.prezzoVendita = PrezzoUnitario
                                    MMagazzino.Id_Product_Attribute = ProdottoAttr
                                    MMagazzino.DesMovimento = riferimento
                                    ' id_shop comes from the header just built, so the movements
                                    ' of a new document follow Utility.ShopdiRiferimento.
                                    MMagazzino.id_shop = Fattura.id_shop
                                    listaMovimentoMagazzino.Add(MMagazzino)

                                    ListMovimentiMagazzinoLog.Add(New GestionaleSempliceDataModels.Log_MovimentiMagazzino With {.id_product = Codice, .id_product_attribute = ProdottoAttr, .id_shop = Fattura.id_shop, .DataMov = Date.Now, .quantity = Convert.ToInt32(Qta), .segno = Utility.BoolToByte(Segno, 0)})

                                End If

                                'Salvo legame con DdT se necessario
                                If Not (TipoRow = RigaDocTypeEntity.Riga Or TipoRow = RigaDocTypeEntity.TestoLibero) And Not tipologia = PrivateModels.Enum.TipologiaDocumenti.NotadiCredito Then
                                    'Ho un DdT
                                    Dim ass = New GestionaleSempliceDataModels.Ass_DDT_Fatture
                                    ' Each qualifying row adds its own association, so two rows
                                    ' from the same DDT produce two association rows.
                                    ass.IdDDT = IdDdt
                                    ass.IdFattura = idOrdine
                                    dbTransaction.Ass_DDT_Fatture.Add(ass)
                                End If

                            Next

                            If IBPagamenti = True Then
                                For Each row As DataGridViewRow In dgrPagamenti.Rows
                                    Dim idPagamento As Integer = Utility.TryParse(row.Cells(0).Value, 0)
                                    Dim dataPag As Date = Utility.TryParse(row.Cells(3).Value, New Date(1900, 1, 1))
                                    Dim importoPag As Decimal = Utility.tryparseDecimal(row.Cells(4).Value, 0)
                                    Dim saldato As Byte = IIf(row.Cells(7).Value = "Si", 1, 0)
                                    Dim idTipoPag As Integer = Utility.TryParse(row.Cells(8).Value, 0)
                                    Dim note1 As String = row.Cells(6).Value
                                    ' On insert every payment row becomes a new Pagamento,
                                    ' whatever id its grid cell holds.
                                    Dim pag As New GestionaleSempliceDataModels.Pagamento With {.idOrdine = idOrdine, .importo = importoPag, .data = dataPag, .idTipoPagamento = idTipoPag, .saldato = saldato, .note = note1, .id_shop = Fattura.id_shop}
                                    listPagamento.Add(pag)
                                Next
                                dbTransaction.Pagamento.AddRange(listPagamento)
                            End If
                            ' Queued movements and logs are added once all rows exist, then
                            ' flushed by the single SaveChanges before the commit.
                            dbTransaction.MovimentoMagazzino.AddRange(listaMovimentoMagazzino)

                            dbTransaction.Log_MovimentiMagazzino.AddRange(ListMovimentiMagazzinoLog)

                            dbTransaction.SaveChanges()
                            trans.Commit()
                            ' A new order always records the action for its selected state. This
                            ' path makes no comparison with _IdStatoOrdineCorrente and no
                            ' e-commerce update.
                            If tipologia = PrivateModels.Enum.TipologiaDocumenti.Ordine Then
                                SalvaAzionePerCambioStato(IdStOrdineImport, idCliente, idIndirizzoSpedizione, 0)
                            End If

                        Catch ex As Exception
                            ' Restores the id held before the insert, so the next save again takes
                            ' the insert path.
                            idOrdine = IdFattDaSalvare
                            trans.Rollback()
                            Throw
                        End Try

                    End Using

                End Using
            End If

            ' The reload reads payments and details back for the saved idOrdine, which after an
            ' insert is the new key.
            If IBStampa = True Then
                Me.LoadDettagliPagamenti(idOrdine, False)
                LoadDettagliFattura()
            End If

            ' The deletion lists are emptied only after a successful save; when an exception
            ' escapes they keep their ids, so a retry applies them again.
            salvato = True
            ListaDelProdotti.Clear()
            ListaDelPagamenti.Clear()
            ListaDelDDT.Clear()
            ListMovimentiMagazzinoLog.Clear()

            ' The listing forms are reloaded through their My.Forms default instances so they show
            ' the saved document.
            My.Forms.FrmEleDocAttivi.LoadGriglia()
            My.Forms.FrmEleOrdini.LoadGriglia()
            My.Forms.FrmEleDocTrasporto.LoadGriglia()
            My.Forms.FrmElePagamenti.LoadGriglia()
            Utility.RefreshProdotti()
            Return True

        Catch ex As Exception
            ' Every exception from either path reaches the caller, and salvato is not set in that
            ' case.
            Throw ex
        End Try


    End Function


#End Region

End Class
