''' <summary>
''' Lists products in a paged grid that can be searched and exported, and opens a product's detail
''' form on request. On load the grid is configured and the two search combo boxes are filled. A
''' search, by button or Enter key, resets to page 1 and reloads. Paging events reload the current
''' page. All reloads go through LoadDataset, which builds the filter from the combos and text box
''' and reads the grid's page, size and sort settings. Export reloads with page size 0 before
''' exporting, and a double-click opens the detail form for the row's first-cell id.
''' </summary>
Public Class FrmEleProdotti
#Region "Init"
    Private Sub Ordini_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            Me.BackColor = Utility.FormBackColor
            Call InitGriglia()
            Call loadCboFiltri()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub InitGriglia()
        Try
            GsGrid.CmdNuovoVisibile = False
            GsGrid.CmdEsportaVisibile = True
            GsGrid.InitLista(3)
            GsGrid.ProjectName = Utility.projectName
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    Sub loadCboFiltri()
        Try
            cbo_Cercatipo.Items.Clear()
            cbo_Cercatipo.DisplayMember = "Value"
            cbo_Cercatipo.ValueMember = "Key"
            cbo_Cercatipo.DataSource = Utility.LoadTipoFiltro()

            cbo_CercaPer.Items.Clear()
            cbo_CercaPer.DisplayMember = "Value"
            cbo_CercaPer.ValueMember = "Key"

            ' Each key is a column expression, padded with spaces. LoadDataset prefixes it to the
            ' chosen filter-type template to form the filter string.
            Dim list As New List(Of GestionaleSempliceDataModels.PrivateModels.KeyValuePairString)
            list.Add(New GestionaleSempliceDataModels.PrivateModels.KeyValuePairString With {.Key = " WPL.name ", .Value = "Nome"})
            list.Add(New GestionaleSempliceDataModels.PrivateModels.KeyValuePairString With {.Key = " p.riferimento", .Value = "Riferimento"})
            list.Add(New GestionaleSempliceDataModels.PrivateModels.KeyValuePairString With {.Key = " p.ean ", .Value = "Codice a Barre"})
            cbo_CercaPer.DataSource = list

        Catch ex As Exception

        End Try
    End Sub

    Private Sub Frm_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter follows the same path as the search button. Both arguments are Nothing because
            ' the handler never reads them.
            Call btn_cerca_Click(Nothing, Nothing)
        End If
    End Sub
#End Region

#Region "Dataset - Grid"
    Private Function LoadDataset(Optional Pagesize As Integer = -1) As DataSet
        Try
            Dim FiltroSql As String = ""
            If txtCerca.Text.Trim <> "" Then
                ' The filter type's key is a template containing "+++", which is replaced by the
                ' search text with each single quote doubled. Searching O'Neil by barcode gives "
                ' p.ean " followed by the template with O''Neil in place of "+++". Empty or blank
                ' text leaves the filter empty.
                FiltroSql = cbo_CercaPer.SelectedValue.ToString & cbo_Cercatipo.SelectedValue.ToString.Replace("+++", txtCerca.Text.Replace("'", "''"))
            End If

            Dim model As New GSBLL.Prodotti.BLLProdotti

            Dim Filtri As New GSModel.Prodotti.DTOListaProdottiFiltri
            With Filtri
                .IdLingua = Utility.LinguadiRiferimento
                .IdShop = Utility.ShopdiRiferimento
                .NPagina = GsGrid.NumeroPagina
                ' The default of -1 means the grid's records-per-page setting is used. Any other
                ' value, such as the 0 passed by export, is sent as is.
                .SizePagina = IIf(Pagesize = -1, GsGrid.RecordPerPagina, Pagesize)
                ' The grid's sort uses "|" as a separator, so for example "name|DESC" becomes
                ' "name DESC".
                .OrderBY = GsGrid.OrderBy.Replace("|", " ")
                .FiltroStringa = FiltroSql
                .AddCombinazioni = 0
                .FlgMovMagazzino = -1
            End With
            Return model.getLista(Filtri)
        Catch ex As Exception
            ' Rethrows so that the caller shows the error.
            Throw
        End Try
    End Function

    Public Sub LoadGriglia()
        Try
            ' Nothing is loaded until the grid has columns.
            If GsGrid.DGGridView.Columns.Count = 0 Then Exit Sub
            GsGrid.DataSource = LoadDataset()
            GsGrid.LoadZalmeLia()

        Catch ex As Exception
            Utility.mostraErrore(ex)
        Finally

        End Try
    End Sub

    Private Sub dgLista_CellDoubleClick(sender As Object, e As ZalmeLia.ZalmeLiaArgs) Handles GsGrid.CellDoubleClick
        Try
            Me.Cursor = Cursors.WaitCursor
            ' The first cell of the clicked row is read as the product id, with 0 as the fallback.
            ' Using disposes the dialog once it closes.
            Using frm As New FrmProdotti With {.IdProdotto = Utility.TryParse(GsGrid.DGGridView.Rows(e.RowIndex).Cells(0).Value, 0)}
                frm.ShowDialog()
            End Using

        Catch ex As Exception
            Utility.mostraErrore(ex)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub CmdEsporta_Click(sender As Object, e As EventArgs) Handles GsGrid.CmdEsportaClick
        Try
            ' The grid's data source is replaced with the page-size-0 result. It stays there until
            ' the next reload.
            GsGrid.DataSource = LoadDataset(0)
            GsGrid.EsportaZalmeLia()
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    Private Sub cmdNuovo_Click(sender As Object, e As EventArgs) Handles GsGrid.CmdNuovoClick
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim frm As New FrmProdotti With {.IdProdotto = 0}
            frm.ShowDialog()

        Catch ex As Exception

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
#End Region

#Region "Paginazione - Ricerca"
    ''' <summary>
    ''' Fired by the grid's paging controls. It reloads with the page number already set on the
    ''' grid.
    ''' </summary>
    Private Sub GsGrid_ReloadGriglia() Handles GsGrid.ReloadGrigliaPaginazione
        Call LoadGriglia()
    End Sub

    Private Sub btn_cerca_Click(sender As Object, e As EventArgs) Handles btn_cerca.Click
        Try
            ' A new search must start from the first page, since the old page number may be past
            ' the end of the filtered results.
            GsGrid.NumeroPagina = 1
            LoadGriglia()
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

#End Region


End Class
