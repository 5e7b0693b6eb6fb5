' Registers a purchase invoice or supplier return (bolla di reso) from the form's header fields
' and two grids, and manages the editor that adds or changes product lines in the product grid.
' InsertFattura saves the invoice header, its product lines, any stock movements with their log
' entries, and the payments inside one database transaction. The product grid's column positions
' are fixed by InitGrigliaProdotti. cmdSaveIndirizzi_Click writes into those positions, and
' InsertFattura and refreshTotali read from them, so all three must agree. RowIndexIndirizzo is
' shared state: -1 means the editor appends a new row, and any other value is the grid row being
' edited.
Imports System.Data.Entity
Imports System.Drawing.Printing
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.SuperGrid
Imports DevComponents.DotNetBar.SuperGrid.Style
Imports DevComponents.Editors
Imports DevComponents.Editors.DateTimeAdv
Imports GestionaleSempliceDataModels
Imports GestionaleSempliceDataModels.Enumeration
Imports GestionaleSempliceDataModels.PrivateModels
Imports ZalmeLia.GridUtility
Imports GSModel
Imports GSPInterface
Imports Quartz
Imports Quartz.Core

Imports SupportUtility

Partial Public Class FatturaAcquisto
    Inherits DevComponents.DotNetBar.Office2007Form

    ''' <summary>
    ''' Saves the document in the order header, product lines, then payments and stock movements,
    ''' inside one transaction. IbStampa chooses between reloading the details afterwards and
    ''' showing a confirmation message. Any exception is rethrown to the caller after the rollback.
    ''' </summary>
    Private Sub InsertFattura(IbStampa As Boolean)
        Try

            Dim data As DateTime = dtpData.Value
            ' Each field is parsed with a fallback argument of 0 or an empty string, so a missing
            ' combo selection or a blank text box reaches the entity as that fallback.
            Dim IdFornitore As Integer = Utility.TryParse(cboProvenienzaFornitore.SelectedValue, 0)
            ' Fixed placeholder date, used below as the scadenza of every stock movement this
            ' method creates.
            Dim dataNull As DateTime = Convert.ToDateTime("01/01/1900")
            Dim Numerodifattura As String = Utility.TryParse(txtNumeroFattura.Text, "")
            Dim protocollo As Integer = Utility.TryParse(txt_protocollo.Text, 0)
            Dim note As String = Utility.TryParse(txtNote.Text, "")
            ' The totals are read back from the text boxes that refreshTotali fills, so the stored
            ' figures are exactly the ones shown on the form.
            Dim imponibile As Decimal = Utility.tryparseDecimal(txtTotaleImponibile.Text, 0)
            Dim iva As Decimal = Utility.tryparseDecimal(txtTotaleIva.Text, 0)
            Dim totale As Decimal = Utility.tryparseDecimal(txtTotaleFattura.Text, 0)
            ' A numbering value of 0 means no numbering was chosen, and it becomes Nothing for
            ' IdNumDoc in the entity below.
            Dim Numerazione As Int16 = Utility.TryParse(cboNumerazione.SelectedValue, 0)
            Dim daSaldare As Decimal = Utility.tryparseDecimal(lblDaSaldare.Text, 0)
            Dim saldato As Decimal = Utility.tryparseDecimal(lblSaldato.Text, 0)

            Dim listaNuoviPagamenti As New List(Of Pagamento)
            Using db As New GSDataModel
                ' Every write below shares this transaction, so a failure on any row leaves no
                ' partial invoice behind.
                Using transaction = db.Database.BeginTransaction()
                    Try
                        ' protocollo joins the progressive number with the numbering combo's text.
                        ' For example, protocollo 12 with combo text "A" gives "12A".
                        Dim Acquisto As New GestionaleSempliceDataModels.FatturaAcquisto With {
                         .numero = Numerodifattura,
                         .Progressivo = protocollo,
                         .data = data,
                         .imponibile = imponibile,
                         .imposte = iva,
                         .totale = totale,
                         .Tipologia = Idtipologia,
                         .idFornitore = IdFornitore,
                         .protocollo = protocollo.ToString() & cboNumerazione.Text,
                         .IdNumDoc = IIf(Numerazione = 0, Nothing, Numerazione),
                         .Note = note,
                         .id_shop = Utility.ShopdiRiferimento
                         }
                        With Acquisto
                            .ImportoDaSaldare = daSaldare
                            .ImportoSaldato = saldato
                            .IdFattRelativa = IIf(IdFatturaRelativa = Nothing, Nothing, IdFatturaRelativa)
                            ' Only returns record a delivery address. Purchase invoices leave it
                            ' unset.
                            If Idtipologia = TipoFattura.BollaReso Then
                                .IdIndirizzoSpedizione = Utility.TryParse(cboIndirizzoDestinazione.SelectedValue, 0)
                            End If
                        End With

                        db.FatturaAcquisto.Add(Acquisto)
                        ' This first save is needed to get the generated idFatturaAcquisto, which
                        ' every product line, movement and payment below refers to.
                        db.SaveChanges()
                        ' IdFattura is a form-level field. It is set here and set back to 0 in the
                        ' Catch block if anything later fails.
                        IdFattura = Acquisto.idFatturaAcquisto
                        Dim listaMovimenti As New List(Of MovimentoMagazzino)
                        Dim causale As String = ""
                        Dim TipoMovimento As Integer = -1
                        Dim segno As Boolean
                        ' Purchase invoice and supplier return differ only in segno (True loads
                        ' stock, False unloads it). Any other type keeps segno False and
                        ' TipoMovimento -1.
                        Select Case Idtipologia
                            Case TipoFattura.FatturaAcquisto
                                ' segno is Boolean, so 1 becomes True (stock in) and 0 below
                                ' becomes False (stock out).
                                segno = 1
                                TipoMovimento = 1
                            Case TipoFattura.BollaReso
                                segno = 0
                                TipoMovimento = 1
                        End Select
                        Dim LogListaMovimenti As New List(Of Log_MovimentiMagazzino)
                        ' Reads each grid row by the column positions set in InitGrigliaProdotti:
                        ' 6 is the quantity, 7 the price, 8 the VAT percentage and 11 the hidden
                        ' expense-account id.
                        For Each dr As DataGridViewRow In dgrProdotti.Rows
                            Dim Nomeproodotto = Utility.TryParse(dr.Cells(IndexNome).Value, "")
                            Dim prezzoAcquisto As String = dr.Cells(7).Value
                            Dim PrezzoImponibileAcquisto = Utility.tryparseDecimal(prezzoAcquisto, 0)
                            Dim VatValue As String = dr.Cells(8).Value
                            Dim PercIva As Decimal = Utility.tryparseDecimal(VatValue, 0)
                            Dim QtaMovimentata As String = dr.Cells(6).Value
                            Dim QtaMovimentataC As Decimal = Utility.tryparseDecimal(QtaMovimentata, 0)
                            Dim idContoSpese As Int16 = Utility.TryParse(dr.Cells(11).Value, 0)
                            Dim IdProdottoRiga As Long = Utility.TryParse(dr.Cells(IndexProdotto).Value, 0)
                            Dim Id_Product_Attribute As Integer = Utility.TryParse(dr.Cells(IndexProdottoAttributo).Value, 0)
                            Dim IdTipoRow As Int16 = Utility.TryParse(dr.Cells(IndexColTipoRow).Value, 0)
                            ' Blank quantity, price and VAT cells are stored as Nothing rather
                            ' than 0, and a product id or expense account of 0 also becomes
                            ' Nothing. A free-text row with no product therefore keeps idProdotto
                            ' empty.
                            Dim Prodotto As New ProdottoFatturaAcquisto With {
                                   .idFatturaAcquisto = IdFattura,
                                   .idProdotto = IIf(IdProdottoRiga = 0, Nothing, IdProdottoRiga),
                                   .iva = IIf(VatValue = "", Nothing, PercIva),
                                   .qta = IIf(QtaMovimentata = "", Nothing, QtaMovimentataC),
                                   .prezzo = IIf(prezzoAcquisto = "", Nothing, PrezzoImponibileAcquisto),
                               .Nome = Nomeproodotto,
                               .IdTipologiaRow = IdTipoRow,
                                   .idTipoMovimento = Nothing,
                                   .Id_Product_Attribute = Id_Product_Attribute,
                                   .IdContoSpese = IIf(idContoSpese = 0, Nothing, idContoSpese)
                          }
                            db.ProdottoFatturaAcquisto.Add(Prodotto)
                            ' Saving each line here gives Prodotto its IdFAProdotto, which the
                            ' stock movement below records as IdFAProdotto.
                            db.SaveChanges()
                            ' Only rows of the Riga type can move stock. Other row types are saved
                            ' as document lines only.
                            If IdTipoRow = RigaDocTypeEntity.Riga Then

                                '' carico Magazzino
                                Dim repoprodotto As RepoProdotti = New RepoProdotti()
                                ' Looks up the product in the repository list to read its
                                ' FlgMovMagazzino flag and its idProdotto.
                                Dim DefaultProduct As ProdottiLista = (From Fil In repoprodotto.ListaProdottiListe
                                                                       Where Fil.idProdotto = IdProdottoRiga).FirstOrDefault

                                repoprodotto = Nothing
                                ' Only products whose flag is 1 get a stock movement and a
                                ' matching log entry. Both are staged in lists and saved together
                                ' at the end.
                                If DefaultProduct.FlgMovMagazzino = 1 Then

                                    listaMovimenti.Add(New MovimentoMagazzino With {
                                        .IdFAProdotto = Prodotto.IdFAProdotto,
                                        .DesMovimento = Nomeproodotto,
                                        .idProdotto = DefaultProduct.idProdotto,
                                        .Id_Product_Attribute = Id_Product_Attribute,
                                        .idTipoMovimento = Nothing,
                                        .data = data,
                                        .qta = QtaMovimentataC,
                                        .scadenza = dataNull,
                                        .causale = causale,
                                        .segno = segno,
                                        .idFornitore = IdFornitore,
                                        .idFatturaAcquisto = IdFattura,
                                        .id_shop = Acquisto.id_shop,
                                        .prezzoAcquisto = PrezzoImponibileAcquisto
                                    })
                                    LogListaMovimenti.Add(New Log_MovimentiMagazzino With {
                                        .id_product = DefaultProduct.idProdotto,
                                        .id_product_attribute = Id_Product_Attribute,
                                        .id_shop = Acquisto.id_shop,
                                        .DataMov = DateTime.Now,
                                        .quantity = QtaMovimentataC,
                                        .segno = Utility.BoolToByte(segno, 0)
                                    })
                                End If
                            End If
                        Next
                        ' Payment grid columns: 3 is the date, 4 the amount, 6 the note, 7 the
                        ' accounted text and 8 the payment type id. Each row becomes a new
                        ' Pagamento for this invoice.
                        For Each dr As DataGridViewRow In dgrPagamenti.Rows
                            Dim id As Integer = Utility.TryParse(dr.Cells(0).Value, 0)
                            ' If the date cell cannot be parsed, the payment gets 1 January 1900.
                            Dim data1 As DateTime = Utility.TryParse(dr.Cells(3).Value, New DateTime(1900, 1, 1))
                            Dim imp As Decimal = Utility.tryparseDecimal(dr.Cells(4).Value, 0)
                            ' The accounted flag is 1 only when the cell text is exactly "Si". Any
                            ' other text, such as "No", gives 0.
                            Dim contabilizzato As Byte = IIf(dr.Cells(7).Value = "Si", 1, 0)
                            Dim Tipologia As Integer = Utility.TryParse(dr.Cells(8).Value, 0)
                            Dim note1 As String = dr.Cells(6).Value

                            Dim pagamento As New Pagamento With {
                        .idFatturaAcquisto = IdFattura,
                        .importo = imp,
                        .data = data1,
                        .idTipoPagamento = Tipologia,
                        .saldato = contabilizzato,
                        .note = note1,
                        .id_shop = Acquisto.id_shop
                        }
                            listaNuoviPagamenti.Add(pagamento)

                        Next

                        ' Payments, movements and log rows are only staged here. The single
                        ' SaveChanges below writes them, and the commit follows it.
                        db.Pagamento.AddRange(listaNuoviPagamenti)
                        db.MovimentoMagazzino.AddRange(listaMovimenti)
                        db.Log_MovimentiMagazzino.AddRange(LogListaMovimenti)

                        '' se tutto è andato a buon fine
                        db.SaveChanges()
                        transaction.Commit()

                    Catch ex As System.Exception
                        ' Resets the invoice id and undoes every save made inside the transaction,
                        ' including the header and the product lines. The exception is then passed
                        ' up.
                        IdFattura = 0
                        transaction.Rollback()
                        Throw
                    End Try
                End Using
            End Using


            ' With IbStampa set, the form reloads its detail data and empties the
            ' ListaDelPagamenti and ListaDelProdotti lists instead of showing a message.
            If IbStampa Then
                LoadDettaglioProdotti()
                LoadDettagliPagamenti()

                Me.ListaDelPagamenti.Clear()
                ListaDelProdotti.Clear()

            Else

                ' The confirmation wording depends on the document type: the invoice text for
                ' FatturaAcquisto, and the return text for any other type.
                If Idtipologia = TipoFattura.FatturaAcquisto Then
                    MessageBox.Show("Fattura registrata con successo!", projectName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                Else
                    MessageBox.Show("Bolla di reso registrata con successo!", projectName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                End If
            End If

        Catch ex As Exception
            ' Rethrows unchanged, so callers of InsertFattura see the original exception.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Resets the header fields, the product grid and the line editor, then recalculates the totals
    ''' so the total boxes show zero. Any exception raised here is swallowed.
    ''' </summary>
    Private Sub ClearForm()
        Try
            cboProvenienzaFornitore.SelectedIndex = 0
            dtpData.Value = Date.Now
            txtNumeroFattura.Text = ""
            txt_protocollo.Text = ""
            dgrProdotti.Rows.Clear()
            txtNote.Text = ""
            ClearIndirizzo()
            refreshTotali()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Clears the form and then disposes it, which closes the window.
    ''' </summary>
    Private Sub btnDocumentShow_Click(sender As Object, e As EventArgs) Handles btnDocumentShow.Click
        ClearForm()
        Dispose()
    End Sub

