Imports System.Data.SqlClient
Imports GestionaleSempliceDataModels
Imports System.Web

Partial Public Class FrmClienti
    Inherits DevComponents.DotNetBar.Office2007Form

    ''' <summary>
    ''' Binds the price-list combo to tuples, showing Item2 and using Item1 as the value.
    ''' cmdSave_Click reads that value as idListino and stores 0 (no selection) as null.
    ''' </summary>
    Public Sub LoadListini()
        With Me.cboListino
            .DisplayMember = "Item2"
            .ValueMember = "Item1"
            .DataSource = _repoListini.getListaListini
        End With
    End Sub
    ''' <summary>
    ''' Any error while filling the nation combo is shown through mostraErrore and not passed to the
    ''' caller.
    ''' </summary>
    Public Sub LoadNazioni()
        Try
            LoadCbo.LoadNazioni(CboNazione)
        Catch ex As Exception
            mostraErrore(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Binds the birthplace combo to key/value pairs, with Key as the value. cmdSave_Click reads it
    ''' as idComuneNasc, where 0 becomes a null IdComuneNasc.
    ''' </summary>
    Public Sub LoadComuni()
        With Me.cboComuneNascita
            .DisplayMember = "Value"
            .ValueMember = "Key"
            .DataSource = (New RepoComuni()).ListaComuni
        End With
    End Sub
    ''' <summary>
    ''' The selected item is a Tuple(Of Short, String) whose Item1 picks the customer kind: 0, 1 or
    ''' 2. If nothing is selected, reading Item1 throws, and the empty catch leaves the fields and
    ''' panels as they were.
    ''' </summary>
    Private Sub cboTipologia_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboTipologia.SelectedIndexChanged
        Try
            Dim val As Short = DirectCast(cboTipologia.SelectedItem, Tuple(Of Short, String)).Item1
            ' Value 0 clears VAT number and company name, value 2 clears surname and name, and
            ' value 1 only relabels the company field as "Ditta".
            Select Case val
                Case 0
                    txtPiva.Text = ""
                    txtRagioneSociale.Text = ""
                Case 1
                    lblRagSoc.Text = "Ditta"
                Case 2
                    lblRagSoc.Text = "Rag. Soc."
                    txtCognome.Text = ""
                    txtNome.Text = ""
            End Select
            ' For example, value 0 hides the company and VAT panels, value 2 hides the
            ' title/gender, name and birth-date panels, and value 1 shows all five.
            pnlDitta.Visible = IIf(val = 0, False, True)
            pnlTitoloGenere.Visible = IIf(val = 2, False, True)
            pnlNomeCognome.Visible = IIf(val = 2, False, True)
            pnlIva.Visible = IIf(val = 0, False, True)
            pnlDataNascita.Visible = IIf(val = 2, False, True)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The column order here must match the order in which LoadGriglia writes cells, from idCliente
    ''' at index 0 to the price list at index 9. Each Tag holds "field|direction", which
    ''' dgLista_ColumnHeaderMouseClick copies into orderBy and then flips between ASC and DESC.
    ''' </summary>
    Private Sub InitGriglia()
        dgLista.Rows.Clear()
        dgLista.Columns.Clear()
        Dim col As DataGridViewTextBoxColumn

        col = New DataGridViewTextBoxColumn()
        col = New DataGridViewTextBoxColumn
        col.HeaderText = "idCliente"
        ' LoadGriglia turns the "|" into a space for @OrderBY, so "idCliente|DESC" becomes
        ' "idCliente DESC".
        col.Tag = "idCliente|DESC"
        col.Visible = False
        dgLista.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        col.HeaderText = "Codice Cliente"
        col.Tag = "CodCliente|DESC"
        dgLista.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        col.HeaderText = "Cognome"
        col.Tag = "Cognome|ASC"
        dgLista.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        col.HeaderText = "Nome"
        col.Tag = "Nome|ASC"
        dgLista.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        col.HeaderText = "Ragione Sociale"
        col.Width = 190
        col.Tag = "RagioneSociale|ASC"
        dgLista.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        col.HeaderText = "Partita Iva"
        col.Tag = "piva|ASC"
        col.Visible = False
        dgLista.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        col.HeaderText = "Codice Fiscale"
        col.Tag = "cf|ASC"
        col.Visible = False
        dgLista.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        col.HeaderText = "Telefono"
        col.Tag = "tel|ASC"
        col.Visible = False
        dgLista.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        col.HeaderText = "Cellulare"
        col.Tag = "cell|ASC"
        col.Visible = False
        dgLista.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        col.HeaderText = "Listino"
        col.Tag = "deslistino|ASC"
        dgLista.Columns.Add(col)

    End Sub

    ''' <summary>
    ''' cmdSaveIndirizzi_Click writes cells by position, so this order is relied on. Column 0 holds
    ''' the ClsIndirizzi object, 1 and 2 are the delete and edit images, 3 to 16 are the display
    ''' fields (13 is IdNazione) and 17 is Predefinito.
    ''' </summary>
    Private Sub InitGrigliaIndirizzi()
        dgrIndirizzi.Rows.Clear()
        dgrIndirizzi.Columns.Clear()

        Dim col As New DataGridViewTextBoxColumn

        col = New DataGridViewTextBoxColumn
        col.HeaderText = "ClsIndirizzo"
        col.Visible = False
        dgrIndirizzi.Columns.Add(col)

        Dim colImg As DataGridViewImageColumn

        colImg = New DataGridViewImageColumn
        colImg.Width = 20
        colImg.Image = My.Resources.cancella
        colImg.Description = "Elimina"
        dgrIndirizzi.Columns.Add(colImg)

        colImg = New DataGridViewImageColumn
        colImg.Width = 20
        colImg.Image = My.Resources.edit
        colImg.Description = "Modifica"
        dgrIndirizzi.Columns.Add(colImg)

        col = New DataGridViewTextBoxColumn
        col.HeaderText = "Cognome"
        dgrIndirizzi.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        col.HeaderText = "Nome"
        dgrIndirizzi.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        col.HeaderText = "Rag.Soc."
        dgrIndirizzi.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        col.HeaderText = "P.Iva"
        dgrIndirizzi.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        col.HeaderText = "Cod.Fisc."
        dgrIndirizzi.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        col.HeaderText = "Indirizzo"
        dgrIndirizzi.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        col.HeaderText = "Indirizzo 2"
        dgrIndirizzi.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        col.HeaderText = "Citta"
        dgrIndirizzi.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        col.HeaderText = "Cap"
        col.Width = 60
        dgrIndirizzi.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        col.HeaderText = "Prov."
        col.Width = 60
        dgrIndirizzi.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        col.HeaderText = "IdNazione"
        col.Visible = False
        dgrIndirizzi.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        col.HeaderText = "Nazione"
        dgrIndirizzi.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        col.HeaderText = "tel."
        dgrIndirizzi.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        col.HeaderText = "cel."
        dgrIndirizzi.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        col.HeaderText = "Predefinito"
        col.Width = 90
        dgrIndirizzi.Columns.Add(col)
    End Sub

    ''' <summary>
    ''' Loads one page of 50 customers through the paging stored procedure, filtered by the search
    ''' box and sorted by orderBy. It returns without touching the grid while the columns are not
    ''' yet built or either search combo has no selection.
    ''' </summary>
    Public Sub LoadGriglia()


        ' Offset of the first written cell; at 0, cell writing starts at the hidden idCliente
        ' column.
        Dim NUM_COL_NASCOSTE = 0


        If dgLista.Columns.Count = 0 Then
            Return
        End If

        If cbo_CercaPer.SelectedValue Is Nothing Then
            Return
        End If

        If cbo_Cercatipo.SelectedValue Is Nothing Then
            Return
        End If

        ' When the search box has text, the filter is the search-field value followed by the
        ' search-type template, with "+++" replaced by the typed text. Single quotes are doubled
        ' first, so "D'Amico" goes in as "D''Amico". Blank or whitespace-only text sends an empty
        ' filter.
        Dim WhereClause = ""
        If txtCerca.Text.Trim <> "" Then
            WhereClause = cbo_CercaPer.SelectedValue & cbo_Cercatipo.SelectedValue.ToString.Replace("+++", txtCerca.Text.Replace("'", "''"))
        End If

        Dim DS As New DataSet

        ' The page number comes from lbl_npage's text, which the Prev and Next buttons change by
        ' one.
        Dim DA = New SqlDataAdapter("dbo.Sel_ListaClientiPaging", CurrentSession.DbConnection)

        With DA.SelectCommand
            .CommandType = CommandType.StoredProcedure
            ''@intPage,@intPageSize,@OrderBY,@varchar
            .Parameters.AddWithValue("@intPage", CDbl(Val(lbl_npage.Text)))
            ' This page size of 50 must match the 50 used below to count pages.
            .Parameters.AddWithValue("@intPageSize", 50)
            ' If orderBy is not set, TryParse yields "" and no sort is passed.
            .Parameters.AddWithValue("@OrderBY", TryParse(orderBy, "").Replace("|", " "))
            .Parameters.AddWithValue("@varchar", WhereClause)
        End With

        DA.Fill(DS)


        ' Old rows are removed only after the fill succeeds, so a failed query leaves the previous
        ' page visible.
        dgLista.Rows.Clear()

        ' DS and ds are the same variable, since Visual Basic names are case-insensitive.
        If Not ds Is Nothing AndAlso ds.Tables.Count > 0 Then
            For Each r As DataRow In ds.Tables(0).Rows

                Dim dr As New DataGridViewRow
                dr.CreateCells(Me.dgLista)

                ' Each row gets its cells in InitGriglia's column order, with col advancing by one
                ' after every write.
                Dim col As Integer = NUM_COL_NASCOSTE


                dr.Cells(col).Value = TryParse(r("idCliente"), "") : col += 1
                dr.Cells(col).Value = TryParse(r("CodCliente"), "") : col += 1
                dr.Cells(col).Value = TryParse(r("Cognome"), "") : col += 1
                dr.Cells(col).Value = TryParse(r("Nome"), "") : col += 1
                dr.Cells(col).Value = TryParse(r("RagioneSociale"), "") : col += 1
                dr.Cells(col).Value = TryParse(r("piva"), "") : col += 1
                dr.Cells(col).Value = TryParse(r("cf"), "") : col += 1
                dr.Cells(col).Value = TryParse(r("tel"), "") : col += 1
                dr.Cells(col).Value = TryParse(r("cell"), "") : col += 1
                dr.Cells(col).Value = TryParse(r("listino"), "") : col += 1

                dgLista.Rows.Add(dr)
            Next
        End If


        ' The total comes from intTotalHits on the first returned row. With no rows, Rows(0)
        ' throws and the page count is set to 0. With 123 hits, Ceiling(123 / 50) gives 3 pages.
        Dim TotalHits As Integer = 0
        Try
            TotalHits = Val(ds.Tables(0).Rows(0)("intTotalHits"))
            lbl_totpage.Text = Math.Ceiling(TotalHits / 50)
        Catch ex As Exception
            lbl_totpage.Text = 0
        End Try

        ' Prev is off only on page 1. Next is off once the current page reaches the page count,
        ' which includes a count of 0.
        Btn_PagePrev.Enabled = Not Val(lbl_npage.Text) = 1
        Btn_PageNext.Enabled = Not Val(lbl_npage.Text) >= Val(lbl_totpage.Text)

        dgLista.ClearSelection()
        ClearPanelDettagli(False)

        ' The search box turns red when this page has no rows. Otherwise the label counts all hits
        ' across pages, so 1 gives "1 risultato" and 123 gives "123 risultati".
        If dgLista.Rows.Count = 0 Then
            txtCerca.BackColor = Color.LightCoral
            lblFiltro.Text = "nessun risultato"
        Else
            txtCerca.BackColor = Color.LightGreen
            Select Case TotalHits
                Case 1
                    lblFiltro.Text = TotalHits & " risultato"
                Case Else
                    lblFiltro.Text = TotalHits & " risultati"
            End Select
        End If
    End Sub

End Class
