' Manages the payment schedule and attachment grids of the withdrawal form and imports the lines
' of a chosen customer document into the product grid. It also offers shortcuts that add entries
' to lookup tables, an unknown-customer prompt, and queuing of a withdrawal-instructions email.
' Deleting a saved payment, attachment or product row does not delete it at once; its id goes into
' ListaDelPagamenti, ListaDelAllegati (with the path in ListaPercorsoAllegati) or ListaDelProdotti
' for later handling. TotaleSaldato is kept as the running sum of payment rows marked paid.
' RowIndexPagamento decides whether the payment save handler inserts a new row or overwrites an
' existing one.
Imports DevComponents.DotNetBar
Imports GestionaleSempliceDataModels
Imports GestionaleSempliceDataModels.PrivateModels
Imports DevComponents.DotNetBar.Controls
Imports System.ComponentModel
Imports MigraDocCore.DocumentObjectModel
Imports MigraDocCore.DocumentObjectModel.Styles
Imports System.IO
Imports ExceptionHandle
Imports MigraDocCore.Rendering
Imports GSModel.Utility
Imports GSBLL.Clienti
Imports GSModel.Clienti

Partial Public Class FrmRecesso
    Inherits Office2007Form
#Region "Variabili Globali"

#End Region

#Region "Gestione Pagamenti"
    ''' <summary>
    ''' Carica dettaglio pagamento
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub dgrPagamenti_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgrPagamenti.CellClick
        Try
            ' Clicks on the header row arrive with RowIndex -1 and are ignored.
            If e.RowIndex = -1 Then Exit Sub

            ' Column 1 is the delete column; column 2, handled below, loads the row into the edit
            ' fields instead.
            If e.ColumnIndex = 1 Then 'Cancella 
                Dim result = MessageBox.Show("Sicuro di voler procedere con la cancellazione?", projectName, MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                If result = DialogResult.No Then Exit Sub

                ' Column 0 holds the database id; a row never saved parses to 0 and is only
                ' removed from the grid, while a saved one is queued in ListaDelPagamenti so its
                ' deletion can be applied later.
                Dim IdPagamento As Integer = Utility.TryParse(dgrPagamenti.Rows(e.RowIndex).Cells(0).Value, 0)
                If IdPagamento > 0 Then
                    ListaDelPagamenti.Add(IdPagamento)
                End If
                ' A paid row's amount (column 4) is taken out of TotaleSaldato so it stays the sum
                ' of paid rows, e.g. a paid row of 150,00 with TotaleSaldato 400 leaves 250.
                If dgrPagamenti.Rows(e.RowIndex).Cells(7).Value = "Si" Then 'Saldato
                    TotaleSaldato = TotaleSaldato - Utility.tryparseDecimal(dgrPagamenti.Rows(e.RowIndex).Cells(4).Value, Decimal.Zero)
                End If
                ' The row is removed only after its cells have been read, since removal shifts
                ' every later row index.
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

    Private Sub dgrAllegati_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgrAllegati.CellClick
        Try

            ' Header clicks (RowIndex -1) are ignored.
            If e.RowIndex = -1 Then Exit Sub

            ' In this grid the delete column is column 2 and column 5 holds the file path.
            If e.ColumnIndex = 2 Then 'Cancella 
                Dim result = MessageBox.Show("Sicuro di voler procedere con la cancellazione?", projectName, MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                If result = DialogResult.No Then Exit Sub

                Dim IdAllegato As Integer = Utility.TryParse(dgrAllegati.Rows(e.RowIndex).Cells(0).Value, 0)
                ' A saved attachment is queued by id together with its path, so both the record
                ' and the file can be dealt with later. An attachment that is not yet saved has
                ' its file deleted from disk straight away.
                If IdAllegato > 0 Then
                    ListaDelAllegati.Add(IdAllegato)
                    ListaPercorsoAllegati.Add(Utility.TryParse(dgrAllegati.Rows(e.RowIndex).Cells(5).Value, ""))
                Else
                    If File.Exists(Utility.TryParse(dgrAllegati.Rows(e.RowIndex).Cells(5).Value, "")) Then
                        My.Computer.FileSystem.DeleteFile(Utility.TryParse(dgrAllegati.Rows(e.RowIndex).Cells(5).Value, ""))
                    End If
                End If
                dgrAllegati.Rows.RemoveAt(e.RowIndex)
            End If

        Catch ex As Exception
            mostraErrore(ex)
        End Try
    End Sub

    Private Sub cmdSavePagamento_Click(sender As Object, e As EventArgs) Handles cmdSavePagamento.Click
        Try
            ' Nothing is written when the required payment fields fail validation.
            If DatiObbligatoriPagamento() = False Then Exit Sub
            Dim ColIndex As Integer
            Dim row As New DataGridViewRow
            ' RowIndexPagamento -1 means a new row built from the grid's column template. Any
            ' other value edits the existing grid row in place, so the writes below change the
            ' grid directly.
            If RowIndexPagamento = -1 Then
                row.CreateCells(Me.dgrPagamenti)
            Else
                row = dgrPagamenti.Rows(RowIndexPagamento)
            End If
            ' Columns 0 to 2 (id, delete, edit) are left alone. Filling starts at 3: due date 3,
            ' amount 4, type text 5, notes 6, paid flag 7, type value 8.
            ColIndex = 3
            row.Cells(ColIndex).Value = Utility.DateOutput(dtScadenzaPagamento.Value) 'data scadenza
            ColIndex += 1
            ' The old amount of an already-paid row is removed before the new one is added, e.g.
            ' old paid 100 edited to 120 still paid gives -100 +120, a net +20. For a new row cell
            ' 7 is empty, so nothing is subtracted.
            If row.Cells(7).Value = "Si" Then 'Saldato        
                TotaleSaldato -= Utility.tryparseDecimal(row.Cells(ColIndex).Value, Decimal.Zero)
            End If

            If chkSaldato.Checked Then
                TotaleSaldato += Utility.tryparseDecimal(txtImportoPagamento.Text, Decimal.Zero)
            End If
            row.Cells(ColIndex).Value = Utility.EuroOut(Utility.tryparseDecimal(txtImportoPagamento.Text, Decimal.Zero), "2") 'Importo
            ColIndex += 1
            row.Cells(ColIndex).Value = cboTipologiaPagamento.Text 'descrizione tipo pagamento
            ColIndex += 1
            row.Cells(ColIndex).Value = Utility.TryParse(txtNotePagamento.Text, "") 'note
            ColIndex += 1
            ' The checkbox is turned into 1 or 0 and then into the text that the paid-flag
            ' comparisons on column 7 read.
            row.Cells(ColIndex).Value = Utility.ConvertBitToString(Utility.BoolToInt(chkSaldato.Checked, 0)) 'saldato
            ColIndex += 1
            row.Cells(ColIndex).Value = cboTipologiaPagamento.SelectedValue 'Flag tipo pagamento

            ' Only a new row needs adding; an edited row is already part of the grid.
            If RowIndexPagamento = -1 Then dgrPagamenti.Rows.Add(row)
            ClearPagamento()
            RefreshSaldipagamento()

        Catch ex As Exception
            mostraErrore(ex)
        End Try
    End Sub

    ''' <summary>
    ''' When the payment tab (index 1) is opened with an outstanding balance and an empty or zero
    ''' amount box, the box is prefilled with the document total minus the amounts already in column
    ''' 4.
    ''' </summary>
    Private Sub tabExtras_SelectedIndexChanged(sender As Object, e As EventArgs)
        'AUTO FILL 2° RATA IN SOSPESO AL CARICAMENTO DI UNA FATTURA
        If tabExtras.SelectedIndex = 1 Then
            If Utility.tryparseDecimal(lblDaSaldare.Text, Decimal.Zero) > Decimal.Zero Then
                If Utility.tryparseDecimal(txtImportoPagamento.Text, Decimal.Zero) = Decimal.Zero Then
                    'se quando entro sulla tab 'scadenze di pagamento' non ho ancora selezionato importi di pagamento'
                    Dim TotPagamentiInseriti As Decimal = 0
                    For i = 0 To dgrPagamenti.Rows.Count - 1
                        TotPagamentiInseriti += Utility.tryparseDecimal(Me.dgrPagamenti(4, i).Value, Decimal.Zero)
                    Next
                    Dim diff As Decimal
                    ' E.g. total 500 with rows of 200 and 100 gives 200,00; a difference of zero
                    ' or less leaves the box unchanged.
                    diff = Utility.tryparseDecimal(txtTotaleFattura.Text, Decimal.Zero) - TotPagamentiInseriti
                    If diff > 0 Then
                        txtImportoPagamento.Text = Utility.EuroOut(diff, "2")
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the payment rows add up exactly to the document total; otherwise it
    ''' shows the payment tab and an error.
    ''' </summary>
    Private Function ControllaPagamenti() As Boolean
        Dim TotPagamentiInseriti As Decimal = 0

        'Se non ho messo ho inserito nulla nel campo pagamento li adde con lordo
        Dim TotDoc As Decimal = Utility.tryparseDecimal(txtTotaleFattura.Text, Decimal.Zero)
        ' With no payment rows and a non-zero total, one payment for the whole total is created
        ' through the save handler, marked paid only for the Fatturato subtype. It still passes
        ' the same required-field check, so it may add nothing.
        If dgrPagamenti.Rows.Count = 0 AndAlso TotDoc <> 0 Then
            txtImportoPagamento.Text = txtTotaleFattura.Text
            chkSaldato.Checked = (IdSottoTipoFattura = TipoStatoOrdineEntity.Fatturato)
            cmdSavePagamento_Click(Nothing, Nothing)
        End If

        For i = 0 To dgrPagamenti.Rows.Count - 1
            TotPagamentiInseriti += Utility.tryparseDecimal(Me.dgrPagamenti(4, i).Value, Decimal.Zero)
        Next

        Dim diff As Decimal
        diff = Utility.tryparseDecimal(txtTotaleFattura.Text, Decimal.Zero) - TotPagamentiInseriti
        ' Equality must be exact: total 300 with rows 200+100 passes, while 200+150 gives diff -50
        ' and fails just like an underpayment.
        If diff = 0 Then 'Importo inserito
            Return True
        Else 'Mancano soldi
            tabExtras.SelectedIndex = 1
            MessageBox.Show("Attenzione," & vbCrLf & "Il totale dei pagamenti inseriti è diverso dal totale del documento!", projectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

    End Function

#End Region

#Region "Click Add in Tabelle"
    ''' <summary>
    ''' Each of these handlers opens FrmTabelle modally on one lookup table and then reloads the
    ''' matching combo so new entries can be picked at once.
    ''' </summary>
    Private Sub picAddVettore_Click(sender As Object, e As EventArgs) Handles picAddVettore.Click
        Dim F As New FrmTabelle
        F.Tabella = Utility.Tabella.Vettore
        F.ShowDialog()
        LoadVettori()
    End Sub
    Private Sub picAddCausale_Click(sender As Object, e As EventArgs) Handles picAddCausale.Click
        Dim F As New FrmTabelle
        F.Tabella = Utility.Tabella.CausaliTrasporto
        F.ShowDialog()
        LoadCausaliTrasporto()
    End Sub

    Private Sub picAddPorto_Click(sender As Object, e As EventArgs) Handles picAddPorto.Click
        Dim F As New FrmTabelle
        F.Tabella = Utility.Tabella.PortoTrasporto
        F.ShowDialog()
        LoadPorto()
    End Sub

    Private Sub picAddIncaricato_Click(sender As Object, e As EventArgs) Handles picAddIncaricato.Click
        Dim F As New FrmTabelle
        F.Tabella = Utility.Tabella.IncaricatoTrasporto
        F.ShowDialog()
        LoadIncaricatoTrasporto()
    End Sub

    Private Sub picAddAspBeni_Click(sender As Object, e As EventArgs) Handles picAddAspBeni.Click
        Dim F As New FrmTabelle
        F.Tabella = Utility.Tabella.AspettoBeni
        F.ShowDialog()
        LoadAspettoBeni()
    End Sub
#End Region

    Private Sub cboCliente_Validating(sender As Object, e As CancelEventArgs)
        ' Index 0 or below with typed text is treated as a customer not in the list; validation is
        ' never cancelled, so focus moves on whatever the answer.
        If cboCliente.SelectedIndex <= 0 AndAlso cboCliente.Text <> "" Then
            Dim ris As DialogResult = MessageBox.Show("Cliente non presente, lo si vuole inserire?", projectName, MessageBoxButtons.YesNo, MessageBoxIcon.Information)
            If ris = Windows.Forms.DialogResult.No Then Exit Sub

            ' The -1 argument opens the customer form empty; the customer list is reloaded after
            ' it closes.
            Dim FC As New FrmClienti(-1)
            FC.StartPosition = FormStartPosition.CenterScreen
            FC.FormBorderStyle = FormBorderStyle.FixedToolWindow
            FC.ShowIcon = False
            FC.ControlBox = True
            FC.ShowDialog()

            LoadClienti()
        End If
    End Sub

    ''' <summary>
    ''' Returns False when the document is already in the grid or the grid has no columns, and True
    ''' after importing. Errors are rethrown so the caller can roll back the rows added so far.
    ''' </summary>
    Private Function AggiungiProdottidelDDT() As Boolean
        Try
            Dim ObjDDT = DirectCast(CboDocCliente.SelectedItem, GestionaleSempliceDataModels.PrivateModels.KeyValuePairString)
            ' The combo key is pipe-separated: element 0 is the row type and element 1 the
            ' document id; the selection handler also reads 2 (number), 3 (date) and 4.
            Dim ArrDDT = ObjDDT.Key.Split("|")


            For Each row As DataGridViewRow In dgrProdotti.Rows
                ' A document counts as present when any product row carries its id in the
                ' IndexColDDT column.
                If ArrDDT(1) = row.Cells(IndexColDDT).Value Then
                    MessageBox.Show("Attenzione! Il documento è già presente.", projectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End If
            Next


            ' GoTo esci skips the import entirely and returns False.
            If dgrProdotti.Columns.Count = 0 Then GoTo esci
            Dim row2 As New DataGridViewRow
            ' A header row comes first, carrying the document's display text in the description
            ' column (6) and blank cells 8 to 13.
            row2.CreateCells(Me.dgrProdotti)
            Dim indexcol As Integer = 0
            row2.Cells(indexcol).Value = "0" 'idDettaglio
            indexcol += 1
            row2.Cells(indexcol).Value = "0" 'IdProdotto            
            indexcol += 5
            row2.Cells(indexcol).Value = ObjDDT.Value
            For ii = 8 To 13
                row2.Cells(ii).Value = ""
            Next
            row2.Cells(IndexColDDT).Value = ArrDDT(1) 'IdDocumento cliente
            row2.Cells(IndexColTipoRow).Value = ArrDDT(0) 'TipoRow
            row2.Cells(IndexStOrdineCollegato).Value = 4 'st ordine 'ordine collegato
            dgrProdotti.Rows.Add(row2)


            Dim ds As New DataSet
            ' The stored procedure takes the document id and the current document type. Table 0
            ' holds the detail lines; table 1 holds header data such as carrier and addresses.
            Dim SqlDA As New SqlClient.SqlDataAdapter("dbo.Sel_DettaglioDocumentoClienteDaInserireRecesso", CurrentSession.DbConnection)
            SqlDA.SelectCommand.CommandType = CommandType.StoredProcedure
            SqlDA.SelectCommand.Parameters.AddWithValue("@idOrdine", ArrDDT(1))
            SqlDA.SelectCommand.Parameters.AddWithValue("@idTipoDoc", tipologia)
            SqlDA.Fill(ds)


            If ds IsNot Nothing AndAlso ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then

                For Each reader As DataRow In ds.Tables(0).Rows



                    Dim IdTipologiaRow As Integer = Utility.TryParse(reader("IdTipologiaRow"), 0)
                    Dim IdOrdineOrigine As Integer = Utility.TryParse(reader("idOrdine"), 0) '(per le fatture di acconto contiene l'Id dell'ordine di origine)
                    Dim Prezzo As Decimal = Utility.tryparseDecimal(reader("prezzo"), Decimal.Zero)
                    Dim Sconto As Decimal = Utility.tryparseDecimal(reader("sconto"), Decimal.Zero)
                    Dim IVA As Decimal = Utility.tryparseDecimal(reader("iva"), Decimal.Zero)
                    Dim Qta As Decimal = Utility.tryparseDecimal(reader("qta"), Decimal.Zero)

                    ' Rows of type Fatture are skipped when the grid already has a row with the
                    ' same origin order id, so one origin order yields at most one such row.
                    If IdTipologiaRow = RigaDocTypeEntity.Fatture Then
                        'Controllo che non sia gia inserita la bonafica per l'ordine di origine
                        Dim Presente As Boolean = False
                        For i As Integer = 0 To dgrProdotti.Rows.Count - 1
                            If IdOrdineOrigine = dgrProdotti.Rows(i).Cells(IndexOrdineOriginarioFAcconto).Value Then
                                Presente = True
                                Exit For
                            End If
                        Next

                        ' GoTo prossimo jumps to the end of the loop body, skipping this record.
                        If Presente Then GoTo prossimo
                    End If

                    row2 = New DataGridViewRow
                    row2.CreateCells(Me.dgrProdotti)

                    indexcol = 0
                    row2.Cells(indexcol).Value = 0 'idDettaglio
                    indexcol += 1
                    row2.Cells(indexcol).Value = Utility.TryParse(reader("idProdotto"), 0) 'IdProdotto
                    indexcol += 1
                    row2.Cells(indexcol).Value = "" 'codice
                    indexcol += 1
                    row2.Cells(indexcol).Value = "" 'pic
                    ' Column 4 gets an image for the Spedito subtype or for Fatture rows.
                    If IdSottoTipoFattura = TipoStatoOrdineEntity.Spedito OrElse IdTipologiaRow = RigaDocTypeEntity.Fatture Then
                        row2.Cells(4).Value = New Bitmap(My.Resources.trasparente22)
                    End If
                    ' Description goes in column 6, quantity in 7, price in 8 with four decimals,
                    ' discount in 9 with two.
                    indexcol = 6
                    row2.Cells(indexcol).Value = Utility.TryParse(reader("nome"), "") 'Descrizione prodotto
                    indexcol += 1
                    row2.Cells(indexcol).Value = Qta 'Qta  
                    indexcol += 1
                    row2.Cells(indexcol).Value = Utility.EuroOut(Prezzo, 4) 'prezzo
                    row2.Cells(9).Value = Utility.EuroOut(Sconto, "2") 'sconto

                    Dim Netto As Decimal
                    ' A stored Imponibile wins; otherwise Netto is price × quantity less the
                    ' discount percent, e.g. 10 × 3 at 20 gives 30 × 0,8 = 24.
                    If reader("Imponibile") IsNot DBNull.Value Then
                        Netto = Utility.tryparseDecimal(reader("Imponibile"), Decimal.Zero)
                        row2.Cells(11).Value = Utility.EuroOut(Netto, 4) 'Netto
                    Else
                        If Sconto > 0 Then
                            Netto = Prezzo * Qta * (1 - Sconto / 100)
                            row2.Cells(11).Value = Utility.EuroOut(Netto, 4) 'Netto
                        Else
                            Netto = Prezzo * Qta
                            row2.Cells(11).Value = Utility.EuroOut(Netto, 4) 'Netto
                        End If
                    End If


                    row2.Cells(10).Value = IVA
                    ' Without a stored Lordo the gross is Netto plus the VAT percent in cell 10,
                    ' e.g. 24 × 122 / 100 = 29,28.
                    If reader("Lordo") Is DBNull.Value Then
                        row2.Cells(12).Value = Utility.EuroOut(Netto * (100 + Utility.tryparseDecimal(row2.Cells(10).Value, Decimal.Zero)) / 100, "2") 'Lordo
                    Else
                        row2.Cells(12).Value = Utility.EuroOut(Utility.tryparseDecimal(reader("Lordo"), Decimal.Zero), "2")
                    End If

                    row2.Cells(IndexColFlgMovMagazzino).Value = Utility.TryParse(reader("FlgMovMagazzino"), 0)
                    row2.Cells(IndexColTipoRow).Value = IdTipologiaRow
                    row2.Cells(IndexColDDT).Value = ArrDDT(1)
                    row2.Cells(IndexOrdineOriginarioFAcconto).Value = IdOrdineOrigine
                    row2.Cells(IndexProdOrdineAttuale).Value = Utility.TryParse(reader("IdProdOrdine"), 0) 'Id_Documento dall'ordine in lavorazione
                    row2.Cells(IndexSiglaMisura).Value = Utility.TryParse(reader("Siglamisura"), "")
                    row2.Cells(IndexRiferimento).Value = Utility.TryParse(reader("Riferimento"), "")
                    dgrProdotti.Rows.Add(row2)
prossimo:
                Next

                ' The first header row sets the carrier only when IBSpedizione is on, and always
                ' sets the billing and shipping address combos.
                If ds.Tables(1).Rows IsNot Nothing AndAlso ds.Tables(1).Rows.Count > 0 Then
                    If IBSpedizione Then
                        Utility.SetDropDownValuePair(cboVettore, Utility.TryParse(ds.Tables(1).Rows(0)("idVettore"), 0))
                    End If
                    Utility.SetDropDownValuePair(cboIndirizzoFatturazione, Utility.TryParse(ds.Tables(1).Rows(0)("idIndirizzoFatturazione"), 0))
                    Utility.SetDropDownValuePair(cboIndirizzoDestinazione, Utility.TryParse(ds.Tables(1).Rows(0)("idIndirizzoSpedizione"), 0))

                End If

                ' The payments of the source document are then loaded, with the second argument
                ' True.
                LoadDettagliPagamenti(ArrDDT(1), True)
            End If

            ' Totals are recomputed even when the document returned no detail lines, in which case
            ' only the header row was added.
            RefreshTotali()
            dgrProdotti.ClearSelection()
            Return True

        Catch ex As Exception
            Throw
        End Try

' Reached only through the GoTo when the grid has no columns.
esci:
        Return False
    End Function

    ''' <summary>
    ''' Removes every row whose document column equals IdDDT, or every row when IdDDT is 0, queuing
    ''' saved detail ids in ListaDelProdotti.
    ''' </summary>
    Private Sub EliminaProdottiDDT(ByVal IdDDT As Integer)

        Dim UltimaRiga As Integer = dgrProdotti.Rows.Count - 1
        Dim i As Integer = 0
        Do Until i > UltimaRiga
            If IdDDT = 0 OrElse IdDDT = Utility.TryParse(dgrProdotti.Rows(i).Cells(IndexColDDT).Value, 0) Then
                Dim idDettaglio = Utility.TryParse(dgrProdotti.Rows(i).Cells(0).Value, 0)
                If idDettaglio > 0 Then ListaDelProdotti.Add(idDettaglio)
                ' For sales invoices a removed Fatture-type row also queues its origin order id in
                ' ListaBonificaFattAcconto.
                If tipologia = PrivateModels.Enum.TipologiaDocumenti.FatturadiVendita Then
                    If Utility.TryParse(dgrProdotti.Rows(i).Cells(IndexColTipoRow).Value, -1) = RigaDocTypeEntity.Fatture Then 'E' una bonifica
                        ListaBonificaFattAcconto.Add(Utility.TryParse(dgrProdotti.Rows(i).Cells(IndexOrdineOriginarioFAcconto).Value, 0))
                    End If
                End If
                dgrProdotti.Rows.RemoveAt(i)
                UltimaRiga = dgrProdotti.Rows.Count - 1
                ' After a removal the scan restarts from row 0 (i becomes -1, then 0), because
                ' removal shifts the rows that follow.
                i = -1
            End If
            i += 1
        Loop


        ' Product insertion is then re-enabled through DisabilitaInsertProdotti(True).
        DisabilitaInsertProdotti(True)

    End Sub


    Private Sub CboDDT_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboDocCliente.SelectedIndexChanged
        Dim IdDocumento As Long
        Try
            ' No selection, or an item whose key is "0", does nothing.
            If CboDocCliente.SelectedItem Is Nothing OrElse DirectCast(CboDocCliente.SelectedItem, KeyValuePairString).Key = "0" Then Exit Sub
            IdDocumento = Utility.TryParse(DirectCast(CboDocCliente.SelectedItem, GestionaleSempliceDataModels.PrivateModels.KeyValuePairString).Key.Split("|")(1), 0)
            ' The reference text is built as "number del date" from key elements 2 and 3.
            Dim NumeroDocumento As String = Utility.TryParse(DirectCast(CboDocCliente.SelectedItem, GestionaleSempliceDataModels.PrivateModels.KeyValuePairString).Key.Split("|")(2), "") & " del " & Utility.TryParse(DirectCast(CboDocCliente.SelectedItem, GestionaleSempliceDataModels.PrivateModels.KeyValuePairString).Key.Split("|")(3), "")
            idfattrif = Utility.TryParse(DirectCast(CboDocCliente.SelectedItem, GestionaleSempliceDataModels.PrivateModels.KeyValuePairString).Key.Split("|")(4), "")
            ' In the Fatturato subtype no lines are imported. Instead the deposit payment
            ' (FlgAcconto = 1) of that order is looked up and its amount copied to txtLordo.
            If IdSottoTipoFattura = TipoStatoOrdineEntity.Fatturato Then
                'Acconto
                Using myDB As New GSDataModel
                    ' When no deposit payment exists, txtLordo keeps its current value.
                    Dim objordine = (From c In myDB.Pagamento Where c.idOrdine = IdDocumento And c.FlgAcconto = 1).FirstOrDefault
                    If objordine IsNot Nothing Then
                        txtLordo.Text = Utility.EuroOut(objordine.importo.Value, "2")
                    End If
                End Using
            Else
                'Normale
                If IdDocumento > 0 Then
                    Dim ris As DialogResult = MessageBox.Show("Sicuro di voler aggiungere il documento selezionato?", projectName, MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                    If ris = DialogResult.No Then Exit Sub

                    ' On success the document is removed from the combo so it cannot be imported
                    ' twice, and product insertion is set with DisabilitaInsertProdotti(False).
                    Dim ris2 = AggiungiProdottidelDDT()
                    ControlloSeVisualizzareCausaleScarico()
                    If ris2 Then
                        DisabilitaInsertProdotti(False)
                        CboDocCliente.Items.RemoveAt(CboDocCliente.SelectedIndex)
                    End If
                End If
            End If
            txt_FattRif.Text = NumeroDocumento

        Catch ex As Exception
            ' On failure the rows already added for this document are removed again; the Fatturato
            ' path imported none, so it is left out.
            If IdSottoTipoFattura <> TipoStatoOrdineEntity.Fatturato AndAlso IdDocumento > 0 Then EliminaProdottiDDT(IdDocumento)
            mostraErrore(ex)
        End Try

    End Sub
    Private Sub ConfermaInvioEmailRecesso()
        Try

            ' The customer comes from the selected combo value; its stored e-mail is offered as
            ' the InputBox default.
            Dim CurObjCliente = _repoClienti.Get(Utility.TryParse(cboCliente.SelectedValue, 0))
            Dim mailC = CurObjCliente.email

            Dim MailNew As String = InputBox("Vuole inviare una mail di 'istruzioni per il recesso' al cliente al seguente indirizzo e-mail?", "Invio Email a Cliente", mailC)

            ' An empty answer, which is also what InputBox returns on Cancel, stops without
            ' queuing anything.
            If MailNew = "" Then Exit Sub

            Dim Datadocconv As String = Utility.DateOutput(Utility.TryParse(dtpData.Value, New Date(1900, 1, 1)))
            ' Backslashes in the document number become "-" before SostituisciCarattereSpeciale is
            ' applied for the subject.
            Dim DocNumber As String = Replace(Utility.TryParse(txtNumeroFattura.Text, ""), "\", "-")

            Dim MyMexBody = "Ordine n°"
            Dim MyMexSubject = MyMexBody & SostituisciCarattereSpeciale(DocNumber) & " del " & Utility.DateOutput(Datadocconv)

            ' The document reference passed on is the number followed by the numbering series
            ' text.
            Dim strDoc = txtNumeroFattura.Text & Utility.TryParse(cboNumerazione.Text, "")
            Me.Cursor = Cursors.WaitCursor
            AggiungiEmailRecesso(MailNew, CurObjCliente, MyMexSubject, strDoc)
            Me.Cursor = System.Windows.Forms.Cursors.Default
            MessageBox.Show("E-mail aggiunta correttamente alla coda di invio.", projectName, MessageBoxButtons.OK, MessageBoxIcon.Information)

            'aggiorno la lista dei documenti attivi
            FrmEleDocAttivi.LoadGriglia()

        Catch ex As Exception
            ' Errors are passed to the caller; the Finally block still restores the cursor.
            Throw ex
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub
End Class
