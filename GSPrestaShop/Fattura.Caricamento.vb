Imports System.ComponentModel
Imports GestionaleSempliceDataModels
Imports GSBLL.Clienti
Imports GSBLL.Tabelle

''' <summary>
''' The start of the sales document screen and the members its other parts call: the combo
''' loaders, the header of a stored document, numbering, the checks before a save, and the
''' handlers of the customer, document, payment and transport controls. FrmRecesso, its twin,
''' holds the same members for the withdrawals.
''' </summary>
Partial Public Class Fattura
    Inherits DevComponents.DotNetBar.Office2007Form

    ''' <summary>
    ''' The handlers that react to values set while the form is filled are attached last, so none
    ''' of them runs during the start.
    ''' </summary>
    Private Sub AddEvent()
        AddHandler cboCliente.SelectedIndexChanged, AddressOf cboCliente_SelectedIndexChanged
        AddHandler cboIndirizzoFatturazione.SelectedIndexChanged, AddressOf cboIndirizzoFatturazione_SelectedIndexChanged
        AddHandler cboIndirizzoDestinazione.SelectedIndexChanged, AddressOf cboIndirizzoDestinazione_SelectedIndexChanged
        AddHandler CboDocCliente.SelectedIndexChanged, AddressOf CboDocCliente_SelectedIndexChanged
        AddHandler dtpData.ValueChanged, AddressOf dtpData_ValueChanged
        AddHandler cboNumerazione.SelectedIndexChanged, AddressOf cboNumerazione_SelectedIndexChanged
        AddHandler CboGruppi.SelectedIndexChanged, AddressOf CboGruppi_SelectedIndexChanged
        AddHandler CboSpese.SelectedIndexChanged, AddressOf CboSpese_SelectedIndexChanged
        AddHandler CboIvaSpese.SelectedIndexChanged, AddressOf CboIvaSpese_SelectedIndexChanged
        AddHandler txtQta.TextChanged, AddressOf txtQta_TextChanged
        AddHandler txtSconto.TextChanged, AddressOf txtSconto_TextChanged
        AddHandler tabExtras.SelectedIndexChanged, AddressOf tabExtras_SelectedIndexChanged

        AddHandler cmdSave.Click, AddressOf cmdSave_Click
        AddHandler btnNotaCredito.Click, AddressOf btnNotaCredito_Click
        AddHandler btnChiudi.Click, AddressOf btnChiudi_Click
        AddHandler btnEmettiOrdine.Click, AddressOf btnEmettiOrdine_Click
        AddHandler cmdSaveProdotti.Click, AddressOf cmdSaveProdotti_Click
        AddHandler dgrProdotti.CellDoubleClick, AddressOf dgrProdotti_CellDoubleClick
        AddHandler dgrProdotti.CellClick, AddressOf dgrIndirizzi_CellClick
        AddHandler picgestnumerazione.Click, AddressOf picgestnumerazione_Click
        AddHandler AddGruppi.Click, AddressOf AddGruppi_Click
        AddHandler AddSpese.Click, AddressOf AddSpese_Click
    End Sub

    ''' <summary>
    ''' As in FrmRecesso: the grids are built before their data, and loading stays True while a
    ''' stored document is read, so GeneraNumeroFattura keeps its number. A duplicate keeps the
    ''' data read but loses its identity, so it gets a new number.
    ''' </summary>
    Private Sub Fattura_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Me.BackColor = Utility.FormBackColor
            _repoClienti = New BLLClienti
            _repoListini = New BLLListini
            ListaDelProdotti = New List(Of Integer)
            ListaDelPagamenti = New List(Of Integer)
            ListaDelDDT = New List(Of Integer)
            ListaBonificaFattAcconto = New List(Of Long)
            NumeraSeparatamenteNCF = Utility.TryParse(New Setting("FLGNUMNOTECREDITO").getValore(), False)

            ' Goods travel with transport documents, orders and accompanying invoices only.
            IBPagamenti = True
            IBSpedizione = tipologia = PrivateModels.Enum.TipologiaDocumenti.DocumentodiTrasporto OrElse tipologia = PrivateModels.Enum.TipologiaDocumenti.Ordine OrElse IdSottoTipoFattura = PrivateModels.Enum.SottoTipoFattura.Accompagnatoria
            If Not IBSpedizione Then tabExtras.TabPages.Remove(tabSpedizione)
            pnlTracking.Visible = tipologia = PrivateModels.Enum.TipologiaDocumenti.Ordine
            pnlDataArrivo.Visible = tipologia = PrivateModels.Enum.TipologiaDocumenti.Ordine
            pnl_tipodoctrasporto.Visible = tipologia = PrivateModels.Enum.TipologiaDocumenti.DocumentodiTrasporto AndAlso Utility.TryParse(New Setting("VISTIPODDT").getValore(), False)
            Chk_RegimeMinimi.Visible = Utility.TryParse(New Setting("ABIREGCONMIN").getValore(), 0) > 0
            Chk_RegimeMinimi.Checked = Chk_RegimeMinimi.Visible AndAlso Utility.TryParse(New Setting("REGCONMIN").getValore(), False)

            ' The hidden columns of the lines, in the order InitGrigliaProdotti adds them.
            InitGrigliaProdotti()
            IndexColFlgMovMagazzino = 13
            IndexColDDT = 14
            IndexColTipoRow = 15
            IndexStOrdineCollegato = 16
            IndexOrdineOriginarioFAcconto = 17
            IndexProdOrdineAttuale = 18
            IndexSiglaMisura = 19
            IndexRiferimento = 20
            IndexProdottoAttributo = 21
            IndexTipoSconto = 22
            InitGrigliaPagamenti()
            RowIndexIndirizzo = -1
            RowIndexPagamento = -1

            LoadClienti()
            LoadListini()
            LoadIva()
            LoadPagamenti()
            LoadVettori()
            LoadCausaliTrasporto()
            LoadPorto()
            LoadIncaricatoTrasporto()
            LoadAspettoBeni()
            LoadTipoDocTrasporto()
            LoadNumerazione()
            LoadSpese()
            LoadGruppiFatturazione()
            lblDesGruppi.Visible = True
            CboGruppi.Visible = True
            AddGruppi.Visible = True

            Using db As New GSDataModel
                Dim tipo As Short = tipologia
                Me.Text = db.Bas_TipologiaDocumento.Where(Function(c) c.IdTipoDoc = tipo).Select(Function(c) c.DesTipoDoc).FirstOrDefault
                If IdSottoTipoFattura > 0 Then Me.Text = db.Bas_SottoTipoFattura.Where(Function(c) c.IdSTFattura = IdSottoTipoFattura).Select(Function(c) c.DesSTFattura).FirstOrDefault
            End Using
            lblTotaleFattura.Text = "Totale " & Me.Text
            If tipologia = PrivateModels.Enum.TipologiaDocumenti.Ordine Then
                Pnl_StatoOrdine.Visible = True
                pnlDataConsegna.Visible = True
                tabExtras.TabPages.Item(1).Text = "Scadenze"
                chkSaldato.Visible = False
                LoadStatoOrdine()
                ' The shop's plug-in, as FrmSincroMaga loads it: the save sends an online order's state to the shop.
                _plgPresta = LoadAssembly.LoadAssemblyImportPrestaShop
            End If

            loading = True
            If idOrdine > 0 Then
                LoadDatiFattura()
                LoadDettagliFattura()
                LoadDettagliPagamenti(idOrdine)
            End If
            If Duplica Then
                idOrdine = 0
                idOrdineRelativo = 0
                YearFattura = 0
            End If
            loading = False
            If idOrdine = 0 Then GeneraNumeroFattura()

            ' A stored invoice can be credited, a stored quote confirmed as an order, a stored order
            ' or transport document billed.
            btnNotaCredito.Visible = tipologia = PrivateModels.Enum.TipologiaDocumenti.FatturadiVendita AndAlso idOrdine > 0
            btnEmettiOrdine.Visible = tipologia = PrivateModels.Enum.TipologiaDocumenti.Preventivo AndAlso idOrdine > 0
            btnEmettiFattura.Visible = (tipologia = PrivateModels.Enum.TipologiaDocumenti.DocumentodiTrasporto OrElse tipologia = PrivateModels.Enum.TipologiaDocumenti.Ordine) AndAlso idOrdine > 0
            ClearIndirizzo()
            RefreshTotali()
            ClearPagamento()
            If FromPagamenti Then tabExtras.SelectedIndex = 1
            AddEvent()
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The stored header: customer, addresses, numbering, charges, dates, transport and order
    ''' data. The loaded year and number are kept, so GeneraNumeroFattura gives the number back
    ''' when the date returns to that year.
    ''' </summary>
    Private Sub LoadDatiFattura()
        Dim dr As DataRow = ClsOrdini.getOrdine(idOrdine)
        If dr Is Nothing Then Exit Sub

        Utility.SetDropDownTuple(cboCliente, Utility.TryParse(dr("idCliente"), 0))
        If Not Duplica Then
            cboCliente.Enabled = False
            CboDocCliente.Enabled = False
        End If

        Dim j As Integer = Utility.TryParse(dr("IdNumDoc"), 0)
        Utility.SetDropDownValueNumerazioneDocumenti(cboNumerazione, j)
        ' A series no longer active is put back at the top, so the document keeps it.
        If j > 0 AndAlso Utility.TryParse(cboNumerazione.SelectedValue, 0) = 0 Then
            Dim NumerazioneDoc As New RepoNumerazioneDocumenti
            Dim lst As List(Of PrivateModels.NumerazioneDocumenti) = NumerazioneDoc.ListaNumerazioneDocumentiAttivi(tipologia)
            lst.Insert(0, NumerazioneDoc.getNumerazioneDocumento(j))
            cboNumerazione.DataSource = lst
            Utility.SetDropDownValueNumerazioneDocumenti(cboNumerazione, j)
        End If

        Dim u As Integer = Utility.TryParse(dr("IdSpese"), 0)
        Utility.SetDropDownValueSpese(CboSpese, u)
        If u > 0 AndAlso Utility.TryParse(CboSpese.SelectedValue, 0) = 0 Then
            Dim rep As New RepoSpese
            Dim lst As List(Of PrivateModels.Spese) = rep.ListaSpeseAttivi
            lst.Insert(0, rep.getSpese(u))
            CboSpese.DataSource = lst
            Utility.SetDropDownValueSpese(CboSpese, u)
        End If
        Utility.SetDropDownValuePair(CboIvaSpese, Utility.TryParse(dr("IdIvaSpese"), -1))
        txt_importoSpese.Text = Utility.EuroOut(Utility.tryparseDecimal(dr("ImportoSpese"), 0), "2")
        Utility.SetDropDownTuple(cboListino, Utility.TryParse(dr("idListino"), 0S))

        dtpData.Value = Utility.TryParse(dr("dataOrdine"), New Date(1900, 1, 1))
        txtNumeroFattura.Text = Utility.TryParse(dr("numero"), "")
        txtNote.Text = Utility.TryParse(dr("note"), "")
        txt_RifWeb.Text = Utility.TryParse(dr("RifeOrdine"), "")
        Chk_RegimeMinimi.Checked = Utility.TryParse(dr("IdRegime"), 0) > 0
        idOrdineRelativo = Utility.TryParse(dr("idOrdineRelativo"), 0L)
        idSelLingua = Utility.TryParse(dr("idLang"), 0S)
        WebOrder = Utility.TryParse(dr("FlgOrdineOnline"), 0) = 1

        ' The customer handler fills the address lists before the stored addresses are chosen.
        cboCliente_SelectedIndexChanged(Nothing, Nothing)
        If Not Duplica Then
            Utility.SetDropDownValuePair(cboIndirizzoFatturazione, Utility.TryParse(dr("idIndirizzoFatturazione"), 0))
            cboIndirizzoFatturazione_SelectedIndexChanged(Nothing, Nothing)
            Utility.SetDropDownValuePair(cboIndirizzoDestinazione, Utility.TryParse(dr("idIndirizzoSpedizione"), 0))
            cboIndirizzoDestinazione_SelectedIndexChanged(Nothing, Nothing)
        End If

        If IBSpedizione Then
            txtPesoLordo.Text = Utility.EuroOut(Utility.tryparseDecimal(dr("peso"), 0), "2")
            txtPesoNetto.Text = Utility.EuroOut(Utility.tryparseDecimal(dr("pesoNetto"), 0), "2")
            txtAnnotazioni.Text = Utility.TryParse(dr("Annotazioni"), "")
            txtColli.Text = Utility.TryParse(dr("colli"), "")
            txtTracking.Text = Utility.TryParse(dr("TrackSpedizione"), "")
            Utility.SetDropDownValuePair(cboVettore, Utility.TryParse(dr("idVettore"), 0))
            Utility.SetDropDownValuePair(cboCausaleTrasp, Utility.TryParse(dr("IdCauTras"), 0))
            Utility.SetDropDownValuePair(CboPorto, Utility.TryParse(dr("IdPorto"), 0))
            Utility.SetDropDownValuePair(CboIncaricato, Utility.TryParse(dr("IdIncTras"), 0))
            Utility.SetDropDownValuePair(CboAspetto, Utility.TryParse(dr("IdApsBeni"), 0))
            Utility.SetDropDownValuePair(cboTipoDocTrasporto, Utility.TryParse(dr("IdTipoDDT"), 0))
            dtSpedizione.Checked = Not IsDBNull(dr("DataOraIniTrasp"))
            If dtSpedizione.Checked Then dtSpedizione.Value = dr("DataOraIniTrasp")
            dtDataArrivo.Checked = Not IsDBNull(dr("DataArrivo"))
            If dtDataArrivo.Checked Then dtDataArrivo.Value = dr("DataArrivo")
        End If
        If tipologia = PrivateModels.Enum.TipologiaDocumenti.Ordine Then
            _IdStatoOrdineCorrente = Utility.TryParse(dr("IdStOrdineImport"), 0S)
            Utility.SetDropDownValuePair(CboStatoOrdine, _IdStatoOrdineCorrente)
            If Not IsDBNull(dr("DataSca")) Then dtDataConsegna.Value = dr("DataSca")
        End If

        YearFattura = dtpData.Value.Year
        PrgFattura = Utility.TryParse(txtNumeroFattura.Text, 0)
    End Sub

