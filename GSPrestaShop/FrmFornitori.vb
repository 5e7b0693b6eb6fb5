Imports ZalmeLia
Imports DevComponents.DotNetBar
Imports GestionaleSempliceDataModels
''' <summary>
''' Manages suppliers through a paged, sortable and filtered list, a details panel and an editable
''' grid of the supplier's addresses. The list comes from the stored procedure
''' dbo.Sel_ListaFornitoriPaging; a row click loads that supplier through RepoFornitori into the
''' panel and its addresses into dgrIndirizzi. Each address row keeps its ClsIndirizzi object in
''' hidden column 0, so address edits change those objects in memory. Removed stored addresses are
''' queued in ListaDelIndirizzi until save, when cmdSave_Click writes the supplier and its addresses
''' in one Entity Framework transaction. The CAP box, the province box and the comune combo update
''' one another, with their handlers detached while they write to each other. Shared state: idNumber
''' (0 means a new supplier), RowIndexIndirizzo (-1 means a new address) and ModificaIndirizzo (an
''' address edit is pending).
''' </summary>
Public Class FrmFornitori

    ''' <summary>
    ''' Created only by the New(Ins) constructor and never placed on the form; it exists so it can
    ''' be the form's CancelButton, letting Esc close the form.
    ''' </summary>
    Private btnEsci As System.Windows.Forms.Button
    ''' <summary>
    ''' Id of the supplier shown in the details panel, 0 when the panel describes a new one;
    ''' cmdSave_Click chooses update or insert from it, LoadIndirizzi loads addresses for it, and
    ''' cmdDelete_Click acts only when it is above 0.
    ''' </summary>
    Private idNumber As Integer

    ''' <summary>
    ''' Row of dgrIndirizzi being edited in the address fields, or -1 when those fields will add a
    ''' new row; fillIndirizzo sets it and ClearIndirizzo resets it.
    ''' </summary>
    Private RowIndexIndirizzo As Integer

    ''' <summary>
    ''' Ids of stored addresses that the user removed from the grid; they are deleted from the
    ''' database only during cmdSave_Click, and LoadIndirizzi and ClearPanelDettagli replace the
    ''' list, which drops pending deletions.
    ''' </summary>
    Private ListaDelIndirizzi As List(Of Integer)

    Dim orderBy As String = "idFornitore|ASC"
    ''' <summary>
    ''' True while an address edit has not been committed to the grid; cmdSave_Click first tries to
    ''' commit it and stops the supplier save if it is still pending.
    ''' </summary>
    Dim ModificaIndirizzo As Boolean

#Region "Routine Caricamento Combo Nazioni Web"

    ''' <summary>
    ''' Errors while filling the nation combo are swallowed so the form still loads with the combo
    ''' empty.
    ''' </summary>
    Public Sub LoadNazioni()
        Try
            LoadCbo.LoadNazioni(Me.CboNazione)
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Funzioni di Caricamento"

    ''' <summary>
    ''' cbo_CercaPer supplies the column to search and cbo_Cercatipo a filter template; LoadGriglia
    ''' joins the two and puts the typed text in place of the template's "+++" marker.
    ''' </summary>
    Public Sub loadCboFiltri()
        Try
            cbo_Cercatipo.Items.Clear()
            cbo_Cercatipo.DisplayMember = "Value"
            cbo_Cercatipo.ValueMember = "Key"

            cbo_Cercatipo.DataSource = LoadTipoFiltro()

            cbo_CercaPer.Items.Clear()
            cbo_CercaPer.DisplayMember = "Value"
            cbo_CercaPer.ValueMember = "Key"

            Dim myfieldslist As List(Of Global.GestionaleSempliceDataModels.PrivateModels.KeyValuePairString) = New List(Of Global.GestionaleSempliceDataModels.PrivateModels.KeyValuePairString)

            ' The keys carry spaces on both sides so that, joined directly to the template in
            ' LoadGriglia, the column name stays separated from the text before and after it.
            myfieldslist.Add(New Global.GestionaleSempliceDataModels.PrivateModels.KeyValuePairString With {.Key = " ragioneSociale ", .Value = "Ragione Sociale"})
            myfieldslist.Add(New Global.GestionaleSempliceDataModels.PrivateModels.KeyValuePairString With {.Key = " piva ", .Value = "Partita Iva"})
            myfieldslist.Add(New Global.GestionaleSempliceDataModels.PrivateModels.KeyValuePairString With {.Key = " idFornitore ", .Value = "Codice Fornitore"})

            cbo_CercaPer.DataSource = myfieldslist

        Catch ex As Exception

        End Try
       
    End Sub

    ''' <summary>
    ''' The column order here must match the cell order in LoadGriglia, and column 0 must stay the
    ''' supplier id because dgLista_CellClick reads it. Each Tag holds the sort spec that a header
    ''' click passes to the stored procedure.
    ''' </summary>
    Private Sub InitGriglia()
        dgLista.Rows.Clear()
        dgLista.Columns.Clear()

        Dim dtc As New System.Windows.Forms.DataGridViewTextBoxColumn()
        dtc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        dtc.HeaderText = "Codice Fornitore"
        dtc.Tag = "idFornitore|ASC"
        dgLista.Columns.Add(dtc)

        ' Cognome and Nome are hidden but still created and filled, which keeps the later cell
        ' indexes aligned with LoadGriglia.
        dtc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        dtc.HeaderText = "Cognome"
        dtc.Tag = "Cognome|ASC"
        dtc.Visible = False
        dgLista.Columns.Add(dtc)

        dtc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        dtc.HeaderText = "Nome"
        dtc.Visible = False
        dtc.Tag = "Nome|ASC"
        dgLista.Columns.Add(dtc)

        dtc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        dtc.HeaderText = "Ragione Sociale"
        dtc.Width = 200
        dtc.Tag = "RagioneSociale|ASC"
        dgLista.Columns.Add(dtc)

        dtc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        dtc.HeaderText = "Partita Iva"
        dtc.Tag = "piva|ASC"
        dgLista.Columns.Add(dtc)

        dtc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        dtc.HeaderText = "Codice Fiscale"
        dtc.Tag = "cf|ASC"
        dgLista.Columns.Add(dtc)

        dtc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        dtc.HeaderText = "Telefono"
        dtc.Tag = "tel|ASC"
        dgLista.Columns.Add(dtc)

        dtc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        dtc.HeaderText = "Cellulare"
        dtc.Tag = "cell|ASC"
        dgLista.Columns.Add(dtc)

    End Sub

    ''' <summary>
    ''' The layout is fixed and its indexes are hard-coded elsewhere: 0 is the hidden ClsIndirizzi
    ''' object, 1 the delete icon, 2 the edit icon, 3 to 6 the address text and 7 the default flag.
    ''' dgrIndirizzi_CellClick, LoadIndirizzi and cmdSaveIndirizzi_Click all depend on these
    ''' positions.
    ''' </summary>
    Private Sub InitGrigliaIndirizzi()
        dgrIndirizzi.Rows.Clear()
        dgrIndirizzi.Columns.Clear()

        Dim dtc As New System.Windows.Forms.DataGridViewTextBoxColumn()
        dtc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        dtc.HeaderText = "ClsIndirizzo"
        dtc.Visible = False
        dgrIndirizzi.Columns.Add(dtc)

        Dim delImage1 = New System.Windows.Forms.DataGridViewImageColumn()
        delImage1.Width = 20
        delImage1.Image = My.Resources.Resources.cancella
        delImage1.Description = "Elimina"
        dgrIndirizzi.Columns.Add(delImage1)

        Dim delImage2 = New System.Windows.Forms.DataGridViewImageColumn()
        delImage2.Width = 20
        delImage2.Image = My.Resources.Resources.edit
        delImage2.Description = "Modifica"
        dgrIndirizzi.Columns.Add(delImage2)

        dtc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        dtc.HeaderText = "Indirizzo"
        dgrIndirizzi.Columns.Add(dtc)

        dtc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        dtc.HeaderText = "Citta"
        dgrIndirizzi.Columns.Add(dtc)

        dtc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        dtc.HeaderText = "Cap"
        dtc.Width = 60
        dgrIndirizzi.Columns.Add(dtc)

        dtc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        dtc.HeaderText = "Prov."
        dtc.Width = 60
        dgrIndirizzi.Columns.Add(dtc)

        dtc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        dtc.HeaderText = "Predefinito"
        dtc.Width = 90
        dgrIndirizzi.Columns.Add(dtc)

    End Sub

    ''' <summary>
    ''' Reloads the comune combo with whatever CAP and province are currently typed.
    ''' </summary>
    Public Sub RefreshListaComuni()
        LoadComuniResidenza(txtCapIndirizzi.Text, txtProvIndirizzi.Text)
    End Sub
    ''' <summary>
    ''' The CAP takes priority over the province, and when both are empty the full list is loaded.
    ''' For example, with cap "" and sigla "MI" only the province list is queried.
    ''' </summary>
    Public Sub LoadComuniResidenza(ByVal cap As String, ByVal sigla As String)
        Me.CboComRes.DisplayMember = "Value"
        Me.CboComRes.ValueMember = "Key"
        Dim comuni As New GestionaleSempliceDataModels.RepoComuni
        If cap <> "" Then
            Me.CboComRes.DataSource = comuni.ListaComunibyCap(cap)
            ' When the filtered list holds exactly two entries, the one at index 1 is selected
            ' automatically.
            If CboComRes.Items.Count = 2 Then
                Me.CboComRes.SelectedIndex = 1
                ' The handler is called directly because the text-box handlers detach
                ' CboComRes.SelectedIndexChanged before calling this method; without this call CAP
                ' and province would not be filled from the auto-selected comune.
                CboComRes_SelectedIndexChanged(Nothing, Nothing)
            End If
        Else
            If sigla <> "" Then
                Me.CboComRes.DataSource = comuni.ListaComunibyProv(sigla)
                If CboComRes.Items.Count = 2 Then
                    Me.CboComRes.SelectedIndex = 1
                    CboComRes_SelectedIndexChanged(Nothing, Nothing)
                End If
            Else
                Me.CboComRes.DataSource = comuni.ListaComuni
                comuni = Nothing
            End If
        End If
      

    End Sub
    ''' <summary>
    ''' Looks up the selected comune (0 when the value cannot be parsed) and copies its CAP and
    ''' province sigla into the text boxes. The text-box handlers are detached first, so writing the
    ''' CAP does not clear the province and reload the combo it came from.
    ''' </summary>
    Private Sub CboComRes_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboComRes.SelectedIndexChanged
        RemoveHandler txtCapIndirizzi.TextChanged, AddressOf txtCapIndirizzi_TextChanged
        RemoveHandler txtProvIndirizzi.TextChanged, AddressOf txtProvIndirizzi_TextChanged
        Dim rcom As New GestionaleSempliceDataModels.RepoComuni
        Dim idcom As Global.GestionaleSempliceDataModels.Comune = rcom.getComunebyID(TryParse(CboComRes.SelectedValue, 0))
        If Not idcom Is Nothing Then
            txtCapIndirizzi.Text = idcom.CAP.ToString
            ' If the comune has no province, the province box keeps its current text.
            If Not idcom.Provincia Is Nothing Then
                txtProvIndirizzi.Text = idcom.Provincia.Sigla
            End If
        End If


        ' Removing before adding leaves exactly one subscription even if the handlers were already
        ' attached; adding twice would run each handler twice per change. Attaching here also
        ' means the text-box handlers start working only after this method has run once.
        RemoveHandler txtCapIndirizzi.TextChanged, AddressOf txtCapIndirizzi_TextChanged
        RemoveHandler txtProvIndirizzi.TextChanged, AddressOf txtProvIndirizzi_TextChanged

        AddHandler txtCapIndirizzi.TextChanged, AddressOf txtCapIndirizzi_TextChanged
        AddHandler txtProvIndirizzi.TextChanged, AddressOf txtProvIndirizzi_TextChanged


    End Sub

    ''' <summary>
    ''' Has no Handles clause; it runs only while attached by the other handlers. The combo is
    ''' filtered only when the CAP reaches 5 characters or is emptied. For example, typing 2, 0, 1,
    ''' 2, 1 queries only on the fifth keystroke.
    ''' </summary>
    Private Sub txtCapIndirizzi_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Select Case txtCapIndirizzi.Text.Length
            Case 5
                RemoveHandler CboComRes.SelectedIndexChanged, AddressOf CboComRes_SelectedIndexChanged
                RemoveHandler txtProvIndirizzi.TextChanged, AddressOf txtProvIndirizzi_TextChanged

                ' The province is cleared while its own handler is detached, so the clear does not
                ' trigger a province reload and the CAP filter is used alone.
                txtProvIndirizzi.Text = ""

                Dim rcom As New GestionaleSempliceDataModels.RepoComuni
                LoadComuniResidenza(txtCapIndirizzi.Text, txtProvIndirizzi.Text)
                RemoveHandler CboComRes.SelectedIndexChanged, AddressOf CboComRes_SelectedIndexChanged
                RemoveHandler txtProvIndirizzi.TextChanged, AddressOf txtProvIndirizzi_TextChanged
                AddHandler CboComRes.SelectedIndexChanged, AddressOf CboComRes_SelectedIndexChanged
                AddHandler txtProvIndirizzi.TextChanged, AddressOf txtProvIndirizzi_TextChanged
                Exit Sub

            ' Visual Basic cases do not fall through: length 0 runs the empty body and continues
            ' after End Select, while any other length leaves through Case Else.
            Case 0
            Case Else
                Exit Sub
        End Select

        ' Reached only when the CAP has been emptied, so the combo is reloaded by the province
        ' text, or with the full list if that is empty too.
        RemoveHandler CboComRes.SelectedIndexChanged, AddressOf CboComRes_SelectedIndexChanged
        RemoveHandler txtProvIndirizzi.TextChanged, AddressOf txtProvIndirizzi_TextChanged
        LoadComuniResidenza(txtCapIndirizzi.Text, txtProvIndirizzi.Text)
        RemoveHandler CboComRes.SelectedIndexChanged, AddressOf CboComRes_SelectedIndexChanged
        RemoveHandler txtProvIndirizzi.TextChanged, AddressOf txtProvIndirizzi_TextChanged
        AddHandler CboComRes.SelectedIndexChanged, AddressOf CboComRes_SelectedIndexChanged
        AddHandler txtProvIndirizzi.TextChanged, AddressOf txtProvIndirizzi_TextChanged


    End Sub

    ''' <summary>
    ''' Mirrors the CAP handler: a 2-character sigla clears the CAP and filters by province, an
    ''' empty sigla reloads by CAP, and other lengths do nothing.
    ''' </summary>
    Private Sub txtProvIndirizzi_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Select Case txtProvIndirizzi.Text.Length
            Case 2
                RemoveHandler CboComRes.SelectedIndexChanged, AddressOf CboComRes_SelectedIndexChanged
                RemoveHandler txtCapIndirizzi.TextChanged, AddressOf txtCapIndirizzi_TextChanged

                txtCapIndirizzi.Text = ""

                Dim rcom As New GestionaleSempliceDataModels.RepoComuni
                LoadComuniResidenza(txtCapIndirizzi.Text, txtProvIndirizzi.Text)
                RemoveHandler CboComRes.SelectedIndexChanged, AddressOf CboComRes_SelectedIndexChanged
                RemoveHandler txtCapIndirizzi.TextChanged, AddressOf txtCapIndirizzi_TextChanged
                AddHandler CboComRes.SelectedIndexChanged, AddressOf CboComRes_SelectedIndexChanged
                AddHandler txtCapIndirizzi.TextChanged, AddressOf txtCapIndirizzi_TextChanged
                Exit Sub

            Case 0
            Case Else
                Exit Sub
        End Select

        RemoveHandler CboComRes.SelectedIndexChanged, AddressOf CboComRes_SelectedIndexChanged
        RemoveHandler txtCapIndirizzi.TextChanged, AddressOf txtCapIndirizzi_TextChanged
        LoadComuniResidenza(txtCapIndirizzi.Text, txtProvIndirizzi.Text)
        RemoveHandler CboComRes.SelectedIndexChanged, AddressOf CboComRes_SelectedIndexChanged
        RemoveHandler txtCapIndirizzi.TextChanged, AddressOf txtCapIndirizzi_TextChanged
        AddHandler CboComRes.SelectedIndexChanged, AddressOf CboComRes_SelectedIndexChanged
        AddHandler txtCapIndirizzi.TextChanged, AddressOf txtCapIndirizzi_TextChanged


    End Sub

    ''' <summary>
    ''' Runs one page query: page number from lbl_npage, page size 50, the current orderBy and the
    ''' built filter. It then fills dgLista, computes the page count, sets the paging buttons and
    ''' the result label, and clears the details panel.
    ''' </summary>
    Public Sub LoadGriglia()

        ' Returns before InitGriglia has built the columns, because CreateCells and the indexed
        ' cells below need them.
        If dgLista.Columns.Count = 0 Then Exit Sub

        Dim mySearch As String = ""

        If txtCerca.Text.Trim <> "" Then
            ' Example: the typed O'Neil becomes O''Neil inside the template, so the single quote
            ' stays literal. The column key from cbo_CercaPer is placed before the template.
            mySearch &= cbo_CercaPer.SelectedValue & cbo_Cercatipo.SelectedValue.ToString.Replace("+++", txtCerca.Text.Replace("'", "''"))

        End If

        Dim ds As New DataSet
        Dim da As New SqlClient.SqlDataAdapter("dbo.Sel_ListaFornitoriPaging", CurrentSession.DbConnection)
        da.SelectCommand.CommandType = CommandType.StoredProcedure
        ' Pages are 1-based; Btn_PagePrev is disabled on page 1.
        da.SelectCommand.Parameters.AddWithValue("@intPage", Val(lbl_npage.Text))
        da.SelectCommand.Parameters.AddWithValue("@intPageSize", 50)
        ' Example: "cf|DESC" is sent as "cf DESC".
        da.SelectCommand.Parameters.AddWithValue("@OrderBY", Utility.TryParse(orderBy, "").Replace("|", " "))
        da.SelectCommand.Parameters.AddWithValue("@varchar", mySearch)
        da.Fill(ds)

        dgLista.Rows.Clear()
        If Not ds Is Nothing Then
            If ds.Tables.Count > 0 Then
                ' Cells are written in the same order as the columns from InitGriglia; each value
                ' goes through Utility.TryParse with an empty-string default.
                For Each rs As DataRow In ds.Tables(0).Rows
                    Dim RowIndex As New DataGridViewRow()
                    RowIndex.CreateCells(dgLista)
                    Dim myVisibility As Integer = 0
                    RowIndex.Cells(myVisibility).Value = Utility.TryParse(rs("idFornitore"), "")
                    myVisibility += 1
                    RowIndex.Cells(myVisibility).Value = Utility.TryParse(rs("Cognome"), "")
                    myVisibility += 1
                    RowIndex.Cells(myVisibility).Value = Utility.TryParse(rs("Nome"), "")
                    myVisibility += 1
                    RowIndex.Cells(myVisibility).Value = Utility.TryParse(rs("RagioneSociale"), "")
                    myVisibility += 1
                    RowIndex.Cells(myVisibility).Value = Utility.TryParse(rs("piva"), "")
                    myVisibility += 1
                    RowIndex.Cells(myVisibility).Value = Utility.TryParse(rs("cf"), "")
                    myVisibility += 1
                    RowIndex.Cells(myVisibility).Value = Utility.TryParse(rs("tel"), "")
                    myVisibility += 1
                    RowIndex.Cells(myVisibility).Value = Utility.TryParse(rs("cell"), "")
                    dgLista.Rows.Add(RowIndex)
                Next
            End If
        End If

        Dim intRowCount As Integer = 0
        Try
            ' The total count is read from the first row. With no rows, Rows(0) throws and the
            ' catch shows 1 page. Example: 123 hits gives Ceiling(123 / 50) = 3 pages.
            intRowCount = Val(ds.Tables(0).Rows(0)("intTotalHits"))
            lbl_totpage.Text = Math.Ceiling(intRowCount / 50)
        Catch

            lbl_totpage.Text = 1
        End Try

        ' Prev is off on page 1 and Next is off once the current page reaches the total, so paging
        ' stays within 1 to lbl_totpage.
        Btn_PagePrev.Enabled = (Not Val(lbl_npage.Text) = 1)
        Btn_PageNext.Enabled = (Not Val(lbl_npage.Text) >= Val(lbl_totpage.Text))
        dgLista.ClearSelection()

        ' Every reload (search, page change, sort, save, delete) empties the details panel and
        ' resets idNumber, so the user must click a row again.
        ClearPanelDettagli()

        If dgLista.Rows.Count = 0 Then
            txtCerca.BackColor = Color.LightCoral
            lblFiltro.Text = "nessun risultato"
        Else
            txtCerca.BackColor = Color.LightGreen
            ' intRowCount is the total match count, not the rows on this page, so the label can
            ' read "123 risultati" while only 50 rows are shown.
            Select Case intRowCount
                Case 1
                    lblFiltro.Text = intRowCount & " risultato"
                Case Else
                    lblFiltro.Text = intRowCount & " risultati"
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the address grid from stored data for idNumber and starts a fresh deletion list.
    ''' The grid rows hold the ClsIndirizzi instances themselves, so later edits change those
    ''' objects in place.
    ''' </summary>
    Private Sub LoadIndirizzi()
        If dgrIndirizzi.Columns.Count = 0 Then Exit Sub
        dgrIndirizzi.Rows.Clear()
        ListaDelIndirizzi = New List(Of Integer)

        Dim listaind As List(Of ClsIndirizzi) = ClsIndirizzi.GetListaIndirizziFornitori(idNumber)

        If listaind.Count > 0 Then
            For Each indirizzo In listaind
                Dim RowIndex As New DataGridViewRow()
                RowIndex.CreateCells(dgrIndirizzi)
                Dim myVisibility As Integer = 0
                RowIndex.Cells(myVisibility).Value = indirizzo
                ' Adding 3 jumps from hidden column 0 past the delete and edit icon columns to
                ' Indirizzo at index 3.
                myVisibility += 3
                RowIndex.Cells(myVisibility).Value = indirizzo.Indirizzo
                myVisibility += 1
                RowIndex.Cells(myVisibility).Value = indirizzo.Comune
                myVisibility += 1
                RowIndex.Cells(myVisibility).Value = indirizzo.Cap
                myVisibility += 1
                RowIndex.Cells(myVisibility).Value = indirizzo.SigProv
                myVisibility += 1
                If indirizzo.predefinito Then
                    RowIndex.Cells(myVisibility).Value = "Si"
                Else
                    RowIndex.Cells(myVisibility).Value = "No"
                End If
                dgrIndirizzi.Rows.Add(RowIndex)
            Next
        End If
        
        dgrIndirizzi.ClearSelection()

    End Sub

#End Region

#Region "Form Load E Function Select"

    ''' <summary>
    ''' The order matters: the columns must exist before LoadGriglia, which exits without them. The
    ''' search handlers are attached only after loadCboFiltri has bound the combos, so that binding
    ''' does not start extra list loads.
    ''' </summary>
    Private Sub FrmFornitori_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.BackColor = FormBackColor
        LoadNazioni()
        InitGriglia()
        InitGrigliaIndirizzi()
        loadCboFiltri()
        LoadGriglia()
        LoadComuniResidenza("", "")
        AddHandler cbo_CercaPer.SelectedIndexChanged, AddressOf FunctionCerca
        AddHandler cbo_Cercatipo.SelectedIndexChanged, AddressOf FunctionCerca
        AddHandler txtCerca.TextChanged, AddressOf FunctionCerca
    End Sub

    ''' <summary>
    ''' Any change to the search column, filter type or text goes back to page 1 and queries again,
    ''' once per keystroke.
    ''' </summary>
    Private Sub FunctionCerca(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            lbl_npage.Text = "1"
            LoadGriglia()
        Catch ex As Exception
            mostraErrore(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Row -1 is the header row. The id is read from column 0 and the full supplier is loaded
    ''' through RepoFornitori, then its addresses are loaded and the address editor is reset.
    ''' </summary>
    Private Sub dgLista_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLista.CellClick
        If e.RowIndex = -1 Then Exit Sub

        Try

            idNumber = TryParse(dgLista.Rows(e.RowIndex).Cells(0).Value, 0)

            Dim Repo As New RepoFornitori
            Dim fornitore As Fornitore = Repo.getbyid(idNumber)

            txtNome.Text = fornitore.nome
            txtCognome.Text = fornitore.cognome
            txtRagioneSociale.Text = fornitore.ragioneSociale
            txtCodiceFiscale.Text = fornitore.cf
            txtPiva.Text = fornitore.piva
            txtTelefono.Text = fornitore.tel
            txtfax.Text = fornitore.fax
            txtCell.Text = fornitore.cell
            txtEmail.Text = fornitore.email
            txtPec.Text = fornitore.pec
            txtSito.Text = fornitore.website
            txtNote.Text = fornitore.note

            ' The nation id is parsed with 0 as fallback, the same value ClearPanelDettagli uses
            ' to reset the combo.
            Utility.SetDropDownValuePair(Me.CboNazione, TryParse(fornitore.IdNazione, 0))
            ModificaIndirizzo = False
            Repo = Nothing

            LoadIndirizzi()

            ClearIndirizzo()
            ' With idNumber above 0, the next save takes the update branch of cmdSave_Click.
            cmdSave.Text = "Modifica"
            cmdDelete.Enabled = True
        Catch ex As Exception
            mostraErrore(ex)
        End Try

    End Sub

#End Region

#Region "buttons"

    ''' <summary>
    ''' Sets insert mode; ClearPanelDettagli also sets idNumber to 0 and the button text, so both
    ''' are set twice.
    ''' </summary>
    Private Sub cmdNuovo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNuovo.Click
        idNumber = 0
        cmdSave.Text = "Inserisci"
        ClearPanelDettagli()
    End Sub

    ''' <summary>
    ''' Resets the panel to the first tab and empty fields, empties the address grid and the pending
    ''' deletions, and sets the nation to 0. cmdSave is enabled or disabled together with cmdNuovo,
    ''' which follows CountFornitori.
    ''' </summary>
    Private Sub ClearPanelDettagli()

        TabControl.SelectedIndex = 0

        txtNome.Text = ""
        txtCognome.Text = ""
        txtRagioneSociale.Text = ""
        txtCodiceFiscale.Text = ""
        txtPiva.Text = ""

        ClearIndirizzo()
        ListaDelIndirizzi = New System.Collections.Generic.List(Of Integer)
        dgrIndirizzi.Rows.Clear()

        txtTelefono.Text = ""
        txtCell.Text = ""
        txtfax.Text = ""
        txtEmail.Text = ""
        txtPec.Text = ""
        txtSito.Text = ""
        txtNote.Text = ""

        Utility.SetDropDownValuePair(Me.CboNazione, 0)
        idNumber = 0
        cmdSave.Text = "Inserisci"
        cmdNuovo.Enabled = CountFornitori
        cmdSave.Enabled = cmdNuovo.Enabled
        cmdDelete.Enabled = False

    End Sub

    ''' <summary>
    ''' Default constructor used when the form is opened for browsing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Opens in insert mode. The Load event still runs LoadGriglia afterwards, which clears the
    ''' panel again into the same state.
    ''' </summary>
    Public Sub New(ByVal Ins As Boolean)
        InitializeComponent()
        cmdNuovo_Click(Nothing, Nothing)
        btnEsci = New Button()
        AddHandler btnEsci.Click, AddressOf btnEsci_Click
        ' A button that is never shown can still serve as CancelButton; pressing Esc raises its
        ' Click, which closes the form.
        Me.CancelButton = CType(btnEsci, IButtonControl)
    End Sub
    Private Sub btnEsci_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

#End Region
#Region "dgrIndirizzi"
    ''' <summary>
    ''' A double-click on any cell of an address row loads it into the editor, like a click on the
    ''' edit icon.
    ''' </summary>
    Private Sub dgrIndirizzi_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgrIndirizzi.CellDoubleClick
        Try
            If e.RowIndex = -1 Then Exit Sub
            fillIndirizzo(e.RowIndex)
        Catch ex As Exception
            mostraErrore(ex)
        End Try

    End Sub
  
    ''' <summary>
    ''' Column 1 is the delete icon and column 2 the edit icon, following the layout in
    ''' InitGrigliaIndirizzi. Exceptions here are swallowed.
    ''' </summary>
    Private Sub dgrIndirizzi_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgrIndirizzi.CellClick
        Try
            If e.RowIndex = -1 Then Exit Sub

            If e.ColumnIndex = 1 Then
                Dim myReply As DialogResult = MessageBox.Show("Sicuro di voler procedere con la cancellazione?", projectName, MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                If myReply = DialogResult.No Then Exit Sub

                ' The id must be read before the row is removed.
                Dim idIndirizzoFornitore As Integer = CType(dgrIndirizzi.Rows(e.RowIndex).Cells(0).Value, ClsIndirizzi).Id
                'dobbiamo togliere gli indirizzi solo a quelli vecchi: 
                '1- se id indirizzo 0 che e' nuovo allora non sta nella lista e basta togliere la riga
                '2- se >0 vuol dire che e' vecchio e bisogna cmq togliere la riga, ma mettendolo in una lista poi facciamo le delete 
                'from IndirizzoFornitore Where =Id IndirizzoFornitore
                If idIndirizzoFornitore > 0 Then ListaDelIndirizzi.Add(idIndirizzoFornitore)

                ' Removing a row shifts the index of every later row; ClearIndirizzo resets
                ' RowIndexIndirizzo to -1 so an outdated index is not used by the next address
                ' save.
                dgrIndirizzi.Rows.RemoveAt(e.RowIndex)
                ClearIndirizzo()

            End If
            If e.ColumnIndex = 2 Then
                fillIndirizzo(e.RowIndex)
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Copies the row's ClsIndirizzi into the address editor and records the row index, so
    ''' cmdSaveIndirizzi_Click updates that row in place instead of adding a new one.
    ''' </summary>
    Private Sub fillIndirizzo(ByVal rowindex As Integer)
        Try
            Dim currentind As ClsIndirizzi = CType(dgrIndirizzi.Rows(rowindex).Cells(0).Value, ClsIndirizzi)

            Utility.SetDropDownValuePair(Me.CboComRes, TryParse(currentind.IdComune, 0))
            txtIndirizzoIndirizzi.Text = currentind.Indirizzo
            txtNoteIndirizzoIndirizzi.Text = currentind.Note
            Me.txtCapIndirizzi.Text = currentind.Cap
            Me.txtProvIndirizzi.Text = currentind.SigProv
            chkIndirizzoPredefinito.Checked = currentind.predefinito
            RowIndexIndirizzo = rowindex
            Me.cmdSaveIndirizzi.Text = "Modifica"
            ' Marks the edit as pending, so a main save first commits these address fields.
            ModificaIndirizzo = True
        Catch ex As Exception
            mostraErrore(ex)
        End Try
     
    End Sub

    ''' <summary>
    ''' Commits the editor to the grid only, not to the database. A new row gets a new ClsIndirizzi,
    ''' whose Id cmdSave_Click later uses to choose insert or update. An edited row reuses its own
    ''' object, so the grid cell and the saved data share one instance.
    ''' </summary>
    Private Sub cmdSaveIndirizzi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveIndirizzi.Click
        Try
            If Not DatiObbligatoriIndirizzo() Then Exit Sub


            Dim newindirizzo As ClsIndirizzi = New ClsIndirizzi
            Dim myRowindex As DataGridViewRow = New DataGridViewRow
            ' -1 means the editor was opened for a new address (see ClearIndirizzo).
            If RowIndexIndirizzo = -1 Then
                myRowindex.CreateCells(dgrIndirizzi)
            Else
                myRowindex = dgrIndirizzi.Rows(RowIndexIndirizzo)
                newindirizzo = CType(myRowindex.Cells(0).Value, ClsIndirizzi)
            End If

            Dim provpredef As Boolean = False
            With newindirizzo
                .Comune = CboComRes.Text
                ' The comune id is taken from the combo's SelectedValue, which
                ' DatiObbligatoriIndirizzo has already checked is set and not 0.
                .IdComune = CboComRes.SelectedValue
                .Indirizzo = TryParse(Me.txtIndirizzoIndirizzi.Text, "")
                .Cap = TryParse(Me.txtCapIndirizzi.Text, "")
                .SigProv = TryParse(Me.txtProvIndirizzi.Text, "")
                .Note = TryParse(Me.txtNoteIndirizzoIndirizzi.Text, "")
                .predefinito = Me.chkIndirizzoPredefinito.Checked
                provpredef = .predefinito
            End With


            ' Keeps at most one default address in the grid by clearing the flag on every other
            ' row's object and in column 7. When adding (RowIndexIndirizzo = -1), every existing
            ' row is cleared. Example: with 3 rows and row 1 edited as default, rows 0 and 2
            ' become "No".
            If provpredef Then
                'controllo che nessuno sia stato marcato come predefinito negli altri 
                For i As Integer = 0 To dgrIndirizzi.RowCount - 1
                    If RowIndexIndirizzo <> i Then


                        Dim indirizzo As ClsIndirizzi = CType(Me.dgrIndirizzi.Rows(i).Cells(0).Value, ClsIndirizzi)
                       
                    
                      
                        indirizzo.predefinito = False
                        dgrIndirizzi.Rows(i).Cells(7).Value = "No"
                    End If

                Next

            End If

            ' Cells are filled with the same layout as LoadIndirizzi, starting from hidden column
            ' 0 and jumping past the two icon columns.
            Dim myVisibility As Integer = 0
            myRowindex.Cells(myVisibility).Value = newindirizzo
            myVisibility += 3
            myRowindex.Cells(myVisibility).Value = newindirizzo.Indirizzo
            myVisibility += 1
            myRowindex.Cells(myVisibility).Value = newindirizzo.Comune
            myVisibility += 1
            myRowindex.Cells(myVisibility).Value = newindirizzo.Cap
            myVisibility += 1
            myRowindex.Cells(myVisibility).Value = newindirizzo.SigProv
            myVisibility += 1
            If newindirizzo.predefinito Then
                myRowindex.Cells(myVisibility).Value = "Si"
            Else
                myRowindex.Cells(myVisibility).Value = "No"
            End If

            ' Only new rows are appended; an edited row is already in the grid and was changed in
            ' place.
            If RowIndexIndirizzo = -1 Then dgrIndirizzi.Rows.Add(myRowindex)
            ClearIndirizzo()
        Catch ex As Exception
            mostraErrore(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Resets the editor to "add" mode. ModificaIndirizzo must be set last, because clearing
    ''' txtIndirizzoIndirizzi raises its TextChanged, which sets the flag back to True.
    ''' </summary>
    Private Sub ClearIndirizzo()
        RowIndexIndirizzo = -1
        txtIndirizzoIndirizzi.Text = ""
        txtCapIndirizzi.Text = ""
        txtProvIndirizzi.Text = ""
        txtNoteIndirizzoIndirizzi.Text = ""
        CboComRes.Text = ""
        Me.chkIndirizzoPredefinito.Checked = False
        Utility.SetDropDownValuePair(Me.CboComRes, 0)
        cmdSaveIndirizzi.Text = "Aggiungi"
        ModificaIndirizzo = False
    End Sub

    ''' <summary>
    ''' Requires address text and a comune with a non-zero value. All missing items go into one
    ''' message, and False blocks the commit.
    ''' </summary>
    Private Function DatiObbligatoriIndirizzo() As Boolean
        Dim s As String = ""
        If txtIndirizzoIndirizzi.Text.Trim.Equals("") Then s &= vbCrLf & " - Indirizzo"
        ' OrElse checks for Nothing first, so the comparison with 0 runs only when a value is
        ' selected.
        If CboComRes.SelectedValue Is Nothing OrElse CboComRes.SelectedValue = 0 Then s &= vbCrLf & " - Citta"
        If Not s.Equals("") Then
            MessageBox.Show("Inserire i seguenti dati:" & s, projectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        Return True
    End Function

#End Region
#Region "salva"

    ''' <summary>
    ''' Collects every problem into one message. Ragione Sociale is always required. VAT and tax
    ''' code checks run only when the nation is Italy, and email and PEC format checks run whenever
    ''' those fields are filled.
    ''' </summary>
    Private Function DatiObbligatoriCliente() As Boolean
        Dim s As String = ""
        Dim piva As String = txtPiva.Text.Trim
        Dim cf As String = txtCodiceFiscale.Text.Trim


        If Utility.TryParse(Me.txtRagioneSociale.Text, "") = "" Then s &= vbCrLf & " - Inserire Denominazione"
        'testo validazione email
        Dim myEmail As String = txtEmail.Text
        Dim myPEC As String = txtPec.Text
        Dim idriferimentoval As Integer = Utility.TryParse(CboNazione.SelectedValue, 0)

        If idriferimentoval = Utility.IdNazioneItalia Then
            If piva.Equals("") Then s &= vbCrLf & " - Inserire Partita IVA"
            If piva <> "" Then

                ' The length picks the check: 11 characters uses the partita IVA validator, 16 the
                ' codice fiscale validator, and any other length is an error with no validator
                ' call. Example: a 10-character value fails immediately.
                Select Case Len(piva)
                    Case 11
                        If Not PartitaIva.ValidatePartitaIva(piva) Then
                            s &= vbCrLf & " - Partita Iva Errata"
                        End If
                    Case 16
                        If Not CodiceFiscale.CheckCodiceFiscale(piva) Then
                            s &= vbCrLf & " - Partita Iva Errata"
                        End If
                    Case Else
                        s &= vbCrLf & " - Partita Iva Errata"
                End Select

                ' Checks that the VAT number is unique. When editing, the supplier's own record is
                ' excluded through idFornitore <> idNumber, so saving an unchanged VAT number
                ' passes. This runs even after a format error, so both messages can appear.
                Using datacontext As New GSDataModel
                    Dim cliente As Fornitore

                    If idNumber = 0 Then
                        cliente = datacontext.Fornitore.FirstOrDefault(Function(c) c.piva = piva)
                    Else
                        cliente = datacontext.Fornitore.FirstOrDefault(Function(c) c.piva = piva AndAlso c.idFornitore <> idNumber)
                    End If

                    If Not cliente Is Nothing Then
                        s &= vbCrLf & " - Partita Iva già associata ad altro fornitore"
                    End If

                End Using


            End If
            ' The tax code is optional, but when filled it must pass the same 11- or 16-character
            ' checks.
            If cf <> "" Then
                Select Case Len(cf)
                    Case 11 ' p iva come cf
                        If Not PartitaIva.ValidatePartitaIva(cf) Then
                            s &= vbCrLf & " - Codice Fiscale Errato"
                        End If
                    Case 16
                        If Not CodiceFiscale.CheckCodiceFiscale(cf) Then
                            s &= vbCrLf & " - Codice Fiscale Errato"
                        End If
                    Case Else
                            s &= vbCrLf & " - Codice Fiscale Errato"

                End Select
            End If
        End If
        If myEmail <> "" And Not Utility.EmailAddressChecker(myEmail) Then s &= vbCrLf & " - Email Errata"
        If myPEC <> "" And Not Utility.EmailAddressChecker(myPEC) Then s &= vbCrLf & " - PEC Errata"

        If Not s.Equals("") Then
            MessageBox.Show("Impossibile procedere:" & s, projectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Commits any pending address edit to the grid, validates, and then writes the supplier and
    ''' all grid addresses in a single transaction: update when idNumber is not 0, insert otherwise.
    ''' Afterwards it reloads the list and calls the supplier refresh routines.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Try

            ' If the user changed address fields and pressed the main save, the address is
            ' committed to the grid first.
            If ModificaIndirizzo Then cmdSaveIndirizzi_Click(Nothing, Nothing)

            ' If address validation failed, ModificaIndirizzo is still True and the supplier is
            ' not saved, so the user must fix or cancel the address first.
            If ModificaIndirizzo Then Exit Sub

            If Not DatiObbligatoriCliente() Then Exit Sub

            Dim nome As String = Utility.TryParse(txtNome.Text, "")
            Dim cognome As String = Utility.TryParse(Me.txtCognome.Text, "")
            Dim ragioneSociale As String = Utility.TryParse(txtRagioneSociale.Text, "")
            Dim piva As String = Utility.TryParse(Me.txtPiva.Text, "")
            Dim cf As String = Utility.TryParse(Me.txtCodiceFiscale.Text, "")
            Dim tel As String = Utility.TryParse(Me.txtTelefono.Text, "")
            Dim fax As String = Utility.TryParse(Me.txtfax.Text, "")
            Dim cell As String = Utility.TryParse(Me.txtCell.Text, "")
            Dim email As String = Utility.TryParse(Me.txtEmail.Text, "")
            Dim pec As String = Utility.TryParse(Me.txtPec.Text, "")
            Dim sito As String = Utility.TryParse(Me.txtSito.Text, "")
            ' Nation 0 means none was chosen; it is stored as Nothing below.
            Dim idNazione As Int16 = Utility.TryParse(Me.CboNazione.SelectedValue, 0)
            Dim note As Object = Nothing
            note = txtNote.Text

            If idNumber <> 0 Then
                Using datacontext As New GestionaleSempliceDataModels.GSDataModel
                    Using transaction As System.Data.Entity.DbContextTransaction = datacontext.Database.BeginTransaction()
                        Try

                            ' The supplier is loaded in the same context, so the property changes
                            ' below are tracked and written by SaveChanges.
                            Dim fornitore As Fornitore = datacontext.Fornitore.FirstOrDefault(Function(c) c.idFornitore = idNumber)
                            fornitore.nome = nome
                            fornitore.cognome = cognome
                            fornitore.ragioneSociale = ragioneSociale
                            fornitore.piva = piva
                            fornitore.cf = cf
                            fornitore.tel = tel
                            fornitore.fax = fax
                            fornitore.cell = cell
                            fornitore.email = email
                            fornitore.pec = pec
                            fornitore.website = sito
                            fornitore.note = note
                            fornitore.attivo = True

                            fornitore.IdNazione = IIf(idNazione = 0, Nothing, idNazione)


                            ' Grid rows with an Id above 0 are matched to the supplier's stored
                            ' IndirizzoFornitore records and updated; the others are added as new
                            ' records for idNumber.
                            For rowindex As Integer = 0 To dgrIndirizzi.RowCount - 1
                                Dim currindirizzo As ClsIndirizzi = CType(dgrIndirizzi.Rows(rowindex).Cells(0).Value, ClsIndirizzi)

                                If currindirizzo.Id > 0 Then
                                    'modifico
                                    Dim indirizzo As Global.GestionaleSempliceDataModels.IndirizzoFornitore = fornitore.IndirizzoFornitore.FirstOrDefault(Function(c) c.idIndirizzoFornitore = currindirizzo.Id)
                                    indirizzo.indirizzo = currindirizzo.Indirizzo
                                    indirizzo.note = currindirizzo.Note
                                    indirizzo.idFornitore = idNumber
                                    indirizzo.idComune = currindirizzo.IdComune
                                    indirizzo.predefinito = currindirizzo.predefinito
                                    indirizzo.attivo = True
                                Else
                                    'inserisco a DB
                                    Dim newindirizzo As New Global.GestionaleSempliceDataModels.IndirizzoFornitore
                                    newindirizzo.indirizzo = currindirizzo.Indirizzo
                                    newindirizzo.note = currindirizzo.Note
                                    newindirizzo.idFornitore = idNumber
                                    newindirizzo.idComune = currindirizzo.IdComune
                                    newindirizzo.predefinito = currindirizzo.predefinito
                                    newindirizzo.attivo = True
                                    datacontext.IndirizzoFornitore.Add(newindirizzo)

                                End If
                            Next
                            'cancello indirizzi da Db
                            For Each idindirizzodel In ListaDelIndirizzi
                                ' Each queued id is looked up and removed inside the same
                                ' transaction as the updates.
                                datacontext.IndirizzoFornitore.Remove(datacontext.IndirizzoFornitore.FirstOrDefault(Function(c) c.idIndirizzoFornitore = idindirizzodel))

                            Next
                            ' SaveChanges followed by Commit makes supplier, address updates and
                            ' deletions succeed or fail together; the Catch rolls back and
                            ' rethrows so the outer handler shows the error.
                            datacontext.SaveChanges()
                            transaction.Commit()
                        Catch
                            transaction.Rollback()
                            Throw
                        End Try
                    End Using
                End Using

                MessageBox.Show("Modifica effettuata con successo!", projectName, MessageBoxButtons.OK, MessageBoxIcon.Information)

            Else
                ' Insert path: the supplier is saved first so its generated id can be used as the
                ' foreign key of its addresses.
                Using datacontext As New GestionaleSempliceDataModels.GSDataModel
                    Using transaction As System.Data.Entity.DbContextTransaction = datacontext.Database.BeginTransaction()
                        Try
                            Dim fornitore As New Fornitore
                            fornitore.nome = nome
                            fornitore.cognome = cognome
                            fornitore.ragioneSociale = ragioneSociale
                            fornitore.piva = piva
                            fornitore.cf = cf
                            fornitore.tel = tel
                            fornitore.fax = fax
                            fornitore.cell = cell
                            fornitore.email = email
                            fornitore.pec = pec
                            fornitore.website = sito
                            fornitore.note = note
                            fornitore.IdNazione = IIf(idNazione = 0, Nothing, idNazione)

                            fornitore.attivo = True

                            datacontext.Fornitore.Add(fornitore)
                            ' This first SaveChanges produces the new idFornitore. It runs inside
                            ' the transaction, so a later failure rolls back the supplier row as
                            ' well.
                            datacontext.SaveChanges()

                            ' The new key is copied into idNumber so the new address rows below
                            ' point to this supplier.
                            idNumber = fornitore.idFornitore

                            'faccio l'aggiornamento degli indirizzi
                            For rowindex As Integer = 0 To dgrIndirizzi.RowCount - 1
                                Dim currindirizzo As ClsIndirizzi = CType(dgrIndirizzi.Rows(rowindex).Cells(0).Value, ClsIndirizzi)

                                If currindirizzo.Id > 0 Then
                                    'modifico
                                    Dim indirizzo As Global.GestionaleSempliceDataModels.IndirizzoFornitore = fornitore.IndirizzoFornitore.FirstOrDefault(Function(c) c.idIndirizzoFornitore = currindirizzo.Id)

                                    indirizzo.indirizzo = currindirizzo.Indirizzo
                                    indirizzo.note = currindirizzo.Note
                                    indirizzo.idFornitore = idNumber
                                    indirizzo.idComune = currindirizzo.IdComune
                                    indirizzo.predefinito = currindirizzo.predefinito
                                    indirizzo.attivo = True

                                Else
                                    'inserisco a DB
                                    Dim newindirizzo As New Global.GestionaleSempliceDataModels.IndirizzoFornitore
                                    newindirizzo.indirizzo = currindirizzo.Indirizzo
                                    newindirizzo.note = currindirizzo.Note
                                    newindirizzo.idFornitore = idNumber
                                    newindirizzo.idComune = currindirizzo.IdComune
                                    newindirizzo.predefinito = currindirizzo.predefinito
                                    newindirizzo.attivo = True
                                    datacontext.IndirizzoFornitore.Add(newindirizzo)

                                End If
                            Next
                            'cancello indirizzi da Db
                            For Each idindirizzodel In ListaDelIndirizzi
                                ' Pending deletions are applied here too, in the same transaction
                                ' as the insert.
                                datacontext.IndirizzoFornitore.Remove(datacontext.IndirizzoFornitore.FirstOrDefault(Function(c) c.idIndirizzoFornitore = idindirizzodel))

                            Next

                            datacontext.SaveChanges()
                            transaction.Commit()
                        Catch ex As Exception
                            transaction.Rollback()
                            Throw
                        End Try
                    End Using
                End Using

                MessageBox.Show("Inserimento effettuato con successo!", projectName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            ' LoadGriglia also clears the details panel, which resets idNumber to 0 and puts the
            ' form back in insert mode after every successful save.
            LoadGriglia()
            RepoFornitori.ResetFornitori()
            RefreshListeFornitori()
        Catch ex As Exception
            mostraErrore(ex)
        End Try
    End Sub

#End Region

#Region "paging"
    ''' <summary>
    ''' With Option Strict off the label text is converted to a number, so "3" - 1 gives 2. The
    ''' button is disabled on page 1, so page 0 cannot be reached.
    ''' </summary>
    Private Sub Btn_PagePrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_PagePrev.Click
        lbl_npage.Text = Val(lbl_npage.Text - 1)
        LoadGriglia()
    End Sub

    Private Sub Btn_PageNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_PageNext.Click
        ' Because one operand is numeric, "2" + 1 is computed as a number (3), not joined as text.
        lbl_npage.Text = Val(lbl_npage.Text + 1)
        LoadGriglia()
    End Sub

#End Region

    ''' <summary>
    ''' Deletes the selected supplier after confirmation by marking it Deleted. A DbUpdateException,
    ''' raised when the database rejects the delete, shows a short message instead of the generic
    ''' error.
    ''' </summary>
    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        Try

            If idNumber > 0 Then
                Dim myReply As DialogResult = MessageBox.Show("Sicuro di voler procedere con la cancellazione del fornitore?", projectName, MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                If myReply = DialogResult.No Then Exit Sub

                Using datacontext As New GSDataModel
                    Dim fornitoredel As Global.GestionaleSempliceDataModels.Fornitore = datacontext.Fornitore.FirstOrDefault(Function(c) c.idFornitore = idNumber)
                    datacontext.Entry(fornitoredel).State = System.Data.Entity.EntityState.Deleted
                    datacontext.SaveChanges()
                End Using

                ' Reloading the list clears the panel, so the deleted id is not kept in idNumber.
                LoadGriglia()
                RepoFornitori.ResetFornitori()
            End If

        Catch dex As System.Data.Entity.Infrastructure.DbUpdateException
            MessageBox.Show("Impossibile eliminare la voce!", projectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch ex As Exception
            mostraErrore(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Discards only the pending address edit; the supplier fields and the address grid are not
    ''' touched.
    ''' </summary>
    Private Sub btnAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAnnulla.Click
        ClearIndirizzo()
    End Sub

    ''' <summary>
    ''' A column without a Tag is ignored. The column's current spec becomes orderBy and the list
    ''' reloads, then the Tag is flipped so the next click sorts the other way. Example: the first
    ''' click on Partita Iva sorts "piva ASC" and leaves the Tag as "piva|DESC". The current page
    ''' number is kept.
    ''' </summary>
    Private Sub dgLista_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgLista.ColumnHeaderMouseClick
        Try

            If TryParse(dgLista.Columns(e.ColumnIndex).Tag, "") = "" Then Exit Sub
            orderBy = dgLista.Columns(e.ColumnIndex).Tag
            LoadGriglia()


            If TryParse(dgLista.Columns(e.ColumnIndex).Tag, "").IndexOf("|DESC") > -1 Then
                dgLista.Columns(e.ColumnIndex).Tag = dgLista.Columns(e.ColumnIndex).Tag.ToString.Replace("|DESC", "|ASC")
            ElseIf TryParse(dgLista.Columns(e.ColumnIndex).Tag, "").IndexOf("|ASC") > -1 Then
                dgLista.Columns(e.ColumnIndex).Tag = dgLista.Columns(e.ColumnIndex).Tag.ToString.Replace("|ASC", "|DESC")
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Switches the form between Italian and other rules whenever the nation changes, and clears
    ''' the CAP because the input rules differ.
    ''' </summary>
    Private Sub CboNazione_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CboNazione.SelectedIndexChanged

        Try
            Dim idriferimento As Integer = Utility.TryParse(CboNazione.SelectedValue, 0)
            txtCapIndirizzi.Text = ""
            ' For Italy, the VAT field shows the mandatory colour and the CAP is limited to 5
            ' characters with an integer-only key filter. Otherwise the CAP allows up to 50
            ' characters and the filter is removed.
            If idriferimento = Utility.IdNazioneItalia Then
                txtPiva.BackColor = Utility.ColorCampiObbligatori
                txtCapIndirizzi.MaxLength = 5
                AddHandler Me.txtCapIndirizzi.KeyPress, AddressOf Utility.TextBox_KeyPressInteger
            Else
                txtPiva.BackColor = Utility.ColorCampiFacoltativi
                txtCapIndirizzi.MaxLength = 50
                RemoveHandler Me.txtCapIndirizzi.KeyPress, AddressOf Utility.TextBox_KeyPressInteger

            End If
        Catch ex As Exception

        End Try
        
    End Sub

    ''' <summary>
    ''' Any change to the address text, whether typed or set by fillIndirizzo, marks an address edit
    ''' as pending for cmdSave_Click.
    ''' </summary>
    Private Sub txtIndirizzoIndirizzi_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtIndirizzoIndirizzi.TextChanged
        ModificaIndirizzo = True
    End Sub

End Class
