' Keeps the invoice rows, expenses and totals of the Fattura form in step. Typing price, discount,
' quantity, VAT or gross in the row editor makes CalcolaImponibileDettaglio or
' CalcolaImponibileDettaglio_DaLordo work out the matching taxable, gross or price.
' cmdSaveProdotti_Click then writes the row into dgrProdotti, and RefreshTotali sums the grid
' columns and the expense before RefreshSaldipagamento updates the balance. RowIndexIndirizzo and
' RowIndexPagamento hold -1 while adding and a grid row index while editing. Deleted rows are
' recorded in ListaDelDDT and ListaDelProdotti.
Imports GSPrestaShop.enumerator
Imports GSPrestaShop.ReportManagement
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Controls
Imports Quartz
Imports System.Data.Entity.Core
Imports FluentValidation
Imports GS
Imports GestionaleSempliceDataModels

Partial Public Class Fattura
    Inherits DevComponents.DotNetBar.Office2007Form


#Region "Private Sub"



    ''' <summary>
    ''' Adds up taxable (column 11) and gross (column 12) over every product row, then adds the
    ''' expense. For example, one row of 100.00 taxable and 122.00 gross plus a 10.00 expense at 22
    ''' gives taxable 110.00, VAT 22.00 + 2.20 = 24.20 and a total of 134.20. Cells that don't parse
    ''' count as 0.
    ''' </summary>
    Private Sub RefreshTotali()

        Try

            Dim TotaleImponibile As Decimal = 0
            Dim TotaleLordo As Decimal = 0
            Dim Totleiva As Decimal = 0

            For Each itm As DataGridViewRow In dgrProdotti.Rows
                'somma prezzi senza iva (imponibile)
                TotaleImponibile += Utility.tryparseDecimal(itm.Cells(11).Value, 0)
                'somma prezzi con iva (importo netto)
                TotaleLordo += Utility.tryparseDecimal(itm.Cells(12).Value, 0)
                'calcolo iva presente nel lordo
                Totleiva += (Utility.tryparseDecimal(itm.Cells(11).Value, 0) * Utility.tryparseDecimal(itm.Cells(10).Value, 0)) / 100
            Next

            ' The rows' VAT is taken as the gap between the summed gross and taxable columns, e.g.
            ' 122.00 - 100.00 = 22.00.
            Totleiva = TotaleLordo - TotaleImponibile

            Dim ImponbileSpese As Decimal = Utility.tryparseDecimal(txt_importoSpese.Text, 0)
            Dim TotaleIvaSpese As Decimal = 0

            ' The VAT combo's value is -1 when nothing is selected or it doesn't parse. Expense
            ' VAT is added only for a positive id, so an expense with no VAT chosen adds its
            ' amount to both taxable and gross without tax.
            Dim IdIvaSpese As Integer = Utility.TryParse(Me.CboIvaSpese.SelectedValue, -1)
            If (IdIvaSpese > 0) Then
                Dim repoiva = New RepoIva
                Dim riga As Iva = repoiva.getIvaById(IdIvaSpese)
                ' The rate is a percentage: an expense of 10.00 at a rate of 22 gives 2.20 VAT.
                TotaleIvaSpese = (ImponbileSpese * riga.tasso) / 100
                riga = Nothing
            End If

            ' The expense goes into all three totals, so the invoice total stays equal to taxable
            ' plus VAT.
            TotaleImponibile += ImponbileSpese
            TotaleLordo += ImponbileSpese
            TotaleLordo += TotaleIvaSpese
            Totleiva += TotaleIvaSpese

            txtTotaleImponibile.Text = Utility.EuroOut(TotaleImponibile, "2")
            txtTotaleFattura.Text = Utility.EuroOut(TotaleImponibile + Totleiva, "2")
            ' VAT is shown as the difference of the two texts just written, read back from their
            ' 2-decimal form, so the three displayed figures always add up.
            txtTotaleIva.Text = Utility.EuroOut(Utility.tryparseDecimal(txtTotaleFattura.Text, 0) - Utility.tryparseDecimal(txtTotaleImponibile.Text, 0), "2")

            ' Must come after txtTotaleFattura is set, because RefreshSaldipagamento reads its
            ' text rather than a computed value.
            RefreshSaldipagamento()

        Catch ex As Exception
            ' An error is shown to the user, and any total fields already written before it stay
            ' as they are.
            Utility.mostraErrore(ex)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Shows how much is paid and how much is still owed. The owed amount is the invoice total
    ''' minus TotaleSaldato, floored at zero, so an overpayment shows 0.00 and never a negative.
    ''' With a total of 134.20 and 100.00 paid, 34.20 is shown in red; with nothing owed the label
    ''' turns black.
    ''' </summary>
    Private Sub RefreshSaldipagamento()

        Dim TotaleDaSaldare As Decimal = Utility.tryparseDecimal(txtTotaleFattura.Text, 0)
        Dim DaSaldare As Decimal = TotaleDaSaldare - TotaleSaldato
        If DaSaldare < 0 Then DaSaldare = 0

        lblDaSaldare.Text = Utility.EuroOut(DaSaldare, "2")
        lblSaldato.Text = Utility.EuroOut(TotaleSaldato, "2")

        If DaSaldare > 0 Then
            lblDaSaldare.ForeColor = Color.Red
        Else
            lblDaSaldare.ForeColor = Color.Black
        End If
    End Sub


    ''' <summary>
    ''' Writes the editor's values into dgrProdotti, either as a new row or over the row being
    ''' edited. A selected customer document produces a document row, and otherwise a product or
    ''' free-text row is produced. indice walks cells 1, 2, 3, then jumps to 6 (description), 7
    ''' (quantity) and 8 (price); cells 9 to 12 are addressed directly.
    ''' </summary>
    Private Sub cmdSaveProdotti_Click(sender As Object, e As EventArgs)

        Try
            ' Validation failures show their own message and stop here with nothing written.
            If (Not DatiObbligatoriIndirizzo()) Then Exit Sub

            Dim NewRiga As New DataGridViewRow
            If RowIndexIndirizzo = -1 Then
                ' A new row gets cells from the grid's template so its column layout matches
                ' dgrProdotti.
                NewRiga.CreateCells(dgrProdotti)
            Else
                ' Editing reuses the grid's own row object, so every value below lands in the grid
                ' at once and the later Add is skipped.
                NewRiga = dgrProdotti.Rows(RowIndexIndirizzo)
            End If

            Dim indice As Integer = 1

            ' A document is chosen when the combo key is not "0". Its key holds "type|id", so a
            ' key such as "3|15" stores "3" as the row type and 15 in the document column.
            If Me.CboDocCliente.SelectedItem IsNot Nothing _
                AndAlso CType(CboDocCliente.SelectedItem, PrivateModels.KeyValuePairString).Key <> "0" Then

                If Me.CboDocCliente.SelectedItem Is Nothing _
                    OrElse CType(Me.CboDocCliente.SelectedItem, PrivateModels.KeyValuePairString).Key = "0" Then
                    MessageBox.Show("Non è possibile procedere perchè la fattura è legata ad una Fattura Definitiva ", Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If

                Dim partiChiave() As String = CType(CboDocCliente.SelectedItem, PrivateModels.KeyValuePairString).Key.Split("|"c)
                NewRiga.Cells(indice).Value = "" 'id pordotto
                indice += 1
                NewRiga.Cells(indice).Value = "" 'id prodotto attributo?
                indice += 1 'nascosto
                NewRiga.Cells(indice).Value = "" 'nascosto
                indice += 3 'coddice e prodotto inserito da bottone di ricerca (nascosto)
                ' The description cell takes the text the document combo displays.
                NewRiga.Cells(indice).Value = CType(CboDocCliente.SelectedItem, PrivateModels.KeyValuePairString).Value 'testo nella descrizione prodotto
                indice += 1
                NewRiga.Cells(indice).Value = "" 'quantita
                indice += 1
                NewRiga.Cells(indice).Value = "" 'prezzo
                NewRiga.Cells(9).Value = "" 'sconto valore
                NewRiga.Cells(11).Value = Me.txt_Imponibile.Text 'imponibile
                ' The selected VAT value goes into cell 10; with no selection (-1) the cell is
                ' left empty.
                Dim idiva As Decimal = Utility.tryparseDecimal(Me.CboIva.SelectedValue, -1)
                If idiva > -1 Then
                    NewRiga.Cells(10).Value = idiva 'id aliquota iva
                Else
                    NewRiga.Cells(10).Value = "" 'id aliquota iva
                End If
                NewRiga.Cells(12).Value = txtLordo.Text 'lordo
                NewRiga.Cells(IndexColDDT).Value = partiChiave(1) 'iddddt
                NewRiga.Cells(IndexColTipoRow).Value = partiChiave(0) 'tipo riga
            Else

                ' Product ids are written only for catalogue rows picked through the search
                ' button. Otherwise those cells keep what they held, which is empty for a new row.
                If Me.chk_testolibero.Checked = False AndAlso btnCercaProdotti.Enabled Then
                    NewRiga.Cells(indice).Value = idProdottoSel 'id pordotto
                    NewRiga.Cells(IndexProdottoAttributo).Value = idProdottoAttributoSel 'id prodotto attributo
                End If

                indice += 1
                NewRiga.Cells(indice).Value = ""
                indice += 1 'nascosto
                NewRiga.Cells(indice).Value = "" 'nascosto
                indice += 3 'coddice e prodotto inserito da bottone di ricerca (nascosto)

                'TESTO LIBERO SCELTO
                If Me.chk_testolibero.Checked Then

                    NewRiga.Cells(indice).Value = Utility.TryParse(Me.txt_testoLibero.Text, "") 'testo nella descrizione prodotto
                    ' Free-text rows get type "5" and a teal background with white text to set
                    ' them apart in the grid.
                    NewRiga.Cells(IndexColTipoRow).Value = "5" 'text lybero
                    NewRiga.DefaultCellStyle.BackColor = Color.FromArgb(67, 188, 176)
                    NewRiga.DefaultCellStyle.ForeColor = Color.White
                Else
                    NewRiga.Cells(indice).Value = txt_prodotto.Text 'testo nella descrizione prodotto
                    NewRiga.Cells(IndexColTipoRow).Value = "1" 'semplice row to insert
                End If

                indice += 1
                NewRiga.Cells(indice).Value = txtQta.Text 'quantita
                indice += 1
                NewRiga.Cells(indice).Value = txtPrezzo.Text 'prezzo

                ' Both branches store the same discount figure; only the marker in IndexTipoSconto
                ' differs, "€" for an amount and "%" for a percentage.
                If (opt_ScontoImporto.Checked = True) Then
                    NewRiga.Cells(9).Value = txtSconto.Text 'sconto valore
                    NewRiga.Cells(IndexTipoSconto).Value = "€" 'sconto tipo
                Else
                    NewRiga.Cells(9).Value = txtSconto.Text 'sconto valore
                    NewRiga.Cells(IndexTipoSconto).Value = "%" 'sconto tipo
                End If

                NewRiga.Cells(11).Value = Me.txt_Imponibile.Text 'imponibile
                Dim idiva As Decimal = Utility.tryparseDecimal(Me.CboIva.SelectedValue, -1)
                If idiva > -1 Then
                    NewRiga.Cells(10).Value = idiva 'id aliquota iva
                Else
                    NewRiga.Cells(10).Value = "" 'id aliquota iva
                End If
                NewRiga.Cells(12).Value = txtLordo.Text 'lordo

                ' Only new catalogue rows are looked up, to fill the stock-movement flag, unit
                ' symbol and reference. Edited rows keep the values they already had.
                If (RowIndexIndirizzo = -1 And Me.chk_testolibero.Checked = False) Then
                    Dim repoprodotti As New RepoProdotti

                    Dim riga = repoprodotti.getProdottoListe(idProdottoSel, idProdottoAttributoSel, Utility.LinguadiRiferimento, Utility.ShopdiRiferimento)
                    NewRiga.Cells(IndexColFlgMovMagazzino).Value = riga.FlgMovMagazzino
                    repoprodotti = Nothing

                    NewRiga.Cells(IndexColTipoRow).Value = "1" 'semplice row to insert

                    NewRiga.Cells(IndexSiglaMisura).Value = riga.Siglamisura
                    NewRiga.Cells(IndexRiferimento).Value = riga.Riferimento


                End If


            End If

            If RowIndexIndirizzo = -1 Then
                dgrProdotti.Rows.Add(NewRiga)
            End If

            ' ClearIndirizzo sets RowIndexIndirizzo back to -1, so it must run after the
            ' add-or-edit check above; the next save then adds a new row.
            ClearIndirizzo()

            RefreshTotali()

            ' Unless the invoice is already in the Fatturato state, saving a row calls
            ' DisabilitaInsertDocumenti with False and DisabilitaInsertProdotti with True.
            If IdSottoTipoFattura <> TipoStatoOrdineEntity.Fatturato Then
                DisabilitaInsertDocumenti(False)

                DisabilitaInsertProdotti(True)
            End If

            ' Column 4 is the delete column handled in dgrIndirizzi_CellClick. It is hidden while
            ' a row is being edited and shown again once the save is done.
            dgrProdotti.Columns(4).Visible = True
        Catch ex As Exception
            Utility.mostraErrore(ex)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Puts the row editor back into add mode. The -1 VAT and "0" document selections are the
    ''' "nothing chosen" values that the validation and save code test for.
    ''' </summary>
    Private Sub ClearIndirizzo()

        RowIndexIndirizzo = -1
        txt_prodotto.Text = ""
        idProdottoSel = 0
        idProdottoAttributoSel = 0
        txtQta.Text = ""
        txtPrezzo.Text = ""
        txtSconto.Text = ""
        txt_Imponibile.Text = ""
        txtLordo.Text = ""

        txt_testoLibero.Text = ""
        chk_testolibero.Checked = False
        chk_testolibero.Enabled = True
        Utility.SetDropDownValuePair(CboIva, Decimal.Parse("-1"))
        Utility.SetDropDownValuePairString(CboDocCliente, "0")
        cmdSaveProdotti.Text = "Aggiungi"
    End Sub

    ''' <summary>
    ''' Resets the payment editor to add mode and selects the default payment type if one exists. It
    ''' then fills the amount with what is still uncovered: the invoice total minus the amounts in
    ''' column 4 of dgrPagamenti. For example, 134.20 - 100.00 leaves 34.20. When nothing is
    ''' uncovered the amount stays blank.
    ''' </summary>
    Private Sub ClearPagamento()

        RowIndexPagamento = -1

        txtImportoPagamento.Text = ""
        txtNotePagamento.Text = ""
        dtScadenzaPagamento.Value = Date.Now
        chkSaldato.Checked = False

        Dim repo As New RepoTipoPagamento
        Dim riga As PrivateModels.KeyValuePair = repo.Predefinito
        If (riga IsNot Nothing) Then
            Utility.SetDropDownValuePair(cboTipologiaPagamento, riga.Key)
        End If
        repo = Nothing

        Dim SumPagamenti As Decimal = 0
        For i As Integer = 0 To dgrPagamenti.Rows.Count - 1
            SumPagamenti += Utility.tryparseDecimal(dgrPagamenti.Item(4, i).Value, 0)
        Next
        Dim ValoreDaInserire As Decimal = Utility.tryparseDecimal(txtTotaleFattura.Text, 0) - SumPagamenti
        If (ValoreDaInserire > 0) Then
            txtImportoPagamento.Text = Utility.EuroOut(ValoreDaInserire, "2")
        End If
        cmdSavePagamento.Text = "Aggiungi"
    End Sub


    ''' <summary>
    ''' Gathers every missing field into one message and returns False after showing it. When
    ''' txt_prodotto is hidden, the editor is in document mode and needs a document (if the combo is
    ''' enabled) and a non-zero amount; a document is also refused when the grid already holds
    ''' exactly one row. In product mode, unless free text is ticked, it needs a product (when
    ''' search is enabled) and a non-zero quantity. A VAT choice is needed in either mode whenever a
    ''' price is typed.
    ''' </summary>
    Private Function DatiObbligatoriIndirizzo() As Boolean

        Dim message As String = ""

        If Not Me.txt_prodotto.Visible Then
            If CboDocCliente.Enabled Then
                If (dgrProdotti.Rows.Count = 1) Then
                    message += vbNewLine + " - E' possibile associare un solo documento"
                End If
                If Me.CboDocCliente.SelectedItem Is Nothing _
                    OrElse CType(Me.CboDocCliente.SelectedItem, PrivateModels.KeyValuePairString).Key = "0" Then
                    message += vbNewLine + " - Documento Cliente"
                End If
            End If
            If Utility.tryparseDecimal(txt_Imponibile.Text, 0) = 0 Then
                message += vbNewLine + " - Importo"
            End If
        Else
            If Me.chk_testolibero.Checked = False Then

                If btnCercaProdotti.Enabled Then
                    If (idProdottoSel = 0) Then
                        message += vbNewLine + " - Prodotto"
                    End If
                End If

                If (Utility.tryparseDecimal(txtQta.Text, 0) = 0) Then
                    message += vbNewLine + " - Quantità"
                End If
            End If

        End If
        If Utility.TryParse(txtPrezzo.Text, "") <> "" Then
            If (Me.CboIva.SelectedValue Is Nothing OrElse Me.CboIva.SelectedValue = -1) Then
                message += vbNewLine + " - Iva"
            End If
        End If

        If Not message.Equals("") Then
            MessageBox.Show("Inserire i seguenti dati:" + message, Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Checks a payment line before it is saved. An invoice whose total is zero needs no checks, so
    ''' it returns True at once. Otherwise a payment type and a non-zero amount are needed; negative
    ''' amounts pass.
    ''' </summary>
    Private Function DatiObbligatoriPagamento() As Boolean

        Dim messaggio As String = ""

        Dim TotaleDaSaldare As Decimal = Utility.tryparseDecimal(txtTotaleFattura.Text, 0)
        If TotaleDaSaldare = 0 Then
            Return True
        Else
            Dim ImportoRiga As Decimal = Utility.tryparseDecimal(txtImportoPagamento.Text, 0)


            If (cboTipologiaPagamento.SelectedValue Is Nothing OrElse cboTipologiaPagamento.SelectedValue = 0) Then
                messaggio += vbNewLine + " - Tipologia Pagamento"
            End If
            If (ImportoRiga = 0) Then
                messaggio += vbNewLine + " - Importo"
            End If

            If Not messaggio.Equals("") Then
                MessageBox.Show("Inserire i seguenti dati:" + messaggio, Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            Else
                Return True
            End If
        End If
    End Function

    ''' <summary>
    ''' Fills the editor from the selected product: list price, VAT, discount and a quantity of
    ''' "1,00" in comma-decimal form. It then recalculates taxable and gross.
    ''' </summary>
    Private Sub Prodotto_SelectedIndexChanged()

        Try

            ' With no product selected (id 0) the editor is left untouched.
            If idProdottoSel = 0 Then Exit Sub

            Dim repoprodotti As New RepoProdotti
            Dim riga = repoprodotti.getProdottoListe(idProdottoSel, idProdottoAttributoSel, Utility.LinguadiRiferimento, Utility.ShopdiRiferimento)
            repoprodotti = Nothing
            'recupera prezzo di listino
            Dim idlistino As Integer = Utility.TryParse(Me.cboListino.SelectedValue, 0)

            'applica eventuale listino
            Dim prezzo As Decimal = Utility.tryparseDecimal(riga.prezzo, 0)

            ' A price list adds its percentage to the list price: 50 with a list of 10 becomes
            ' 55.0000, and a negative percentage lowers it.
            If idlistino > 0 Then
                prezzo += (prezzo * _repoListini.Get(idlistino).Percentuale) / 100
            End If

            txtPrezzo.Text = Utility.EuroOut(prezzo, 4)

            Utility.SetDropDownValuePair(Me.CboIva, riga.tassoIva)
            txtSconto.Text = Utility.EuroOut(Utility.tryparseDecimal(riga.sconto, 0), "2")
            txtQta.Text = "1,00"
            ' Any error in this method is caught and ignored, leaving whatever fields had already
            ' been set.
            CalcolaImponibileDettaglio()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Computes the row's taxable amount as (price - discount per unit) × quantity. The discount is
    ''' either a percentage of the price or a fixed amount per unit. For example, price 20.00 with a
    ''' 2.00 amount discount and quantity 4 gives 72.0000, and at VAT 10 the gross is 79.20. Taxable
    ''' keeps 4 decimals; gross is rounded to 2.
    ''' </summary>
    Private Sub CalcolaImponibileDettaglio()

        ' An empty price clears the taxable amount but leaves the gross as it was.
        If txtPrezzo.Text.Trim() = "" Then
            txt_Imponibile.Text = ""
            Exit Sub

        End If

        Dim importoImponibilePercentuale As Decimal = Utility.tryparseDecimal(txt_Imponibile.Text, 0)

        Dim Prezzo As Decimal = Utility.tryparseDecimal(txtPrezzo.Text, 0)
        Dim DapagareSconto As Decimal
        If (Me.opt_ScontoPercentuale.Checked = True) Then
            DapagareSconto = Prezzo * (Utility.tryparseDecimal(Me.txtSconto.Text, 0) / 100)
        Else
            DapagareSconto = Utility.tryparseDecimal(Me.txtSconto.Text, 0)
        End If

        importoImponibilePercentuale = (Prezzo - DapagareSconto) * Utility.tryparseDecimal(txtQta.Text, 0)

        txt_Imponibile.Text = Utility.EuroOut(importoImponibilePercentuale, 4)

        ' The VAT combo's value is used directly as the rate percentage. With no or zero VAT, the
        ' gross is just the taxable amount rounded to 2 decimals.
        Dim percentualeIva As Decimal = Utility.tryparseDecimal(Me.CboIva.SelectedValue, -1)
        If percentualeIva > 0 Then
            txtLordo.Text = Utility.EuroOut((importoImponibilePercentuale * (100 + percentualeIva)) / 100, "2")
        Else
            txtLordo.Text = Utility.EuroOut(CDec(txt_Imponibile.Text), "2")
        End If
    End Sub

    ''' <summary>
    ''' Opens a row for editing, but only for rows not tied to a document (document column 0 or
    ''' unparsable) and only while column 5 is visible. The delete column is hidden until the row is
    ''' saved.
    ''' </summary>
    Private Sub dgrProdotti_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs)

        Try
            If e.RowIndex = -1 OrElse Utility.TryParse(Me.dgrProdotti.Rows.Item(e.RowIndex).Cells(IndexColDDT).Value, 0) <> 0 Then Exit Sub
            If dgrProdotti.Columns(5).Visible Then
                fillProdotti(e.RowIndex)
                dgrProdotti.Columns(4).Visible = False
            End If

        Catch ex As Exception
            Utility.mostraErrore(ex)
            Exit Sub
        End Try
    End Sub


    ''' <summary>
    ''' Offers a removed row's document again in CboDocCliente, unless an item with the same key is
    ''' already there, so the combo never holds duplicates.
    ''' </summary>
    Private Sub AggiungiDocClienteCancellato(key As String, value As String)
        Dim Trovato As Boolean = False
        For i As Integer = 0 To CboDocCliente.Items.Count - 1
            If CType(CboDocCliente.Items.Item(i), PrivateModels.KeyValuePairString).Key = key Then
                Trovato = True
                Exit For
            End If
        Next
        If Not Trovato Then
            CboDocCliente.Items.Add(New PrivateModels.KeyValuePairString() With {.Key = key, .Value = value})
        End If
    End Sub

    ''' <summary>
    ''' Column 4 deletes a row after confirmation, and column 5 opens it for editing as a
    ''' double-click does. A row whose type is not Riga, TestoLibero or Fatture belongs to a
    ''' document: its ids are queued for deletion and EliminaProdottiDDT removes the document's
    ''' rows. Other rows are removed singly, and their product id is queued only if it is already
    ''' saved (greater than 0).
    ''' </summary>
    Private Sub dgrIndirizzi_CellClick(sender As Object, e As DataGridViewCellEventArgs)

        Try

            If e.RowIndex = -1 Then Exit Sub

            If e.ColumnIndex = 4 Then

                ' A delete cell holding a Bitmap whose Flags equal 2 makes the click do nothing.
                If TypeOf dgrProdotti.Rows.Item(e.RowIndex).Cells(4).Value Is System.Drawing.Bitmap AndAlso CType(dgrProdotti.Rows.Item(e.RowIndex).Cells(4).Value, System.Drawing.Bitmap).Flags = 2 Then Exit Sub

                Dim result As DialogResult = MessageBox.Show("Sicuro di voler procedere con la cancellazione?", Utility.projectName, MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                If result = DialogResult.No Then Exit Sub

                'Recupera id del prodotto (flag = 3 e id = 0 quando è uno nuovo)
                Dim idProdotto As Integer = Utility.TryParse(dgrProdotti.Rows.Item(e.RowIndex).Cells(0).Value, 0)
                Dim idTipoRowProdotto As Integer = Utility.TryParse(dgrProdotti.Rows.Item(e.RowIndex).Cells(IndexColTipoRow).Value, 0)

                Dim iddocumento As Integer = dgrProdotti.Rows.Item(e.RowIndex).Cells(IndexColDDT).Value
                Dim idTipoDocumento As Integer = Utility.TryParse(dgrProdotti.Rows.Item(e.RowIndex).Cells(IndexColDDT).Value, 0)


                If (idTipoRowProdotto <> RigaDocTypeEntity.Riga AndAlso idTipoRowProdotto <> RigaDocTypeEntity.TestoLibero AndAlso idTipoRowProdotto <> RigaDocTypeEntity.Fatture) Then

                    If (idProdotto > 0) Then

                        ListaDelDDT.Add(idTipoDocumento)
                        ListaDelProdotti.Add(idProdotto)
                    End If

                    ' The key is rebuilt in the same "type|id" form that cmdSaveProdotti_Click
                    ' splits, so the re-offered document can be chosen again.
                    Dim key As String = dgrProdotti.Rows.Item(e.RowIndex).Cells(IndexColTipoRow).Value & "|" & dgrProdotti.Rows.Item(e.RowIndex).Cells(IndexColDDT).Value
                    ' The document is put back in the combo only when idOrdine is 0.
                    If idOrdine = 0 Then
                        AggiungiDocClienteCancellato(key, dgrProdotti.Rows.Item(e.RowIndex).Cells(6).Value)
                    End If


                    EliminaProdottiDDT(CInt(dgrProdotti.Rows.Item(e.RowIndex).Cells(IndexColDDT).Value))
                Else
                    If idProdotto > 0 Then ListaDelProdotti.Add(idProdotto)
                    dgrProdotti.Rows.RemoveAt(e.RowIndex)

                    DisabilitaInsertDocumenti(True)
                End If

                ' Totals are recomputed after the removal. ClearIndirizzo then drops any edit in
                ' progress, since its RowIndexIndirizzo could now point to a shifted row.
                RefreshTotali()
                ClearIndirizzo()
            End If

            If e.ColumnIndex = 5 Then
                fillProdotti(e.RowIndex)
                dgrProdotti.Columns(4).Visible = False
            End If

        Catch ex As Exception
            Utility.mostraErrore(ex)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Quantity, discount, price and discount-type changes each rerun CalcolaImponibileDettaglio,
    ''' so taxable and gross follow every keystroke.
    ''' </summary>
    Private Sub txtQta_TextChanged(sender As Object, e As EventArgs)
        CalcolaImponibileDettaglio()
    End Sub
    Private Sub txtSconto_TextChanged(sender As Object, e As EventArgs)
        CalcolaImponibileDettaglio()
    End Sub

    Private Sub txtPrezzo_TextChanged(sender As Object, e As EventArgs)
        CalcolaImponibileDettaglio()
    End Sub

    Private Sub opt_ScontoPercentuale_CheckedChanged(sender As Object, e As EventArgs) Handles opt_ScontoPercentuale.CheckedChanged
        CalcolaImponibileDettaglio()
    End Sub

    ''' <summary>
    ''' Works backwards from a typed gross amount. The VAT value is read the same way as in
    ''' CalcolaImponibileDettaglio, and errors are shown to the user.
    ''' </summary>
    Private Sub CalcolaImponibileDettaglio_DaLordo(sender As Object, e As EventArgs)

        Try

            Dim percentualeIva As Decimal = Utility.tryparseDecimal(Me.CboIva.SelectedValue, -1)

            ' For an invoice in the Fatturato state, only the taxable amount follows the gross and
            ' the price is left alone: 122.00 at 22 gives 100.0000. With no VAT the gross text is
            ' copied unchanged.
            If IdSottoTipoFattura = TipoStatoOrdineEntity.Fatturato Then
                If percentualeIva > 0 Then
                    txt_Imponibile.Text = Utility.EuroOut(Utility.tryparseDecimal(txtLordo.Text, 0) / (1 + percentualeIva / 100), 4)
                Else
                    txt_Imponibile.Text = txtLordo.Text
                End If
            Else

                ' An empty gross clears both the taxable amount and the price.
                If Utility.TryParse(txtLordo.Text, "") = "" Then
                    txt_Imponibile.Text = ""
                    txtPrezzo.Text = ""
                    Exit Sub
                End If

                Dim importoImponibilePercentuale As Decimal

                ' If the quantity can't be parsed it is taken as 1. A quantity that parses as 0,
                ' or a 100% discount, makes the division below raise an exception, which is
                ' shown to the user.
                Dim Qta As Decimal = Utility.tryparseDecimal(txtQta.Text, 1)

                Dim Lordo As Decimal = Utility.tryparseDecimal(txtLordo.Text, 0)

                ' The taxable amount is the gross without VAT, as CalcolaImponibileDettaglio gives
                ' it. For example, a gross of 122.00 at 22 with no discount and quantity 2 gives
                ' 100.0000 taxable and a price of 50.0000.
                importoImponibilePercentuale = Lordo / (1 + Math.Max(percentualeIva, 0) / 100)

                txt_Imponibile.Text = Utility.EuroOut(importoImponibilePercentuale, 4)
                ' The discount is taken off each unit price, as in CalcolaImponibileDettaglio, so
                ' it is put back per unit: gross 164.70 at 22 with 10% and quantity 3 gives
                ' 135.0000 taxable and a price of 50.0000.
                If (Me.opt_ScontoPercentuale.Checked = True) Then
                    txtPrezzo.Text = Utility.EuroOut(importoImponibilePercentuale / (Qta * (1 - Utility.tryparseDecimal(Me.txtSconto.Text, 0) / 100)), 4)
                Else
                    txtPrezzo.Text = Utility.EuroOut(importoImponibilePercentuale / Qta + Utility.tryparseDecimal(Me.txtSconto.Text, 0), 4)
                End If

            End If


        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Changing the date or the numbering series makes GeneraNumeroFattura produce a new invoice
    ''' number.
    ''' </summary>
    Private Sub dtpData_ValueChanged(sender As Object, e As EventArgs)
        GeneraNumeroFattura()
    End Sub

    Private Sub cboNumerazione_SelectedIndexChanged(sender As Object, e As EventArgs)
        GeneraNumeroFattura()
    End Sub

    ''' <summary>
    ''' Opens the numbering manager, then reloads the series and reselects the one chosen before.
    ''' loading stays True while the list is rebuilt and is reset at the end. If that series is no
    ''' longer among the active ones, it is fetched by id and put first in the list so the invoice
    ''' keeps it.
    ''' </summary>
    Private Sub picgestnumerazione_Click(sender As Object, e As EventArgs)
        Dim IdToload As Integer = Utility.TryParse(cboNumerazione.SelectedValue, 0)


        Dim frm As New FrmNumerazioneDocumenti

        frm.IdTipologia = tipologia
        frm.ShowDialog()

        loading = True
        LoadNumerazione()

        Utility.SetDropDownValueNumerazioneDocumenti(cboNumerazione, IdToload)
        If IdToload > 0 Then
            If Utility.TryParse(cboNumerazione.SelectedValue, 0) = 0 Then
                Dim repo = New RepoNumerazioneDocumenti
                Dim listaNumerazioni = repo.ListaNumerazioneDocumentiAttivi(tipologia)
                listaNumerazioni.Insert(0, repo.getNumerazioneDocumento(IdToload))
                cboNumerazione.DataSource = listaNumerazioni
                repo = Nothing
                Utility.SetDropDownValueNumerazioneDocumenti(cboNumerazione, IdToload)
            End If
        End If

        loading = False

    End Sub

    ''' <summary>
    ''' Reloads the billing groups after the groups dialog closes, so any changes made there appear.
    ''' </summary>
    Private Sub AddGruppi_Click(sender As Object, e As EventArgs)
        Dim frm As New FrmGruppiFatturazione
        frm.ShowDialog()
        LoadGruppiFatturazione()


    End Sub

    ''' <summary>
    ''' Picking a group asks for confirmation and then loads that group's rows. Id 0 is ignored, and
    ''' answering No leaves the combo on the group without loading it.
    ''' </summary>
    Private Sub CboGruppi_SelectedIndexChanged(sender As Object, e As EventArgs)
        Dim id As Integer = Utility.TryParse(CboGruppi.SelectedValue, 0)
        If (id > 0) Then
            Dim result As DialogResult = MessageBox.Show("Sicuro di voler aggiungere il gruppo selezionato?", Utility.projectName, MessageBoxButtons.YesNo, MessageBoxIcon.Information)
            If result = DialogResult.No Then Exit Sub
            LoadGruppoSelezionato(id)

        End If
    End Sub

    ''' <summary>
    ''' Picking an expense fills its VAT and amount; clearing the choice clears both. Setting
    ''' txt_importoSpese also fires its TextChanged handler, so RefreshTotali may run more than once
    ''' here; each run gives the same result.
    ''' </summary>
    Private Sub CboSpese_SelectedIndexChanged(sender As Object, e As EventArgs)
        Dim id As Integer = Utility.TryParse(CboSpese.SelectedValue, 0)
        If (id > 0) Then

            Dim repo As New RepoSpese
            Dim riga As PrivateModels.Spese = repo.getSpese(id)

            Utility.SetDropDownValuePair(Me.CboIvaSpese, riga.IdIva)

            txt_importoSpese.Text = Utility.EuroOut(riga.Importo, "2")
            riga = Nothing
        Else
            Utility.SetDropDownValuePair(Me.CboIvaSpese, -1)

            txt_importoSpese.Text = ""

        End If
        RefreshTotali()
    End Sub


    ''' <summary>
    ''' A change to the expense VAT or the expense amount recomputes the invoice totals.
    ''' </summary>
    Private Sub CboIvaSpese_SelectedIndexChanged(sender As Object, e As EventArgs)
        RefreshTotali()
    End Sub
    Private Sub txt_importoSpese_TextChanged(sender As Object, e As EventArgs) Handles txt_importoSpese.TextChanged
        RefreshTotali()
    End Sub


    ''' <summary>
    ''' Opens the expense manager and reselects the previous expense afterwards. As with the
    ''' numbering series, an expense no longer active is fetched and inserted first so it stays
    ''' selected.
    ''' </summary>
    Private Sub AddSpese_Click(sender As Object, e As EventArgs)
        Dim idSpese As Integer = Utility.TryParse(Me.CboSpese.SelectedValue, 0)
        Dim frm As New FrmSpese()
        frm.ShowDialog()

        LoadSpese()

        Utility.SetDropDownValueSpese(Me.CboSpese, idSpese)
        If (idSpese > 0) Then
            If Utility.TryParse(Me.CboSpese.SelectedValue, 0) = 0 Then
                Dim repo = New RepoSpese
                Dim listaSpese = repo.ListaSpeseAttivi()
                listaSpese.Insert(0, repo.getSpese(idSpese))
                CboSpese.DataSource = listaSpese
                repo = Nothing
                Utility.SetDropDownValueSpese(Me.CboSpese, idSpese)
            End If
        End If


    End Sub


    ''' <summary>
    ''' Double-clicking a payment row loads it into the payment editor; header clicks (row -1) are
    ''' ignored.
    ''' </summary>
    Private Sub dgrPagamenti_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgrPagamenti.CellDoubleClick

        Try
            If e.RowIndex = -1 Then Exit Sub
            fillPagamento(e.RowIndex)
        Catch ex As Exception
            Utility.mostraErrore(ex)
            Exit Sub
        End Try
    End Sub

#End Region
End Class
