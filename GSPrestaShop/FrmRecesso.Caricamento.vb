' Sets up the withdrawal-case (recesso) form: it fills the lookup combo boxes from their
' repositories, prepares the grids, and then either restores a saved record or assigns a new
' document number. Recesso_Load is the entry point. It keeps `loading` True while values are
' restored, so GeneraNumeroDocumento cannot overwrite the stored number, and it attaches the event
' handlers only at its end. Choosing a customer cascades: cboCliente_SelectedIndexChanged refills
' both address combos, applies the default address and rebuilds the customer's document list, and
' the address handlers then show the chosen address text. The methods share the form state
' idOrdine, Duplica, YearFattura, PrgFattura, tipologia and IdSottoTipoFattura.
Imports GSPrestaShop.Utility
Imports DevComponents.DotNetBar
Imports GestionaleSempliceDataModels
Partial Public Class FrmRecesso
    Inherits DevComponents.DotNetBar.Office2007Form

    ''' <summary>
    ''' Recesso_Load calls this as its last step, so the selections and text filled in while loading
    ''' do not reach these handlers; the cliente and address handlers are invoked directly during
    ''' loading for that reason.
    ''' </summary>
    Private Sub AddEvent()
        AddHandler CboIvaSpese.SelectedIndexChanged, AddressOf CboIvaSpese_SelectedIndexChanged
        AddHandler CboSpese.SelectedIndexChanged, AddressOf CboSpese_SelectedIndexChanged

        'Indirizzi
        AddHandler cboIndirizzoDestinazione.SelectedIndexChanged, AddressOf cboIndirizzoDestinazione_SelectedIndexChanged
        AddHandler cboIndirizzoFatturazione.SelectedIndexChanged, AddressOf cboIndirizzoFatturazione_SelectedIndexChanged
        AddHandler cboCliente.SelectedIndexChanged, AddressOf cboCliente_SelectedIndexChanged
        AddHandler cboCliente.Validating, AddressOf cboCliente_Validating
        AddHandler dtpData.ValueChanged, AddressOf dtpData_ValueChanged
        AddHandler cboNumerazione.SelectedIndexChanged, AddressOf cboNumerazione_SelectedIndexChanged
        AddHandler picgestnumerazione.Click, AddressOf picgestnumerazione_Click
        AddHandler txtQta.TextChanged, AddressOf txtQta_TextChanged
        AddHandler txtSconto.TextChanged, AddressOf txtSconto_TextChanged
        AddHandler txt_importoSpese.TextChanged, AddressOf txt_importoSpese_TextChanged
        AddHandler AddSpese.Click, AddressOf AddSpese_Click
        AddHandler tabExtras.SelectedIndexChanged, AddressOf tabExtras_SelectedIndexChanged
        AddHandler cmdSaveProdotti.Click, AddressOf cmdSaveIndirizzi_Click
        AddHandler dgrProdotti.CellClick, AddressOf dgrIndirizzi_CellClick
        AddHandler dgrProdotti.CellDoubleClick, AddressOf dgrIndirizzi_CellDoubleClick
        AddHandler cmdSave.Click, AddressOf cmdSave_Click
        AddHandler cmdPrint.Click, AddressOf cmdPrint_Click
        AddHandler btnNotaCredito.Click, AddressOf btnNotaCredito_Click
        AddHandler btnChiudi.Click, AddressOf btnChiudi_Click
    End Sub


    ''' <summary>
    ''' Lookup combos and grids are filled before LoadDatiRecesso runs, because restoring a record
    ''' selects saved keys in those combos; a key whose list is not yet bound could not be selected.
    ''' </summary>
    Private Sub Recesso_Load()
        Try
            Me.BackColor = FormBackColor
            txtIndirizzoDestinazione.Text = ""
            txtIndirizzoFatturazione.Text = ""
            IBSpedizione = True
            LoadPorto()
            LoadAspettoBeni()
            LoadCausaliTrasporto()
            LoadIncaricatoTrasporto()
            LoadVettori()
            InitGrigliaProdotti()
            InitGrigliaPagamenti()
            InitGrigliaAllegati()
            InitGrigliaConversazioni()

            pnl_ImportiSaldi.Visible = False
            ' The payments tab is taken out of the tab control, so later code that indexes
            ' tabExtras.TabPages sees one page fewer.
            tabExtras.TabPages.Remove(tabPagamenti)
            pnl_Spese.Visible = True
            IBPagamenti = False
            LoadDettagliPagamenti(idOrdine, False)

            LoadGrigliaAllegati(idOrdine)
            LoadGrigliaConversazioni(idOrdine)
            LoadClienti()
            LoadCausali()
            LoadPagamenti()

            ' -1 is reset here for the three grid cursors, a value no real row index takes.
            RowIndexIndirizzo = -1
            RowIndexPagamento = -1
            RowIndexMessaggio = -1

            LoadNumerazione()
            LoadIva()
            LoadConformita()

            LoadSpese()
            ' Set before the optional tab switch and the record restore, so any
            ' GeneraNumeroDocumento call reached meanwhile exits without touching
            ' txtNumeroFattura.
            loading = True
            If FromPagamenti Then
                tabExtras.SelectedIndex = 1
            End If
            rdbInValutazione.Checked = True
            ' idOrdine converts to True when it is non-zero, so only an existing record is
            ' restored; zero means a new case.
            If idOrdine Then
                loading = True
                LoadDatiRecesso()
                ' Only the detail load is guarded here: a failure shows a message and the header
                ' fields and remaining setup still complete, while an exception rethrown by
                ' LoadDatiRecesso reaches the outer Catch and skips licensing and AddEvent.
                Try
                    LoadDettagliRecesso()
                Catch ex As Exception
                    MsgBox("Si è verificato un errore durante il caricamento")
                End Try
            Else
                ' A new case takes its number now: GeneraNumeroDocumento does nothing while loading.
                loading = False
                GeneraNumeroDocumento()
                CboDocCliente.Enabled = False
            End If
            ' A duplicate keeps the loaded values but drops its identity, so saving creates a new
            ' record; YearFattura = 0 makes any real picker year differ, so the call below fetches
            ' a fresh progressive instead of reusing PrgFattura.
            If Duplica Then
                idOrdine = 0
                idOrdineRelativo = 0
                YearFattura = 0
            End If
            loading = False
            If Duplica Then GeneraNumeroDocumento()

            ' Save is enabled only when the licence check returns a positive value, and print
            ' follows save.
            cmdSave.Enabled = License.License.Validagg(projectkey, VersioneInUso) > 0
            cmdPrint.Enabled = cmdSave.Enabled
            AddEvent()
        Catch ex As Exception
            mostraErrore(ex)
        End Try
    End Sub

    ''' <summary>
    ''' With a False argument the document combo is simply disabled. With True the value is
    ''' recomputed: it stays enabled when the grid is empty or when any row type (1 when unparsable)
    ''' differs from Riga. For example, two rows both of type Riga give False.
    ''' </summary>
    Private Sub DisabilitaInsertDocumenti(CheckorApply As Boolean)
        If CheckorApply Then
            CheckorApply = False
            If dgrProdotti.Rows.Count = 0 Then CheckorApply = True
            For Each rw As DataGridViewRow In dgrProdotti.Rows
                If TryParse(rw.Cells(IndexColTipoRow).Value, 1) <> RigaDocTypeEntity.Riga Then
                    CheckorApply = True
                    Exit For
                End If
            Next
        End If
        CboDocCliente.Enabled = CheckorApply
    End Sub

    ''' <summary>
    ''' A shipped subtype forces the flag False. A True argument is then rechecked against the grid,
    ''' turning False at the first row whose type parses above 1.
    ''' </summary>
    Private Sub DisabilitaInsertProdotti(CheckorApply As Boolean)
        If IdSottoTipoFattura = TipoStatoOrdineEntity.Spedito Then CheckorApply = False
        If CheckorApply Then

            CheckorApply = True
            For Each rw As DataGridViewRow In dgrProdotti.Rows
                If TryParse(rw.Cells(IndexColTipoRow).Value, 1) > 1 Then
                    CheckorApply = False
                    Exit For
                End If
            Next
        End If
        CheckorApply = True
        btnCercaProdotti.Enabled = CheckorApply
        txtQta.Enabled = CheckorApply
        txtPrezzo.Enabled = CheckorApply
        txtSconto.Enabled = CheckorApply
        CboIva.Enabled = CheckorApply
        cmdSaveProdotti.Enabled = CheckorApply
        dgrProdotti.Columns(5).Visible = True
    End Sub

    ''' <summary>
    ''' Items are tuples: Item1 carries the customer id and Item2 the display text; LoadDatiRecesso
    ''' selects through SetDropDownTuple to match. Errors are shown in a box captioned with
    ''' projectName instead of propagating.
    ''' </summary>
    Sub LoadClienti()
        Try
            With cboCliente
                .DisplayMember = "Item2"
                .ValueMember = "Item1"
                .DataSource = _repoClienti.getListaClienti
            End With
        Catch ex As Exception
            MessageBox.Show(ex.Message, projectName)

        End Try
    End Sub

    ''' <summary>
    ''' Only active expense types are listed; LoadDatiRecesso prepends an inactive one when a saved
    ''' record still refers to it.
    ''' </summary>
    Sub LoadSpese()
        CboSpese.DisplayMember = "DesSpese"
        CboSpese.ValueMember = "IdSpese"
        Dim RepoSpese As New RepoSpese
        CboSpese.DataSource = RepoSpese.ListaSpeseAttivi
        RepoSpese = Nothing
    End Sub

    ''' <summary>
    ''' The repository default is selected only when one exists; otherwise the binding's own first
    ''' item stays selected.
    ''' </summary>
    Sub LoadPagamenti()
        Dim tp As PrivateModels.KeyValuePair
        cboTipologiaPagamento.DisplayMember = "Value"
        cboTipologiaPagamento.ValueMember = "Key"
        Dim PagRep As New RepoTipoPagamento
        cboTipologiaPagamento.DataSource = PagRep.ListaTipoPagamento
        tp = PagRep.Predefinito

        If tp IsNot Nothing Then
            SetDropDownValuePair(cboTipologiaPagamento, tp.Key)
        End If
        PagRep = Nothing
    End Sub


    ''' <summary>
    ''' Same Key/Value binding as the other lookups; it runs before LoadDatiRecesso so the saved
    ''' idVettore can be selected.
    ''' </summary>
    Sub LoadVettori()
        Dim vv As PrivateModels.KeyValuePair
        cboVettore.DisplayMember = "Value"
        cboVettore.ValueMember = "Key"
        Dim Vett As New RepoVettori
        cboVettore.DataSource = Vett.ListaVettori
        vv = Vett.Predefinito
        Vett = Nothing
    End Sub


    ''' <summary>
    ''' The combo's current enabled state chooses how product rows are reset before refilling: when
    ''' enabled, EliminaProdottiDDT(0) runs; otherwise PreparaListaProdottiConSoloProdotti runs.
    ''' </summary>
    Sub LoadDocumentiCliente()
        Dim IdCliente As Integer
        Dim dt As DataTable
        Dim dr As DataRow
        Try

            If CboDocCliente.Enabled Then
                'Eliminazione dei prodotti 
                EliminaProdottiDDT(0)
            Else
                PreparaListaProdottiConSoloProdotti()
            End If
            CboDocCliente.Items.Clear()
            ' 0 when no customer is selected or the value is not numeric; the query then runs for
            ' that id.
            IdCliente = TryParse(cboCliente.SelectedValue, 0)
            CboDocCliente.DisplayMember = "Value"
            CboDocCliente.ValueMember = "Key"
            ' A blank entry with key "0" always comes first, so "no linked document" can be
            ' chosen.
            CboDocCliente.Items.Add(New PrivateModels.KeyValuePairString With {
                .Key = "0",
                .Value = ""
            })
            ' The query is filtered by the current IdSottoTipoFattura and tipologia as well as the
            ' customer.
            dt = ClsOrdini.getListaDocCliente(IdCliente, IdSottoTipoFattura, tipologia)
            For Each dr In dt.Rows
                CboDocCliente.Items.Add(New PrivateModels.KeyValuePairString With {
                    .Key = dr("Key"),
                    .Value = dr("Value")
                })
            Next
            ' The combo is enabled only when at least one real document was added: with no
            ' documents the count is 1 and it is disabled.
            CboDocCliente.Enabled = CboDocCliente.Items.Count <> 1

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Fixed states with keys 2 to 5; the first, key 2, is preselected.
    ''' </summary>
    Sub LoadStatoOrdine()
        Try
            CboStatoRecesso.Items.Clear()
            CboStatoRecesso.DisplayMember = "Value"
            CboStatoRecesso.ValueMember = "Key"

            CboStatoRecesso.Items.Add(New PrivateModels.KeyValuePair With {
                    .Key = "2",
                    .Value = "Confermato"
                })
            CboStatoRecesso.Items.Add(New PrivateModels.KeyValuePair With {
                    .Key = "3",
                    .Value = "Parzialmente Concluso"
                })
            CboStatoRecesso.Items.Add(New PrivateModels.KeyValuePair With {
                    .Key = "4",
                    .Value = "Concluso"
                })
            CboStatoRecesso.Items.Add(New PrivateModels.KeyValuePair With {
                    .Key = "5",
                    .Value = "Annullato"
                })
            CboStatoRecesso.SelectedIndex = 0
        Catch ex As Exception
        End Try

    End Sub

    Sub LoadCausaliTrasporto()
        Dim CT As PrivateModels.KeyValuePair
        cboCausaleTrasp.DisplayMember = "Value"
        cboCausaleTrasp.ValueMember = "Key"
        Dim CaTRep As New RepoCausaliTrasporto
        cboCausaleTrasp.DataSource = CaTRep.ListaRepoCausaliTrasporto
        CT = CaTRep.Predefinito
        CaTRep = Nothing
    End Sub

    Sub LoadPorto()
        Dim PTR As PrivateModels.KeyValuePair
        CboPorto.DisplayMember = "Value"
        CboPorto.ValueMember = "Key"
        Dim PortRep As New RepoPortoTrasporto
        CboPorto.DataSource = PortRep.ListaRepoPortoTrasporto
        PTR = PortRep.Predefinito
        PortRep = Nothing
    End Sub

    Sub LoadIncaricatoTrasporto()
        Dim ITR As PrivateModels.KeyValuePair
        CboIncaricato.DisplayMember = "Value"
        CboIncaricato.ValueMember = "Key"
        Dim IncTrasRep As New RepoIncaricatoTrasporto
        CboIncaricato.DataSource = IncTrasRep.ListaRepoIncaricatoTrasporto
        ITR = IncTrasRep.Predefinito
        IncTrasRep = Nothing
    End Sub

    Sub LoadAspettoBeni()
        Dim ABT As PrivateModels.KeyValuePair
        CboAspetto.DisplayMember = "Value"
        CboAspetto.ValueMember = "Key"
        Dim ApBRep As New RepoAspettoBeni
        CboAspetto.DataSource = ApBRep.ListaRepoAspettoBeni
        ABT = ApBRep.Predefinito
        ApBRep = Nothing
    End Sub

    ''' <summary>
    ''' The active series depend on tipologia as it stands when this runs; LoadDatiRecesso reassigns
    ''' tipologia later without rebuilding this list.
    ''' </summary>
    Sub LoadNumerazione()
        cboNumerazione.DisplayMember = "NameNumDoc"
        cboNumerazione.ValueMember = "IdNumDoc"
        Dim NumDoc As New RepoNumerazioneDocumenti
        cboNumerazione.DataSource = NumDoc.ListaNumerazioneDocumentiAttivi(tipologia)
        NumDoc = Nothing
    End Sub

    ''' <summary>
    ''' The product VAT combo and the expense VAT combo are bound to two different repository lists.
    ''' Errors are rethrown to the caller's handler.
    ''' </summary>
    Sub LoadIva()
        Dim CodiciIva As RepoIva
        Try
            CboIvaSpese.DisplayMember = "Value"
            CboIvaSpese.ValueMember = "Key"

            CboIva.DisplayMember = "Value"
            CboIva.ValueMember = "Key"

            CodiciIva = New RepoIva()
            CboIva.DataSource = CodiciIva.ListaIva
            CboIvaSpese.DataSource = CodiciIva.ListaIvaID
            CodiciIva = Nothing
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' The blank first entry is preselected, leaving conformity unset.
    ''' </summary>
    Sub LoadConformita()
        cboConformita.Items.Clear()
        cboConformita.Items.Add("")
        cboConformita.Items.Add("Conforme")
        cboConformita.Items.Add("Non Conforme")
        cboConformita.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Copies the order row for idOrdine into the controls; when no row comes back, nothing is
    ''' changed. In duplicate mode the customer and the saved addresses are not restored.
    ''' </summary>
    Sub LoadDatiRecesso()
        Dim dr As DataRow
        Dim j As Integer
        Dim u As Integer
        Dim DataOra As Date

        Try
            dr = ClsOrdini.getOrdine(idOrdine)
            If dr IsNot Nothing Then

                If Not Duplica Then
                    SetDropDownTuple(cboCliente, TryParse(dr("idCliente"), 0))
                    cboCliente.Enabled = False
                    CboDocCliente.Enabled = False
                End If


                ' A saved series that is no longer active is not in the bound list, so
                ' SelectedValue parses to 0. The series is then fetched, inserted first and
                ' selected again. For example, a retired id 7 yields a list starting with series 7
                ' followed by the active ones.
                j = TryParse(dr("IdNumDoc"), 0)
                SetDropDownValueNumerazioneDocumenti(cboNumerazione, j)
                If j > 0 Then

                    If TryParse(cboNumerazione.SelectedValue, 0) = 0 Then
                        Dim NumerazioneDoc As New RepoNumerazioneDocumenti
                        Dim lst As List(Of PrivateModels.NumerazioneDocumenti) = NumerazioneDoc.ListaNumerazioneDocumentiAttivi(tipologia)
                        lst.Insert(0, NumerazioneDoc.getNumerazioneDocumento(j))
                        cboNumerazione.DataSource = lst
                        NumerazioneDoc = Nothing
                        SetDropDownValueNumerazioneDocumenti(cboNumerazione, j)
                    End If
                End If

                ' Same recovery for an inactive expense type: it is fetched and inserted at the
                ' top of the active list.
                u = TryParse(dr("IdSpese"), 0)
                SetDropDownValueSpese(CboSpese, u)
                If u > 0 Then

                    If TryParse(CboSpese.SelectedValue, 0) = 0 Then
                        Dim rep As New RepoSpese
                        Dim lst As List(Of PrivateModels.Spese) = rep.ListaSpeseAttivi
                        lst.Insert(0, rep.getSpese(u))
                        CboSpese.DataSource = lst
                        rep = Nothing
                        SetDropDownValueSpese(CboSpese, u)
                    End If
                End If
                SetDropDownValuePair(CboIvaSpese, TryParse(dr("IdIvaSpese"), 0))
                txt_importoSpese.Text = EuroOut(tryparseDecimal(dr("ImportoSpese"), 0), "2")

                dtpData.Value = TryParse(dr("dataOrdine"), New Date(1900, 1, 1))
                txtNumeroFattura.Text = TryParse(dr("Numero"), "")
                txtNote.Text = TryParse(dr("Note"), "")
                txtTotaleFattura.Text = EuroOut(tryparseDecimal(dr("totale"), 0), "2")
                txtTotaleIva.Text = EuroOut(tryparseDecimal(dr("imposta"), 0), "2")
                txtTotaleImponibile.Text = EuroOut(tryparseDecimal(dr("imponibile"), 0), "2")
                ' Handlers are not attached yet, so the customer handler is invoked directly to
                ' fill the address combos and document list. The saved addresses then replace its
                ' defaults, and each address handler is called to render the text.
                cboCliente_SelectedIndexChanged(Nothing, Nothing)
                If Duplica = False Then
                    SetDropDownValuePair(cboIndirizzoDestinazione, TryParse(dr("IdIndirizzoSpedizione"), 0))
                    cboIndirizzoDestinazione_SelectedIndexChanged(Nothing, Nothing)
                    SetDropDownValuePair(cboIndirizzoFatturazione, TryParse(dr("IdIndirizzoFatturazione"), 0))
                    cboIndirizzoFatturazione_SelectedIndexChanged(Nothing, Nothing)
                End If
                ' These are assigned after the customer handler ran above, so the default address
                ' and document list built there used the values held before this line.
                tipologia = TryParse(dr("tipologia"), 0)
                IdSottoTipoFattura = TryParse(dr("IdSTFattura"), 0)
                ' Recesso_Load sets IBSpedizione to True before calling this, so on that path the
                ' shipping fields are restored.
                If IBSpedizione Then
                    txtPesoLordo.Text = EuroOut(tryparseDecimal(dr("peso"), 0), "2")
                    txtPesoNetto.Text = EuroOut(tryparseDecimal(dr("pesoNetto"), 0), "2")
                    txtAnnotazioni.Text = TryParse(dr("Annotazioni"), "")
                    txtColli.Text = TryParse(dr("colli"), "")
                    SetDropDownValuePair(cboVettore, TryParse(dr("idVettore"), 0))
                    SetDropDownValuePair(cboCausaleTrasp, TryParse(dr("IdCauTras"), 0))
                    SetDropDownValuePair(CboPorto, TryParse(dr("IdPorto"), 0))
                    SetDropDownValuePair(CboIncaricato, TryParse(dr("IdIncTras"), 0))
                    SetDropDownValuePair(CboAspetto, TryParse(dr("IdApsBeni"), 0))
                    ' A missing value falls back to the fixed sentinel, and the sentinel in turn
                    ' leaves the picker unchecked, so a stored value equal to it reads as absent
                    ' too.
                    DataOra = TryParse(dr("DataOraIniTrasp"), New Date(1900, 1, 1, 1, 1, 1))
                    If DataOra.Equals(New Date(1900, 1, 1, 1, 1, 1)) Then
                        dtSpedizione.Checked = False
                    Else
                        dtSpedizione.Checked = True
                        dtSpedizione.Value = DataOra
                    End If
                End If
                ' YearFattura and PrgFattura record the stored year and number. If the user moves
                ' the date to another year, GeneraNumeroDocumento asks for a new progressive, and
                ' moving back restores this number. A non-numeric number is kept as 0.
                RefreshSaldipagamento()
                YearFattura = dtpData.Value.Year
                PrgFattura = TryParse(txtNumeroFattura.Text, 0)

                ' Codes 1 to 3 map to the three radio buttons; any other value, including 0, falls
                ' back to "in valutazione".
                Select Case TryParse(dr("EsitoRecesso"), 0)
                    Case 1
                        rdbInValutazione.Checked = True
                    Case 2
                        rdbAccettato.Checked = True
                    Case 3
                        rdbRifiutato.Checked = True
                    Case Else
                        rdbInValutazione.Checked = True
                End Select
                txtTracking.Text = TryParse(dr("TrackSpedizione"), "")

                ' An empty arrival date leaves the picker unchecked and sets it to today with no
                ' time part, so checking it later starts from the current day.
                If TryParse(dr("DataArrivo"), "") <> "" Then
                    dtDataArrivo.Value = TryParse(dr("DataArrivo"), New Date(1900, 1, 1))
                    dtDataArrivo.Checked = True
                Else
                    dtDataArrivo.Value = New Date(Now.Year, Now.Month, Now.Day)
                    dtDataArrivo.Checked = False
                End If
                txt_FattRif.Text = TryParse(dr("RecessoRifFattura"), "")
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' The year test is what separates reuse from renumbering: a date in the stored year gets
    ''' PrgFattura back, any other year gets the next progressive for tipologia, that year and the
    ''' selected series.
    ''' </summary>
    Private Sub GeneraNumeroDocumento()
        If loading Then Exit Sub
        If dtpData.Value.Year <> YearFattura Then
            Dim repo As New RepoOrdini
            txtNumeroFattura.Text = repo.getNewProgressivo(tipologia, dtpData.Value.Year, TryParse(cboNumerazione.SelectedValue, 0), True).Value
            repo = Nothing
        Else
            txtNumeroFattura.Text = PrgFattura
        End If
    End Sub

    ''' <summary>
    ''' Lists the loading-movement reasons and selects key 0.
    ''' </summary>
    Sub LoadCausali()
        CboCausale.DisplayMember = "Value"
        CboCausale.ValueMember = "Key"
        Dim CausRep As New RepoTipoMovimentiMagazzino
        CboCausale.DataSource = CausRep.ListaMovCarico
        SetDropDownValuePair(CboCausale, 0)
        CausRep = Nothing
    End Sub


    ''' <summary>
    ''' The display and value members are set on every call because the data sources are replaced
    ''' below. A customer id of 0 empties both address combos and returns without rebuilding the
    ''' document list.
    ''' </summary>
    Private Sub cboCliente_SelectedIndexChanged(sender As Object, e As EventArgs)
        Dim cliRep As RepoClienti
        Dim idCliente As Integer
        Try


            cboIndirizzoFatturazione.DisplayMember = "Value"
            cboIndirizzoFatturazione.ValueMember = "Key"

            cboIndirizzoDestinazione.DisplayMember = "Value"
            cboIndirizzoDestinazione.ValueMember = "Key"

            idCliente = TryParse(cboCliente.SelectedValue, 0)
            If idCliente = 0 Then
                Dim inddoc As New List(Of PrivateModels.KeyValuePair)
                cboIndirizzoFatturazione.DataSource = Nothing
                cboIndirizzoDestinazione.DataSource = Nothing
                Exit Sub
            End If

            cliRep = New RepoClienti
            ' The billing list is requested with False and the destination list with True.
            cboIndirizzoFatturazione.DataSource = cliRep.ListaIndirizziClienti(idCliente, False)
            cboIndirizzoDestinazione.DataSource = cliRep.ListaIndirizziClienti(idCliente, True)

            Dim ind As PrivateModels.IndirizziDocumenti = cliRep.IndirizzoPredefinito(idCliente)

            ' The default address always becomes the billing address, but it becomes the
            ' destination only for a transport document or an accompanying invoice.
            If ind IsNot Nothing Then
                SetDropDownValuePair(cboIndirizzoFatturazione, ind.Key)
                If tipologia = PrivateModels.Enum.TipologiaDocumenti.DocumentodiTrasporto OrElse IdSottoTipoFattura = PrivateModels.Enum.SottoTipoFattura.Accompagnatoria Then SetDropDownValuePair(cboIndirizzoDestinazione, ind.Key)

            End If
            cliRep = Nothing
            LoadDocumentiCliente()

        Catch ex As Exception
            mostraErrore(ex)
        End Try
    End Sub


    ''' <summary>
    ''' An id of 0 clears the text. Saved addresses hold the literal "char(10)" as a line marker,
    ''' which is turned into CRLF for the multiline box.
    ''' </summary>
    Private Sub cboIndirizzoDestinazione_SelectedIndexChanged(sender As Object, e As EventArgs)
        Try
            Dim id As Long = TryParse(cboIndirizzoDestinazione.SelectedValue, 0)

            Dim cliRep As RepoClienti
            If id = 0 Then
                txtIndirizzoDestinazione.Text = ""
                Exit Sub
            End If
            cliRep = New RepoClienti

            Dim idi = cliRep.getIndirizzo(TryParse(cboIndirizzoDestinazione.SelectedValue, 0))
            If idi Is Nothing Then
                txtIndirizzoDestinazione.Text = ""
            Else
                txtIndirizzoDestinazione.Text = idi.IndirizzoSpedizioni.Replace("char(10)", vbCrLf)
            End If

            cliRep = Nothing
        Catch ex As Exception
            mostraErrore(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Mirrors the destination handler but reads the billing text of the address; a lookup that
    ''' finds nothing clears the box.
    ''' </summary>
    Private Sub cboIndirizzoFatturazione_SelectedIndexChanged(sender As Object, e As EventArgs)
        Try
            Dim id As Long = TryParse(cboIndirizzoFatturazione.SelectedValue, 0)
            Dim cliRep As RepoClienti
            If id = 0 Then
                txtIndirizzoFatturazione.Text = ""
                Exit Sub
            End If
            cliRep = New RepoClienti

            Dim idi = cliRep.getIndirizzo(TryParse(cboIndirizzoFatturazione.SelectedValue, 0))
            If idi Is Nothing Then
                txtIndirizzoFatturazione.Text = ""
            Else
                txtIndirizzoFatturazione.Text = idi.IndirizzoFatturazioni.Replace("char(10)", vbCrLf)
            End If
            cliRep = Nothing
        Catch ex As Exception
            mostraErrore(ex)
        End Try
    End Sub
End Class
