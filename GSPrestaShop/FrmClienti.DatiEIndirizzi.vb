' Manages the customer form: it loads a chosen customer into the detail panel, lists and edits
' that customer's addresses in a grid, keeps the municipality combo, CAP and province boxes in
' step, and checks required data before saving. FrmClienti_Load builds the grids and lookup lists,
' clears the panel, and loads the customer when IdNumber is already set. Clicking a row of the
' main list sets IdNumber and calls LoadDatiCliente, which fills the fields and then calls
' LoadIndirizzi. Each address row keeps its ClsIndirizzi object in cell 0. Ids of deleted stored
' addresses collect in ListaDelIndirizzi, while RowIndexIndirizzo and ModificaIndirizzo mark the
' row being edited.
Imports DevComponents.DotNetBar

Imports GSBLL.Clienti
Imports GSModel.Clienti

Imports GSBLL.Tabelle
Imports GSModel.Tabelle

Imports GestionaleSempliceDataModels.Service
Imports GestionaleSempliceDataModels

Imports ServiceManager

Partial Public Class FrmClienti
    Inherits DevComponents.DotNetBar.Office2007Form

    'Indirizzo

    Dim orderBy As String = "CodCliente|ASC"

    ''' <summary>
    ''' Rebuilds the address grid for the customer in IdNumber, creating one row for each
    ''' ClsIndirizzi returned.
    ''' </summary>
    Private Sub LoadIndirizzi()

        Try
            ' The grid gets its columns from InitGrigliaIndirizzi, so before that has run there is
            ' nowhere to put cells and the method does nothing.
            If dgrIndirizzi.Columns.Count = 0 Then Exit Sub
            ' The grid is read again from the database, so no deletion is pending any more.
            ListaDelIndirizzi = New List(Of Integer)

            dgrIndirizzi.Rows.Clear()

            Dim _ListaIndirizzi As List(Of ClsIndirizzi) = ClsIndirizzi.GetListaIndirizziClienti(IdNumber)
            If _ListaIndirizzi.Count > 0 Then
                For Each dr As ClsIndirizzi In _ListaIndirizzi
                    Dim row As New DataGridViewRow
                    row.CreateCells(dgrIndirizzi)
                    Dim index As Integer = 0
                    ' Cell 0 holds the whole ClsIndirizzi object, which the click handlers cast
                    ' back later. Adding 3 skips cells 1 and 2, the delete and edit columns, so
                    ' Cognome lands in column 3 and the last value, predefinito, in column 17.
                    row.Cells(index).Value = dr : index += 3
                    row.Cells(index).Value = dr.Cognome : index += 1
                    row.Cells(index).Value = dr.Nome : index += 1
                    row.Cells(index).Value = dr.Company : index += 1
                    row.Cells(index).Value = dr.PIva : index += 1
                    row.Cells(index).Value = dr.CodFisc : index += 1
                    row.Cells(index).Value = dr.Indirizzo : index += 1
                    row.Cells(index).Value = dr.Indirizzo2 : index += 1
                    row.Cells(index).Value = dr.Comune : index += 1
                    row.Cells(index).Value = dr.Cap : index += 1
                    row.Cells(index).Value = dr.SigProv : index += 1
                    row.Cells(index).Value = dr.IdNazione : index += 1
                    row.Cells(index).Value = dr.Nazione : index += 1
                    row.Cells(index).Value = dr.Tel : index += 1
                    row.Cells(index).Value = dr.Cel : index += 1
                    ' The default flag is shown as text, "Si" or "No", not as a checkbox value.
                    If dr.predefinito Then
                        row.Cells(index).Value = "Si"
                    Else
                        row.Cells(index).Value = "No"
                    End If
                    dgrIndirizzi.Rows.Add(row)
                Next
            End If
            ' Clearing the selection keeps the first row from looking chosen, since only a click
            ' on the edit column loads a row into the editor.
            dgrIndirizzi.ClearSelection()
        Catch ex As Exception
            mostraErrore(ex)
        End Try

    End Sub

