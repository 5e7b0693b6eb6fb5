' Event handling and data loading for a purchase invoice form, which can also turn a loaded
' invoice into a supplier return document with its own numbering, destination address and print
' step. LoadDatiFattura fills the header from ClsFattureAcquisto and the product rows from a
' stored procedure. The product and payment grids are edited through side editors, and the ids of
' saved rows that are removed are queued in two lists. The protocol number is rebuilt by
' GeneraNumeroFattura whenever the date or numbering changes, comparing against the YearFattura
' and PrgFattura values captured at load. Recalculation handlers for price, gross and VAT are
' attached only while those controls have focus.
Imports GestionaleSempliceDataModels
Imports GestionaleSempliceDataModels.PrivateModels
Imports SupportUtility.FunctionUtility
Imports PhoneNumbers
Imports ExceptionHandle
Imports SupportUtility
Imports GSBLL
Imports Quartz
Imports System.Web
Imports CheckBoxComboBox
Imports System.Data.SqlClient

Partial Public Class FatturaAcquisto
    Inherits DevComponents.DotNetBar.Office2007Form

    ''' <summary>
    ''' Not read or written by any of the handlers shown here.
    ''' </summary>
    Private RowIndexIndirizzo As Integer = -1
    ''' <summary>
    ''' Prodotti da eliminare
    ''' </summary>
    Private ListaDelProdotti As List(Of Integer) = New List(Of Integer)

    ''' <summary>
    ''' Ids of payment rows removed from dgrPagamenti. Unlike product removals, these are queued
    ''' whenever the row id is above 0, whatever IdFattura is.
    ''' </summary>
    Private ListaDelPagamenti As List(Of Integer) = New List(Of Integer)
    ''' <summary>
    ''' -1 makes cmdSavePagamento append a new payment row. Any other value makes it overwrite that
    ''' grid row in place.
    ''' </summary>
    Private RowIndexPagamento As Integer = -1

    ''' <summary>
    ''' A double-click on a product row loads it into the detail editors. Row index -1 is the header
    ''' and is ignored.
    ''' </summary>
    Private Sub dgrProdotti_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgrProdotti.CellDoubleClick
        Try
            If e.RowIndex = -1 Then Exit Sub
            fillIndirizzo(e.RowIndex)
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Despite its name, this handles clicks on the product grid. Column 2 deletes the row and
    ''' column 3 edits it, which is why LoadDettaglioProdotti leaves cells 2 and 3 empty. Exceptions
    ''' here are caught without a message.
    ''' </summary>
    Private Sub dgrIndirizzi_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgrProdotti.CellClick
        Try
            If e.RowIndex = -1 Then Exit Sub
            If e.ColumnIndex = 2 Then
                Dim dr As DialogResult = MessageBox.Show("Sicuro di voler procedere con la cancellazione?", Utility.projectName,
                                                            MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                If dr = Windows.Forms.DialogResult.No Then Exit Sub
                Dim idProdotto As Integer = Utility.TryParse(dgrProdotti.Rows(e.RowIndex).Cells(0).Value, 0)
                ' Only rows already saved, meaning a saved invoice and a row id above 0, are
                ' queued for deletion. Rows that exist only in the grid are simply removed.
                If IdFattura > 0 AndAlso Utility.TryParse(dgrProdotti.Rows(e.RowIndex).Cells(0).Value, 0) > 0 Then
                    ListaDelProdotti.Add(idProdotto)
                End If
                dgrProdotti.Rows.RemoveAt(e.RowIndex)
                ' The editor is cleared because it may still hold the deleted row. Totals are
                ' recomputed from the remaining rows.
                ClearIndirizzo()
                refreshTotali()
            End If
            If e.ColumnIndex = 3 Then
                fillIndirizzo(e.RowIndex)
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' This handler is wired permanently through Handles, so every change to the quantity,
    ''' including programmatic ones, recomputes the detail amount.
    ''' </summary>
    Private Sub txtQta_TextChanged(sender As Object, e As EventArgs) Handles txtQta.TextChanged
        CalcolaImponibileDettaglio()
    End Sub

    ''' <summary>
    ''' Attached only while cboIva has focus, so a VAT change made by code or by data binding does
    ''' not trigger a recalculation.
    ''' </summary>
    Private Sub cboIva_SelectedIndexChanged(sender As Object, e As EventArgs)
        CalcolaImponibileDettaglio()
    End Sub

    ''' <summary>
    ''' Works backwards from the gross amount to the net amount and the unit price. For example,
    ''' gross 122, VAT 22 and quantity 2 give 122 / 1.22 = 100 net and 100 / 2 = 50 per unit, both
    ''' shown with 4 decimals.
    ''' </summary>
    Private Sub CalcolaImponibileDettaglio_DaLordo(sender As Object, e As EventArgs)
        Try
            'scorpora iva
            If Utility.TryParse(txtLordo.Text, "") = "" Then
                txt_Imponibile.Text = ""
                txtPrezzo.Text = ""
                Exit Sub
            End If
            Dim iva As Decimal = Utility.tryparseDecimal(cboIva.SelectedValue, -1)
            Dim qta As Decimal = Utility.tryparseDecimal(txtQta.Text, 1)
            ' A quantity of 0 makes the price's division throw, and the error is shown. No VAT
            ' chosen (-1) counts as 0.
            Dim imponibile As Decimal = Utility.tryparseDecimal(txtLordo.Text, 0) / (1 + (Math.Max(iva, 0) / 100))
            txt_Imponibile.Text = Utility.EuroOut(imponibile, "4")
            txtPrezzo.Text = Utility.EuroOut(imponibile / qta, "4")
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The TextChanged handler is attached before the text is converted to its editing form, so
    ''' that conversion itself fires txtPrezzo_TextChanged once.
    ''' </summary>
    Private Sub txtPrezzo_Enter(sender As Object, e As EventArgs) Handles txtPrezzo.Enter
        AddHandler txtPrezzo.TextChanged, AddressOf txtPrezzo_TextChanged
        ' The text is reformatted unless it is empty while free-text mode is checked. An empty
        ' field with free-text mode off is still run through the conversion.
        If Not txtPrezzo.Text.Trim = "" OrElse Not chk_testolibero.Checked Then
            txtPrezzo.Text = Utility.EuroIn(txtPrezzo.Text, 4)
        End If
    End Sub

    Private Sub txtPrezzo_Leave(sender As Object, e As EventArgs) Handles txtPrezzo.Leave
        ' The handler is removed before the reformat below, so writing the display format back
        ' does not trigger a recalculation.
        RemoveHandler txtPrezzo.TextChanged, AddressOf txtPrezzo_TextChanged
        If Not txtPrezzo.Text.Trim = "" OrElse Not chk_testolibero.Checked Then
            ' Unparsable or empty text becomes 0, shown with 4 decimals.
            txtPrezzo.Text = Utility.EuroOut(Utility.tryparseDecimal(txtPrezzo.Text, 0), 4)
        End If
    End Sub

    Private Sub txtLordo_Leave(sender As Object, e As EventArgs) Handles txtLordo.Leave
        ' The handler is removed first, so formatting the gross to 2 decimals does not run the
        ' reverse calculation again.
        RemoveHandler txtLordo.TextChanged, AddressOf CalcolaImponibileDettaglio_DaLordo
        If Not txtLordo.Text.Trim = "" OrElse Not chk_testolibero.Checked Then
            txtLordo.Text = Utility.EuroOut(Utility.tryparseDecimal(txtLordo.Text, 0), "2")
        End If
    End Sub

    Private Sub txtLordo_Enter(sender As Object, e As EventArgs) Handles txtLordo.Enter
        ' Because the handler is attached before EuroIn rewrites the text, entering the field
        ' recomputes net and unit price from the current gross.
        AddHandler txtLordo.TextChanged, AddressOf CalcolaImponibileDettaglio_DaLordo
        If Not txtLordo.Text.Trim = "" OrElse Not chk_testolibero.Checked Then
            txtLordo.Text = Utility.EuroIn(txtLordo.Text, "2")
        End If
    End Sub

    Private Sub CboIva_Leave(sender As Object, e As EventArgs) Handles cboIva.Leave
        RemoveHandler cboIva.SelectedIndexChanged, AddressOf cboIva_SelectedIndexChanged
    End Sub


    Private Sub CboIva_Enter(sender As Object, e As EventArgs) Handles cboIva.Enter
        AddHandler cboIva.SelectedIndexChanged, AddressOf cboIva_SelectedIndexChanged
    End Sub

    ''' <summary>
    ''' Setting CancelButton makes Esc press btnDocumentShow. The KeyPress handlers restrict these
    ''' fields to decimal input, and the payment amount is also converted between edit and display
    ''' format on Enter and Leave.
    ''' </summary>
    Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponents() call.
        Me.CancelButton = btnDocumentShow
        AddHandler txtPrezzo.KeyPress, AddressOf Utility.TextBox_KeyPressDecimal
        AddHandler txtLordo.KeyPress, AddressOf Utility.TextBox_KeyPressDecimal
        AddHandler txtQta.KeyPress, AddressOf Utility.TextBox_KeyPressDecimal
        AddHandler txtImportoPagamento.KeyPress, AddressOf Utility.TextBox_KeyPressDecimal
        AddHandler txtImportoPagamento.Enter, AddressOf Utility.TextBox_EnterEuro
        AddHandler txtImportoPagamento.Leave, AddressOf Utility.TextBox_LeaveEuro
    End Sub

    ''' <summary>
    ''' Stores the document id and type after the designer setup. LoadDatiFattura must be called
    ''' afterwards to read that document.
    ''' </summary>
    Sub New(ByVal pIdFattura As Integer, ByVal Tipologia As Integer)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponents() call.
        Me.CancelButton = btnDocumentShow
        AddHandler txtPrezzo.KeyPress, AddressOf Utility.TextBox_KeyPressDecimal
        AddHandler txtLordo.KeyPress, AddressOf Utility.TextBox_KeyPressDecimal
        AddHandler txtQta.KeyPress, AddressOf Utility.TextBox_KeyPressDecimal
        AddHandler txtImportoPagamento.KeyPress, AddressOf Utility.TextBox_KeyPressDecimal
        AddHandler txtImportoPagamento.Enter, AddressOf Utility.TextBox_EnterEuro
        AddHandler txtImportoPagamento.Leave, AddressOf Utility.TextBox_LeaveEuro
        Me.IdFattura = pIdFattura
        Idtipologia = Tipologia
    End Sub


    ''' <summary>
    ''' Returns without changing anything if no row exists for IdFattura.
    ''' </summary>
    Public Sub LoadDatiFattura()
        Try
            Dim dr As DataRow = ClsFattureAcquisto.getfattura(IdFattura)

            If IsNothing(dr) Then Exit Sub
            ' The supplier is fixed once a saved document is loaded.
            Utility.SetDropDownValuePair(Me.cboProvenienzaFornitore, Utility.TryParse(dr("idFornitore"), 0))
            cboProvenienzaFornitore.Enabled = False
            Dim IdNumDoc As Integer = Utility.TryParse(dr("IdNumDoc"), 0)
            Utility.SetDropDownValueNumerazioneDocumenti(Me.cboNumerazione, IdNumDoc)
            ' If the stored numbering is no longer among the active ones, selecting it leaves
            ' SelectedValue at 0. It is then placed first in the active list so the document still
            ' shows it.
            If IdNumDoc > 0 Then
                If Utility.TryParse(cboNumerazione.SelectedValue, 0) = 0 Then
                    Dim repoNumerazioneDocumenti As New RepoNumerazioneDocumenti
                    Dim ListaNumerazioneTipologia = repoNumerazioneDocumenti.ListaNumerazioneDocumentiAttivi(Idtipologia)
                    ListaNumerazioneTipologia.Insert(0, repoNumerazioneDocumenti.getNumerazioneDocumento(IdNumDoc))
                    cboNumerazione.DataSource = ListaNumerazioneTipologia
                    repoNumerazioneDocumenti = Nothing
                    Utility.SetDropDownValueNumerazioneDocumenti(Me.cboNumerazione, IdNumDoc)
                End If
            End If
            Me.txt_RSRifFattura.Text = Utility.TryParse(dr("RifFattura"), "")

            ' Assigning the date raises dtpData_ValueChanged, which regenerates the protocol. The
            ' stored Progressivo is written on the next lines, so it overrides that generated
            ' value.
            Me.dtpData.Value = Utility.TryParse(dr("data"), New DateTime(1900, 1, 1))
            Me.txtNumeroFattura.Text = Utility.TryParse(dr("Numero"), "")
            Me.txt_protocollo.Text = Utility.TryParse(dr("Progressivo"), 0)
            Me.txtNote.Text = Utility.TryParse(dr("Note"), "")
            Me.txtTotaleFattura.Text = Utility.EuroOut(Utility.tryparseDecimal(dr("totale")), "2")
            Me.txtTotaleIva.Text = Utility.EuroOut(Utility.tryparseDecimal(dr("imposte")), "2")
            Me.txtTotaleImponibile.Text = Utility.EuroOut(Utility.tryparseDecimal(dr("imponibile")), "2")
            ' For a return document, the handlers are called directly. The first fills the
            ' supplier's addresses, and once the saved address is selected, the second fills the
            ' address text.
            If Idtipologia = TipoFattura.BollaReso Then
                Me.cboProvenienzaFornitore_SelectedIndexChanged(Nothing, Nothing)
                Utility.SetDropDownValuePair(Me.cboIndirizzoDestinazione, Utility.TryParse(dr("IdIndirizzoSpedizione"), 0))
                Me.cboIndirizzoDestinazione_SelectedIndexChanged(Nothing, Nothing)
            End If
            ' These values are what GeneraNumeroFattura compares against, so later date changes
            ' within the same year restore this protocol rather than requesting a new one.
            Me.YearFattura = dtpData.Value.Year
            Me.PrgFattura = Utility.TryParse(txt_protocollo.Text, 0)
            LoadDettaglioProdotti()
            Me.RefreshSaldipagamento()
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns without loading if the grid columns are not set up yet, since the cells are
    ''' addressed by position.
    ''' </summary>
    Private Sub LoadDettaglioProdotti()
        If dgrProdotti.Columns.Count = 0 Then Exit Sub
        dgrProdotti.Rows.Clear()
        Dim dsProdotti As New DataSet
        Dim da As New SqlDataAdapter("dbo.Sel_ProdottiFatturaAcquisto", CurrentSession.DbConnection)
        da.SelectCommand.CommandType = CommandType.StoredProcedure
        da.SelectCommand.Parameters.AddWithValue("@idFattura", IdFattura)
        da.Fill(dsProdotti)
        If Not IsNothing(dsProdotti) AndAlso dsProdotti.Tables.Count > 0 AndAlso dsProdotti.Tables(0).Rows.Count <> 0 Then
            For Each row As DataRow In dsProdotti.Tables(0).Rows
                Dim prezzo As Decimal = Utility.tryparseDecimal(row("Prezzo"), 0)
                Dim qta As Decimal = Utility.tryparseDecimal(row("qta"), 0)
                ' For example, price 10, quantity 3 and VAT 22 give a net of 30 and a gross of 30
                ' * 122 / 100 = 36.60 in the total cell, with 2 decimals. With VAT 0, the net is
                ' repeated with 4 decimals.
                Dim imponibile As Decimal = prezzo * qta
                Dim iva As Decimal = Utility.tryparseDecimal(row("iva"), 0)
                Dim dgr As New DataGridViewRow
                dgr.CreateCells(dgrProdotti)
                Dim idx As Integer = 0
                dgr.Cells(idx).Value = Utility.TryParse(row("IdFAProdotto"), 0)
                idx += 1
                dgr.Cells(idx).Value = Utility.TryParse(row("IdProdotto"), 0)
                ' Cells 2 and 3 are skipped because they are the delete and edit columns handled
                ' in the grid's CellClick.
                idx += 3
                dgr.Cells(idx).Value = Utility.TryParse(row("Nome"), "")
                idx += 1
                dgr.Cells(idx).Value = Utility.TryParse(row("DesContoSpese"), "")
                idx += 1
                ' DBNull values show as empty cells rather than 0, although the computed amounts
                ' still treat them as 0.
                dgr.Cells(idx).Value = IIf(row("qta") Is DBNull.Value, "", qta)
                idx += 1
                dgr.Cells(idx).Value = IIf(row("prezzo") Is DBNull.Value, "", Utility.EuroOut(prezzo, 4))
                idx += 1
                dgr.Cells(idx).Value = IIf(row("iva") Is DBNull.Value, "", iva)
                idx += 1
                dgr.Cells(idx).Value = IIf(row("prezzo") Is DBNull.Value, "", Utility.EuroOut(imponibile, 4))
                idx += 1
                If iva > 0 Then
                    dgr.Cells(idx).Value = Utility.EuroOut(imponibile * (100 + iva) / 100, "2")
                Else
                    dgr.Cells(idx).Value = IIf(row("prezzo") Is DBNull.Value, "", Utility.EuroOut(imponibile, 4))
                End If
                idx += 1
                dgr.Cells(idx).Value = Utility.TryParse(row("IdContoSpese"), 0)
                idx += 1
                ' These two cells are addressed by named indexes rather than by idx, so their
                ' position does not depend on the running counter.
                dgr.Cells(IndexProdottoAttributo).Value = Utility.TryParse(row("Id_Product_Attribute"), 0)
                idx += 1
                dgr.Cells(IndexColTipoRow).Value = Utility.TryParse(row("IdTipologiaRow"), 0)
                dgrProdotti.Rows.Add(dgr)
            Next
        End If
        dgrProdotti.ClearSelection()
        ' The grid now matches the database, so any earlier pending deletions are discarded.
        ListaDelProdotti.Clear()
    End Sub

    ''' <summary>
    ''' Only the year is compared. Example: a document loaded with protocol 15 keeps 15 if its date
    ''' moves within the same year, but a different year, or YearFattura 0, asks the repository for
    ''' a new progressive for the type, year and numbering. A numbering change within the same year
    ''' also restores PrgFattura.
    ''' </summary>
    Private Sub GeneraNumeroFattura()
        If Not dtpData.Value.Year = YearFattura Then
            Dim repoFattura As New RepoFatturaAcquisto
            txt_protocollo.Text = CStr(repoFattura.getNewProgressivo(Idtipologia, dtpData.Value.Year, Utility.TryParse(cboNumerazione.SelectedValue, 0)).Value)
            repoFattura = Nothing
        Else
            txt_protocollo.Text = CStr(PrgFattura)
        End If
    End Sub

    ''' <summary>
    ''' Converts the loaded invoice into a new return document. The original id moves to
    ''' IdFatturaRelativa, and IdFattura 0 makes saving insert a new document. YearFattura 0 forces
    ''' GeneraNumeroFattura to request a fresh progressive.
    ''' </summary>
    Private Sub btnEmettiResoFornitore_Click(sender As Object, e As EventArgs) Handles btnEmettiResoFornitore.Click
        Try
            txt_RSRifFattura.Visible = True
            txt_RSRifFattura.Text = "Riferimento fattura " & txtNumeroFattura.Text & " del " & dtpData.Value.ToString("dd/MM/yyyy")
            txtNote.Text = ""
            YearFattura = 0
            IdFatturaRelativa = IdFattura
            IdFattura = 0
            txtNumeroFattura.TextAlign = HorizontalAlignment.Right
            Idtipologia = TipoFattura.BollaReso
            ' Assigning the date already regenerates the number. The explicit call after
            ' LoadNumerazione repeats it against the reloaded numbering list.
            dtpData.Value = DateTime.Now
            LoadNumerazione()
            GeneraNumeroFattura()
            Me.Text = "Bolla di reso"
            lblDataFattura.Text = "Data reso"
            lblTotaleFattura.Text = "Totale Reso"
            AddHandler txtNumeroFattura.KeyPress, AddressOf Utility.TextBox_KeyPressInteger
            cmdPrint.Visible = True
            Me.Height = 660
            pnldestinazione.Visible = True
            pnlDati.Location = New Point(pnlDati.Location.X, 150)
            lblNumero.Visible = False
            txtNumeroFattura.Visible = False
            ' The number field is hidden and mirrors the protocol, so cmdPrint's Convert.ToInt32
            ' reads the protocol value.
            txtNumeroFattura.Text = txt_protocollo.Text
            cboProvenienzaFornitore_SelectedIndexChanged(Nothing, Nothing)
            btnEmettiResoFornitore.Visible = False
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The document is saved first, inserted or updated depending on IdFattura, so the print form
    ''' receives a stored id. A failed mandatory-data check stops before anything is saved.
    ''' </summary>
    Private Sub cmdPrint_Click(sender As Object, e As EventArgs) Handles cmdPrint.Click
        Try
            If Not DatiObbligatoriFattura() Then Exit Sub
            If IdFattura = 0 Then
                InsertFattura(True)
            Else
                ModificaFattura(True)
            End If
            Utility.RefreshListaDocPassivi()
            Utility.RefreshProdotti()
            Dim pathPdf As String = ClsCurrent.CurrentPathFilePdf
            ' The chosen document date is combined with the current time of day.
            Dim dataDoc As New DateTime(dtpData.Value.Year, dtpData.Value.Month, dtpData.Value.Day, DateTime.Now.Hour, DateTime.Now.Minute, DateTime.Now.Second)
            Dim numeroDoc As Integer = Convert.ToInt32(txtNumeroFattura.Text)
            ' Backslashes in the numbering text become hyphens, because it goes into the PDF file
            ' name.
            Dim numerazioneDoc As String = Replace(Utility.TryParse(cboNumerazione.Text, ""), "\", "-")
            Dim nomeFileDoc As String = "Bolla di reso " & numeroDoc & Utility.SostituisciCarattereSpeciale(numerazioneDoc) & " del " & Utility.DateOutput(dataDoc) & ".pdf"
            Dim frm As New FrmStampa
            frm.idOrdine = IdFattura
            frm.tipologia = Idtipologia
            frm.numero = numeroDoc
            frm.numerazione = numerazioneDoc
            frm.nomeFile = nomeFileDoc
            frm.ShowDialog()
            frm.Dispose()
        Catch ex As Exception
            Utility.mostraErrore(ex)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Only return documents use a destination address, so other types ignore supplier changes.
    ''' DisplayMember and ValueMember are set before DataSource so the list binds to Key and Value.
    ''' </summary>
    Private Sub cboProvenienzaFornitore_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboProvenienzaFornitore.SelectedIndexChanged
        Try
            If Idtipologia = TipoFattura.BollaReso Then
                cboIndirizzoDestinazione.DisplayMember = "Value"
                cboIndirizzoDestinazione.ValueMember = "Key"
                Dim idFornitore As Integer = Utility.TryParse(cboProvenienzaFornitore.SelectedValue, 0)
                Dim repoFornitori As New RepoFornitori
                cboIndirizzoDestinazione.DataSource = repoFornitori.ListaIndirizziFornitore(idFornitore)
                Dim indirizzo As IndirizziDocumenti = repoFornitori.IndirizzoPredefinito(idFornitore)
                ' When the supplier has a default address, it is preselected. Otherwise the combo
                ' keeps whatever binding selected first.
                If Not IsNothing(indirizzo) Then
                    Utility.SetDropDownValuePair(cboIndirizzoDestinazione, indirizzo.Key)
                End If
                repoFornitori = Nothing
            End If
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    Private Sub cboIndirizzoDestinazione_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboIndirizzoDestinazione.SelectedIndexChanged
        Try
            Dim repoFornitori As New RepoFornitori
            Dim indirizzo As IndirizziDocumenti = repoFornitori.getIndirizzo(Utility.TryParse(cboIndirizzoDestinazione.SelectedValue, 0))
            If IsNothing(indirizzo) Then
                txtIndirizzoDestinazione.Text = ""
            Else
                ' The stored address marks line breaks with the literal text char(10), which is
                ' turned into real line breaks for the multiline box.
                txtIndirizzoDestinazione.Text = indirizzo.IndirizzoSpedizioni.Replace("char(10)", vbCrLf)
            End If
            repoFornitori = Nothing
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    Private Sub dtpData_ValueChanged(sender As Object, e As EventArgs) Handles dtpData.ValueChanged
        GeneraNumeroFattura()
    End Sub

    Private Sub cboNumerazione_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboNumerazione.SelectedIndexChanged
        GeneraNumeroFattura()
    End Sub

    ''' <summary>
    ''' The numbering and protocol are read before the dialog because reloading the list raises
    ''' cboNumerazione_SelectedIndexChanged, which regenerates the protocol. The saved protocol is
    ''' written back at the end.
    ''' </summary>
    Private Sub picgestnumerazione_Click(sender As Object, e As EventArgs) Handles picgestnumerazione.Click
        Dim idNumerazione As Integer = Utility.TryParse(cboNumerazione.SelectedValue, 0)
        Dim protocollo As Integer = CInt(Utility.TryParse(txt_protocollo.Text, ""))
        Dim frm As New FrmNumerazioneDocumenti
        frm.IdTipologia = Idtipologia
        frm.ShowDialog()
        LoadNumerazione()
        Utility.SetDropDownValueNumerazioneDocumenti(cboNumerazione, idNumerazione)
        If idNumerazione > 0 Then
            ' Same fallback as in LoadDatiFattura. A numbering that is no longer active is put
            ' back at the top of the list so the selection survives.
            If Utility.TryParse(cboNumerazione.SelectedValue, 0) = 0 Then
                Dim repoNumerazioneDocumenti As New RepoNumerazioneDocumenti
                Dim ListaNumerazioneTipologia As List(Of NumerazioneDocumenti) = repoNumerazioneDocumenti.ListaNumerazioneDocumentiAttivi(Idtipologia)
                ListaNumerazioneTipologia.Insert(0, repoNumerazioneDocumenti.getNumerazioneDocumento(idNumerazione))
                cboNumerazione.DataSource = ListaNumerazioneTipologia
                repoNumerazioneDocumenti = Nothing
                Utility.SetDropDownValueNumerazioneDocumenti(cboNumerazione, idNumerazione)
            End If
        End If
        txt_protocollo.Text = CStr(protocollo)
    End Sub

    Public FromPagamenti As Boolean = False
    Private Sub dgrPagamenti_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgrPagamenti.CellDoubleClick
        Try
            If e.RowIndex = -1 Then Exit Sub
            fillPagamento(e.RowIndex)
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Column 1 deletes the payment and column 2 loads it for editing. Exceptions here are
    ''' discarded without a message.
    ''' </summary>
    Private Sub dgrPagamenti_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgrPagamenti.CellClick
        Try
            If e.RowIndex = -1 Then Exit Sub
            If e.ColumnIndex = 1 Then
                Dim dr As DialogResult = MessageBox.Show("Sicuro di voler procedere con la cancellazione?", Utility.projectName,
                                                            MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                If dr = Windows.Forms.DialogResult.No Then Exit Sub
                Dim idPagamento As Integer = Utility.TryParse(dgrPagamenti.Rows(e.RowIndex).Cells(0).Value, 0)
                If idPagamento > 0 Then
                    ListaDelPagamenti.Add(idPagamento)
                End If
                ' Cell 7 holds the paid flag and cell 4 the amount. A paid row's amount leaves the
                ' running TotaleSaldato before the row is removed, keeping that total in line with
                ' the grid.
                If dgrPagamenti.Rows(e.RowIndex).Cells(7).Value = "Si" Then
                    Me.TotaleSaldato -= Utility.tryparseDecimal(dgrPagamenti.Rows(e.RowIndex).Cells(4).Value)
                End If
                dgrPagamenti.Rows.RemoveAt(e.RowIndex)
                ClearPagamento()
                RefreshSaldipagamento()
            End If
            If e.ColumnIndex = 2 Then
                fillPagamento(e.RowIndex)
            End If

        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' With RowIndexPagamento -1, a new detached row is built and added at the end. Otherwise dgr
    ''' is the grid row itself, so the assignments change it directly and no Add is needed.
    ''' </summary>
    Private Sub cmdSavePagamento_Click(sender As Object, e As EventArgs) Handles cmdSavePagamento.Click
        Try
            If Not DatiObbligatoriPagamento() Then Exit Sub
            Dim dgr As New DataGridViewRow
            If RowIndexPagamento = -1 Then
                dgr.CreateCells(dgrPagamenti)
            Else
                dgr = Me.dgrPagamenti.Rows(Me.RowIndexPagamento)
            End If
            Dim i As Integer = 3
            dgr.Cells(i).Value = Utility.DateOutput(dtScadenzaPagamento.Value)
            i += 1

            ' The old amount is read from cell 4 before it is overwritten. Example: a paid row of
            ' 100 edited to a paid 150 gives -100 then +150, a net +50 on TotaleSaldato. A new row
            ' has an empty cell 7, so nothing is subtracted.
            If dgr.Cells(7).Value = "Si" Then
                Me.TotaleSaldato -= Utility.tryparseDecimal(dgr.Cells(i).Value, 0)
            End If
            If chkSaldato.Checked Then
                Me.TotaleSaldato += Utility.tryparseDecimal(txtImportoPagamento.Text, 0)
            End If
            dgr.Cells(i).Value = Utility.EuroOut(Utility.tryparseDecimal(txtImportoPagamento.Text, 0), "2")
            i += 1
            dgr.Cells(i).Value = cboTipologiaPagamento.Text
            i += 1
            dgr.Cells(i).Value = Utility.TryParse(txtNotePagamento.Text)
            i += 1
            ' Cell 7 gets the text form of the paid flag, which the paid checks compare with "Si".
            ' Cell 8 keeps the payment type id beside its display text in cell 5.
            dgr.Cells(i).Value = Utility.ConvertBitToString(Utility.BoolToInt(chkSaldato.Checked))
            i += 1
            dgr.Cells(i).Value = cboTipologiaPagamento.SelectedValue

            If RowIndexPagamento = -1 Then
                dgrPagamenti.Rows.Add(dgr)
            End If
            ClearPagamento()
            RefreshSaldipagamento()
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub


End Class
