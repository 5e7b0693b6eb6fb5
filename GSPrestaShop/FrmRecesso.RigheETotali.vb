' Handles the product, payment and message grids of the withdrawal form. It builds the message
' grid, copies a grid row into the edit fields and writes the fields back, validates input, and
' derives line amounts, document totals and the amount still to be paid. Product and payment rows
' are addressed by fixed cell positions, so the writer in cmdSaveIndirizzi_Click and the readers
' fillProdotti and RefreshTotali must agree on that layout. RowIndexIndirizzo and
' RowIndexPagamento hold -1 in add mode and the edited row otherwise; the fill methods set them
' and the clear methods reset them. Saving or deleting a line calls RefreshTotali, which ends by
' refreshing the balance labels.
Imports GestionaleSempliceDataModels
Imports GestionaleSempliceDataModels.PrivateModels

Partial Class FrmRecesso
    Inherits DevComponents.DotNetBar.Office2007Form

    ''' <summary>
    ''' Rebuilds the message grid from scratch. Column positions follow the order of the Add calls:
    ''' delete icon at 0, edit icon at 1, hidden message and order ids at 2 and 3, visible text at 4
    ''' to 7, and a hidden direction value at 8.
    ''' </summary>
    Private Sub InitGrigliaConversazioni()
        Me.dgrConversazioni.Rows.Clear()
        Me.dgrConversazioni.Columns.Clear()
        Dim DefaultCellStyle11 As New DataGridViewCellStyle()
        DefaultCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight

        Dim imgCol As New System.Windows.Forms.DataGridViewImageColumn
        imgCol.Width = 20
        imgCol.Image = My.Resources.cancella
        imgCol.Description = "Elimina"
        dgrConversazioni.Columns.Add(imgCol)

        imgCol = New System.Windows.Forms.DataGridViewImageColumn
        imgCol.Width = 20
        imgCol.Image = My.Resources.edit
        imgCol.Description = "Modifica"
        dgrConversazioni.Columns.Add(imgCol)


        Dim col1 As System.Windows.Forms.DataGridViewTextBoxColumn
        col1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        col1.HeaderText = "idmessaggio"
        col1.Visible = False
        Me.dgrConversazioni.Columns.Add(col1)

        col1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        col1.HeaderText = "idOrdine"
        col1.Visible = False
        Me.dgrConversazioni.Columns.Add(col1)

        col1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        col1.HeaderText = "Messaggio"
        Me.dgrConversazioni.Columns.Add(col1)
        col1.Width = 100

        col1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        col1.HeaderText = "Data"
        Me.dgrConversazioni.Columns.Add(col1)
        col1.Width = 100

        col1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        col1.HeaderText = "Direzione"
        col1.Width = 80
        Me.dgrConversazioni.Columns.Add(col1)

        col1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        col1.HeaderText = "Email"
        col1.Width = 200
        Me.dgrConversazioni.Columns.Add(col1)

        col1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        col1.HeaderText = "IntDirezione"
        col1.Width = 10
        col1.Visible = False
        Me.dgrConversazioni.Columns.Add(col1)

    End Sub

    ''' <summary>
    ''' Loads a product row into the edit fields and switches to edit mode. Cells 6 to 10 and 12 map
    ''' to description, quantity, price, discount, IVA and gross, the same positions
    ''' cmdSaveIndirizzi_Click writes.
    ''' </summary>
    Private Sub fillProdotti(ByVal rowindex As Integer)
        Try
            txt_prodotto.Text = dgrProdotti.Rows(rowindex).Cells(6).Value
            ' The search stays off until the edit ends, and while it is off
            ' DatiObbligatoriIndirizzo skips its product check.
            btnCercaProdotti.Enabled = False
            txtQta.Text = dgrProdotti.Rows(rowindex).Cells(7).Value
            txtPrezzo.Text = dgrProdotti.Rows(rowindex).Cells(8).Value
            txtSconto.Text = dgrProdotti.Rows(rowindex).Cells(9).Value
            SetDropDownValuePair(CboIva, tryparseDecimal(dgrProdotti.Rows(rowindex).Cells(10).Value, 0))
            txtLordo.Text = dgrProdotti.Rows(rowindex).Cells(12).Value

            ' Conformity can be chosen only for rows tied to a product, meaning an id above 0 in
            ' cell 1; other rows leave the combo text as it is but lock it.
            If TryParse(dgrProdotti.Rows(rowindex).Cells(1).Value, 0) > 0 Then
                cboConformita.Text = TryParse(dgrProdotti.Rows(rowindex).Cells(IndexConformita).Value, "")
                cboConformita.Enabled = True
            Else
                cboConformita.Enabled = False
            End If

            ' Recomputes net and gross from the loaded price, discount and quantity, so the gross
            ' field shows the derived value rather than the one just copied from cell 12.
            CalcolaImponibileDettaglio()


            ' Pointing RowIndexIndirizzo at this row makes the next save overwrite it instead of
            ' adding a new row.
            RowIndexIndirizzo = rowindex

            cmdSaveProdotti.Text = "Modifica"
        Catch ex As Exception
            mostraErrore(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads a payment row: cell 3 is the due date, 4 the amount, 6 the notes, 7 the paid flag
    ''' stored as the text Si, and 8 the payment type id. RowIndexPagamento then marks the row as
    ''' being edited.
    ''' </summary>
    Private Sub fillPagamento(ByVal rowindex As Integer)
        Try
            dtScadenzaPagamento.Value = dgrPagamenti.Rows(rowindex).Cells(3).Value
            txtImportoPagamento.Text = dgrPagamenti.Rows(rowindex).Cells(4).Value
            txtNotePagamento.Text = dgrPagamenti.Rows(rowindex).Cells(6).Value
            chkSaldato.Checked = TryParse(dgrPagamenti.Rows(rowindex).Cells(7).Value, "") = "Si"
            SetDropDownValuePair(cboTipologiaPagamento, TryParse(dgrPagamenti.Rows(rowindex).Cells(8).Value, 0))
            RowIndexPagamento = rowindex

            cmdSavePagamento.Text = "Modifica"
        Catch ex As Exception
            mostraErrore(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sums net, gross and IVA over every product row, then adds the extra cost with its own IVA.
    ''' Row IVA uses cell 10 directly as a percentage, while the cost's rate comes from the IVA
    ''' record looked up by id. Example: one row with net 100.00 at 22 gives IVA 22.00; a cost of
    ''' 10.00 at rate 22 adds 2.20, giving net 110.00, IVA 24.20 and total 134.20.
    ''' </summary>
    Private Sub RefreshTotali()
        Try

            Dim TotaleImponibile As Decimal = 0
            Dim TotaleLordo As Decimal = 0
            Dim TotaleIva As Decimal = 0

            For Each row As DataGridViewRow In dgrProdotti.Rows
                TotaleImponibile = TotaleImponibile + tryparseDecimal(row.Cells(11).Value, 0)
                TotaleLordo = TotaleLordo + tryparseDecimal(row.Cells(12).Value, 0)
                TotaleIva = TotaleIva + ((tryparseDecimal(row.Cells(11).Value, 0) * tryparseDecimal(row.Cells(10).Value, 0)) / 100)

            Next
            'AGGIUNGO LE SPESE SE PRESENTI ED IL RELATIVO IVA
            Dim ImportoSpese As Decimal = tryparseDecimal(txt_importoSpese.Text, 0)
            ' A missing or unparsable selection gives -1, so the cost then carries no IVA but is
            ' still added to the net.
            Dim IndexIva As Integer = TryParse(CboIvaSpese.SelectedValue, -1)
            Dim ImportoIvaSpese As Decimal = 0
            If IndexIva > 0 Then
                Dim repoIva As New RepoIva()
                Dim rowIva As Iva = repoIva.getIvaById(IndexIva)

                ImportoIvaSpese = (ImportoSpese * rowIva.tasso) / 100
                rowIva = Nothing

            End If

            TotaleImponibile = TotaleImponibile + ImportoSpese
            TotaleLordo = TotaleLordo + ImportoSpese
            TotaleLordo = TotaleLordo + ImportoIvaSpese
            TotaleIva = TotaleIva + ImportoIvaSpese

            txtTotaleImponibile.Text = EuroOut(TotaleImponibile, "2")
            txtTotaleIva.Text = EuroOut(TotaleIva, "2")
            ' The document total is recomputed as net plus IVA rather than taken from the summed
            ' gross column.
            txtTotaleFattura.Text = EuroOut(TotaleImponibile + TotaleIva, "2")
            ' Runs last because it reads the total just written to txtTotaleFattura.
            RefreshSaldipagamento()
        Catch ex As Exception
            mostraErrore(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Shows the paid and outstanding amounts from the displayed total and TotaleSaldato. A total
    ''' of 134.20 with 100.00 paid shows 34.20 in red; an exact or larger payment shows black, and
    ''' the figure may be negative.
    ''' </summary>
    Private Sub RefreshSaldipagamento()
        Dim TotaleFattura As Decimal = tryparseDecimal(txtTotaleFattura.Text, 0)

        Dim DaSaldare As Decimal = TotaleFattura - TotaleSaldato


        lblDaSaldare.Text = EuroOut(DaSaldare, "2")
        lblSaldato.Text = EuroOut(TotaleSaldato, "2")

        If DaSaldare > 0 Then
            lblDaSaldare.ForeColor = System.Drawing.Color.Red
        Else
            lblDaSaldare.ForeColor = System.Drawing.Color.Black
        End If
    End Sub

    ''' <summary>
    ''' Saves the edit fields as a product row. When RowIndexIndirizzo is -1 a new row is built from
    ''' the grid's template; otherwise the existing grid row is changed in place.
    ''' </summary>
    Private Sub cmdSaveIndirizzi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            If Not DatiObbligatoriIndirizzo() Then Exit Sub

            Dim row = New DataGridViewRow

            If RowIndexIndirizzo = -1 Then
                row.CreateCells(dgrProdotti)
            Else
                row = dgrProdotti.Rows(RowIndexIndirizzo)
            End If
            Dim IndexCell As Integer = 1

            ' The product of a line being edited stays: the search is off then (fillProdotti).
            If btnCercaProdotti.Enabled Then
                row.Cells(IndexCell).Value = idProdottoSel
                row.Cells(IndexProdottoAttributo).Value = idProdottoAttributoSel
            End If
            ' Cells 2 and 3 are blanked, then the index jumps to 6, so cells 6, 7 and 8 receive
            ' description, quantity and price, matching fillProdotti.
            IndexCell = IndexCell + 1
            row.Cells(IndexCell).Value = ""

            IndexCell = IndexCell + 1
            row.Cells(IndexCell).Value = ""
            IndexCell = IndexCell + 3
            row.Cells(IndexCell).Value = txt_prodotto.Text
            IndexCell = IndexCell + 1
            ' Quantity is stored as a number, while price and discount are stored as the raw text.
            row.Cells(IndexCell).Value = tryparseDecimal(txtQta.Text, 0)
            IndexCell = IndexCell + 1
            row.Cells(IndexCell).Value = txtPrezzo.Text
            row.Cells(9).Value = txtSconto.Text
            row.Cells(11).Value = txt_Imponibile.Text
            Dim IdIVa As Decimal = tryparseDecimal(CboIva.SelectedValue, -1)
            ' Cell 10 holds the IVA combo's selected value, or an empty string when nothing is
            ' chosen.
            If IdIVa > -1 Then row.Cells(10).Value = IdIVa Else row.Cells(10).Value = ""


            row.Cells(12).Value = txtLordo.Text
            row.Cells(IndexConformita).Value = TryParse(cboConformita.Text, "")

            ' Product data is looked up only for new rows; an edited row keeps its stock flag, row
            ' type, unit and reference.
            If RowIndexIndirizzo = -1 Then 'inserisco i dati specifici del prodotto
                Dim prod As GestionaleSempliceDataModels.PrivateModels.ProdottiLista
                Dim repoProdotti As New RepoProdotti
                prod = repoProdotti.getProdottoListe(idProdottoSel, idProdottoAttributoSel, LinguadiRiferimento, ShopdiRiferimento)
                row.Cells(IndexColFlgMovMagazzino).Value = prod.FlgMovMagazzino
                repoProdotti = Nothing

                ' New lines get row type 1 in IndexColTipoRow.
                row.Cells(IndexColTipoRow).Value = "1"
                ' The stock-movement causal appears once a stock-moving product is added, except
                ' when tipologia is Preventivo or Ordine.
                If prod.FlgMovMagazzino = 1 AndAlso (tipologia <> PrivateModels.Enum.TipologiaDocumenti.Preventivo AndAlso tipologia <> PrivateModels.Enum.TipologiaDocumenti.Ordine) Then
                    lbl_desmovmaga.Visible = True
                    CboCausale.Visible = True
                End If

                row.Cells(IndexSiglaMisura).Value = prod.Siglamisura
                row.Cells(IndexRiferimento).Value = prod.Riferimento

            End If


            ' Only a new row needs adding; an edited row is already in the grid.
            If RowIndexIndirizzo = -1 Then dgrProdotti.Rows.Add(row)

            ' Resets the fields and RowIndexIndirizzo to add mode before the totals are
            ' recomputed.
            ClearIndirizzo()

            RefreshTotali()
            cboConformita.Enabled = True
            If IdSottoTipoFattura <> TipoStatoOrdineEntity.Fatturato Then
                DisabilitaInsertDocumenti(False)
                DisabilitaInsertProdotti(True)
            End If
        Catch ex As Exception
            mostraErrore(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the product editor to add mode. The value -1 for the IVA combo and the key 0 for the
    ''' customer document are the values DatiObbligatoriIndirizzo treats as not chosen.
    ''' </summary>
    Private Sub ClearIndirizzo()
        RowIndexIndirizzo = -1

        idProdottoSel = 0
        idProdottoAttributoSel = 0
        txt_prodotto.Text = ""
        txtQta.Text = ""
        txtPrezzo.Text = ""
        txtSconto.Text = ""
        txt_Imponibile.Text = ""
        txtLordo.Text = ""
        cboConformita.Text = ""

        SetDropDownValuePair(CboIva, Decimal.Parse("-1"))
        SetDropDownValuePairString(CboDocCliente, "0")

        cmdSaveProdotti.Text = "Aggiungi"

    End Sub

    ''' <summary>
    ''' Returns the payment editor to add mode and selects the default payment type if one exists.
    ''' It pre-fills the amount with what remains unpaid: a total of 134.20 with 100.00 already in
    ''' column 4 suggests 34.20, and nothing is pre-filled once payments cover the total.
    ''' </summary>
    Private Sub ClearPagamento()
        RowIndexPagamento = -1
        txtImportoPagamento.Text = ""
        txtNotePagamento.Text = ""
        dtScadenzaPagamento.Value = Now
        chkSaldato.Checked = False


        Dim repo As New RepoTipoPagamento
        Dim kv = repo.Predefinito

        If kv IsNot Nothing Then
            SetDropDownValuePair(cboTipologiaPagamento, kv.Key)
        End If
        repo = Nothing

        Dim TotalePagamenti As Decimal = 0
        For i As Integer = 0 To dgrPagamenti.Rows.Count - 1
            TotalePagamenti = TotalePagamenti + tryparseDecimal(dgrPagamenti.Item(4, i).Value, 0)
        Next
        Dim ImportoDaPagare As Decimal = tryparseDecimal(txtTotaleFattura.Text, 0) - TotalePagamenti
        If ImportoDaPagare > 0 Then
            txtImportoPagamento.Text = EuroOut(ImportoDaPagare, "2")
        End If
        cmdSavePagamento.Text = "Aggiungi"

    End Sub



    ''' <summary>
    ''' Collects every missing field into one message so the user sees all problems at once; returns
    ''' True only when that list is empty.
    ''' </summary>
    Private Function DatiObbligatoriIndirizzo() As Boolean
        Dim DatiObbl As String = ""
        Dim ids As Integer = 0

        ' For invoiced documents the checks switch from product and quantity to the linked
        ' customer document and the net amount.
        If IdSottoTipoFattura = TipoStatoOrdineEntity.Fatturato Then 'caso di ricosto qualifica cliente
            If CboDocCliente.Enabled Then
                ' If the grid already holds one row, an error line is added, so this case allows
                ' only one linked document.
                If dgrProdotti.Rows.Count = 1 Then
                    DatiObbl = DatiObbl & vbNewLine & " - E' possibile associare un solo documento"
                End If

                If CboDocCliente.SelectedItem Is Nothing OrElse TryCast(CboDocCliente.SelectedItem, KeyValuePairString).Key = "0" Then
                    DatiObbl = DatiObbl & vbNewLine & " - Documento Cliente"
                End If
            End If
            If tryparseDecimal(txt_Imponibile.Text, 0) = 0 Then
                DatiObbl = DatiObbl & vbNewLine & " - Importo"
            End If
        Else

            If btnCercaProdotti.Enabled Then
                'SE IL PRODOTTO NON E' STATO SELEZIONATO ALLORA PUO' ESSERE una spesa di spedizione o sconto su imponible
                If idProdottoSel = 0 Then
                    DatiObbl = DatiObbl & vbNewLine & " - Prodotto"
                End If

            End If


            ' A quantity of 0 or unparsable text is rejected.
            If tryparseDecimal(txtQta.Text, 0) = 0 Then
                DatiObbl = DatiObbl & vbNewLine & " - Quantità"
            End If
        End If

        ' IVA is required in both cases; -1 is the value ClearIndirizzo sets for no choice.
        If CboIva.SelectedValue Is Nothing OrElse CboIva.SelectedValue = -1 Then
            DatiObbl = DatiObbl & vbNewLine & " - Iva"
        End If

        If DatiObbl.Equals("") Then
            Return True
        Else
            MessageBox.Show("Inserire i seguenti dati:" & DatiObbl, projectName, MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Return False
        End If

    End Function

    ''' <summary>
    ''' A zero total needs no payment data, so the check passes at once. Otherwise a payment type
    ''' other than 0 and a nonzero amount are required.
    ''' </summary>
    Private Function DatiObbligatoriPagamento() As Boolean
        Dim DatiObbl As String = ""
        Dim TotaleFattura As Decimal = tryparseDecimal(txtTotaleFattura.Text, 0)
        If TotaleFattura = 0 Then
            Return True
        End If
        Dim ImportoPagamento As Decimal = tryparseDecimal(txtImportoPagamento.Text, 0)
        If cboTipologiaPagamento.SelectedValue Is Nothing OrElse cboTipologiaPagamento.SelectedValue = 0 Then
            DatiObbl = DatiObbl & vbNewLine & " - Tipologia Pagamento"
        End If

        If ImportoPagamento = 0 Then
            DatiObbl = DatiObbl & vbNewLine & " - Importo"
        End If

        If DatiObbl.Equals("") Then
            Return True
        Else
            MessageBox.Show("Inserire i seguenti dati:" & DatiObbl, projectName, MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Return False
        End If

    End Function

    ''' <summary>
    ''' A message needs non-blank text and one of the two direction buttons checked.
    ''' </summary>
    Private Function DatiObbligatoriConversazioni() As Boolean
        Dim DatiObbl As String = ""

        If txtTestoMess.Text.Trim() = "" Then
            DatiObbl = DatiObbl & vbNewLine & " - Testo Messaggio"
        End If
        If Not rdbInviato.Checked And Not rdbRicevuto.Checked Then
            DatiObbl = DatiObbl & vbNewLine & " - Direzione (Inviato/Ricevuto)"
        End If

        If DatiObbl.Equals("") Then
            Return True
        Else
            MessageBox.Show("Inserire i seguenti dati:" & DatiObbl, projectName, MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Return False
        End If

    End Function

    ''' <summary>
    ''' Derives the line net as price times (1 minus discount percent) times quantity, then the
    ''' gross by adding the selected IVA. Price 50.00, discount 10 and quantity 3 give a net of
    ''' 135.00 and, at 22, a gross of 164.70. With no IVA chosen the gross equals the net.
    ''' </summary>
    Private Sub CalcolaImponibileDettaglio()
        Dim ImponibileDettaglio As Decimal = tryparseDecimal(txt_Imponibile.Text, 0)

        ImponibileDettaglio = ((tryparseDecimal(txtPrezzo.Text, 0) * (1 - (tryparseDecimal(txtSconto.Text, 0) / 100))) * tryparseDecimal(txtQta.Text, 0))

        txt_Imponibile.Text = EuroOut(ImponibileDettaglio)

        Dim Aliquota As Decimal = tryparseDecimal(CboIva.SelectedValue, -1)
        If Aliquota > 0 Then
            txtLordo.Text = EuroOut((ImponibileDettaglio * (100 + Aliquota)) / 100, "2")
        Else
            txtLordo.Text = EuroOut(CDec(txt_Imponibile.Text), "2")
        End If

    End Sub

    ''' <summary>
    ''' Double-clicking opens a row for editing, except the header row, rows carrying a nonzero DDT
    ''' id, or any row while column 5 is hidden.
    ''' </summary>
    Private Sub dgrIndirizzi_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        Try
            If e.RowIndex = -1 OrElse TryParse(dgrProdotti.Rows(e.RowIndex).Cells(IndexColDDT).Value, 0) <> 0 Then Exit Sub

            If dgrProdotti.Columns(5).Visible = True Then
                fillProdotti(e.RowIndex)
            End If


        Catch ex As Exception
            mostraErrore(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Puts a customer document back into CboDocCliente after its line is deleted, skipping keys
    ''' already listed so the combo holds no duplicates.
    ''' </summary>
    Private Sub AggiungiDocClienteCancellato(key As String, value As String)
        Dim eTrovato As Boolean = False
        For i As Integer = 0 To CboDocCliente.Items.Count - 1
            If TryCast(CboDocCliente.Items(i), KeyValuePairString).Key = key Then
                eTrovato = True
                Exit For
            End If
        Next

        If Not eTrovato Then
            CboDocCliente.Items.Add(New KeyValuePairString() With {.Key = key, .Value = value})
        End If

    End Sub

    ''' <summary>
    ''' Clicking column 4 deletes the product row after confirmation; clicking column 5 loads it for
    ''' editing.
    ''' </summary>
    Private Sub dgrIndirizzi_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        Try
            If e.RowIndex = -1 Then Exit Sub
            If e.ColumnIndex = 4 Then
                ' A row whose delete icon was replaced by an image with Flags 2 cannot be deleted;
                ' the other rows show the column's icon and hold no image.
                Dim icona As Bitmap = TryCast(dgrProdotti.Rows(e.RowIndex).Cells(4).Value, Bitmap)
                If icona IsNot Nothing AndAlso icona.Flags = 2 Then
                    Exit Sub
                End If


                Dim result As DialogResult = MessageBox.Show("Sicuro di voler procedere con la cancellazione?", projectName, System.Windows.Forms.MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                If result = System.Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If

                ' Cell 0 gives the id recorded in ListaDelProdotti, and IDDettaglio holds the row
                ' type read from IndexColTipoRow.
                Dim IdProdotto As Integer = TryParse(dgrProdotti.Rows(e.RowIndex).Cells(0).Value, 0)
                Dim IDDettaglio As Integer = TryParse(dgrProdotti.Rows(e.RowIndex).Cells(IndexColTipoRow).Value, 0)
                Dim IdcolDDTproS As Integer = CInt(dgrProdotti.Rows(e.RowIndex).Cells(IndexColDDT).Value)
                Dim IdDDT As Integer = TryParse(dgrProdotti.Rows(e.RowIndex).Cells(IndexColDDT).Value, 0)

                ' Rows whose type is neither Riga nor Fatture are handled as document-linked rows.
                ' Their ids are recorded, the document is offered again in CboDocCliente under a
                ' type|DDT key when idOrdine is 0, and EliminaProdottiDDT is called with the DDT
                ' id.
                If IDDettaglio <> RigaDocTypeEntity.Riga AndAlso IDDettaglio <> RigaDocTypeEntity.Fatture Then
                    If IdProdotto > 0 Then
                        ListaDelDDT.Add(IdDDT)
                        ListaDelProdotti.Add(IdProdotto)
                    End If
                    Dim KeyCompleta As String = dgrProdotti.Rows(e.RowIndex).Cells(IndexColTipoRow).Value & "|" & dgrProdotti.Rows(e.RowIndex).Cells(IndexColDDT).Value
                    If idOrdine = 0 Then
                        AggiungiDocClienteCancellato(KeyCompleta, dgrProdotti.Rows(e.RowIndex).Cells(6).Value)
                    End If
                    EliminaProdottiDDT(CInt(dgrProdotti.Rows(e.RowIndex).Cells(IndexColDDT).Value))
                Else
                    ' Riga and Fatture rows are removed here. When the row carries a positive DDT
                    ' id, that id is first passed to ImpostoAParzialeloStatoDocumentoCliente.
                    If TryParse(IdcolDDTproS, 0) > 0 Then
                        ImpostoAParzialeloStatoDocumentoCliente(CStr(IdcolDDTproS))
                    End If
                    If IdProdotto > 0 Then
                        ListaDelProdotti.Add(IdProdotto)
                    End If
                    dgrProdotti.Rows.RemoveAt(e.RowIndex)
                    ' Removing a stock-moving line may leave none, so the causal's visibility is
                    ' recomputed.
                    ControlloSeVisualizzareCausaleScarico()
                    DisabilitaInsertDocumenti(True)
                End If

                ' Totals and the editor are reset after either kind of deletion, since the row
                ' being edited may be the one deleted.
                RefreshTotali()

                ClearIndirizzo()
            End If

            If e.ColumnIndex = 5 Then
                fillProdotti(e.RowIndex)
            End If
        Catch ex As Exception
            mostraErrore(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Shows the stock causal only while at least one row of type Riga has its stock flag set to 1;
    ''' the loop stops at the first match.
    ''' </summary>
    Private Sub ControlloSeVisualizzareCausaleScarico()
        Dim VisualizzaCausale As Boolean = False
        For index = 0 To dgrProdotti.Rows.Count - 1
            If TryParse(dgrProdotti.Rows(index).Cells(IndexColTipoRow).Value, -1) = RigaDocTypeEntity.Riga AndAlso TryParse(dgrProdotti.Rows(index).Cells(IndexColFlgMovMagazzino).Value, -1) = 1 Then
                VisualizzaCausale = True
                Exit For
            End If
        Next

        lbl_desmovmaga.Visible = VisualizzaCausale
        CboCausale.Visible = VisualizzaCausale
    End Sub

    ''' <summary>
    ''' Each of the three fields recalculates the line on every text change.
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

    ''' <summary>
    ''' Works backwards from a typed gross amount. For invoiced documents only the net is derived: a
    ''' gross of 122.00 at 22 gives 100.00.
    ''' </summary>
    Private Sub CalcolaImponibileDettaglio_DaLordo(sender As Object, e As EventArgs)

        Try
            Dim Aliquota As Decimal = tryparseDecimal(CboIva.SelectedValue, -1)
            If IdSottoTipoFattura = TipoStatoOrdineEntity.Fatturato Then
                If Aliquota > 0 Then
                    txt_Imponibile.Text = EuroOut(tryparseDecimal(txtLordo.Text, 0) / (1 + (Aliquota / 100)))
                Else
                    txt_Imponibile.Text = txtLordo.Text
                End If
            Else
                ' Quantity falls back to 1 only when the text is unparsable; no VAT chosen counts
                ' as 0. A quantity of 0 makes the price's division throw, and the error is shown.
                Dim Qta As Decimal = tryparseDecimal(txtQta.Text, 1)
                Dim Imponibile As Decimal = tryparseDecimal(txtLordo.Text, 0) / (1 + (Math.Max(Aliquota, 0) / 100))
                txt_Imponibile.Text = EuroOut(Imponibile)

                ' Unit price is recovered from the net before the discount. For example, gross 244.00
                ' at 22 with a 20% discount and quantity 2 gives net 200.00 and price 125.00.
                txtPrezzo.Text = EuroOut(Imponibile / (Qta * (1 - (tryparseDecimal(txtSconto.Text, 0) / 100))))
            End If
        Catch ex As Exception
            mostraErrore(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A change of date or numbering series regenerates the document number.
    ''' </summary>
    Private Sub dtpData_ValueChanged(sender As Object, e As EventArgs)

        GeneraNumeroDocumento()
    End Sub

    Private Sub cboNumerazione_SelectedIndexChanged(sender As Object, e As EventArgs)
        GeneraNumeroDocumento()
    End Sub

    ''' <summary>
    ''' Opens the numbering editor modally, then reloads the series and restores the previous
    ''' choice. If that series is no longer among the active ones, it is put first in a freshly
    ''' loaded list so the document keeps showing it.
    ''' </summary>
    Private Sub picgestnumerazione_Click(sender As Object, e As EventArgs)
        Dim IndexNumerazione As Integer = TryParse(cboNumerazione.SelectedValue, 0)
        Dim frmnum As New FrmNumerazioneDocumenti
        frmnum.IdTipologia = tipologia
        frmnum.ShowDialog()
        ' loading stays True while the list is rebuilt and is reset at the end.
        loading = True
        LoadNumerazione()
        SetDropDownValueNumerazioneDocumenti(cboNumerazione, IndexNumerazione)
        If IndexNumerazione > 0 Then
            If TryParse(cboNumerazione.SelectedValue, 0) = 0 Then
                Dim repoN As New RepoNumerazioneDocumenti
                Dim listanumerazioni = repoN.ListaNumerazioneDocumentiAttivi(CShort(tipologia))
                listanumerazioni.Insert(0, repoN.getNumerazioneDocumento(IndexNumerazione))
                cboNumerazione.DataSource = listanumerazioni
                repoN = Nothing
                SetDropDownValueNumerazioneDocumenti(cboNumerazione, IndexNumerazione)
            End If
        End If

        loading = False
    End Sub

    ''' <summary>
    ''' Choosing a cost copies its IVA id and amount into the cost fields, and clearing the choice
    ''' empties both. Totals are recomputed either way.
    ''' </summary>
    Private Sub CboSpese_SelectedIndexChanged(sender As Object, e As EventArgs)

        Dim IdSpesa As Integer = TryParse(CboSpese.SelectedValue, 0)
        If IdSpesa > 0 Then
            Dim rposp As New RepoSpese()
            Dim rowSpesa As Spese = rposp.getSpese(IdSpesa)
            SetDropDownValuePair(CboIvaSpese, rowSpesa.IdIva)
            txt_importoSpese.Text = EuroOut(rowSpesa.Importo, "2")
            rowSpesa = Nothing
        Else
            SetDropDownValuePair(CboIvaSpese, -1)
            txt_importoSpese.Text = ""
        End If

        RefreshTotali()
    End Sub

    Private Sub CboIvaSpese_SelectedIndexChanged(sender As Object, e As EventArgs)
        RefreshTotali()
    End Sub

    Private Sub txt_importoSpese_TextChanged(sender As Object, e As EventArgs)
        RefreshTotali()
    End Sub

    ''' <summary>
    ''' Follows the same reload pattern as picgestnumerazione_Click. After the cost editor closes, a
    ''' previously chosen cost that is no longer active is put first in the list so it stays
    ''' selected.
    ''' </summary>
    Private Sub AddSpese_Click(sender As Object, e As EventArgs)
        Dim IdSpesa As Integer = TryParse(CboSpese.SelectedValue, 0)
        Dim frm = New FrmSpese
        frm.ShowDialog()

        LoadSpese()

        SetDropDownValueSpese(CboSpese, IdSpesa)
        If IdSpesa > 0 Then
            If TryParse(CboSpese.SelectedValue, 0) = 0 Then
                Dim repoN As New RepoSpese
                Dim listaSpese = repoN.ListaSpeseAttivi
                listaSpese.Insert(0, repoN.getSpese(IdSpesa))
                CboSpese.DataSource = listaSpese
                repoN = Nothing
                SetDropDownValueSpese(CboSpese, IdSpesa)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Header double-clicks are ignored; any data row is loaded into the payment editor.
    ''' </summary>
    Private Sub dgrPagamenti_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgrPagamenti.CellDoubleClick
        Try
            If e.RowIndex = -1 Then Exit Sub

            fillPagamento(e.RowIndex)

        Catch ex As Exception
            mostraErrore(ex)
        End Try
    End Sub

End Class
