''' <summary>
''' Product search opened by the documents and the stock screens: a double click on a row hands
''' the product, its combination and its description to the caller's
''' selectProdottoFromSearc(idProdotto, idAttributo, descrizione) and closes the search.
''' Tipo 1 (stock) lists only the products whose type moves stock.
''' </summary>
Public Class FrmCercaProdotti

    ''' <summary>
    ''' Held as Object, so selectProdottoFromSearc is bound late: a caller without a matching method
    ''' fails only at the double click, where the catch shows the error and the search stays open.
    ''' </summary>
    Private ReadOnly _chiamante As Object
    Private ReadOnly _idLang As Integer
    Private ReadOnly _tipo As Integer

    Public Sub New(chiamante As Form, idLang As Integer, tipo As Integer)
        InitializeComponent()
        _chiamante = chiamante
        _idLang = idLang
        _tipo = tipo
    End Sub

    Private Sub FrmCercaProdotti_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Me.BackColor = Utility.FormBackColor
            GsGrid.InitLista(GSModel.Enum.EnumIdTipoGridControl.CercaProdotti)
            GsGrid.ProjectName = Utility.projectName
            cbo_Cercatipo.DisplayMember = "Value"
            cbo_Cercatipo.ValueMember = "Key"
            cbo_Cercatipo.DataSource = Utility.LoadTipoFiltro()
            cbo_CercaPer.DisplayMember = "Value"
            cbo_CercaPer.ValueMember = "Key"
            ' Each key is an SQL column expression that starts the filter string. ISNULL takes the
            ' combination's reference or barcode and falls back to the product's own value when
            ' the combination has none.
            cbo_CercaPer.DataSource = New List(Of GestionaleSempliceDataModels.PrivateModels.KeyValuePairString) From {
                New GestionaleSempliceDataModels.PrivateModels.KeyValuePairString With {.Key = " WPL.name ", .Value = "Nome"},
                New GestionaleSempliceDataModels.PrivateModels.KeyValuePairString With {.Key = " ISNULL(WPA.reference, p.riferimento) ", .Value = "Riferimento"},
                New GestionaleSempliceDataModels.PrivateModels.KeyValuePairString With {.Key = " ISNULL(WPA.ean13, p.ean) ", .Value = "Codice a Barre"}}
            LoadGriglia()
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    Public Sub LoadGriglia()
        Try
            Dim filtro As String = ""
            If txtCerca.Text.Trim <> "" Then
                ' The chosen column expression is followed by the match template, with "+++"
                ' replaced by the typed text. Single quotes are doubled, so O'Neil becomes
                ' O''Neil. A blank or whitespace-only box sends no filter at all.
                filtro = cbo_CercaPer.SelectedValue.ToString & cbo_Cercatipo.SelectedValue.ToString.Replace("+++", txtCerca.Text.Replace("'", "''"))
            End If
            Dim filtri As New GSModel.Prodotti.DTOListaProdottiFiltri With {
                .IdLingua = _idLang,
                .IdShop = Utility.ShopdiRiferimento,
                .NPagina = GsGrid.NumeroPagina,
                .SizePagina = GsGrid.RecordPerPagina,
                .OrderBY = GsGrid.OrderBy,
                .FiltroStringa = filtro,
                .AddCombinazioni = 1,
                .FlgMovMagazzino = If(_tipo = 1, 1S, -1S)}
            GsGrid.DataSource = New GSBLL.Prodotti.BLLProdotti().getLista(filtri)
            GsGrid.LoadZalmeLia()
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    Private Sub btn_cerca_Click(sender As Object, e As EventArgs) Handles btn_cerca.Click
        ' A new search restarts at page 1, since the previous page number may exceed the new
        ' result's page count.
        GsGrid.NumeroPagina = 1
        LoadGriglia()
    End Sub

    Private Sub Frm_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Enter Then btn_cerca_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Reloads with the grid's current page, page size and order.
    ''' </summary>
    Private Sub GsGrid_ReloadGriglia() Handles GsGrid.ReloadGrigliaPaginazione
        LoadGriglia()
    End Sub

    Private Sub GsGrid_CellDoubleClick(sender As Object, e As ZalmeLia.ZalmeLiaArgs) Handles GsGrid.CellDoubleClick
        Try
            Dim riga As DataGridViewRow = GsGrid.DGGridView.Rows(e.RowIndex)
            Dim descrizione As String = Utility.TryParse(riga.Cells("Nome").Value, "")
            Dim combinazione As String = Utility.TryParse(riga.Cells("Combinazione").Value, "")
            ' For example, "Maglia" with combination "Rossa, M" becomes "Maglia - Rossa, M". An
            ' empty combination leaves the plain name.
            If combinazione <> "" Then descrizione &= " - " & combinazione
            _chiamante.selectProdottoFromSearc(Utility.TryParse(riga.Cells("idProdotto").Value, 0), Utility.TryParse(riga.Cells("id_product_attribute").Value, 0), descrizione)
            ' Reached only if the caller's method returns normally; an exception skips the close.
            Me.Close()
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

End Class
