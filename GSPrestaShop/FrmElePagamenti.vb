' Lists payments filtered by counterpart text, incoming and outgoing flags, settled state and an
' optional date range, fetched page by page through a stored procedure. Form load, the search
' button, the Enter key and the grid's pagination event all end in LoadGriglia. LoadGriglia calls
' LoadDataset with the grid's current page, page size and sort order, then binds the result and
' shows the totals. Export reuses LoadDataset with an explicit page size. Double-clicking a row
' opens either a sales invoice or a purchase invoice dialog, chosen from the id in the row.
Imports System.Data.SqlClient
Imports GestionaleSempliceDataModels
Imports ZalmeLia
Public Class FrmElePagamenti

    Private Sub Ordini_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            MyBase.BackColor = Utility.FormBackColor


            ' The grid must be initialised before loading, because LoadGriglia returns without
            ' querying while the grid has no columns.
            InitGriglia()
            LoadGriglia()

        Catch ex As Exception
        End Try
    End Sub

#Region "GESTIONE LISTA"
    Private Sub InitGriglia()
        Try
            GsGrid.CmdNuovoVisibile = False
            GsGrid.CmdEsportaVisibile = True

            '5 colonne standard
            GsGrid.InitLista(5)

            ''PER LA FINESTRA DI CONFIGUAZINO GRIGLIA OCCORRE INIZIALIZZARE IL PRPJECT NAME
            GsGrid.ProjectName = Utility.projectName
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

#Region "EVENTI GRIGLIA"
    Private Sub GsGrid_ReloadGriglia() Handles GsGrid.ReloadGrigliaPaginazione
        Try
            LoadGriglia()
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Export replaces the grid's data source with a fresh dataset instead of exporting the page on
    ''' screen.
    ''' </summary>
    Private Sub CmdEsporta_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GsGrid.CmdEsportaClick
        Try
            '--DATASET CON TUTTI I RECORDS PER ESPORTAZIONE ESCEL
            GsGrid.DataSource = LoadDataset(0)

            GsGrid.EsportaZalmeLia()
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub
#End Region

    Private Sub btn_cerca_Click(sender As System.Object, e As System.EventArgs) Handles btn_cerca.Click
        Try
            ' Validation of the two date pickers gates the search; if it fails, nothing is
            ' reloaded.
            If Utility.ControlloDate(dtDal, DtAl) Then
                '--INIT DELLA PAGINAZIONE
                GsGrid.NumeroPagina = 1
                LoadGriglia()
            End If
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only -1 swaps in the grid's RecordPerPagina, so any other value, including 0, is passed to
    ''' the procedure unchanged as the page size.
    ''' </summary>
    Private Function LoadDataset(Optional Pagesize As Integer = -1) As DataSet
        Try

            Dim varchar As String = txtdestinatario.Text.Replace("'", "''")
            Dim chkEntrataValue As Integer = 0
            Dim chkUscitaValue As Integer = 0
            If (chkEntrata.Checked = True) Then
                chkEntrataValue = 1
            End If
            If (chkUscita.Checked = True) Then
                chkUscitaValue = 1
            End If
            ' -1 means no settled filter; if both options were checked, the later test wins and 1
            ' is sent.
            Dim Saldato As Integer = -1
            If (optDaSaldare.Checked = True) Then
                Saldato = 0
            End If
            If (OptSaldato.Checked = True) Then
                Saldato = 1
            End If

            Dim ds As New DataSet
            Dim da As New SqlClient.SqlDataAdapter("dbo.Sel_ListaPagamentiPaging", CurrentSession.DbConnection)
            da.SelectCommand.CommandType = CommandType.StoredProcedure
            da.SelectCommand.Parameters.AddWithValue("@intPage", GsGrid.NumeroPagina)
            da.SelectCommand.Parameters.AddWithValue("@intPageSize", IIf(Pagesize = -1, GsGrid.RecordPerPagina, Pagesize))
            da.SelectCommand.Parameters.AddWithValue("@OrderBY", GsGrid.OrderBy.Replace("|", " "))
            da.SelectCommand.Parameters.AddWithValue("@varchar", varchar)
            da.SelectCommand.Parameters.AddWithValue("@ChkEntrata", chkEntrataValue)
            da.SelectCommand.Parameters.AddWithValue("@ChkUscita", chkUscitaValue)
            da.SelectCommand.Parameters.AddWithValue("@Saldato", Saldato)
            ' An unchecked date picker sends DBNull, so that side of the range is left open for
            ' the procedure.
            If (dtDal.Checked) Then
                da.SelectCommand.Parameters.AddWithValue("@DataDal", dtDal.Value)
            Else
                da.SelectCommand.Parameters.AddWithValue("@DataDal", DBNull.Value)
            End If
            If (DtAl.Checked) Then
                da.SelectCommand.Parameters.AddWithValue("@DataAl", DtAl.Value)
            Else
                da.SelectCommand.Parameters.AddWithValue("@DataAl", DBNull.Value)
            End If
            da.SelectCommand.Parameters.AddWithValue("@idShop", Utility.ShopdiRiferimento)
            ' Opens and closes the connection itself if it is closed; errors are rethrown so each
            ' caller's handler reports them.
            da.Fill(ds)
            Return ds
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Sub LoadGriglia()
        Try
            ' Totals are reset to zero first, so an uninitialised grid, an empty result or a
            ' failed query never leaves stale amounts on screen.
            lbl_TotaleEntrate.Text = Utility.EuroOut(0D, "2")
            lbl_TotaleUscite.Text = Utility.EuroOut(0D, "2")
            lblSaldo.Text = Utility.EuroOut(0D, "2")
            '-- SE GRIGLIA NON INIZIALIZZATA ESCO SENZA FARE NESSUNA QUERY
            If GsGrid.DGGridView.Columns.Count = 0 Then Return

            Dim ds As DataSet = LoadDataset()

            If Utility.DatasetIsFull(ds) Then
                ' Both sums are read from the first row of the first table. A missing or
                ' unparsable value counts as 0.
                lbl_TotaleEntrate.Text = Utility.EuroOut(Utility.tryparseDecimal(ds.Tables(0).Rows(0)("SommaEntrate"), 0D), "2")
                lbl_TotaleUscite.Text = Utility.EuroOut(Utility.tryparseDecimal(ds.Tables(0).Rows(0)("SommaUscite"), 0D), "2")
                ' The balance is incomes minus expenses, for example 150.00 - 40.00 = 110.00, and
                ' goes negative when expenses are larger.
                lblSaldo.Text = Utility.EuroOut(Utility.tryparseDecimal(ds.Tables(0).Rows(0)("SommaEntrate"), 0D) - Utility.tryparseDecimal(ds.Tables(0).Rows(0)("SommaUscite"), 0D), "2")
            End If
            GsGrid.DataSource = ds
            GsGrid.LoadZalmeLia()

        Catch ex As Exception
            Utility.mostraErrore(ex)
        Finally
            ' Clears the grid's loading flag even when the load throws.
            GsGrid.Loading = False
        End Try

    End Sub