#Region "Loaders"
    Sub LoadClienti()
        With cboCliente
            .DisplayMember = "Item2"
            .ValueMember = "Item1"
            .DataSource = _repoClienti.getListaClienti
        End With
    End Sub

    Sub LoadListini()
        With cboListino
            .DisplayMember = "Item2"
            .ValueMember = "Item1"
            .DataSource = _repoListini.getListaListini
        End With
    End Sub

    ''' <summary>CboIva is keyed by the rate, CboIvaSpese by the VAT id.</summary>
    Sub LoadIva()
        Dim CodiciIva As New RepoIva()
        CboIvaSpese.DisplayMember = "Value"
        CboIvaSpese.ValueMember = "Key"
        CboIva.DisplayMember = "Value"
        CboIva.ValueMember = "Key"
        CboIva.DataSource = CodiciIva.ListaIva
        CboIvaSpese.DataSource = CodiciIva.ListaIvaID
    End Sub

    Sub LoadPagamenti()
        Dim PagRep As New RepoTipoPagamento
        cboTipologiaPagamento.DisplayMember = "Value"
        cboTipologiaPagamento.ValueMember = "Key"
        cboTipologiaPagamento.DataSource = PagRep.ListaTipoPagamento
    End Sub

    ''' <summary>The transport combos start on their default entry.</summary>
    Private Sub CaricaTabella(cbo As ComboBox, lista As List(Of PrivateModels.KeyValuePair), predefinito As PrivateModels.KeyValuePair)
        cbo.DisplayMember = "Value"
        cbo.ValueMember = "Key"
        cbo.DataSource = lista
        If predefinito IsNot Nothing Then Utility.SetDropDownValuePair(cbo, predefinito.Key)
    End Sub

    Sub LoadVettori()
        Dim Vett As New RepoVettori
        CaricaTabella(cboVettore, Vett.ListaVettori, Vett.Predefinito)
    End Sub

    Sub LoadCausaliTrasporto()
        Dim CaTRep As New RepoCausaliTrasporto
        CaricaTabella(cboCausaleTrasp, CaTRep.ListaRepoCausaliTrasporto, CaTRep.Predefinito)
    End Sub

    Sub LoadPorto()
        Dim PortRep As New RepoPortoTrasporto
        CaricaTabella(CboPorto, PortRep.ListaRepoPortoTrasporto, PortRep.Predefinito)
    End Sub

    Sub LoadIncaricatoTrasporto()
        Dim IncTrasRep As New RepoIncaricatoTrasporto
        CaricaTabella(CboIncaricato, IncTrasRep.ListaRepoIncaricatoTrasporto, IncTrasRep.Predefinito)
    End Sub

    Sub LoadAspettoBeni()
        Dim ApBRep As New RepoAspettoBeni
        CaricaTabella(CboAspetto, ApBRep.ListaRepoAspettoBeni, ApBRep.Predefinito)
    End Sub

    Sub LoadTipoDocTrasporto()
        Using db As New GSDataModel
            Dim lista = db.Bas_TipoDDT.OrderBy(Function(c) c.DesTipoDdt).ToList.Select(Function(c) New PrivateModels.KeyValuePair With {.Key = c.IdTipoDDT, .Value = c.DesTipoDdt}).ToList
            lista.Insert(0, New PrivateModels.KeyValuePair With {.Key = 0, .Value = ""})
            CaricaTabella(cboTipoDocTrasporto, lista, Nothing)
        End Using
    End Sub

    Sub LoadNumerazione()
        cboNumerazione.DisplayMember = "NameNumDoc"
        cboNumerazione.ValueMember = "IdNumDoc"
        Dim NumDoc As New RepoNumerazioneDocumenti
        ' Credit notes numbered with the invoices (FLGNUMNOTECREDITO off) take the invoices' series,
        ' so that RepoOrdini.getNewProgressivo counts both in one sequence.
        cboNumerazione.DataSource = NumDoc.ListaNumerazioneDocumentiAttivi(If(tipologia = PrivateModels.Enum.TipologiaDocumenti.NotadiCredito AndAlso Not NumeraSeparatamenteNCF, PrivateModels.Enum.TipologiaDocumenti.FatturadiVendita, tipologia))
    End Sub

    Sub LoadSpese()
        CboSpese.DisplayMember = "DesSpese"
        CboSpese.ValueMember = "IdSpese"
        Dim RepoSpese As New RepoSpese
        CboSpese.DataSource = RepoSpese.ListaSpeseAttivi
    End Sub

    Sub LoadGruppiFatturazione()
        CboGruppi.DisplayMember = "Value"
        CboGruppi.ValueMember = "Key"
        CboGruppi.DataSource = New RepoGruppiFatturazione().ListaGruppiFatturazione
    End Sub

    ''' <summary>The shop's order states; a new order starts at the first of them.</summary>
    Sub LoadStatoOrdine()
        Dim stati = New GSBLL.Ordini.BLLBasStatoOrdineImportLang().getListaPerDropDown(Utility.LinguadiRiferimento, 1)
        CboStatoOrdine.DisplayMember = "Value"
        CboStatoOrdine.ValueMember = "Key"
        CboStatoOrdine.DataSource = stati
        If stati.Count > 0 Then Utility.SetDropDownValuePair(CboStatoOrdine, stati.Min(Function(s) s.Key))
    End Sub

    ''' <summary>
    ''' The customer's earlier documents that a line may refer to. The key "0" stands for none and
    ''' is always first. Lines taken from a document of the previous customer are removed;
    ''' otherwise the lines only lose their links.
    ''' </summary>
    Sub LoadDocumentiCliente()
        Try
            If CboDocCliente.Enabled Then
                EliminaProdottiDDT(0)
            Else
                PreparaListaProdottiConSoloProdotti(False)
            End If
            CboDocCliente.Items.Clear()
            CboDocCliente.DisplayMember = "Value"
            CboDocCliente.ValueMember = "Key"
            CboDocCliente.Items.Add(New PrivateModels.KeyValuePairString With {.Key = "0", .Value = ""})
            Dim dt As DataTable = ClsOrdini.getListaDocCliente(Utility.TryParse(cboCliente.SelectedValue, 0), IdSottoTipoFattura, tipologia)
            For Each dr As DataRow In dt.Rows
                CboDocCliente.Items.Add(New PrivateModels.KeyValuePairString With {.Key = dr("Key"), .Value = dr("Value")})
            Next
            CboDocCliente.Enabled = CboDocCliente.Items.Count <> 1
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub
#End Region

