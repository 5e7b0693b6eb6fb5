' Builds the IVA settlement view for a partition and year, or for a date range. On load it
' prepares the lists and combos and reads the setting for separate credit-note numbering. It shows
' the Zucchetti export item only when the plug-in loads, and it shows the last export. Load_Lsw is
' the refresh path. It runs ExecureDataset's stored procedure with the on-screen filters and fills
' the sales and purchase grids and their totals. It then calls Load_Aliquote, reads the surcharge,
' pro rata, advance and previous-balance rows into labels and the fields PercMaggiorazione,
' PercProRata and SaldoPrecedente, and ends with AggiornaTotali.
Imports GestionaleSempliceDataModels

Partial Public Class FrmProsLiqIVA
    Inherits DevComponents.DotNetBar.Office2007Form

    Private Sub btnChiudi_Click(sender As Object, e As EventArgs)
        ' Disposing the form closes it and releases its controls; there is no Handles clause here,
        ' so it runs only where the handler is wired elsewhere.
        Me.Dispose()
    End Sub

    Private Sub FrmProsLiqIVA_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' All setup steps share one Try, so the first one that throws shows its error through
        ' mostraErrore and the steps after it are skipped.
        Try
            InitListe()
            LoadDropDown()
            ' The dates apply only with "Seleziona Date" checked, as its CheckedChanged sets them.
            pnlDate.Visible = ckbSelezionaDate.Checked
            ' If the setting is missing or not a boolean, the fallback makes
            ' NumeraSeparatamenteNCF False.
            NumeraSeparatamenteNCF = Utility.TryParse(New Setting("FLGNUMNOTECREDITO").getValore(), False)
            ' The Zucchetti export is offered only when its plug-in is there, as in Opzioni.
            ptrPlugin = LoadAssembly.LoadAssemblyExportFatture()
            TSM_ExportFattureZucchetti.Visible = ptrPlugin IsNot Nothing
            txt_Ultimoexport.Text = UltimoExport()
            ControlloSeAbilitiareFiltroNumDoc()
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The documents of the chosen period (partition and year, or the dates) with the amount filter:
    ''' table 0 the sales of the checked types (and of the chosen numbering), table 1 the purchases.
    ''' </summary>
    Private Function ExecureDataset() As DataSet
        Dim ds As New DataSet
        Dim da As New SqlClient.SqlDataAdapter("dbo.Sel_Lista_Documenti_LiquidazioneIva", CurrentSession.DbConnection)
        da.SelectCommand.CommandType = CommandType.StoredProcedure
        With da.SelectCommand.Parameters
            ' Each filter falls back when empty or unparsable: partition and year become 0, the
            ' sign becomes an empty string, and the amount becomes 0 after EuroIn.
            .AddWithValue("@Partizione", Utility.TryParse(cboPartizione.SelectedValue, 0))
            .AddWithValue("@Anno", Utility.TryParse(cboAnno.SelectedValue, 0))
            .AddWithValue("@Segno", Utility.TryParse(cboSegnoImporto.Text, ""))
            .AddWithValue("@Importo", Utility.tryparseDecimal(Utility.EuroIn(txt_Importo.Text), 0))
            ' The date panel decides the period: when it is visible, only the date part of each
            ' picker is sent; otherwise both dates go as DBNull.
            If pnlDate.Visible Then
                .AddWithValue("@datdal", dtpDataDal.Value.Date)
                .AddWithValue("@datal", dtpDataAl.Value.Date)
            Else
                .AddWithValue("@datdal", DBNull.Value)
                .AddWithValue("@datal", DBNull.Value)
            End If
            .AddWithValue("@Fatture", Utility.BoolToInt(chkFatture.Checked))
            .AddWithValue("@NoteCredito", Utility.BoolToInt(chkNote.Checked))
            .AddWithValue("@RicevuteFiscali", Utility.BoolToInt(chk_RicFisc.Checked))
            ' The numbering filter is sent only while its combo is visible; otherwise 0 is passed.
            .AddWithValue("@IdNumDoc", If(cboNumerazione.Visible, Utility.TryParse(cboNumerazione.SelectedValue, 0), 0))
        End With
        ' Fill opens and closes the connection itself if it is closed, and each result set becomes
        ' a table in order, so sales are table 0 and purchases table 1.
        da.Fill(ds)
        Return ds
    End Function
    Public Sub LoadDropDown()
        Try
            ' Popolamento combo Partizioni
            cboPartizione.DisplayMember = "Value"
            cboPartizione.ValueMember = "Key"

            ' Popolamento combo Anni
            cboAnno.DisplayMember = "Value"
            cboAnno.ValueMember = "Key"

            Dim Repo As New GestionaleSempliceDataModels.RepoLiquidazioneIVA
            cboPartizione.DataSource = Repo.ListaLiquidazioneIVA
            cboAnno.DataSource = Repo.ListaAnni
            Repo = Nothing
        Catch ex As Exception
            ' The error is rethrown unchanged so the caller's handler, such as the form's Load,
            ' reports it.
            Throw

        End Try
    End Sub
    Private Sub Load_Lsw()
        ' The guards run in order: valid dates, then columns in both grids, because rows are built
        ' from the grids' column layout.
        If Not ControllaDate() Then Exit Sub
        If dgrVendite.Columns.Count = 0 Then Exit Sub
        If dgrAcquisti.Columns.Count = 0 Then Exit Sub


        Dim _Anno As Integer = Utility.TryParse(cboAnno.SelectedValue, 0)
        Dim _Partizione As Integer = Utility.TryParse(cboPartizione.SelectedValue, 0)

        Dim _SegnoImporto As String = Utility.TryParse(cboSegnoImporto.Text, "")
        Dim _Importo As Decimal = Utility.tryparseDecimal(Utility.EuroIn(txt_Importo.Text), 0)

        Dim _dataDa As Date
        Dim _dataA As Date

        If pnlDate.Visible = True Then
            _dataDa = New Date(dtpDataDal.Value.Year, dtpDataDal.Value.Month, dtpDataDal.Value.Day)
            _dataA = New Date(dtpDataAl.Value.Year, dtpDataAl.Value.Month, dtpDataAl.Value.Day)
        Else
            ' Without the date panel, both year and partition must be chosen, or nothing is
            ' refreshed; with the panel, they may stay 0.
            If _Anno = 0 OrElse _Partizione = 0 Then Exit Sub
        End If
        ' The grids are cleared before the query runs, so a failing query leaves them empty.
        dgrVendite.Rows.Clear()
        dgrAcquisti.Rows.Clear()

        Dim ds As DataSet = ExecureDataset()

        ' The totals are reset first, so a period with no documents shows zero counts and zero
        ' IVA.
        lblTotDocVendite.Text = 0
        lblTotDocAcquisti.Text = 0
        lblTotIVAdebito.Text = Utility.EuroOut(0, 2)
        lblTotIVAcredito.Text = Utility.EuroOut(0, 2)

        If Not ds Is Nothing AndAlso ds.Tables.Count > 0 Then

            If ds.Tables(0).Rows.Count > 0 Then
                For Each ROW As DataRow In ds.Tables(0).Rows
                    Dim nDataRowTBL As New DataGridViewRow

                    ' CreateCells gives one cell per grid column, so the cell order below must
                    ' match the column order: date, protocol, type, counterparty, total, tax.
                    nDataRowTBL.CreateCells(dgrVendite)

                    Dim colID = 0

                    ' A missing date falls back to 1/1/1900 before formatting.
                    nDataRowTBL.Cells(colID).Value = Utility.DateOutput(Utility.TryParse(ROW("data"), #1/1/1900#))

                    colID += 1
                    nDataRowTBL.Cells(colID).Value = Utility.TryParse(ROW("Protocollo"), "")

                    colID += 1
                    nDataRowTBL.Cells(colID).Value = Utility.TryParse(ROW("Tipo"), "")

                    colID += 1
                    nDataRowTBL.Cells(colID).Value = Utility.TryParse(ROW("Controparte"), "")

                    colID += 1
                    nDataRowTBL.Cells(colID).Value = Utility.EuroOut(Utility.tryparseDecimal(ROW("totale"), 0), 2)

                    colID += 1
                    nDataRowTBL.Cells(colID).Value = Utility.EuroOut(Utility.tryparseDecimal(ROW("Imposta"), 0), 2)

                    dgrVendite.Rows.Add(nDataRowTBL)
                Next
                ' The IVA due is taken from ImpostaTotale on the first row, not summed over the
                ' rows.
                lblTotIVAdebito.Text = Utility.EuroOut(Utility.tryparseDecimal(ds.Tables(0).Rows(0)("ImpostaTotale"), 0), 2)

                lblTotDocVendite.Text = ds.Tables(0).Rows.Count.ToString
            End If

            If ds.Tables(1).Rows.Count > 0 Then
                For Each ROW As DataRow In ds.Tables(1).Rows
                    Dim nDataRowTBL As New DataGridViewRow

                    nDataRowTBL.CreateCells(dgrAcquisti)

                    Dim colID = 0

                    nDataRowTBL.Cells(colID).Value = Utility.DateOutput(Utility.TryParse(ROW("data"), #1/1/1900#))

                    colID += 1
                    ' Purchases show the Numero column in the second cell, where sales show
                    ' Protocollo.
                    nDataRowTBL.Cells(colID).Value = Utility.TryParse(ROW("Numero"), "")

                    colID += 1
                    nDataRowTBL.Cells(colID).Value = Utility.TryParse(ROW("Tipo"), "")

                    colID += 1
                    nDataRowTBL.Cells(colID).Value = Utility.TryParse(ROW("Controparte"), "")

                    colID += 1
                    nDataRowTBL.Cells(colID).Value = Utility.EuroOut(Utility.tryparseDecimal(ROW("totale"), 0), 2)

                    colID += 1
                    nDataRowTBL.Cells(colID).Value = Utility.EuroOut(Utility.tryparseDecimal(ROW("Imposta"), 0), 2)

                    dgrAcquisti.Rows.Add(nDataRowTBL)
                Next

                ' As with sales, the IVA credit comes from ImpostaTotale on the first purchase
                ' row.
                lblTotIVAcredito.Text = Utility.EuroOut(Utility.tryparseDecimal(ds.Tables(1).Rows(0)("ImpostaTotale"), 0), 2)

                lblTotDocAcquisti.Text = ds.Tables(1).Rows.Count.ToString
            End If

        End If
        Load_Aliquote()
        dgrVendite.ClearSelection()
        dgrAcquisti.ClearSelection()

        Using DbPrincipalContext = New GSDataModel
            ' Each setting is looked up by code, year and partition; when a row is missing, the
            ' link shows 0% and the percentage field is 0.
            Dim dato_Liq_iva = DbPrincipalContext.Dat_LiquidazioneIVA.FirstOrDefault(Function(c) c.CodicePartLiqIva = "MAG" AndAlso c.AnnoPartLiqIva = _Anno AndAlso c.IdPartLiqIva = _Partizione)
            If dato_Liq_iva Is Nothing Then
                lnk_Magg.Text = "Maggiorazione ( 0%)"
                PercMaggiorazione = 0
            Else
                lnk_Magg.Text = "Maggiorazione ( " & dato_Liq_iva.Importo & "%)"
                PercMaggiorazione = dato_Liq_iva.Importo
            End If

            dato_Liq_iva = DbPrincipalContext.Dat_LiquidazioneIVA.FirstOrDefault(Function(c) c.CodicePartLiqIva = "PROR" AndAlso c.AnnoPartLiqIva = _Anno AndAlso c.IdPartLiqIva = _Partizione)
            If dato_Liq_iva Is Nothing Then
                lnkProrata.Text = "Pro rata ( 0%)"
                PercProRata = 0
            Else
                lnkProrata.Text = "Pro rata ( " & dato_Liq_iva.Importo & "%)"
                PercProRata = dato_Liq_iva.Importo
            End If

            ' The advance only feeds its label; no field keeps it.
            dato_Liq_iva = DbPrincipalContext.Dat_LiquidazioneIVA.FirstOrDefault(Function(c) c.CodicePartLiqIva = "SALDOACC" AndAlso c.AnnoPartLiqIva = _Anno AndAlso c.IdPartLiqIva = _Partizione)
            If dato_Liq_iva Is Nothing Then
                lblAcconto.Text = Utility.EuroOut(0, 2)

            Else
                lblAcconto.Text = Utility.EuroOut(dato_Liq_iva.Importo, 2)
            End If


            dato_Liq_iva = DbPrincipalContext.Dat_LiquidazioneIVA.FirstOrDefault(Function(c) c.CodicePartLiqIva = "SALPR" AndAlso c.AnnoPartLiqIva = _Anno AndAlso c.IdPartLiqIva = _Partizione)
            If dato_Liq_iva Is Nothing Then
                SaldoPrecedente = 0
                lblSaldoPrec.Text = Utility.EuroOut(0, 2)

            Else
                SaldoPrecedente = dato_Liq_iva.Importo
                ' The label shows the absolute value while SaldoPrecedente keeps the sign: a
                ' stored -150 displays as 150 and stays -150 in the field.
                If SaldoPrecedente > 0 Then
                    lblSaldoPrec.Text = Utility.EuroOut(dato_Liq_iva.Importo, 2)
                Else
                    lblSaldoPrec.Text = Utility.EuroOut(dato_Liq_iva.Importo * -1, 2)
                End If
            End If


        End Using
        ' AggiornaTotali runs last, after the grid totals and the percentage and balance fields
        ' have been set.
        AggiornaTotali()
    End Sub

End Class