#Region "Pannello Dati Prodotti"

    ''' <summary>
    ''' Builds the fixed product-grid layout, and other methods index these columns by position. The
    ''' order is 0 IdFAProdotto, 1 idProdotto, 2 delete icon, 3 edit icon, 4 name, 5 expense account
    ''' text, 6 quantity, 7 price, 8 VAT, 9 taxable, 10 total, 11 IdContoSpese, 12 attribute id, 13
    ''' row type.
    ''' </summary>
    Private Sub InitGrigliaProdotti()

        dgrProdotti.Rows.Clear()
        dgrProdotti.Columns.Clear()
        dgrProdotti.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
            ' One right-aligned style is shared by every numeric column added below.
            Dim lDataGridViewCellStyle As DataGridViewCellStyle = New DataGridViewCellStyle()
            lDataGridViewCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            Dim lDataGridViewTextBoxColumn As DataGridViewTextBoxColumn
        lDataGridViewTextBoxColumn = New DataGridViewTextBoxColumn
            lDataGridViewTextBoxColumn.HeaderText = "IdFAProdotto"
            lDataGridViewTextBoxColumn.Visible = False
            dgrProdotti.Columns.Add(lDataGridViewTextBoxColumn)

        lDataGridViewTextBoxColumn = New DataGridViewTextBoxColumn
        lDataGridViewTextBoxColumn.HeaderText = "idProdotto"
            lDataGridViewTextBoxColumn.Visible = False
            dgrProdotti.Columns.Add(lDataGridViewTextBoxColumn)

            ' Image columns at positions 2 and 3 hold the delete and edit icons. The same variable
            ' is reused for the second column.
            Dim imgDeleteColumn As New DataGridViewImageColumn()
            imgDeleteColumn.Width = 20
            imgDeleteColumn.Image = My.Resources.cancella
            imgDeleteColumn.Description = "Elimina"
            dgrProdotti.Columns.Add(imgDeleteColumn)

            imgDeleteColumn = New DataGridViewImageColumn()
            imgDeleteColumn.Width = 20
            imgDeleteColumn.Image = My.Resources.edit
            imgDeleteColumn.Description = "Modifica"
            dgrProdotti.Columns.Add(imgDeleteColumn)
        lDataGridViewTextBoxColumn = New DataGridViewTextBoxColumn()
            lDataGridViewTextBoxColumn.HeaderText = "Prodotto"
            lDataGridViewTextBoxColumn.Width = 200
            dgrProdotti.Columns.Add(lDataGridViewTextBoxColumn)
            ' Wrapping, together with AutoSizeRowsMode.AllCells set above, lets long product names
            ' grow the row height.
            dgrProdotti.Columns(IndexNome).DefaultCellStyle.WrapMode = DataGridViewTriState.True

            lDataGridViewTextBoxColumn = New DataGridViewTextBoxColumn()
            lDataGridViewTextBoxColumn.HeaderText = "Conto spese"
        lDataGridViewTextBoxColumn.Width = 145
            dgrProdotti.Columns.Add(lDataGridViewTextBoxColumn)
            lDataGridViewTextBoxColumn = New DataGridViewTextBoxColumn()
            lDataGridViewTextBoxColumn.HeaderText = "Q.ta"
        lDataGridViewTextBoxColumn.DefaultCellStyle = lDataGridViewCellStyle
            lDataGridViewTextBoxColumn.Width = 50
            dgrProdotti.Columns.Add(lDataGridViewTextBoxColumn)
            lDataGridViewTextBoxColumn = New DataGridViewTextBoxColumn()
            lDataGridViewTextBoxColumn.HeaderText = "Prezzo"
        lDataGridViewTextBoxColumn.DefaultCellStyle = lDataGridViewCellStyle
            lDataGridViewTextBoxColumn.Width = 70
            dgrProdotti.Columns.Add(lDataGridViewTextBoxColumn)
            lDataGridViewTextBoxColumn = New DataGridViewTextBoxColumn()
            lDataGridViewTextBoxColumn.HeaderText = "Iva"
        lDataGridViewTextBoxColumn.DefaultCellStyle = lDataGridViewCellStyle
            lDataGridViewTextBoxColumn.Width = 80
            dgrProdotti.Columns.Add(lDataGridViewTextBoxColumn)
            lDataGridViewTextBoxColumn = New DataGridViewTextBoxColumn()
            lDataGridViewTextBoxColumn.HeaderText = "Imponibile"
        lDataGridViewTextBoxColumn.DefaultCellStyle = lDataGridViewCellStyle
            lDataGridViewTextBoxColumn.Width = 100
            dgrProdotti.Columns.Add(lDataGridViewTextBoxColumn)

            lDataGridViewTextBoxColumn = New DataGridViewTextBoxColumn()
            lDataGridViewTextBoxColumn.HeaderText = "Totale"
        lDataGridViewTextBoxColumn.DefaultCellStyle = lDataGridViewCellStyle
            lDataGridViewTextBoxColumn.Width = 100
            dgrProdotti.Columns.Add(lDataGridViewTextBoxColumn)

            ' The last three columns are hidden. They carry the ids and row type that
            ' InsertFattura and fillIndirizzo read back.
            lDataGridViewTextBoxColumn = New DataGridViewTextBoxColumn()
            lDataGridViewTextBoxColumn.HeaderText = "IdContoSpese"
            lDataGridViewTextBoxColumn.Visible = False
            dgrProdotti.Columns.Add(lDataGridViewTextBoxColumn)

            lDataGridViewTextBoxColumn = New DataGridViewTextBoxColumn()
            lDataGridViewTextBoxColumn.HeaderText = "IdProdottoAttributo"
            lDataGridViewTextBoxColumn.Visible = False
            dgrProdotti.Columns.Add(lDataGridViewTextBoxColumn)

            lDataGridViewTextBoxColumn = New DataGridViewTextBoxColumn()
            lDataGridViewTextBoxColumn.HeaderText = "IdTipoRow"
            lDataGridViewTextBoxColumn.Visible = False
            dgrProdotti.Columns.Add(lDataGridViewTextBoxColumn)

    End Sub


    ''' <summary>
    ''' Loads a grid row into the line editor for changing. Setting RowIndexIndirizzo to that row
    ''' makes the next cmdSaveIndirizzi_Click overwrite it instead of adding a new row.
    ''' </summary>
    Private Sub fillIndirizzo(rowindex As Integer)
        Try
            Dim Row = dgrProdotti.Rows(rowindex)
            idProdottoSel = Utilities.TryParse(Row.Cells(IndexProdotto).Value, 0)
            idProdottoAttributoSel = Utilities.TryParse(Row.Cells(IndexProdottoAttributo).Value, 0)
            ' Row type "1" is a product line, and cmdSaveIndirizzi_Click writes it for
            ' non-free-text rows. Any other value is loaded as free text.
            If Row.Cells(IndexColTipoRow).Value = "1" Then
                txt_prodotto.Text = Row.Cells(4).Value
                chk_testolibero.Checked = False

                ' Restores the VAT combo from column 8 only for product rows. Free-text rows leave
                ' the combo as it was.
                SetDropDownValuePair(cboIva, Utility.tryparseDecimal(Row.Cells(8).Value, 0))
            Else
                chk_testolibero.Checked = True
                txt_testoLibero.Text = Row.Cells(4).Value
            End If
            ' Disabling the free-text toggle and the product search stops the row type and the
            ' product from changing while an existing row is edited.
            chk_testolibero.Enabled = False
            btnCercaProdotti.Enabled = False
            txtQta.Text = Row.Cells(6).Value
            txtPrezzo.Text = Row.Cells(7).Value
            txt_Imponibile.Text = Row.Cells(9).Value
            txtLordo.Text = Row.Cells(10).Value
            Utility.SetDropDownValuePair(CboContoSpese, Row.Cells(11).Value)
            Row = Nothing
            RowIndexIndirizzo = rowindex
            cmdSaveIndirizzi.Text = "Modifica"
        Catch ex As Exception
            mostraErrore(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sums columns 9 (taxable) and 10 (gross) across all rows, and works out VAT per row as
    ''' taxable × rate / 100. The invoice total shown is taxable plus that VAT, not the sum of
    ''' column 10.
    ''' </summary>
    Private Sub refreshTotali()
        Try
            Dim Totale As Decimal
            Dim imponibile As Decimal
            Dim Iva As Decimal
            For Each dr As DataGridViewRow In dgrProdotti.Rows
                imponibile += Utility.tryparseDecimal(dr.Cells(9).Value, 0)
                Totale += Utility.tryparseDecimal(dr.Cells(10).Value, 0)
                ' For example, a row with taxable 30 and VAT 22 adds 30 × 22 / 100 = 6.60 to the
                ' VAT total.
                Iva += (Utility.tryparseDecimal(dr.Cells(9).Value, 0) * Utility.tryparseDecimal(dr.Cells(8).Value, 0)) / 100
            Next
            txtTotaleImponibile.Text = EuroOut(imponibile, "2")
            txtTotaleIva.Text = EuroOut(Iva, "2")
            txtTotaleFattura.Text = EuroOut(imponibile + Iva, "2")
            ' Payment balances are refreshed after the totals so they use the new invoice total.
            RefreshSaldipagamento()
        Catch ex As Exception
            mostraErrore(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Writes the editor's values into a new row, or into the row being edited, after the mandatory
    ''' checks. It then resets the editor and recalculates the totals.
    ''' </summary>
    Private Sub cmdSaveIndirizzi_Click(sender As Object, e As EventArgs) Handles cmdSaveIndirizzi.Click
        Try
            If Not DatiObbligatoriIndirizzo() Then
                Exit Sub
            End If
            Dim Row As New DataGridViewRow()
            ' RowIndexIndirizzo -1 means a new detached row is built with the grid's cell layout.
            ' Otherwise the existing grid row is changed in place.
            If RowIndexIndirizzo = -1 Then
                Row.CreateCells(dgrProdotti)
            Else
                Row = dgrProdotti.Rows(RowIndexIndirizzo)
            End If
            Dim i As Integer = 1

            Row.Cells(IndexProdotto).Value = idProdottoSel
            Row.Cells(IndexProdottoAttributo).Value = idProdottoAttributoSel
            ' i starts at 1 and becomes 4, the name column. Each later step moves it to the next
            ' column: 5 account text, 6 quantity, 7 price, 8 VAT, 9 taxable, 10 gross, 11 account
            ' id.
            i = i + 3
            If chk_testolibero.Checked Then
                Row.Cells(i).Value = Utility.TryParse(txt_testoLibero.Text, "")
                ' Free-text rows get row type "5" and product rows get "1". fillIndirizzo and
                ' InsertFattura rely on these values.
                Row.Cells(IndexColTipoRow).Value = "5"
            Else
                Row.Cells(i).Value = txt_prodotto.Text
                Row.Cells(IndexColTipoRow).Value = "1"
            End If
            i = i + 1
            ' The account name is written only when an account with a key above 0 is selected.
            ' Otherwise column 5 keeps its previous value.
            If Utility.TryParse(CboContoSpese.SelectedValue, 0) > 0 Then
                Row.Cells(i).Value = CboContoSpese.Text
            End If
            i = i + 1
            Row.Cells(i).Value = txtQta.Text
            i = i + 1
            Row.Cells(i).Value = txtPrezzo.Text
            ' A missing VAT selection parses as -1 and leaves column 8 empty. InsertFattura then
            ' stores the line's iva as Nothing.
            Dim VatValue As Decimal = Utility.tryparseDecimal(cboIva.SelectedValue, -1)
            i = i + 1
            If VatValue > -1 Then
                Row.Cells(i).Value = VatValue
            Else
                Row.Cells(i).Value = ""
            End If
            i = i + 1
            Row.Cells(i).Value = txt_Imponibile.Text
            i = i + 1
            Row.Cells(i).Value = txtLordo.Text
            i = i + 1
            Row.Cells(i).Value = Utility.TryParse(CboContoSpese.SelectedValue, 0)

            ' Only a newly built row is added. An edited row already belongs to the grid.
            If RowIndexIndirizzo = -1 Then
                dgrProdotti.Rows.Add(Row)
            End If
            ClearIndirizzo()
            refreshTotali()
        Catch ex As Exception
            mostraErrore(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the line editor to "add" mode. RowIndexIndirizzo becomes -1, the ids go to 0, and
    ''' the button caption reads "Aggiungi" again.
    ''' </summary>
    Private Sub ClearIndirizzo()
        btnCercaProdotti.Enabled = True
        chk_testolibero.Checked = False
        chk_testolibero.Enabled = True
        txt_testoLibero.Text = ""
        RowIndexIndirizzo = -1
        txt_prodotto.Text = ""
        txtQta.Text = ""
        txtPrezzo.Text = ""
        txt_Imponibile.Text = ""
        txtLordo.Text = ""
        idProdottoAttributoSel = 0
        idProdottoSel = 0
        ' -1 is used as the "no VAT selected" key. DatiObbligatoriIndirizzo rejects it.
        SetDropDownValuePair(cboIva, Decimal.Parse("-1"))
        Utility.SetDropDownValuePair(CboContoSpese, 0L)
        cmdSaveIndirizzi.Text = "Aggiungi"

    End Sub


    ''' <summary>
    ''' Builds a list of missing fields and shows them in one message. It returns False if anything
    ''' is missing.
    ''' </summary>
    Private Function DatiObbligatoriIndirizzo() As Boolean
        Dim Mancanze As String = ""
        Dim Obbligatori As Integer = 0

        ' Free-text rows skip every check. Product rows need a selected product, a quantity that
        ' is not 0 and a VAT selection other than -1.
        If chk_testolibero.Checked = False Then
            If idProdottoSel = 0 Then
                Mancanze += vbCrLf & " - " & "Prodotto"
            End If
            If Utility.tryparseDecimal(txtQta.Text, 0) = 0 Then
                Mancanze += vbCrLf & " - " & "Quantità"
            End If
            If cboIva.SelectedValue Is Nothing OrElse cboIva.SelectedValue = -1 Then
                Mancanze += vbCrLf & " - " & "Iva"
            End If
        End If

        If Not Mancanze.Equals("") Then
            MessageBox.Show("Inserire i seguenti dati:" + Mancanze, projectName, MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Return False
        End If

        Return True
    End Function

#End Region

#Region "Caricamento Combo"

    ''' <summary>
    ''' The combo loaders below bind key/value lists from their repositories: Value is the shown
    ''' text and Key is the SelectedValue.
    ''' </summary>
    Sub LoadContoSpese()
        CboContoSpese.DisplayMember = "Value"
        CboContoSpese.ValueMember = "Key"
        Dim repoContoSpese As RepoContoSpese = New RepoContoSpese()
        CboContoSpese.DataSource = repoContoSpese.ListaContoSpese
        repoContoSpese = Nothing
    End Sub

    Sub LoadPagamenti()

        cboTipologiaPagamento.DisplayMember = "Value"
        cboTipologiaPagamento.ValueMember = "Key"
            Dim repoTipoPagamento As RepoTipoPagamento = New RepoTipoPagamento()
        cboTipologiaPagamento.DataSource = repoTipoPagamento.ListaTipoPagamento

        ' When the repository has a default payment type, it is preselected.
        Dim Predefinito As KeyValuePair = repoTipoPagamento.Predefinito
        If Predefinito IsNot Nothing Then
            SetDropDownValuePair(cboTipologiaPagamento, Predefinito.Key)
        End If
        repoTipoPagamento = Nothing
    End Sub

    Sub LoadFornitori()

        cboProvenienzaFornitore.DisplayMember = "Value"
        cboProvenienzaFornitore.ValueMember = "Key"
        Dim repoprovenienza As RepoFornitori = New RepoFornitori()
        cboProvenienzaFornitore.DataSource = repoprovenienza.ListaFornitori
        repoprovenienza = Nothing

    End Sub

    Sub LoadIva()
        Try
            cboIva.DisplayMember = "Value"
            cboIva.ValueMember = "Key"
            Dim repoIva As RepoIva = New RepoIva()
            cboIva.DataSource = repoIva.ListaIva
            repoIva = Nothing
        Catch ex As Exception
            Throw
        End Try

    End Sub

#End Region

#Region "Ricalcoli Economici"
    ''' <summary>
    ''' Recalculates the line's taxable amount and gross amount whenever the price text changes.
    ''' </summary>
    Private Sub txtPrezzo_TextChanged(sender As Object, e As EventArgs)
        CalcolaImponibileDettaglio()
    End Sub

    ''' <summary>
    ''' An empty price clears only the taxable box and leaves the gross box unchanged.
    ''' </summary>
    Private Sub CalcolaImponibileDettaglio()
        If txtPrezzo.Text.Trim = "" Then
            txt_Imponibile.Text = ""
        Else

            ' Taxable is price × quantity, and an unparsable value counts as 0. For example, price
            ' 10 and quantity 3 give 30, which is formatted with 4 decimals.
            Dim vImponibile As Decimal = Utility.tryparseDecimal(txtPrezzo.Text, 0) * Utility.tryparseDecimal(txtQta.Text, 0)
            txt_Imponibile.Text = EuroOut(vImponibile, 4)
            Dim vatIva = Utility.tryparseDecimal(cboIva.SelectedValue, -1)
            ' The gross amount adds VAT only for a rate above 0. For example, 30 at 22 gives 30 ×
            ' 122 / 100 = 36.60. A rate of 0 or no selection (-1) leaves the gross equal to the
            ' taxable amount.
            If vatIva > 0 Then
                txtLordo.Text = EuroOut((vImponibile * (100 + vatIva)) / 100, "2")
            Else
                txtLordo.Text = EuroOut(vImponibile, "2")
            End If

        End If
    End Sub

#End Region

End Class