#Region "Numbering and checks"
    ''' <summary>
    ''' A new document, or one moved to another year, takes the next number of its type, year and
    ''' series; back in its own year a stored document shows its number again.
    ''' </summary>
    Private Sub GeneraNumeroFattura()
        If loading Then Exit Sub
        If dtpData.Value.Year <> YearFattura Then
            Dim repo As New RepoOrdini
            txtNumeroFattura.Text = repo.getNewProgressivo(tipologia, dtpData.Value.Year, Utility.TryParse(cboNumerazione.SelectedValue, 0), NumeraSeparatamenteNCF).Value
        Else
            txtNumeroFattura.Text = PrgFattura
        End If
    End Sub

    ''' <summary>Gathers every missing field into one message, shown once.</summary>
    Private Function DatiObbligatoriFattura() As Boolean
        Dim sErr As String = ""
        If Utility.TryParse(txtNumeroFattura.Text, "") = "" Then sErr &= vbCrLf & " - Numero"
        If Utility.TryParse(cboCliente.SelectedValue, 0) <= 0 Then sErr &= vbCrLf & " - Selezionare Cliente"
        If dgrProdotti.RowCount = 0 Then sErr &= vbCrLf & " - Inserire almeno un dettaglio"
        If Utility.TryParse(cboIndirizzoFatturazione.SelectedValue, 0) <= 0 Then sErr &= vbCrLf & " - Selezionare indirizzo di fatturazione"
        If IBSpedizione AndAlso Utility.TryParse(cboIndirizzoDestinazione.SelectedValue, 0) <= 0 Then sErr &= vbCrLf & " - Selezionare indirizzo di destinazione"
        If Utility.TryParse(CboSpese.SelectedValue, 0) > 0 AndAlso Utility.TryParse(CboIvaSpese.SelectedValue, -1) = -1 Then sErr &= vbCrLf & " - Selezionare Iva Spese"
        If tipologia = PrivateModels.Enum.TipologiaDocumenti.Ordine AndAlso CboStatoOrdine.SelectedItem Is Nothing Then sErr &= vbCrLf & " - Stato Ordine"

        If sErr <> "" Then
            MessageBox.Show("Impossibile procedere a causa dei seguenti motivi:" & sErr, Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' The payments must add up to the document's total. With none entered, one for the whole
    ''' total is added, already paid for an advance invoice.
    ''' </summary>
    Private Function ControllaPagamenti() As Boolean
        Dim TotDoc As Decimal = Utility.tryparseDecimal(txtTotaleFattura.Text, 0)
        If dgrPagamenti.Rows.Count = 0 AndAlso TotDoc <> 0 Then
            txtImportoPagamento.Text = txtTotaleFattura.Text
            chkSaldato.Checked = (IdSottoTipoFattura = TipoStatoOrdineEntity.Fatturato)
            cmdSavePagamento_Click(Nothing, Nothing)
        End If

        Dim TotPagamentiInseriti As Decimal = 0
        For i = 0 To dgrPagamenti.Rows.Count - 1
            TotPagamentiInseriti += Utility.tryparseDecimal(dgrPagamenti(4, i).Value, 0)
        Next
        If TotDoc = TotPagamentiInseriti Then Return True

        tabExtras.SelectedIndex = 1
        MessageBox.Show("Attenzione," & vbCrLf & "Il totale dei pagamenti inseriti è diverso dal totale del documento!", Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Return False
    End Function

    ''' <summary>Documents may be added while the grid is empty or already holds document lines.</summary>
    Private Sub DisabilitaInsertDocumenti(CheckorApply As Boolean)
        If CheckorApply Then
            CheckorApply = dgrProdotti.Rows.Count = 0
            For Each rw As DataGridViewRow In dgrProdotti.Rows
                If Utility.TryParse(rw.Cells(IndexColTipoRow).Value, 1) <> RigaDocTypeEntity.Riga Then CheckorApply = True
            Next
        End If
        CboDocCliente.Enabled = CheckorApply
    End Sub

    ''' <summary>
    ''' Products may not be added to a deferred invoice, which bills transport documents, nor next
    ''' to a document line; products and free text may stand together.
    ''' </summary>
    Private Sub DisabilitaInsertProdotti(CheckorApply As Boolean)
        If IdSottoTipoFattura = TipoStatoOrdineEntity.Spedito Then CheckorApply = False
        If CheckorApply Then
            For Each rw As DataGridViewRow In dgrProdotti.Rows
                Dim tipo As Integer = Utility.TryParse(rw.Cells(IndexColTipoRow).Value, 1)
                If tipo <> RigaDocTypeEntity.Riga AndAlso tipo <> RigaDocTypeEntity.TestoLibero Then CheckorApply = False
            Next
        End If
        btnCercaProdotti.Enabled = CheckorApply
        txtQta.Enabled = CheckorApply
        txtPrezzo.Enabled = CheckorApply
        txtSconto.Enabled = CheckorApply
        cmdSaveProdotti.Enabled = CheckorApply
        dgrProdotti.Columns(5).Visible = True
    End Sub

    ''' <summary>
    ''' Removes the lines of one customer document, or every line when IdDDT is 0; stored lines are
    ''' queued for deletion.
    ''' </summary>
    Private Sub EliminaProdottiDDT(ByVal IdDDT As Integer)
        For i As Integer = dgrProdotti.Rows.Count - 1 To 0 Step -1
            If IdDDT = 0 OrElse IdDDT = Utility.TryParse(dgrProdotti.Rows(i).Cells(IndexColDDT).Value, 0) Then
                Dim idDettaglio As Integer = Utility.TryParse(dgrProdotti.Rows(i).Cells(0).Value, 0)
                If idDettaglio > 0 Then ListaDelProdotti.Add(idDettaglio)
                If tipologia = PrivateModels.Enum.TipologiaDocumenti.FatturadiVendita AndAlso Utility.TryParse(dgrProdotti.Rows(i).Cells(IndexColTipoRow).Value, -1) = RigaDocTypeEntity.Fatture Then
                    ListaBonificaFattAcconto.Add(Utility.TryParse(dgrProdotti.Rows(i).Cells(IndexOrdineOriginarioFAcconto).Value, 0L))
                End If
                dgrProdotti.Rows.RemoveAt(i)
            End If
        Next
        DisabilitaInsertProdotti(True)
    End Sub
