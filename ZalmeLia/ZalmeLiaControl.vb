Imports System.IO
Imports OfficeOpenXml

''' <summary>
''' Paged list grid of the list screens: the inner DataGridView "dgLista" shows one page of the
''' DataSet the screen loads; the bar below moves between pages, sorts by the clicked column's Tag
''' ("column|ASC") and raises the screen's commands (Nuovo, Esporta).
''' </summary>
Public Class ZalmeLia
    Inherits UserControl

    Public Event ReloadGrigliaPaginazione()
    Public Event CmdEsportaClick(sender As Object, e As EventArgs)
    Public Event CmdNuovoClick(sender As Object, e As EventArgs)
    Public Event CellDoubleClick(sender As Object, e As ZalmeLiaArgs)

    Private WithEvents dgLista As New DataGridView With {.Name = "dgLista", .Dock = DockStyle.Fill, .AutoGenerateColumns = False,
        .ReadOnly = True, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .MultiSelect = False, .RowHeadersVisible = False,
        .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .BackgroundColor = Color.White}
    Private pnlBarra As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 30}
    Private WithEvents cmdPrima As New Button With {.Text = "<<", .Width = 35}
    Private WithEvents cmdPrecedente As New Button With {.Text = "<", .Width = 35}
    Private lblPagine As New Label With {.AutoSize = True, .Margin = New Padding(3, 8, 3, 0)}
    Private WithEvents cmdSuccessiva As New Button With {.Text = ">", .Width = 35}
    Private WithEvents cmdUltima As New Button With {.Text = ">>", .Width = 35}
    Private prgBar As New ProgressBar With {.Width = 150}
    Private WithEvents cmdNuovo As New Button With {.Text = "Nuovo"}
    Private WithEvents cmdEsporta As New Button With {.Text = "Esporta"}

    Private _numeroPagina As Integer = 1
    Private _cmdNuovoVisibile As Boolean = True
    Private _cmdEsportaVisibile As Boolean = True
    Private _paginazioneVisibile As Boolean = True
    Private _loading As Boolean

    Public Sub New()
        Controls.Add(dgLista)
        Controls.Add(pnlBarra)
        pnlBarra.Controls.AddRange(New Control() {cmdPrima, cmdPrecedente, lblPagine, cmdSuccessiva, cmdUltima, prgBar, cmdNuovo, cmdEsporta})
        SetPagine()
    End Sub

    Public ReadOnly Property DGGridView As DataGridView
        Get
            Return dgLista
        End Get
    End Property

    ''' <summary>
    ''' The DataSet the screen loaded; LoadZalmeLia shows its first table, EsportaZalmeLia writes it.
    ''' </summary>
    Public Property DataSource As Object
    Public Property ProjectName As String
    ''' <summary>
    ''' Sort as "column|ASC" or "column|DESC"; InitLista sets the layout's default.
    ''' </summary>
    Public Property OrderBy As String = ""
    Public Property RecordPerPagina As Integer = 50
    Public Property RecordTotali As Long
    Public Property TotalePagine As Integer
    ''' <summary>
    ''' No command of the grid answers to these two: they are kept for the screens that set them.
    ''' </summary>
    Public Property CmdAzioneVisibile As Boolean
    Public Property CmdStopVisibile As Boolean

    Public Property NumeroPagina As Integer
        Get
            Return _numeroPagina
        End Get
        Set(value As Integer)
            _numeroPagina = value
            SetPagine()
        End Set
    End Property

    Public Property CmdNuovoVisibile As Boolean
        Get
            Return _cmdNuovoVisibile
        End Get
        Set(value As Boolean)
            _cmdNuovoVisibile = value
            cmdNuovo.Visible = value
        End Set
    End Property

    Public Property CmdEsportaVisibile As Boolean
        Get
            Return _cmdEsportaVisibile
        End Get
        Set(value As Boolean)
            _cmdEsportaVisibile = value
            cmdEsporta.Visible = value
        End Set
    End Property

    Public Property PaginazioneVisibile As Boolean
        Get
            Return _paginazioneVisibile
        End Get
        Set(value As Boolean)
            _paginazioneVisibile = value
            For Each c As Control In New Control() {cmdPrima, cmdPrecedente, lblPagine, cmdSuccessiva, cmdUltima}
                c.Visible = value
            Next
        End Set
    End Property

    ''' <summary>
    ''' True while the screen reloads a page: the bar is disabled so no second reload starts.
    ''' </summary>
    Public Property Loading As Boolean
        Get
            Return _loading
        End Get
        Set(value As Boolean)
            _loading = value
            pnlBarra.Enabled = Not value
        End Set
    End Property

    Public Property SetMaxProgressBar As Integer
        Get
            Return prgBar.Maximum
        End Get
        Set(value As Integer)
            prgBar.Maximum = value
        End Set
    End Property

    Public Property ValueProgressBar As Integer
        Get
            Return prgBar.Value
        End Get
        Set(value As Integer)
            prgBar.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Builds the columns of a layout, by the ids of EnumIdTipoGridControl. Each column takes the
    ''' result column named in DataPropertyName; the screens read some cells by position, so the
    ''' order below is part of their contract.
    ''' </summary>
    Public Sub InitLista(idTipoGrid As Integer)
        dgLista.DataSource = Nothing
        dgLista.Columns.Clear()
        Select Case idTipoGrid
            Case 3 ' EleProdotti: cell 0 = idProdotto
                AggiungiColonna("idProdotto", "Id", False)
                AggiungiColonna("Nome", "Prodotto", larghezza:=250)
                AggiungiColonna("riferimento", "Riferimento")
                AggiungiColonna("ean", "Codice a Barre")
                AggiungiColonna("categoria", "Categoria", larghezza:=150)
                AggiungiColonna("Quantity", "Quantità", stile:="#,##0")
                AggiungiColonna("CostoAcquisto", "Costo (ie)", stile:="#,##0.00")
                AggiungiColonna("CostoAcquistoii", "Costo (ii)", stile:="#,##0.00")
                AggiungiColonna("prezzo", "Prezzo (ie)", stile:="#,##0.00")
                AggiungiColonna("prezzoii", "Prezzo (ii)", stile:="#,##0.00")
                AggiungiColonna("PercRicarico", "Ricarico %", stile:="#,##0.00")
                OrderBy = "Nome|ASC"
            Case 7 ' CercaProdotti: one row per product and combination
                AggiungiColonna("idProdotto", "Id", False)
                AggiungiColonna("id_product_attribute", "IdCombinazione", False)
                AggiungiColonna("Nome", "Prodotto", larghezza:=250)
                AggiungiColonna("Combinazione", "Combinazione", larghezza:=150)
                AggiungiColonna("riferimento", "Riferimento")
                AggiungiColonna("ean", "Codice a Barre")
                AggiungiColonna("Quantity", "Quantità", stile:="#,##0")
                AggiungiColonna("prezzo", "Prezzo (ie)", stile:="#,##0.00")
                OrderBy = "Nome|ASC"
            Case 5 ' ElePagamentiDettaglio: cells 1 sales document, 2 purchase invoice, 3 tipologia, 12 IdSottoTipoFattura
                AggiungiColonna("idPagamento", "Id", False)
                AggiungiColonna("idOrdine", "idOrdine", False)
                AggiungiColonna("idFatturaAcquisto", "idFatturaAcquisto", False)
                AggiungiColonna("tipologia", "tipologia", False)
                AggiungiColonna("data", "Data", stile:="dd/MM/yyyy")
                AggiungiColonna("NumDocumento", "Documento", larghezza:=180)
                AggiungiColonna("Destinatario", "Cliente / Fornitore", larghezza:=250)
                AggiungiColonna("TipoPagamento", "Tipo Pagamento", larghezza:=150)
                AggiungiColonna("Entrata", "Entrate", stile:="#,##0.00")
                AggiungiColonna("Uscita", "Uscite", stile:="#,##0.00")
                dgLista.Columns.Add(New ZalmeLiaCheckBoxColumn With {.DataPropertyName = "saldato", .Name = "saldato", .HeaderText = "Saldato", .Tag = "saldato|ASC", .SortMode = DataGridViewColumnSortMode.Programmatic, .Width = 60})
                AggiungiColonna("note", "Note", larghezza:=250)
                AggiungiColonna("IdSottoTipoFattura", "IdSottoTipoFattura", False)
                OrderBy = "data|DESC"
        End Select
    End Sub

    Private Sub AggiungiColonna(campo As String, intestazione As String, Optional visibile As Boolean = True, Optional stile As String = Nothing, Optional larghezza As Integer = 100)
        Dim col As New ZalmeLiaTextBoxColumn With {.DataPropertyName = campo, .Name = campo, .HeaderText = intestazione, .Tag = campo & "|ASC",
            .Visible = visibile, .ColumnStyle = stile, .Width = larghezza, .SortMode = DataGridViewColumnSortMode.Programmatic}
        If stile IsNot Nothing Then
            col.DefaultCellStyle.Format = stile
            col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        End If
        dgLista.Columns.Add(col)
    End Sub

    ''' <summary>
    ''' Shows the first table of DataSource; the total across pages is intTotalHits of its first row.
    ''' </summary>
    Public Sub LoadZalmeLia()
        Dim ds As DataSet = TryCast(DataSource, DataSet)
        Dim dt As DataTable = If(ds IsNot Nothing AndAlso ds.Tables.Count > 0, ds.Tables(0), Nothing)
        dgLista.DataSource = dt
        RecordTotali = 0
        If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
            RecordTotali = If(dt.Columns.Contains("intTotalHits"), CLng(dt.Rows(0)("intTotalHits")), dt.Rows.Count)
        End If
        SetPagine()
        dgLista.ClearSelection()
    End Sub

    ''' <summary>
    ''' Pages from RecordTotali and RecordPerPagina: 101 records of 50 make 3 pages.
    ''' </summary>
    Public Sub SetPagine()
        TotalePagine = CInt(Math.Ceiling(RecordTotali / RecordPerPagina))
        lblPagine.Text = "Pagina " & NumeroPagina & " di " & TotalePagine & " - Record: " & RecordTotali
        cmdPrima.Enabled = NumeroPagina > 1
        cmdPrecedente.Enabled = NumeroPagina > 1
        cmdSuccessiva.Enabled = NumeroPagina < TotalePagine
        cmdUltima.Enabled = NumeroPagina < TotalePagine
    End Sub

    ''' <summary>
    ''' Writes the visible columns of the grid, with their headers, for every row of DataSource's
    ''' first table to an xlsx file the user picks.
    ''' </summary>
    Public Sub EsportaZalmeLia()
        Dim ds As DataSet = TryCast(DataSource, DataSet)
        If ds Is Nothing OrElse ds.Tables.Count = 0 OrElse ds.Tables(0).Rows.Count = 0 Then
            MessageBox.Show("Attenzione, Nessun elemento da esportare!", ProjectName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
        Dim dt As DataTable = ds.Tables(0)
        Using dlg As New SaveFileDialog With {.Filter = "Xlsx file|*.xlsx", .Title = "Salva l'export come..."}
            If dlg.ShowDialog() <> DialogResult.OK Then Return
            If File.Exists(dlg.FileName) Then File.Delete(dlg.FileName)
            Using pck As New ExcelPackage(New FileInfo(dlg.FileName))
                Dim ws As ExcelWorksheet = pck.Workbook.Worksheets.Add("Export")
                Dim c As Integer = 0
                For Each col As DataGridViewColumn In dgLista.Columns
                    If col.Visible AndAlso dt.Columns.Contains(col.DataPropertyName) Then
                        c += 1
                        ws.Cells(1, c).Value = col.HeaderText
                        ws.Cells(1, c).Style.Font.Bold = True
                        If Not String.IsNullOrEmpty(col.DefaultCellStyle.Format) Then ws.Column(c).Style.Numberformat.Format = col.DefaultCellStyle.Format
                        For r As Integer = 0 To dt.Rows.Count - 1
                            ws.Cells(r + 2, c).Value = If(IsDBNull(dt.Rows(r)(col.DataPropertyName)), Nothing, dt.Rows(r)(col.DataPropertyName))
                        Next
                    End If
                Next
                pck.Save()
            End Using
        End Using
        MessageBox.Show("Export completato con successo!", ProjectName, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Sets the page and asks the screen to load it, with the bar disabled meanwhile.
    ''' </summary>
    Private Sub VaiAPagina(pagina As Integer)
        NumeroPagina = pagina
        Loading = True
        Try
            RaiseEvent ReloadGrigliaPaginazione()
        Finally
            Loading = False
        End Try
    End Sub

    Private Sub cmdPrima_Click(sender As Object, e As EventArgs) Handles cmdPrima.Click
        VaiAPagina(1)
    End Sub

    Private Sub cmdPrecedente_Click(sender As Object, e As EventArgs) Handles cmdPrecedente.Click
        VaiAPagina(NumeroPagina - 1)
    End Sub

    Private Sub cmdSuccessiva_Click(sender As Object, e As EventArgs) Handles cmdSuccessiva.Click
        VaiAPagina(NumeroPagina + 1)
    End Sub

    Private Sub cmdUltima_Click(sender As Object, e As EventArgs) Handles cmdUltima.Click
        VaiAPagina(TotalePagine)
    End Sub

    Private Sub cmdNuovo_Click(sender As Object, e As EventArgs) Handles cmdNuovo.Click
        RaiseEvent CmdNuovoClick(Me, e)
    End Sub

    Private Sub cmdEsporta_Click(sender As Object, e As EventArgs) Handles cmdEsporta.Click
        RaiseEvent CmdEsportaClick(Me, e)
    End Sub

    ''' <summary>
    ''' A column whose Tag is "column|ASC" sorts by that column, ascending first and descending on a
    ''' second click, and the list restarts from page 1.
    ''' </summary>
    Private Sub dgLista_ColumnHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgLista.ColumnHeaderMouseClick
        Dim tag As String = TryCast(dgLista.Columns(e.ColumnIndex).Tag, String)
        If String.IsNullOrEmpty(tag) Then Return
        Dim campo As String = tag.Split("|"c)(0)
        OrderBy = campo & If(OrderBy = campo & "|ASC", "|DESC", "|ASC")
        VaiAPagina(1)
    End Sub

    Private Sub dgLista_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgLista.CellDoubleClick
        If e.RowIndex >= 0 Then RaiseEvent CellDoubleClick(Me, New ZalmeLiaArgs With {.RowIndex = e.RowIndex})
    End Sub
End Class

Public Class ZalmeLiaArgs
    Inherits EventArgs
    Public Property RowIndex As Integer
End Class