#End Region

    Private Sub Frm_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Nothing is passed for both arguments because the search handler reads neither.
            btn_cerca_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub dgLista_CellDoubleClick(ByVal sender As Object, ByVal e As ZalmeLiaArgs) Handles GsGrid.CellDoubleClick
        Try
            Me.Cursor = Cursors.WaitCursor
            ' Column 1 holds the sales document id; an empty or non-numeric value becomes 0 and
            ' sends the row to the purchase-invoice branch.
            Dim idDocument As Integer = Utility.TryParse(GsGrid.DGGridView.Rows(e.RowIndex).Cells(1).Value, 0)

            If (idDocument > 0) Then
                '-- SELEZIONE FATTURA DA RICERCA SEMPLICE
                Dim Fattura As New Fattura()
                Fattura.idOrdine = idDocument
                Fattura.tipologia = Utility.TryParse(GsGrid.DGGridView.Rows(e.RowIndex).Cells(3).Value, 0)
                ' A subtype value above 255 makes CByte throw, which the catch below reports.
                Fattura.IdSottoTipoFattura = CByte(Utility.TryParse(GsGrid.DGGridView.Rows(e.RowIndex).Cells(12).Value, 0))
                Fattura.FromPagamenti = True
                Fattura.ShowDialog()
            Else
                ' Column 2 and column 3 feed the purchase invoice; column 3 defaults to 4 when it
                ' can't be parsed.
                Dim FatturaAcquisto As New FatturaAcquisto(Utility.TryParse(GsGrid.DGGridView.Rows(e.RowIndex).Cells(2).Value, 0), Utility.TryParse(GsGrid.DGGridView.Rows(e.RowIndex).Cells(3).Value, 4))
                FatturaAcquisto.FromPagamenti = True
                FatturaAcquisto.ShowDialog()
            End If
        Catch ex As Exception
            Utility.mostraErrore(ex)
        Finally
            ' The cursor is restored even when a dialog fails to open.
            Me.Cursor = Cursors.Default
        End Try
    End Sub
End Class