#End Region

#Region "Lines"
    ''' <summary>The lines of a billing group join the document as product lines, one by one.</summary>
    Private Sub LoadGruppoSelezionato(id As Integer)
        Using db As New GSDataModel
            For Each p In db.Bas_GruppiFatturazioneProdotti.Where(Function(c) c.IdGruppoFat = id).ToList
                ClearIndirizzo()
                selectProdottoFromSearc(CInt(p.idProdotto), 0, p.Prodotto.nome)
                txtQta.Text = Utility.EuroOut(p.qta, 2)
                txtPrezzo.Text = Utility.EuroOut(p.prezzo, 4)
                txtSconto.Text = Utility.EuroOut(Utility.tryparseDecimal(p.sconto, 0), 2)
                opt_ScontoPercentuale.Checked = True
                Utility.SetDropDownValuePair(CboIva, p.iva)
                CalcolaImponibileDettaglio()
                cmdSaveProdotti_Click(Nothing, Nothing)
            Next
        End Using
        Utility.SetDropDownValuePair(CboGruppi, 0)
    End Sub

    Private Sub btnCercaProdotti_Click(sender As Object, e As EventArgs) Handles btnCercaProdotti.Click
        Dim oFrm As New FrmCercaProdotti(Me, Utility.LinguadiRiferimento, 1)
        oFrm.ShowDialog()
    End Sub

    ''' <summary>Called back by FrmCercaProdotti with the product picked.</summary>
    Public Sub selectProdottoFromSearc(idProdotto As Integer, IdAttributo As Integer, Desprodotto As String)
        idProdottoSel = idProdotto
        idProdottoAttributoSel = IdAttributo
        Prodotto_SelectedIndexChanged()
        txt_prodotto.Text = Desprodotto
    End Sub

    ''' <summary>
    ''' A customer document chosen for a line: the line then takes only its amount, typed as a gross
    ''' amount; for an advance invoice that is the advance paid on the order.
    ''' </summary>
    Private Sub CboDocCliente_SelectedIndexChanged(sender As Object, e As EventArgs)
        Try
            If CboDocCliente.SelectedItem Is Nothing OrElse CType(CboDocCliente.SelectedItem, PrivateModels.KeyValuePairString).Key = "0" Then Exit Sub
            For Each c As Control In {lblDesGruppi, CboGruppi, AddGruppi, txt_prodotto, chk_testolibero, btnCercaProdotti, txtQta, txtPrezzo, txtSconto}
                c.Visible = False
            Next
            txtLordo.ReadOnly = False
            cmdSaveProdotti.Enabled = True
            If IdSottoTipoFattura = TipoStatoOrdineEntity.Fatturato Then
                Dim IdDocumento As Long = Utility.TryParse(CType(CboDocCliente.SelectedItem, PrivateModels.KeyValuePairString).Key.Split("|"c)(1), 0L)
                Using myDB As New GSDataModel
                    Dim acconto = myDB.Pagamento.Where(Function(c) c.idOrdine = IdDocumento AndAlso c.FlgAcconto = 1).FirstOrDefault
                    If acconto IsNot Nothing Then txtLordo.Text = Utility.EuroOut(acconto.importo.Value, "2")
                End Using
                CalcolaImponibileDettaglio_DaLordo(Nothing, Nothing)
            End If
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    Private Sub CboIva_SelectedIndexChanged(sender As Object, e As EventArgs)
        CalcolaImponibileDettaglio()
    End Sub

    ''' <summary>
    ''' The VAT, the price and the gross amount recompute the line only while the user is on them,
    ''' so values set by code, and by each other, start no further recalculation.
    ''' </summary>
    Private Sub CboIva_Enter(sender As Object, e As EventArgs) Handles CboIva.Enter
        AddHandler CboIva.SelectedIndexChanged, AddressOf CboIva_SelectedIndexChanged
    End Sub

    Private Sub CboIva_Leave(sender As Object, e As EventArgs) Handles CboIva.Leave
        RemoveHandler CboIva.SelectedIndexChanged, AddressOf CboIva_SelectedIndexChanged
    End Sub

    Private Sub txtPrezzo_Enter(sender As Object, e As EventArgs) Handles txtPrezzo.Enter
        AddHandler txtPrezzo.TextChanged, AddressOf txtPrezzo_TextChanged
    End Sub

    Private Sub txtPrezzo_Leave(sender As Object, e As EventArgs) Handles txtPrezzo.Leave
        RemoveHandler txtPrezzo.TextChanged, AddressOf txtPrezzo_TextChanged
    End Sub

    Private Sub txtLordo_Enter(sender As Object, e As EventArgs) Handles txtLordo.Enter
        AddHandler txtLordo.TextChanged, AddressOf CalcolaImponibileDettaglio_DaLordo
    End Sub

    Private Sub txtLordo_Leave(sender As Object, e As EventArgs) Handles txtLordo.Leave
        RemoveHandler txtLordo.TextChanged, AddressOf CalcolaImponibileDettaglio_DaLordo
    End Sub

    Private Sub chk_testolibero_CheckedChanged(sender As Object, e As EventArgs) Handles chk_testolibero.CheckedChanged
        txt_testoLibero.Visible = chk_testolibero.Checked
        txt_testoLibero.Focus()
    End Sub

    ''' <summary>The free text grows while being written and shrinks back to one line after.</summary>
    Private Sub txt_testoLibero_Enter(sender As Object, e As EventArgs) Handles txt_testoLibero.Enter
        txt_testoLibero.Height = 200
    End Sub

    Private Sub txt_testoLibero_Leave(sender As Object, e As EventArgs) Handles txt_testoLibero.Leave
        txt_testoLibero.Height = 22
        txtQta.Focus()
    End Sub
#End Region

#Region "Payments"
    ''' <summary>Column 1 deletes a payment, column 2 edits it.</summary>
    Private Sub dgrPagamenti_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgrPagamenti.CellClick
        Try
            If e.RowIndex = -1 Then Exit Sub
            If e.ColumnIndex = 1 Then
                If MessageBox.Show("Sicuro di voler procedere con la cancellazione?", Utility.projectName, MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.No Then Exit Sub
                Dim IdPagamento As Integer = Utility.TryParse(dgrPagamenti.Rows(e.RowIndex).Cells(0).Value, 0)
                If IdPagamento > 0 Then ListaDelPagamenti.Add(IdPagamento)
                If Utility.TryParse(dgrPagamenti.Rows(e.RowIndex).Cells(7).Value, "") = "Si" Then
                    TotaleSaldato -= Utility.tryparseDecimal(dgrPagamenti.Rows(e.RowIndex).Cells(4).Value, 0)
                End If
                dgrPagamenti.Rows.RemoveAt(e.RowIndex)
                ClearPagamento()
                RefreshSaldipagamento()
            End If
            If e.ColumnIndex = 2 Then fillPagamento(e.RowIndex)
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Adds the payment, or changes the one being edited. Cells: 3 due date, 4 amount, 5 type, 6
    ''' notes, 7 paid ("Si"), 8 type id; a paid amount counts in TotaleSaldato once.
    ''' </summary>
    Private Sub cmdSavePagamento_Click(sender As Object, e As EventArgs) Handles cmdSavePagamento.Click
        Try
            If Not DatiObbligatoriPagamento() Then Exit Sub
            Dim row As New DataGridViewRow
            If RowIndexPagamento = -1 Then
                row.CreateCells(dgrPagamenti)
            Else
                row = dgrPagamenti.Rows(RowIndexPagamento)
            End If
            If Utility.TryParse(row.Cells(7).Value, "") = "Si" Then TotaleSaldato -= Utility.tryparseDecimal(row.Cells(4).Value, 0)
            If chkSaldato.Checked Then TotaleSaldato += Utility.tryparseDecimal(txtImportoPagamento.Text, 0)
            row.Cells(3).Value = Utility.DateOutput(dtScadenzaPagamento.Value)
            row.Cells(4).Value = Utility.EuroOut(Utility.tryparseDecimal(txtImportoPagamento.Text, 0), "2")
            row.Cells(5).Value = cboTipologiaPagamento.Text
            row.Cells(6).Value = Utility.TryParse(txtNotePagamento.Text, "")
            row.Cells(7).Value = Utility.ConvertBitToString(Utility.BoolToInt(chkSaldato.Checked, 0))
            row.Cells(8).Value = cboTipologiaPagamento.SelectedValue
            If RowIndexPagamento = -1 Then dgrPagamenti.Rows.Add(row)
            ClearPagamento()
            RefreshSaldipagamento()
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    ''' <summary>On the payments tab, the amount still to pay is proposed when none is typed.</summary>
    Private Sub tabExtras_SelectedIndexChanged(sender As Object, e As EventArgs)
        If tabExtras.SelectedIndex = 1 AndAlso Utility.tryparseDecimal(txtImportoPagamento.Text, 0) = 0 Then ClearPagamento()
    End Sub
#End Region

#Region "Customer and addresses"
    ''' <summary>
    ''' A customer fills the address lists (the default address preset for billing, and for the
    ''' destination when goods travel) and the list of its documents.
    ''' </summary>
    Private Sub cboCliente_SelectedIndexChanged(sender As Object, e As EventArgs)
        Try
            cboIndirizzoFatturazione.DisplayMember = "Value"
            cboIndirizzoFatturazione.ValueMember = "Key"
            cboIndirizzoDestinazione.DisplayMember = "Value"
            cboIndirizzoDestinazione.ValueMember = "Key"
            Dim idCliente As Integer = Utility.TryParse(cboCliente.SelectedValue, 0)
            If idCliente = 0 Then
                cboIndirizzoFatturazione.DataSource = Nothing
                cboIndirizzoDestinazione.DataSource = Nothing
                Exit Sub
            End If
            Dim cliRep As New RepoClienti
            cboIndirizzoFatturazione.DataSource = cliRep.ListaIndirizziClienti(idCliente, False)
            cboIndirizzoDestinazione.DataSource = cliRep.ListaIndirizziClienti(idCliente, True)
            Dim ind As PrivateModels.IndirizziDocumenti = cliRep.IndirizzoPredefinito(idCliente)
            If ind IsNot Nothing Then
                Utility.SetDropDownValuePair(cboIndirizzoFatturazione, ind.Key)
                If IBSpedizione Then Utility.SetDropDownValuePair(cboIndirizzoDestinazione, ind.Key)
            End If
            lblErroreIndirizzo.Text = If(cboIndirizzoFatturazione.Items.Count = 0, "Il cliente non ha indirizzi", "")
            cboIndirizzoFatturazione_SelectedIndexChanged(Nothing, Nothing)
            cboIndirizzoDestinazione_SelectedIndexChanged(Nothing, Nothing)
            LoadDocumentiCliente()
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    ''' <summary>The card of the chosen customer, or a new customer; the list is reloaded after it.</summary>
    Private Sub picCliente_Click(sender As Object, e As EventArgs) Handles picCliente.Click
        Dim idCliente As Integer = Utility.TryParse(cboCliente.SelectedValue, 0)
        Dim FC As New FrmClienti(If(idCliente > 0, idCliente, -1))
        FC.ShowDialog()
        LoadClienti()
        Utility.SetDropDownTuple(cboCliente, idCliente)
    End Sub

    ''' <summary>A typed name that matches no customer offers to add the customer.</summary>
    Private Sub cboCliente_Validating(sender As Object, e As CancelEventArgs) Handles cboCliente.Validating
        If cboCliente.SelectedIndex <= 0 AndAlso cboCliente.Text <> "" Then
            If MessageBox.Show("Cliente non presente, lo si vuole inserire?", Utility.projectName, MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.No Then Exit Sub
            Dim FC As New FrmClienti(-1)
            FC.ShowDialog()
            LoadClienti()
        End If
    End Sub

    ''' <summary>The address as printed, its stored "char(10)" turned into line breaks.</summary>
    Private Function TestoIndirizzo(cbo As ComboBox, fatturazione As Boolean) As String
        Dim id As Long = Utility.TryParse(cbo.SelectedValue, 0L)
        If id = 0 Then Return ""
        Dim idi = New RepoClienti().getIndirizzo(id)
        If idi Is Nothing Then Return ""
        Return If(fatturazione, idi.IndirizzoFatturazioni, idi.IndirizzoSpedizioni).Replace("char(10)", vbCrLf)
    End Function

    Private Sub cboIndirizzoFatturazione_SelectedIndexChanged(sender As Object, e As EventArgs)
        Try
            txtIndirizzoFatturazione.Text = TestoIndirizzo(cboIndirizzoFatturazione, True)
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    Private Sub cboIndirizzoDestinazione_SelectedIndexChanged(sender As Object, e As EventArgs)
        Try
            txtIndirizzoDestinazione.Text = TestoIndirizzo(cboIndirizzoDestinazione, False)
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub
#End Region