#Region "Clienti"

    Private Sub FrmClienti_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try
            Me.BackColor = FormBackColor

            ' Each change to the surname, first name or company box calls
            ' VisualizzaObbligatorietaCampiIndirizzo again, because which address fields are
            ' required depends on these three.
            AddHandler txtCognomeAdd.TextChanged, Sub() VisualizzaObbligatorietaCampiIndirizzo()
            AddHandler txtNomeAdd.TextChanged, Sub() VisualizzaObbligatorietaCampiIndirizzo()
            AddHandler txtRagSocAdd.TextChanged, Sub() VisualizzaObbligatorietaCampiIndirizzo()

            ' Any change to the search field, the search type or the search text restarts the
            ' search through FunctionCerca.
            AddHandler cbo_CercaPer.SelectedIndexChanged, AddressOf FunctionCerca
            AddHandler cbo_Cercatipo.SelectedIndexChanged, AddressOf FunctionCerca
            AddHandler txtCerca.TextChanged, AddressOf FunctionCerca

            InitGriglia()
            InitGrigliaIndirizzi()
            LoadNazioni()
            LoadListini()
            LoadComuni()
            LoadTipologiaClienti()

            ' When the form is opened for one customer from elsewhere (_FromOthers), the filter
            ' combos and the main customer list are not loaded.
            If Not _FromOthers Then
                loadCboFiltri()
                LoadGriglia()
            End If
            ' Empty CAP and province load the full municipality list.
            LoadComuniResidenza("", "")
            ' Passing True keeps IdNumber as it is. The clear must come before LoadDatiCliente, or
            ' it would wipe the data just loaded.
            ClearPanelDettagli(True)

            If IdNumber > 0 Then
                LoadDatiCliente()
                cmdNuovo.Visible = False
            End If
        Catch ex As Exception
            mostraErrore(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Binds the filter combos. cbo_CercaPer shows the Item2 label and returns the Item1 column
    ''' name as its value.
    ''' </summary>
    Public Shadows Sub loadCboFiltri()
        Try
            cbo_Cercatipo.Items.Clear()
            cbo_Cercatipo.DisplayMember = "Value"
            cbo_Cercatipo.ValueMember = "Key"
            cbo_Cercatipo.DataSource = LoadTipoFiltro()

            Dim _source As New List(Of Tuple(Of String, String))
            ' The column names keep the leading and trailing spaces written here, so whatever
            ' reads SelectedValue gets them with the spaces.
            _source.Add(New Tuple(Of String, String)(" CodCliente ", "Codice Cliente"))
            _source.Add(New Tuple(Of String, String)(" Cognome ", "Cognome"))
            _source.Add(New Tuple(Of String, String)(" Nome ", "Nome"))
            _source.Add(New Tuple(Of String, String)(" ragioneSociale ", "Ragione Sociale"))

            With cbo_CercaPer
                .Items.Clear()
                .DisplayMember = "Item2"
                .ValueMember = "Item1"
                .DataSource = _source
            End With
        Catch ex As Exception
            mostraErrore(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the customer type combo with Short codes. The codes 0, 1 and 2 select the validation
    ''' branch in DatiObbligatoriCliente.
    ''' </summary>
    Public Shadows Sub LoadTipologiaClienti()
        Try
            With cboTipologia
                .Items.Clear()
                .DisplayMember = "Item2"
                .ValueMember = "Item1"
                ' Code -1 is the blank "not chosen" entry. It is selected at start, and
                ' DatiObbligatoriCliente rejects it.
                .Items.Add(New Tuple(Of Short, String)(-1, ""))
                .Items.Add(New Tuple(Of Short, String)(0, "Privato"))
                .Items.Add(New Tuple(Of Short, String)(1, "Ditta Individuale"))
                .Items.Add(New Tuple(Of Short, String)(2, "Società"))
                .SelectedIndex = 0
            End With
        Catch ex As Exception
            mostraErrore(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the customer with id IdNumber through BLLClienti, copies its fields into the controls,
    ''' then reloads its addresses and switches the form to update mode.
    ''' </summary>
    Private Sub LoadDatiCliente()
        Try
            _RepoCliente = New BLLClienti
            Dim c As DTOCliente = _RepoCliente.Get(IdNumber)

            With c
                'Anagrafica
                SetDropDownTuple(cboTipologia, .tipologia)
                txtNome.Text = .nome
                txtCognome.Text = .cognome
                cboTitolo.Text = .titolo
                ' The gender flag drives both radio buttons, so exactly one of them ends up
                ' checked.
                radMale.Checked = .genere
                radFemale.Checked = Not .genere
                txtRagioneSociale.Text = .ragioneSociale
                txt_CodiceCliente.Text = .CodCliente
                txtPiva.Text = .piva
                txtCodiceFiscale.Text = .cf
                txtTelefono.Text = .tel
                txtfax.Text = .fax
                txtCell.Text = .cell
                ' A municipality id that cannot be parsed becomes 0.
                SetDropDownValuePair(cboComuneNascita, TryParse(.IdComuneNasc, 0))
                ' A birth date the picker refuses is dropped silently, so the rest of the customer
                ' still loads.
                Try
                    Nascita.Value = .nascita
                Catch ex As Exception
                End Try

                txt_IDestinatario.Text = .FECodIdentificativoDestinatario
                ' The flag for sending electronic invoices via PEC is stored as an integer.
                ' IntToBool turns it into the checkbox state and falls back to False.
                Chk_FEsuPec.Checked = IntToBool(.FEFlgViaPec, False)

                SetDropDownTuple(cboListino, .idListino.Value)

                txtEmail.Text = .email
                txtPec.Text = .pec
                txtSito.Text = .website
                txtNote.Text = .note
            End With

            ' The address editor is cleared after the grid is reloaded, so no row from the
            ' previous customer stays in edit.
            LoadIndirizzi()
            ClearIndirizzo()

            ' The "Modifica" caption marks that saving will update the customer now loaded, not
            ' insert a new one.
            cmdSave.Text = "Modifica"
            cmdDelete.Enabled = True

            ModificaIndirizzo = False
        Catch ex As Exception
            MostraErrore(ex)
        End Try
    End Sub

    Private _repoListini As New BLLListini

    Private Sub dgLista_CellClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLista.CellClick
        ' A click on the header row has RowIndex -1 and does nothing.
        If e.RowIndex = -1 Then Exit Sub

        Try
            ' Cell 0 of the main list carries the customer id. A value that cannot be parsed gives
            ' 0.
            IdNumber = TryParse(dgLista.Rows(e.RowIndex).Cells(0).Value, 0)
            LoadDatiCliente()
        Catch ex As Exception
            mostraErrore(ex)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Starts a new customer: IdNumber 0 and the "Inserisci" caption put the save button in insert
    ''' mode.
    ''' </summary>
    Private Sub cmdNuovo_Click(sender As System.Object, e As System.EventArgs) Handles cmdNuovo.Click
        IdNumber = 0
        cmdSave.Text = "Inserisci"
        ClearPanelDettagli(False)
    End Sub
    ''' <summary>
    ''' Resets every detail field and the address editor to defaults. Pending address deletions and
    ''' grid rows are dropped. When ibload is False, IdNumber is also reset to 0.
    ''' </summary>
    Private Sub ClearPanelDettagli(ibload As Boolean)
        SetDropDownTuple(Of Short)(cboTipologia, -1)
        tbcControl.SelectedIndex = 0

        txtNome.Text = ""
        txtCognome.Text = ""
        txtRagioneSociale.Text = ""
        txtCodiceFiscale.Text = ""
        txtPiva.Text = ""
        ClearIndirizzo()
        ListaDelIndirizzi = New List(Of Integer)
        dgrIndirizzi.Rows.Clear()
        txtTelefono.Text = ""
        txtCell.Text = ""
        txtfax.Text = ""
        txtEmail.Text = ""
        txtPec.Text = ""
        txtSito.Text = ""
        txt_CodiceCliente.Text = ""
        txtNote.Text = ""

        Chk_FEsuPec.Checked = False
        ' The default recipient code has seven characters, so it passes the 6-or-7 length check in
        ' DatiObbligatoriCliente.
        txt_IDestinatario.Text = "0000000"

        SetDropDownValuePair(CboNazione, 0)
        SetDropDownTuple(Of Short)(cboListino, 0)
        SetDropDownValuePair(cboComuneNascita, 0)

        ' The form load passes True so that an id given to the constructor survives the clear.
        If Not ibload Then
            IdNumber = 0
        End If

        cmdSave.Text = "Inserisci"
        ' The New and Save buttons are enabled or disabled together from CountClienti.
        cmdNuovo.Enabled = CountClienti()
        cmdSave.Enabled = cmdNuovo.Enabled
        cmdDelete.Enabled = False
    End Sub

    ''' <summary>
    ''' Every change to the search criteria goes back to page 1 before the list reloads, so the old
    ''' page number is not applied to a new result set.
    ''' </summary>
    Private Sub FunctionCerca(sender As Object, e As EventArgs)
        Try
            lbl_npage.Text = "1"
            LoadGriglia()
        Catch ex As Exception
            mostraErrore(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Designer constructor; it opens the form in its normal, searchable mode.
    ''' </summary>
    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Opens the form on one customer. _FromOthers skips the main list on load, and IdNumber makes
    ''' the load show that customer.
    ''' </summary>
    Public Sub New(ByVal IdCliente As Integer)
        InitializeComponent()
        ' This button is never placed on the form. It exists only as the CancelButton, so that Esc
        ' closes the dialog through btnEsci_Click.
        btnEsci = New Button
        AddHandler btnEsci.Click, AddressOf btnEsci_Click
        Me.CancelButton = btnEsci
        Me.WindowState = Windows.Forms.FormWindowState.Normal
        Me.StartPosition = Windows.Forms.FormStartPosition.CenterScreen
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
        Me.ShowIcon = False
        Me.ControlBox = True
        IdNumber = IdCliente
        _FromOthers = True
    End Sub
    Private Sub btnEsci_Click(sender As System.Object, e As System.EventArgs)
        Me.Close()
    End Sub

#Region "Indirizzi"

    ''' <summary>
    ''' Reloads the municipality list from whatever CAP and province are typed now.
    ''' </summary>
    Public Shadows Sub RefreshListaComuni()
        LoadComuniResidenza(txtCapIndirizzi.Text, txtProvIndirizzi.Text)
    End Sub

    ''' <summary>
    ''' Fills CboComRes with municipalities. CAP takes priority over the province code, and when
    ''' both are empty the full list is loaded.
    ''' </summary>
    Public Shadows Sub LoadComuniResidenza(cap As String, sigla As String)
        CboComRes.DisplayMember = "Value"
        CboComRes.ValueMember = "Key"

        Dim _repoComune As New RepoComuni

        If cap <> "" Then
            CboComRes.DataSource = _repoComune.ListaComunibyCap(cap)
            ' Exactly two items means one candidate after the first entry. The second item is
            ' selected, and the handler is called directly so CAP and province follow, even when a
            ' caller has detached that handler.
            If CboComRes.Items.Count = 2 Then

                CboComRes.SelectedIndex = 1
                CboComRes_SelectedIndexChanged(Nothing, Nothing)
            End If
            Exit Sub
        End If

        If sigla <> "" Then
            CboComRes.DataSource = _repoComune.ListaComunibyProv(sigla)
            If CboComRes.Items.Count = 2 Then

                CboComRes.SelectedIndex = 1
                CboComRes_SelectedIndexChanged(Nothing, Nothing)
            End If
            Exit Sub
        End If

        ' Reached only when both filters are empty, because the two branches above return early.
        CboComRes.DataSource = _repoComune.ListaComuni
        _repoComune = Nothing
    End Sub
    ''' <summary>
    ''' Copies the selected municipality's CAP and province code into the text boxes.
    ''' </summary>
    Private Sub CboComRes_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CboComRes.SelectedIndexChanged

        ' The text handlers are detached while the boxes are written. Otherwise each write would
        ' reload and rebind the combo that is being handled.
        RemoveHandler txtCapIndirizzi.TextChanged, AddressOf txtCapIndirizzi_TextChanged
        RemoveHandler txtProvIndirizzi.TextChanged, AddressOf txtProvIndirizzi_TextChanged

        Dim _RepoComuni As New RepoComuni
        ' An unparsable or missing value becomes id 0. The result is checked for Nothing before
        ' use.
        Dim _com As Comune = _RepoComuni.getComunebyID(TryParse(CboComRes.SelectedValue, 0))
        If Not _com Is Nothing Then
            txtCapIndirizzi.Text = _com.CAP.ToString
            If Not _com.Provincia Is Nothing Then txtProvIndirizzi.Text = _com.Provincia.Sigla
        End If

        ' Removing twice before adding leaves each text handler attached once, even if it was
        ' never attached or was attached twice.
        RemoveHandler txtCapIndirizzi.TextChanged, AddressOf txtCapIndirizzi_TextChanged
        RemoveHandler txtProvIndirizzi.TextChanged, AddressOf txtProvIndirizzi_TextChanged

        AddHandler txtCapIndirizzi.TextChanged, AddressOf txtCapIndirizzi_TextChanged
        AddHandler txtProvIndirizzi.TextChanged, AddressOf txtProvIndirizzi_TextChanged
    End Sub

    ''' <summary>
    ''' Reacts only to a full five-character CAP or an empty box. For example, typing "0012" does
    ''' nothing, and the fifth character triggers the reload.
    ''' </summary>
    Private Sub txtCapIndirizzi_TextChanged(sender As System.Object, e As System.EventArgs)


        If (txtCapIndirizzi.Text.Length = 5) Then
            RemoveHandler CboComRes.SelectedIndexChanged, AddressOf CboComRes_SelectedIndexChanged
            RemoveHandler txtProvIndirizzi.TextChanged, AddressOf txtProvIndirizzi_TextChanged
            ' The province is cleared with its handler detached, so the reload filters by CAP
            ' alone and no province reload runs.
            txtProvIndirizzi.Text = ""
            Dim _repoComune As New RepoComuni()
            LoadComuniResidenza(txtCapIndirizzi.Text, txtProvIndirizzi.Text)
            RemoveHandler CboComRes.SelectedIndexChanged, AddressOf CboComRes_SelectedIndexChanged
            RemoveHandler txtProvIndirizzi.TextChanged, AddressOf txtProvIndirizzi_TextChanged
            AddHandler CboComRes.SelectedIndexChanged, AddressOf CboComRes_SelectedIndexChanged
            AddHandler txtProvIndirizzi.TextChanged, AddressOf txtProvIndirizzi_TextChanged
        ElseIf (txtCapIndirizzi.Text.Length = 0) Then
            RemoveHandler CboComRes.SelectedIndexChanged, AddressOf CboComRes_SelectedIndexChanged
            RemoveHandler txtProvIndirizzi.TextChanged, AddressOf txtProvIndirizzi_TextChanged
            LoadComuniResidenza(txtCapIndirizzi.Text, txtProvIndirizzi.Text)

            RemoveHandler CboComRes.SelectedIndexChanged, AddressOf CboComRes_SelectedIndexChanged
            RemoveHandler txtProvIndirizzi.TextChanged, AddressOf txtProvIndirizzi_TextChanged

            AddHandler CboComRes.SelectedIndexChanged, AddressOf CboComRes_SelectedIndexChanged
            AddHandler txtProvIndirizzi.TextChanged, AddressOf txtProvIndirizzi_TextChanged
        End If
    End Sub
    ''' <summary>
    ''' Mirrors the CAP handler: it acts on a two-character province code, clearing the CAP, or on
    ''' an empty box.
    ''' </summary>
    Private Sub txtProvIndirizzi_TextChanged(sender As Object, e As EventArgs)
        If (txtProvIndirizzi.Text.Length = 2) Then
            RemoveHandler CboComRes.SelectedIndexChanged, AddressOf CboComRes_SelectedIndexChanged
            RemoveHandler txtCapIndirizzi.TextChanged, AddressOf txtCapIndirizzi_TextChanged
            txtCapIndirizzi.Text = ""

            Dim _repoComune As New RepoComuni()
            LoadComuniResidenza(txtCapIndirizzi.Text, txtProvIndirizzi.Text)

            RemoveHandler CboComRes.SelectedIndexChanged, AddressOf CboComRes_SelectedIndexChanged
            RemoveHandler txtCapIndirizzi.TextChanged, AddressOf txtCapIndirizzi_TextChanged
            AddHandler CboComRes.SelectedIndexChanged, AddressOf CboComRes_SelectedIndexChanged
            AddHandler txtCapIndirizzi.TextChanged, AddressOf txtCapIndirizzi_TextChanged
        ElseIf (txtProvIndirizzi.Text.Length = 0) Then

            RemoveHandler CboComRes.SelectedIndexChanged, AddressOf CboComRes_SelectedIndexChanged
            RemoveHandler txtCapIndirizzi.TextChanged, AddressOf txtCapIndirizzi_TextChanged
            LoadComuniResidenza(txtCapIndirizzi.Text, txtProvIndirizzi.Text)

            RemoveHandler CboComRes.SelectedIndexChanged, AddressOf CboComRes_SelectedIndexChanged
            RemoveHandler txtCapIndirizzi.TextChanged, AddressOf txtCapIndirizzi_TextChanged

            AddHandler CboComRes.SelectedIndexChanged, AddressOf CboComRes_SelectedIndexChanged
            AddHandler txtCapIndirizzi.TextChanged, AddressOf txtCapIndirizzi_TextChanged
        End If
    End Sub

    Private Sub dgrIndirizzi_CellClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgrIndirizzi.CellClick


        Try
            If e.RowIndex = -1 Then Exit Sub

            ' Column 1 is the delete button and column 2 is the edit button, matching the cells
            ' skipped in LoadIndirizzi.
            If e.ColumnIndex = 1 Then
                ' DELETE
                Dim msg As DialogResult = MessageBox.Show("Sicuro di voler procedere con la cancellazione?", projectName, MessageBoxButtons.YesNo, MessageBoxIcon.Information)

                If msg = DialogResult.No Then Exit Sub

                ' Addresses already stored have Id > 0. Only their ids are queued in
                ' ListaDelIndirizzi. Rows added in this session just disappear from the grid.
                Dim _IdIndirizzo As Integer = CType(dgrIndirizzi.Rows(e.RowIndex).Cells(0).Value, ClsIndirizzi).Id

                If _IdIndirizzo > 0 Then
                    ListaDelIndirizzi.Add(_IdIndirizzo)
                End If
                dgrIndirizzi.Rows.RemoveAt(e.RowIndex)
                ' The editor is cleared because it may have been showing the removed row.
                ClearIndirizzo()
            End If

            If e.ColumnIndex = 2 Then
                fillIndirizzo(e.RowIndex)
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Loads the grid row's ClsIndirizzi into the address editor and switches the editor to update
    ''' mode for that row.
    ''' </summary>
    Private Sub fillIndirizzo(rowindex As Integer)
        Try

            Dim _p As ClsIndirizzi = CType(dgrIndirizzi.Rows(rowindex).Cells(0).Value, ClsIndirizzi)
            SetDropDownValuePair(CboNazione, _p.IdNazione)
            SetDropDownValuePair(CboComRes, TryParse(_p.IdComune, 0))
            txtIndirizzo1.Text = _p.Indirizzo
            txtNoteIndirizzoIndirizzi.Text = _p.Note
            txtCapIndirizzi.Text = _p.Cap
            txtProvIndirizzi.Text = _p.SigProv
            chkIndirizzoPredefinito.Checked = _p.predefinito
            ' Records which grid row the save button will overwrite.
            RowIndexIndirizzo = rowindex

            ' TryParse with "" turns missing values into empty text.
            txtNomeAdd.Text = TryParse(_p.Nome, "")
            txtCognomeAdd.Text = TryParse(_p.Cognome, "")
            txtRagSocAdd.Text = TryParse(_p.Company, "")
            txtPivaAdd.Text = TryParse(_p.PIva, "")
            txtCodFiscAdd.Text = TryParse(_p.CodFisc, "")
            txtTelAdd.Text = TryParse(_p.Tel, "")
            txtCellAdd.Text = TryParse(_p.Cel, "")
            txtIndirizzo2.Text = TryParse(_p.Indirizzo2, "")

            cmdSaveIndirizzi.Text = "Modifica"
            ModificaIndirizzo = True
        Catch ex As Exception
            mostraErrore(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Puts the address editor back to add mode. RowIndexIndirizzo -1 means no grid row is being
    ''' edited.
    ''' </summary>
    Private Sub ClearIndirizzo()
        RowIndexIndirizzo = -1
        txtIndirizzo1.Text = ""
        txtCapIndirizzi.Text = ""
        txtProvIndirizzi.Text = ""
        txtNoteIndirizzoIndirizzi.Text = ""
        CboComRes.Text = ""
        chkIndirizzoPredefinito.Checked = False
        SetDropDownValuePair(CboComRes, 0)
        cmdSaveIndirizzi.Text = "Aggiungi"
        CboNazione.SelectedValue = 0

        txtNomeAdd.Text = ""
        txtCognomeAdd.Text = ""
        txtRagSocAdd.Text = ""
        txtPivaAdd.Text = ""
        txtCodFiscAdd.Text = ""
        txtIndirizzo2.Text = ""
        txtTelAdd.Text = ""
        txtCellAdd.Text = ""
        txtCapIndirizzi.Text = ""
        txtProvIndirizzi.Text = ""
        ModificaIndirizzo = False
    End Sub

    ''' <summary>
    ''' Checks the address editor. It collects every problem into one message, shows it, and returns
    ''' False if there is any.
    ''' </summary>
    Private Function DatiObbligatoriIndirizzo() As Boolean
        Dim _error As String = ""

        ' The error appears only when the company is blank and at least one of first name or
        ' surname is blank. Only a first name with no company fails, while any company name
        ' passes.
        If (txtCognomeAdd.Text.Trim.Equals("") Or txtNomeAdd.Text.Trim.Equals("")) And txtRagSocAdd.Text.Trim.Equals("") Then
            _error = _error & vbCrLf & " - Nome e Cognome, oppure Ragione Sociale"
        End If

        If txtIndirizzo1.Text.Trim.Equals("") Then
            _error = _error & vbCrLf & " - Indirizzo"
        End If

        ' The city is missing when nothing is selected or when the selected id is 0.
        If (CboComRes.SelectedValue Is Nothing OrElse CboComRes.SelectedValue = 0) Then
            _error = _error & vbCrLf & " - Citta"
        End If

        Dim piva As String = TryParse(txtPivaAdd.Text, "")
        Dim cf As String = TryParse(txtCodFiscAdd.Text, "")

        Dim key_len_piva As Integer = Len(piva)
        Dim key_len_cf As Integer = Len(cf)

        Dim selItem As Integer = -1
        If (cboTipologia.SelectedItem IsNot Nothing) Then selItem = CType(cboTipologia.SelectedItem, Tuple(Of Short, String)).Item1

        ' A non-empty VAT number must have 11 or 16 characters. An 11-character value is checked
        ' as a partita IVA and a 16-character value as a codice fiscale. A 13-character value gets
        ' the length error only.
        Select Case piva
            Case Is <> ""
                If key_len_piva > 0 And (Not key_len_piva = 11) And Not key_len_piva = 16 Then
                    _error = _error & vbCrLf & " - Partita Iva Errata"
                End If
                If key_len_piva = 11 Then
                    If Not PartitaIva.ValidatePartitaIva(piva) Then
                        _error = _error & vbCrLf & " - Partita Iva Errata"
                    End If
                End If
                If key_len_piva = 16 Then
                    If Not CodiceFiscale.CheckCodiceFiscale(piva) Then
                        _error = _error & vbCrLf & " - Partita Iva Errata"
                    End If
                End If

        End Select

        ' The tax code follows the same rule: 11 characters are validated as a partita IVA and 16
        ' as a codice fiscale.
        Select Case cf
            Case Is <> ""
                If key_len_cf > 0 And (Not key_len_cf = 11) And Not key_len_cf = 16 Then
                    _error = _error & vbCrLf & " - Codice Fiscale Errato"
                End If
                If Len(cf) = 11 Then
                    If Not PartitaIva.ValidatePartitaIva(cf) Then
                        _error = _error & vbCrLf & " - Codice Fiscale Errato"
                    End If
                End If
                If Len(cf) = 16 Then
                    If Not CodiceFiscale.CheckCodiceFiscale(cf) Then
                        _error = _error & vbCrLf & " - Codice Fiscale Errato"
                    End If
                End If

        End Select
        ' No country selected, or an unparsable value, counts as 0 and is rejected.
        If TryParse(CboNazione.SelectedValue, 0) = 0 Then
            _error = _error & vbCrLf & " - Selezionare Nazione"
        End If

        If Not _error.Equals("") Then
            MessageBox.Show("Inserire i seguenti dati:" & _error, projectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        Return True
    End Function

#End Region

    ''' <summary>
    ''' Checks the customer panel and shows one message listing every problem. The required name
    ''' fields depend on the selected customer type code.
    ''' </summary>
    Private Function DatiObbligatoriCliente() As Boolean
        Dim _error As String = ""

        Dim cod_fiscale = txtCodiceFiscale.Text.Trim

        Dim selItem As Integer = -1
        If (cboTipologia.SelectedItem IsNot Nothing) Then selItem = CType(cboTipologia.SelectedItem, Tuple(Of Short, String)).Item1

        ' Code -1 is the blank entry. It matches no case below, so only this message is added.
        If selItem = -1 Then _error = _error & vbCrLf & " - Selezionare tipologia cliente"

        ' Type 0 needs both first name and surname, type 1 needs any one of company, first name or
        ' surname, and type 2 needs the company name.
        Select Case selItem
            Case 0
                If txtNome.Text.Trim.Equals("") Then
                    _error = _error & vbCrLf & " - Inserire Nome"
                End If
                If txtCognome.Text.Trim.Equals("") Then
                    _error = _error & vbCrLf & " - Inserire Cognome"
                End If
            Case 1
                If txtRagioneSociale.Text.Trim.Equals("") AndAlso txtNome.Text.Trim.Equals("") AndAlso txtCognome.Text.Trim.Equals("") Then
                    _error = _error & vbCrLf & " - Inserire Nome,Cognome o Ditta"
                End If
            Case 2
                If txtRagioneSociale.Text.Trim.Equals("") Then
                    _error = _error & vbCrLf & " - Inserire Ragione Sociale"
                End If

        End Select
        Dim email As String = txtEmail.Text
        ' Email and PEC are format-checked only when filled in.
        If Not email = "" And Not EmailAddressChecker(email) Then
            _error = _error & vbCrLf & " - Email Errata"
        End If

        Dim pec As String = txtPec.Text
        If Not pec = "" And Not EmailAddressChecker(pec) Then
            _error = _error & vbCrLf & " - PEC Errata"
        End If

        ' Sending invoices via PEC requires a PEC address.
        If Chk_FEsuPec.Checked AndAlso pec = "" Then
            _error = _error & vbCrLf & " - Inserire Pec a cui inviare le Fatture Elettroniche"
        End If

        Dim cod_desti As String = TryParse(txt_IDestinatario.Text, "")
        ' The recipient code must have 6 or 7 characters. A blank box or "12345" fails.
        If cod_desti.Length <> 6 AndAlso cod_desti.Length <> 7 Then
            _error = _error & vbCrLf & " - Codice Destinatario Formalmente Errato"
        End If

        If Not _error.Equals("") Then
            MessageBox.Show("Impossibile procedere:" & _error, projectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        Return True
    End Function


End Class
