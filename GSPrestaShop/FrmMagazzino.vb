' Lists stock movements (carico/scarico) page by page from a stored procedure and shows a selected
' movement in a detail panel, where it can be inserted, edited or deleted through the gsdatamodel
' Entity Framework context. Clicking a grid row sets idNumber, idProdottoSel and
' idProdottoAttributoSel. Those fields and the radio buttons drive cmdSave_Click, which inserts
' when idNumber is 0 and updates otherwise. Each insert, each quantity-changing update and each
' delete also adds a Log_MovimentiMagazzino row. Filter changes, paging, header clicks and saves
' all end in LoadGriglia, which rebuilds the grid and resets the panel through ClearPanelDettagli.
Imports GSBLL.Clienti
Imports System.Data.SqlClient
Imports GestionaleSempliceDataModels


Public Class FrmMagazzino
    ''' <summary>
    ''' Product chosen for the movement; 0 means none, which DatiObbligatori rejects and
    ''' Prodotto_SelectedIndexChanged skips.
    ''' </summary>
    Private idProdottoSel As Integer
    ''' <summary>
    ''' Product attribute paired with idProdottoSel; it is saved as Id_Product_Attribute and copied
    ''' into every log row.
    ''' </summary>
    Private idProdottoAttributoSel As Integer
    Dim orderBy As String = "data|DESC"
    ''' <summary>
    ''' Id of the movement shown in the panel: 0 makes cmdSave insert a new row, any other value
    ''' makes save and delete target that idMovimento.
    ''' </summary>
    Dim idNumber As Integer
    ''' <summary>
    ''' Position of the hidden attribute column; it must equal the index of the last column added in
    ''' InitGriglia, since rows are filled and read through it.
    ''' </summary>
    Private IndexProdottoAttributo As Integer = 8

    Private Sub btnCercaProdotti_Click(sender As Object, e As EventArgs) Handles btnCercaProdotti.Click
        ' Opens the product search modally, passing this form as its first argument.
        Dim frm As New FrmCercaProdotti(Me, Utility.LinguadiRiferimento, 1) '1-> magazzino
        frm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Stores the chosen ids before calling Prodotto_SelectedIndexChanged, because that method
    ''' reads them to look up the default price; the description is shown afterwards.
    ''' </summary>
    Public Sub selectProdottoFromSearc(idProdotto As Integer, IdAttributo As Integer, Desprodotto As String)
        idProdottoSel = idProdotto
        idProdottoAttributoSel = IdAttributo
        Prodotto_SelectedIndexChanged()
        txt_prodotto.Text = Desprodotto
    End Sub


    ''' <summary>
    ''' Puts a default price in the panel for the selected product: the purchase cost when Carico is
    ''' checked, otherwise the selling price (also when neither direction is checked). Any error
    ''' leaves the price box unchanged.
    ''' </summary>
    Private Sub Prodotto_SelectedIndexChanged()
        Try

            If idProdottoSel = 0 Then Exit Sub

            Dim cls As PrivateModels.ProdottiLista
            Dim _prezzo As Decimal
            Dim repoProdotti As New RepoProdotti
            cls = repoProdotti.getProdottoListe(idProdottoSel, idProdottoAttributoSel, Utility.LinguadiRiferimento, Utility.ShopdiRiferimento)
            repoProdotti = Nothing


            If rdCarico.Checked Then
                ' tryparseDecimal falls back to 0, so a product with no cost yields a 0 price
                ' rather than an error.
                _prezzo = Utility.tryparseDecimal(cls.CostoAcquisto, 0)

            Else
                _prezzo = Utility.tryparseDecimal(cls.prezzo, 0)
            End If


            ' Formats with 4 decimals, while an existing movement loaded by a row click is shown
            ' with 2.
            txtPrezzoMagazzino.Text = Utility.EuroOut(_prezzo, 4)

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Binds both filter combos to Key/Value lists. LoadGriglia builds the filter by appending the
    ''' cbo_Cercatipo key, with "+++" replaced by the search text, to the cbo_CercaPer key.
    ''' </summary>
    Sub loadCboFiltri()
        Try
            cbo_Cercatipo.Items.Clear()
            cbo_Cercatipo.DisplayMember = "Value"
            cbo_Cercatipo.ValueMember = "Key"
            cbo_Cercatipo.DataSource = Utility.LoadTipoFiltro()

            cbo_CercaPer.Items.Clear()
            cbo_CercaPer.DisplayMember = "Value"
            cbo_CercaPer.ValueMember = "Key"
            Dim cls As New List(Of PrivateModels.KeyValuePairString)
            ' The only searchable field; the spaces around the column name keep it apart from the
            ' type fragment concatenated after it.
            cls.Add(New PrivateModels.KeyValuePairString() With {.Key = " mm.DesMovimento ", .Value = "Prodotto"})

            cbo_CercaPer.DataSource = cls
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Recreates the grid columns in a fixed order. LoadGriglia fills cells by position and the
    ''' click handlers read cells 0, 1, 2 and IndexProdottoAttributo. A column Tag holds the
    ''' "field|direction" sort key used by the header click; the columns without a Tag cannot be
    ''' sorted.
    ''' </summary>
    Private Sub InitGriglia()

        Dim decimalCellStyle As New DataGridViewCellStyle()
        decimalCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ' Rows grow to fit their content, which lets the wrapped product names in column 2 show in
        ' full.
        dgLista.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        dgLista.Rows.Clear()
        dgLista.Columns.Clear()

        '0
        Dim colonna As New DataGridViewTextBoxColumn
        colonna = New DataGridViewTextBoxColumn
        colonna.HeaderText = "Id"
        colonna.Visible = False
        dgLista.Columns.Add(colonna)

        '1
        colonna = New DataGridViewTextBoxColumn
        colonna.HeaderText = "IdProdotto"
        colonna.Visible = False
        dgLista.Columns.Add(colonna)

        '2
        colonna = New DataGridViewTextBoxColumn
        colonna.HeaderText = "Prodotto"
        colonna.Width = 200
        colonna.Tag = "Nome|ASC"
        dgLista.Columns.Add(colonna)
        dgLista.Columns(2).DefaultCellStyle.WrapMode = DataGridViewTriState.True

        '3
        colonna = New DataGridViewTextBoxColumn
        colonna.HeaderText = "Tipologia"
        colonna.Tag = "segno|ASC"
        dgLista.Columns.Add(colonna)

        '4
        colonna = New DataGridViewTextBoxColumn
        colonna.HeaderText = "Documento"
        colonna.Tag = "NumDocumento|ASC"
        colonna.Width = 200
        dgLista.Columns.Add(colonna)

        '5
        colonna = New DataGridViewTextBoxColumn
        colonna.HeaderText = "Data"
        colonna.Tag = "data|ASC"
        dgLista.Columns.Add(colonna)

        '6
        colonna = New DataGridViewTextBoxColumn
        colonna.HeaderText = "Qta"
        ' The right-aligned style is applied only to the quantity column.
        colonna.DefaultCellStyle = decimalCellStyle
        ' Unlike the other sort keys, this one is qualified with the mm alias.
        colonna.Tag = "mm.qta|ASC"
        dgLista.Columns.Add(colonna)


        '7
        colonna = New DataGridViewTextBoxColumn
        colonna.HeaderText = "Causale"
        colonna.Width = 300
        colonna.Tag = "causale|ASC"
        dgLista.Columns.Add(colonna)


        '8 indexProdottoAttributo
        colonna = New DataGridViewTextBoxColumn
        ' Carries Id_Product_Attribute for each row so a click can restore idProdottoAttributoSel
        ' and open the history for the right combination.
        colonna.HeaderText = "IdAttributoProdottoSel"
        colonna.Visible = False
        dgLista.Columns.Add(colonna)


    End Sub

    ''' <summary>
    ''' Reloads the current page of movements. It exits while no columns exist, which happens when
    ''' the filter combos fire FunctionCerca during loadCboFiltri, before InitGriglia has run in the
    ''' Load handler.
    ''' </summary>
    Sub LoadGriglia()
        If dgLista.Columns.Count = 0 Then Exit Sub

        Dim cerca As String = ""
        Dim intTotalHits As Integer = 0
        ' The filter is sent only for non-blank text. Single quotes are doubled, so with a type
        ' key of "= '+++'" the text ab'c gives " mm.DesMovimento = 'ab''c'".
        If txtCerca.Text.Trim <> "" Then
            cerca = cbo_CercaPer.SelectedValue & cbo_Cercatipo.SelectedValue.ToString.Replace("+++", txtCerca.Text.Replace("'", "''"))
        End If

        Dim ds As New DataSet
        ' Parameters are the page number from lbl_npage (Val gives 0 for non-numeric text), a page
        ' size of 50, the ORDER BY text, the filter and the current shop.
        Dim sqlDA As SqlDataAdapter = New SqlDataAdapter("dbo.Sel_ListaMovimentiPaging", CurrentSession.DbConnection)
        sqlDA.SelectCommand.CommandType = CommandType.StoredProcedure
        sqlDA.SelectCommand.Parameters.AddWithValue("@intPage", Val(lbl_npage.Text))
        ' This page size of 50 must match the divisor used to compute lbl_totpage below.
        sqlDA.SelectCommand.Parameters.AddWithValue("@intPageSize", 50)
        sqlDA.SelectCommand.Parameters.AddWithValue("@OrderBY", Utility.TryParse(orderBy, "").Replace("|", " "))
        sqlDA.SelectCommand.Parameters.AddWithValue("@varchar", cerca)
        sqlDA.SelectCommand.Parameters.AddWithValue("@IdShop", Utility.ShopdiRiferimento)
        sqlDA.Fill(ds)
        dgLista.Rows.Clear()
        If Not ds Is Nothing AndAlso ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
            For Each dr As DataRow In ds.Tables(0).Rows
                Dim riga As New DataGridViewRow
                riga.CreateCells(dgLista)
                Dim i As Integer = 0
                ' Cells 0 to 7 are filled in the InitGriglia column order through the running
                ' index i; the attribute cell is addressed directly by IndexProdottoAttributo.
                riga.Cells(i).Value = Utility.TryParse(dr("idMovimento"), 0)
                i += 1
                riga.Cells(i).Value = Utility.TryParse(dr("idprodotto"), 0)
                i += 1
                riga.Cells(i).Value = Utility.TryParse(dr("Nome"), "")
                i += 1
                ' A true segno is shown as Carico, false as Scarico; this matches rdCarico setting
                ' segno on save.
                riga.Cells(i).Value = IIf(Utility.TryParse(dr("segno"), False), "Carico", "Scarico")
                i += 1
                riga.Cells(i).Value = Utility.TryParse(dr("NumDocumento"), "")
                i += 1
                ' A missing date is shown as 1 January 1900.
                riga.Cells(i).Value = Utility.DateOutput(Utility.TryParse(dr("data"), New Date(1900, 1, 1)))
                i += 1
                riga.Cells(i).Value = Utility.TryParse(dr("qta"), "")
                i += 1
                riga.Cells(i).Value = Utility.TryParse(dr("causale"), "")
                i += 1
                riga.Cells(IndexProdottoAttributo).Value = Utility.TryParse(dr("Id_Product_Attribute"), 0)

                dgLista.Rows.Add(riga)
            Next
        End If

        Dim numRows As Integer = 0
        Try
            ' The total count is read from the first row. With no rows, Rows(0) throws, so the
            ' catch sets 0 pages. Example: 120 hits gives Ceiling(2.4) = 3 pages.
            numRows = Val(ds.Tables(0).Rows(0)("intTotalHits"))
            lbl_totpage.Text = Math.Ceiling((numRows / 50))
        Catch

            lbl_totpage.Text = 0
        End Try

        ' Prev is enabled only beyond page 1 and Next only before the last page; with 0 pages both
        ' are disabled.
        Btn_PagePrev.Enabled = (Val(lbl_npage.Text) > 1)
        Btn_PageNext.Enabled = (Val(lbl_npage.Text) < Val(lbl_totpage.Text))

        dgLista.ClearSelection()
        ' Every reload puts the panel back in insert mode, so after a save or delete nothing stays
        ' selected.
        ClearPanelDettagli()

        If dgLista.Rows.Count = 0 Then
            txtCerca.BackColor = Color.LightCoral
            lblFiltro.Text = "Nessun risultato"
        Else
            txtCerca.BackColor = Color.LightGreen
            ' The count shown is the total number of hits across all pages, not the rows on this
            ' page.
            Select Case numRows
                Case 1
                    lblFiltro.Text = numRows & " risultato"
                Case Else
                    lblFiltro.Text = numRows & " risultati"
            End Select

        End If

    End Sub

    Private Sub FrmMagazzino_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Me.BackColor = Utility.FormBackColor
        ' Removes the stock-level tab from the control at startup.
        TabControl.TabPages.Remove(TabGiacenze)

        ' Handlers are attached before the combos are bound, so binding can already trigger
        ' FunctionCerca; LoadGriglia's column check stops that early call.
        AddHandler cbo_CercaPer.SelectedIndexChanged, AddressOf FunctionCerca
        AddHandler cbo_Cercatipo.SelectedIndexChanged, AddressOf FunctionCerca
        AddHandler txtCerca.TextChanged, AddressOf FunctionCerca

        loadCboFiltri()
        InitGriglia()
        LoadGriglia()
    End Sub


    Private Sub FunctionCerca(sender As Object, e As System.EventArgs)
        Try
            ' Any filter change goes back to page 1, so the page number cannot exceed the new
            ' total.
            lbl_npage.Text = "1"

            LoadGriglia()
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    Private Sub dgLista_CellClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLista.CellClick
        ' Clicks on the header row (index -1) are ignored.
        If e.RowIndex = -1 Then
            Exit Sub

        End If
        Try
            ' Every input is enabled first, and the block further down disables them again when
            ' the movement is tied to a document.
            rdCliente.Enabled = True
            rdFornitore.Enabled = True
            rdnessuno.Enabled = True
            cboProvenienzaCliente.Enabled = True
            cboProvenienzaFornitore.Enabled = True

            txtQtaMagazzino.Enabled = True
            txtPrezzoMagazzino.Enabled = True

            dtpDataMovimento.Enabled = True
            txtCausaleMagazzino.Enabled = True

            ' The movement id comes from hidden column 0; ClsMagazzino is built from it to read
            ' the stored values.
            idNumber = Utility.TryParse(dgLista.Rows(e.RowIndex).Cells(0).Value, 0)

            Dim cls As New ClsMagazzino(idNumber)

            txt_prodotto.Text = dgLista.Rows(e.RowIndex).Cells(2).Value
            idProdottoSel = Utility.TryParse(dgLista.Rows(e.RowIndex).Cells(1).Value, 0)
            idProdottoAttributoSel = Utility.TryParse(dgLista.Rows(e.RowIndex).Cells(IndexProdottoAttributo).Value, 0)
            ' The product of an existing movement cannot be changed from the panel.
            btnCercaProdotti.Enabled = False

            ' The price shown follows the direction: purchase price for a carico, selling price
            ' for a scarico, with 2 decimals.
            If cls.segno = True Then
                rdCarico.Checked = True
                rdScarico.Checked = False
                txtPrezzoMagazzino.Text = Utility.EuroOut(cls.prezzoAcquisto, "2")
            Else
                rdCarico.Checked = False
                rdScarico.Checked = True
                txtPrezzoMagazzino.Text = Utility.EuroOut(cls.prezzoVendita, "2")
            End If
            ' The direction of an existing movement is locked.
            rdCarico.Enabled = False
            rdScarico.Enabled = False
            txtCausaleMagazzino.Text = cls.causale
            txtQtaMagazzino.Text = Utility.EuroOut(cls.qta, "2")


            ' If rdnessuno was not already checked, checking it fires rdnessuno_CheckedChanged,
            ' which clears both combos before the client or supplier below is reselected.
            rdnessuno.Checked = True

            dtpDataMovimento.Value = cls.data

            ' Checking rdCliente runs LoadClienti, which binds the list before the id is selected.
            ' Clients are bound as tuples and suppliers as key/value pairs, which is why different
            ' setters are used.
            If cls.idCliente > 0 Then
                rdCliente.Checked = True
                Utility.SetDropDownTuple(cboProvenienzaCliente, cls.idCliente)
            End If
            If cls.idFornitore > 0 Then
                rdFornitore.Checked = True
                Utility.SetDropDownValuePair(cboProvenienzaFornitore, cls.idFornitore)
            End If


            ' se il movimento è collegato ad un documento venendita o acquisto, non si può cancellare
            If cls.idDocumentoVendita > 0 OrElse cls.idFatturaAcquisto > 0 Then
                rdCliente.Enabled = False
                rdFornitore.Enabled = False
                rdnessuno.Enabled = False
                cboProvenienzaCliente.Enabled = False
                cboProvenienzaFornitore.Enabled = False

                txtQtaMagazzino.Enabled = False
                txtPrezzoMagazzino.Enabled = False

                dtpDataMovimento.Enabled = False
                txtCausaleMagazzino.Enabled = False

            End If
            ' Delete and save are allowed only when neither a sales document nor a purchase
            ' invoice is linked.
            cmdDelete.Enabled = (cls.idDocumentoVendita = 0 AndAlso cls.idFatturaAcquisto = 0)
            cmdSave.Enabled = (cls.idDocumentoVendita = 0 AndAlso cls.idFatturaAcquisto = 0)

            ' The caption shows that saving will update the selected movement.
            cmdSave.Text = "Modifica"

        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try


    End Sub

    Private Sub cmdNuovo_Click(sender As Object, e As System.EventArgs) Handles cmdNuovo.Click
        idNumber = 0
        ' ClearPanelDettagli sets idNumber, the caption and cmdSave.Enabled again, so the final
        ' state of Save follows Utility.CountMagazzino, not the True set here.
        cmdSave.Text = "Inserisci"
        cmdSave.Enabled = True
        ClearPanelDettagli()
    End Sub

    ''' <summary>
    ''' Resets the panel to an empty new movement with all inputs enabled and delete disabled.
    ''' </summary>
    Private Sub ClearPanelDettagli()
        Try
            ' Whether new movements can be created depends on Utility.CountMagazzino; Save is
            ' given the same state at the end.
            cmdNuovo.Enabled = Utility.CountMagazzino
            TabControl.SelectedIndex = 0

            txt_prodotto.Text = ""
            btnCercaProdotti.Enabled = True
            idProdottoSel = 0
            idProdottoAttributoSel = 0

            rdCarico.Checked = False
            rdScarico.Checked = False
            rdCarico.Enabled = True
            rdScarico.Enabled = True

            rdCliente.Checked = False
            rdFornitore.Checked = False
            rdnessuno.Checked = True

            ' Called directly because setting Checked fires no event when rdnessuno was already
            ' checked; this ensures both combos are reset and disabled.
            rdnessuno_CheckedChanged(Nothing, Nothing)

            txtCausaleMagazzino.Text = ""
            txtQtaMagazzino.Text = ""
            txtPrezzoMagazzino.Text = ""

            rdCliente.Enabled = True
            rdFornitore.Enabled = True
            rdnessuno.Enabled = True
            txtQtaMagazzino.Enabled = True
            txtPrezzoMagazzino.Enabled = True

            dtpDataMovimento.Enabled = True
            txtCausaleMagazzino.Enabled = True

            idNumber = 0
            cmdSave.Text = "Inserisci"
            cmdSave.Enabled = cmdNuovo.Enabled
            cmdDelete.Enabled = False


        Catch ex As Exception
            Utility.mostraErrore(ex)

        End Try

    End Sub

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()


        ' Price and quantity boxes share the decimal key filter and the euro formatting on enter
        ' and leave.
        AddHandler Me.txtPrezzoMagazzino.KeyPress, AddressOf Utility.TextBox_KeyPressDecimal
        AddHandler Me.txtPrezzoMagazzino.Enter, AddressOf Utility.TextBox_EnterEuro
        AddHandler Me.txtPrezzoMagazzino.Leave, AddressOf Utility.TextBox_LeaveEuro

        AddHandler Me.txtQtaMagazzino.KeyPress, AddressOf Utility.TextBox_KeyPressDecimal
        AddHandler Me.txtQtaMagazzino.Enter, AddressOf Utility.TextBox_EnterEuro
        AddHandler Me.txtQtaMagazzino.Leave, AddressOf Utility.TextBox_LeaveEuro
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Supplies the client list for LoadClienti; it is created together with the form.
    ''' </summary>
    Private _repoClienti As BLLClienti = New BLLClienti

    ''' <summary>
    ''' Collects every missing item into one message, one line each. A quantity that parses to 0,
    ''' including empty text, counts as missing. The price is not required.
    ''' </summary>
    Private Function DatiObbligatori() As Boolean

        Dim msgErrore As String = ""
        If idProdottoSel = 0 Then
            msgErrore &= vbCrLf & " - Selezionare Prodotto"
        End If
        If rdCarico.Checked = False AndAlso rdScarico.Checked = False Then


            msgErrore &= vbCrLf & " - Selezionare Carico o Scarico"
        End If
        If Utility.tryparseDecimal(txtQtaMagazzino.Text, 0) = 0 Then
            msgErrore &= vbCrLf & " - Inserire quantità"
        End If


        If Not msgErrore.Equals("") Then
            MessageBox.Show("Impossibile procedere:" & msgErrore, Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        Return True

    End Function
    Private Sub cmdSave_Click(sender As Object, e As System.EventArgs) Handles cmdSave.Click
        Try
            If DatiObbligatori() = False Then
                Exit Sub
            End If
            'procedi al salvataggio

            Dim idcliente As Integer = 0
            ' These stay 0, so movements saved here are never linked to a sales document or
            ' purchase invoice, and they remain editable and deletable.
            Dim idOrdineVendita As Long = 0
            Dim idFatturaAcquisto As Long = 0
            Dim idProductAttribute As Integer = 0
            Dim qta As Decimal = Utility.tryparseDecimal(txtQtaMagazzino.Text, 0)
            If rdCliente.Checked = True Then
                idcliente = Utility.TryParse(cboProvenienzaCliente.SelectedValue, 0)

            End If
            ' Stays 0 unless a supplier is chosen; it is stored as Nothing in that case.
            Dim idFornitore As Long
            If rdFornitore.Checked = True Then
                idFornitore = Utility.TryParse(cboProvenienzaFornitore.SelectedValue, 0)

            End If


            ' Typed as Object so the price that does not match the direction is stored as Nothing;
            ' only one of the two gets a value.
            Dim prezzoAcquisto As Object = Nothing
            Dim prezzoVendita As Object = Nothing

            If rdCarico.Checked = True Then
                prezzoAcquisto = Utility.tryparseDecimal(txtPrezzoMagazzino.Text, 0)
            ElseIf rdScarico.Checked = True Then
                prezzoVendita = Utility.tryparseDecimal(txtPrezzoMagazzino.Text, 0)
            End If


            Dim lotto As String = ""
            ' Lot is left empty and expiry is fixed at 1 January 1900.
            Dim scadenza As Date = Utility.MySQLDateTime("01/01/1900")

            Dim segno As Boolean = rdCarico.Checked

            ' The date comes from the picker and the time from the clock at save. Example: picker
            ' 5 March, saved at 14:30:10, gives 5 March 14:30:10.
            Dim data As New Date(dtpDataMovimento.Value.Year, dtpDataMovimento.Value.Month, dtpDataMovimento.Value.Day, Date.Now.Hour, Date.Now.Minute, Date.Now.Second)
            Dim log As New Log_MovimentiMagazzino
            If idNumber = 0 Then

                Using clsDataModelMov As New gsdatamodel

                    ' The movement and its log row are committed together in a serializable
                    ' transaction. On failure it is rolled back and the exception rethrown to the
                    ' outer catch, which shows it.
                    Using dbContextTransaction As Entity.DbContextTransaction = clsDataModelMov.Database.BeginTransaction(IsolationLevel.Serializable)
                        Try


                            ' IIf turns zero ids into Nothing, so unset client, supplier and
                            ' document links are stored as empty.
                            Dim clsLog As New MovimentoMagazzino With
                                {
                                        .idProdotto = idProdottoSel,
                                        .Id_Product_Attribute = idProdottoAttributoSel,
                                        .idTipoMovimento = Nothing,
                                        .DesMovimento = Utility.TryParse(txt_prodotto.Text, ""),
                                       .data = data,
                                   .qta = qta,
                                   .lotto = lotto,
                                  .scadenza = scadenza,
                                  .causale = Utility.TryParse(txtCausaleMagazzino.Text, ""),
                                  .segno = segno,
                                    .idCliente = IIf(idcliente <> 0, idcliente, Nothing),
                                    .idFornitore = IIf(idFornitore <> 0, idFornitore, Nothing),
                                    .idFatturaAcquisto = IIf(idFatturaAcquisto <> 0, idFatturaAcquisto, Nothing),
                                    .idDocumentoVendita = IIf(idOrdineVendita <> 0, idOrdineVendita, Nothing),
                                    .prezzoAcquisto = prezzoAcquisto,
                                    .prezzoVendita = prezzoVendita,
                                    .id_shop = Utility.ShopdiRiferimento
                                }


                            log.id_product = idProdottoSel
                            log.id_product_attribute = idProdottoAttributoSel
                            log.id_shop = Utility.ShopdiRiferimento
                            log.quantity = qta
                            log.DataMov = Date.Now
                            ' The log stores the direction as a byte alongside the full quantity
                            ' of the new movement.
                            log.segno = Utility.BoolToByte(segno)
                            clsDataModelMov.Log_MovimentiMagazzino.Add(log)
                            clsDataModelMov.MovimentoMagazzino.Add(clsLog)

                            clsDataModelMov.SaveChanges()
                            dbContextTransaction.Commit()
                        Catch
                            dbContextTransaction.Rollback()
                            Throw
                        End Try
                    End Using
                End Using

            Else
                Using clsDataModelMov As New gsdatamodel
                    Using dbContextTransaction As Entity.DbContextTransaction = clsDataModelMov.Database.BeginTransaction(IsolationLevel.Serializable)
                        Try


                            Dim cls = (From c In clsDataModelMov.MovimentoMagazzino
                                       Where c.idMovimento = Me.idNumber).FirstOrDefault
                            ' On update only the change in quantity is logged. Example: stored 10
                            ' and new 7 gives -3, logged with the current direction; no log row is
                            ' added when the quantity is unchanged.
                            Dim qtadiff As Integer = qta - cls.qta
                            If qtadiff <> 0 Then

                                log.id_product = idProdottoSel
                                log.id_product_attribute = idProdottoAttributoSel
                                log.id_shop = Utility.ShopdiRiferimento
                                log.quantity = qtadiff
                                log.segno = Utility.BoolToByte(segno)
                                log.DataMov = Date.Now
                                clsDataModelMov.Log_MovimentiMagazzino.Add(log)
                            End If

                            ' Product, attribute, direction, description, lot and expiry are not
                            ' touched on update; only these fields change.
                            cls.data = data
                            cls.qta = qta
                            cls.prezzoVendita = prezzoVendita
                            cls.prezzoAcquisto = prezzoAcquisto
                            cls.idCliente = IIf(idcliente = 0, Nothing, idcliente)
                            cls.idFornitore = IIf(idFornitore = 0, Nothing, idFornitore)
                            cls.idTipoMovimento = Nothing
                            cls.causale = Utility.TryParse(txtCausaleMagazzino.Text, "")
                            cls.id_shop = Utility.ShopdiRiferimento

                            clsDataModelMov.SaveChanges()
                            dbContextTransaction.Commit()
                        Catch
                            dbContextTransaction.Rollback()
                            Throw
                        End Try
                    End Using
                End Using
            End If
            ' Runs after either branch commits; it also clears the panel.
            LoadGriglia()


        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub


    Private Sub Btn_PagePrev_Click(sender As Object, e As System.EventArgs) Handles Btn_PagePrev.Click
        ' Subtracts 1 from the page shown in the label and reloads; LoadGriglia only enables this
        ' button above page 1.
        lbl_npage.Text = Val(lbl_npage.Text - 1)
        LoadGriglia()

    End Sub

    Private Sub Btn_PageNext_Click(sender As Object, e As System.EventArgs) Handles Btn_PageNext.Click
        ' Adds 1 to the page shown in the label; the button is only enabled before the last page.
        lbl_npage.Text = Val(lbl_npage.Text + 1)
        LoadGriglia()

    End Sub

    ''' <summary>
    ''' After confirmation, deletes the selected movement and adds a log row that reverses it: a
    ''' deleted carico is logged with segno 0, a scarico with 1, with the full quantity.
    ''' </summary>
    Private Sub cmdDelete_Click(sender As System.Object, e As System.EventArgs) Handles cmdDelete.Click
        Try
            Dim dr As DialogResult = MessageBox.Show("Sicuro di voler procedere con la cancellazione del movimento?", Utility.projectName, MessageBoxButtons.YesNo, MessageBoxIcon.Information)
            If dr = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If


            Dim log As New Log_MovimentiMagazzino
            Dim segno As Byte = 1
            ' The first context only reads the movement to build the log. The second context
            ' deletes it and adds the log in one SaveChanges.
            Using clsDataModelMov As New gsdatamodel
                Dim cls = (From c In clsDataModelMov.MovimentoMagazzino
                           Where c.idMovimento = Me.idNumber).FirstOrDefault
                If Not cls Is Nothing Then
                    If cls.segno = True Then
                        segno = 0
                    End If
                    log.id_product = cls.idProdotto
                    log.id_product_attribute = cls.Id_Product_Attribute
                    log.id_shop = Utility.ShopdiRiferimento
                    log.quantity = cls.qta
                    log.segno = segno
                    log.DataMov = Date.Now
                End If

            End Using
            Using clsDataModelMov As New gsdatamodel
                Dim clsGridLog = (From c In clsDataModelMov.MovimentoMagazzino
                 Where c.idMovimento = Me.idNumber).FirstOrDefault
                ' Marking the fetched entity Deleted removes it when SaveChanges runs, together
                ' with the log insert.
                clsDataModelMov.Entry(clsGridLog).State = Entity.EntityState.Deleted
                clsDataModelMov.Log_MovimentiMagazzino.Add(log)
                clsDataModelMov.SaveChanges()
            End Using

            LoadGriglia()

        Catch ex As Data.Entity.Infrastructure.DbUpdateException


            ' An update failure from the database is reported with a fixed message instead of the
            ' exception details.
            MessageBox.Show("Impossibile eliminare la voce!", Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch ex As Exception

            Utility.mostraErrore(ex)
        End Try
    End Sub

    Private Sub dgLista_CellDoubleClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLista.CellDoubleClick

        If e.RowIndex < 0 Then
            Exit Sub
        End If

        ' Opens the product history for the row's product, attribute and name, read from hidden
        ' cell 1, the attribute cell and cell 2.
        Dim frm As New StoricoProdotto
        frm.idProduct = Utility.TryParse(dgLista.Rows(e.RowIndex).Cells(1).Value, 0)
        frm.idProductAttributeSel = Utility.TryParse(dgLista.Rows(e.RowIndex).Cells(IndexProdottoAttributo).Value, 0)
        frm.nome = Utility.TryParse(dgLista.Rows(e.RowIndex).Cells(2).Value, "")
        frm.ShowDialog()
    End Sub
    ''' <summary>
    ''' Binds suppliers by Key and Value. Errors show only their message, so the form stays usable.
    ''' </summary>
    Sub LoadFornitori()
        Try
            cboProvenienzaFornitore.DisplayMember = "Value"
            cboProvenienzaFornitore.ValueMember = "Key"
            Dim repoFornitore As New RepoFornitori

            cboProvenienzaFornitore.DataSource = repoFornitore.ListaFornitori
            repoFornitore = Nothing

        Catch ex As Exception
            MessageBox.Show(ex.Message, Utility.projectName)
        End Try
    End Sub

    Sub LoadClienti()
        Try
            With cboProvenienzaCliente
                ' The client list holds tuples: Item1 is the id used as the value and Item2 is the
                ' displayed text.
                .DisplayMember = "Item2"
                .ValueMember = "Item1"
                .DataSource = _repoClienti.getListaClienti

            End With
        Catch ex As Exception
            MessageBox.Show(ex.Message, Utility.projectName)
        End Try
    End Sub

    ''' <summary>
    ''' Disables both source combos and selects id 0 in each, so no client or supplier is carried
    ''' into a save. It runs on every change of rdnessuno.
    ''' </summary>
    Private Sub rdnessuno_CheckedChanged(sender As Object, e As System.EventArgs) Handles rdnessuno.CheckedChanged
        Try
            cboProvenienzaCliente.Enabled = False
            cboProvenienzaFornitore.Enabled = False
            Utility.SetDropDownTuple(cboProvenienzaCliente, 0)
            Utility.SetDropDownValuePair(cboProvenienzaFornitore, 0L)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub rdCliente_CheckedChanged(sender As Object, e As EventArgs) Handles rdCliente.CheckedChanged

        ' Shows only the client combo and binds the client list again each time this radio button
        ' changes.
        cboProvenienzaCliente.Visible = True
        cboProvenienzaCliente.Enabled = True
        cboProvenienzaFornitore.Visible = False
        LoadClienti()
    End Sub

    Private Sub rdFornitore_CheckedChanged(sender As Object, e As EventArgs) Handles rdFornitore.CheckedChanged
        ' Shows only the supplier combo and binds the supplier list again each time this radio
        ' button changes.
        cboProvenienzaCliente.Visible = False
        cboProvenienzaFornitore.Visible = True
        cboProvenienzaFornitore.Enabled = True
        LoadFornitori()

    End Sub

    Private Sub cmdGiacenze_Click(sender As Object, e As EventArgs) Handles cmdGiacenze.Click
        Try


            Dim print As New StampaGiacenze
            ' The chosen day is passed with time 23:59:59, its last second.
            Dim data As New Date(dateGiacenze.Value.Date.Year, dateGiacenze.Value.Date.Month, dateGiacenze.Value.Date.Day, 23, 59, 59)
            print.StampaDocumento(data)

        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sorts by the clicked column using its Tag, then flips the Tag so the next click reverses.
    ''' Example: the first click on Prodotto sorts "Nome ASC" and sets the Tag to "Nome|DESC".
    ''' Columns without a Tag are ignored, and the current page is kept.
    ''' </summary>
    Private Sub dgLista_ColumnHeaderMouseClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgLista.ColumnHeaderMouseClick
        Try

            If Utility.TryParse(dgLista.Columns(e.ColumnIndex).Tag, "") = "" Then
                Exit Sub
            End If
            orderBy = dgLista.Columns(e.ColumnIndex).Tag
            LoadGriglia()
            If Utility.TryParse(dgLista.Columns(e.ColumnIndex).Tag, "").IndexOf("|DESC") > -1 Then
                dgLista.Columns(e.ColumnIndex).Tag = dgLista.Columns(e.ColumnIndex).Tag.ToString.Replace("|DESC", "|ASC")
            ElseIf Utility.TryParse(dgLista.Columns(e.ColumnIndex).Tag, "").IndexOf("|ASC") > -1 Then
                dgLista.Columns(e.ColumnIndex).Tag = dgLista.Columns(e.ColumnIndex).Tag.ToString.Replace("|ASC", "|DESC")
            End If

        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

End Class