#Region "Click Add in Tabelle"
    ' Each list is reloaded after its table was edited, so new entries can be picked.
    Private Sub picAddVettore_Click(sender As Object, e As EventArgs) Handles picAddVettore.Click
        Dim F As New FrmTabelle With {.Tabella = Utility.Tabella.Vettore}
        F.ShowDialog()
        LoadVettori()
    End Sub

    Private Sub picAddCausale_Click(sender As Object, e As EventArgs) Handles picAddCausale.Click
        Dim F As New FrmTabelle With {.Tabella = Utility.Tabella.CausaliTrasporto}
        F.ShowDialog()
        LoadCausaliTrasporto()
    End Sub

    Private Sub picAddPorto_Click(sender As Object, e As EventArgs) Handles picAddPorto.Click
        Dim F As New FrmTabelle With {.Tabella = Utility.Tabella.PortoTrasporto}
        F.ShowDialog()
        LoadPorto()
    End Sub

    Private Sub picAddIncaricato_Click(sender As Object, e As EventArgs) Handles picAddIncaricato.Click
        Dim F As New FrmTabelle With {.Tabella = Utility.Tabella.IncaricatoTrasporto}
        F.ShowDialog()
        LoadIncaricatoTrasporto()
    End Sub

    Private Sub picAddAspBeni_Click(sender As Object, e As EventArgs) Handles picAddAspBeni.Click
        Dim F As New FrmTabelle With {.Tabella = Utility.Tabella.AspettoBeni}
        F.ShowDialog()
        LoadAspettoBeni()
    End Sub
#End Region

    ''' <summary>
    ''' An order that reaches a state which tells the customer (Bas_StatoOrdineImport) queues the
    ''' e-mail and the SMS of that state's template as actions (Dat_Azioni), which the scheduler
    ''' sends: the e-mail to the customer through account 2, the SMS to the mobile of the delivery
    ''' address. IdTipoAzione 0 queues what the state asks for; 2 or 3 queue only the e-mail or only
    ''' the SMS, whatever the state's flags.
    ''' </summary>
    Private Sub SalvaAzionePerCambioStato(IdStato As Short, idCliente As Integer, idIndirizzoSpedizione As Integer, IdTipoAzione As Byte)
        Using db As New GSDataModel
            Dim stato = db.Bas_StatoOrdineImport.Where(Function(c) c.IdStOrdineImport = IdStato).FirstOrDefault
            If stato Is Nothing OrElse Not stato.Id_EmailTemplate.HasValue Then Exit Sub
            Dim chiavi = New GSBLL.TabelleDiBase.BLLEmailValue().GetKeyValue(idOrdine, idCliente)
            Dim cliente = db.Cliente.Where(Function(c) c.idCliente = idCliente).First
            Dim cellulare = db.IndirizzoCliente.Where(Function(c) c.idIndirizzoCliente = idIndirizzoSpedizione).Select(Function(c) c.Cel).FirstOrDefault
            Dim idLang As Short = Utility.LinguadiRiferimento
            For Each t In db.Bas_EmailTemplateLang.Where(Function(c) c.Id_Template = stato.Id_EmailTemplate.Value AndAlso c.Id_Lang = idLang).ToList
                Dim richiesta As Boolean = If(t.Id_TipoAzione = GSModel.Enum.TipoAzione.Email, stato.Flg_SendEmail, t.Id_TipoAzione = GSModel.Enum.TipoAzione.Sms AndAlso stato.Flg_SendSms)
                If Not (If(IdTipoAzione = 0, richiesta, IdTipoAzione = t.Id_TipoAzione)) Then Continue For
                Dim oggetto As String = Utility.TryParse(t.Oggetto, "")
                Dim testo As String = Utility.TryParse(t.Testo, "")
                For Each k In chiavi
                    oggetto = oggetto.Replace(k.Key, Utility.TryParse(k.Value, ""))
                    testo = testo.Replace(k.Key, Utility.TryParse(k.Value, ""))
                Next
                db.Dat_Azioni.Add(New Dat_Azioni With {
                    .NomeAzione = "Ordine " & txtNumeroFattura.Text & cboNumerazione.Text & ": " & CboStatoOrdine.Text,
                    .IdTipoAzione = t.Id_TipoAzione, .OggettoAzione = oggetto, .TestoAzione = testo,
                    .DataAzione = Date.Now, .DataIns = Date.Now, .IdCliente = idCliente, .IdOrdine = idOrdine,
                    .Email = If(t.Id_TipoAzione = GSModel.Enum.TipoAzione.Email, cliente.email, Nothing),
                    .Cellulare = If(t.Id_TipoAzione = GSModel.Enum.TipoAzione.Sms, If(cellulare, cliente.cell), Nothing),
                    .IdAccountEmail = If(t.Id_TipoAzione = GSModel.Enum.TipoAzione.Email, 2S, CType(Nothing, Short?))})
            Next
            db.SaveChanges()
        End Using
    End Sub

End Class
