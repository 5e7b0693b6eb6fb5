' Loads, lays out and edits the rows of the invoice form's product and payment grids.
' InitGrigliaProdotti and InitGrigliaPagamenti build the column layouts. LoadDettagliFattura needs
' that layout first: it exits when the product grid has no columns and writes cells by fixed
' position. It reads the detail lines from the dbo.Sel_DettaglioFatture stored procedure, derives
' discount, taxable and gross amounts where the database leaves them null, and adds one grid row
' per line. fillProdotti and fillPagamento read the same cell positions back to populate the
' editing controls, store the edited row index and caption the save button Modifica.
Imports System.ComponentModel
Imports GestionaleSempliceDataModels
Imports GestionaleSempliceDataModels.Attributes
Imports GestionaleSempliceDataModels.PrivateModels
Imports GestionaleSempliceDataModels.Entity
Imports GestionaleSempliceDataModels.Business
Imports GestionaleSempliceDataModels.Migrations
Imports GSPrestaShop.Extension
Imports GSPrestaShop.CBLL

Partial Public Class Fattura
    Inherits DevComponents.DotNetBar.Office2007Form

    ''' <summary>
    ''' Rebuilds the product grid rows from the stored detail lines of the current document, writing
    ''' each value by cell index into the layout made by InitGrigliaProdotti.
    ''' </summary>
    Private Sub LoadDettagliFattura()
        ' Without columns CreateCells would give rows with no cells, so the load is skipped until
        ' the grid has been initialised.
        If dgrProdotti.Columns.Count = 0 Then
            Exit Sub
        End If

        ' Clearing first keeps a reload from appending copies of lines already shown.
        dgrProdotti.Rows.Clear()

        Dim dsOrdini As New DataSet
        ' idOrdine is passed as @idFattura. Fill opens the shared session connection if it is
        ' closed and closes it again afterwards.
        Dim da As New SqlClient.SqlDataAdapter("dbo.Sel_DettaglioFatture", CurrentSession.DbConnection)
        da.SelectCommand.CommandType = CommandType.StoredProcedure
        da.SelectCommand.Parameters.AddWithValue("@idFattura", idOrdine)
        da.Fill(dsOrdini)


        ' An empty result leaves the grid cleared, but the sub-type check after the loop still
        ' runs.
        If Not dsOrdini Is Nothing AndAlso dsOrdini.Tables.Count > 0 AndAlso dsOrdini.Tables(0).Rows.Count <> 0 Then
            For Each row As DataRow In dsOrdini.Tables(0).Rows
                Dim dgrRow As New DataGridViewRow
                Dim indexCella As Integer = 0
                ' CreateCells gives the row one cell per grid column, of the matching type, so the
                ' image columns get image cells.
                dgrRow.CreateCells(Me.dgrProdotti)


                ' Every numeric field falls back to 0 when null or unparsable, so a missing
                ' quantity or price gives zero amounts rather than an error.
                Dim tipoRow As Integer = Utility.TryParse(row("IdTipologiaRow"), 0)
                Dim prezzo As Decimal = Utility.tryparseDecimal(row("prezzo"), 0)
                Dim sconto As Decimal = Utility.tryparseDecimal(row("sconto"), 0)
                Dim ImportoSconto As Decimal = Utility.tryparseDecimal(row("ImportoSconto"), 0)
                Dim tipoSconto As String
                Dim valoreSconto As Decimal
                ' A percentage discount wins over the flat amount whenever sconto is above zero.
                ' The percentage is taken of the price times the quantity. For example, prezzo 50,
                ' qta 3 and sconto 10 give valoreSconto 15, so the imponibile is 50 * 3 - 15 = 135.
                If sconto > 0 Then
                    tipoSconto = "%"
                    valoreSconto = prezzo * Utility.tryparseDecimal(row("qta"), 0) * sconto / 100
                Else
                    tipoSconto = "€"
                    valoreSconto = ImportoSconto
                End If


                Dim iva As Decimal = Utility.tryparseDecimal(row("iva"), 0)
                Dim qta As Decimal = Utility.tryparseDecimal(row("qta"), 0)
                Dim IdDDT As Long = Utility.TryParse(row("IdDDT"), 0)

                If (Duplica AndAlso tipoRow <> RigaDocTypeEntity.Riga) Then Continue For 'Se deve duplicare il documento, sono interessato a tutte le righe di tipo riga prodotto/documento
                If (Duplica AndAlso tipoRow = RigaDocTypeEntity.Riga) Then  'Se deve duplicare il documento, azzero le informazioni relative all' ordine orginario
                    IdDDT = 0
                End If


                ' Cells 0 and 1 hold the line and product ids in hidden columns, and cell 2
                ' (lotto) is left blank.
                dgrRow.Cells(indexCella).Value = Utility.TryParse(row("IdProdOrdine"), 0) 'idOrdineRiga

                indexCella += 1
                dgrRow.Cells(indexCella).Value = Utility.TryParse(row("idProdotto"), 0) 'idProdotto

                indexCella += 1
                dgrRow.Cells(indexCella).Value = ""

                ' Cells 4 and 5 are the delete and edit image columns, and a transparent bitmap
                ' hides the button. Under the Spedito sub-type, each non-comment line loses only
                ' its delete image. In every other case, a line with ExistsCollegato equal to 1
                ' loses both images, and any other line keeps the column's icons.
                If IdSottoTipoFattura = TipoStatoOrdineEntity.Spedito AndAlso Not tipoRow = RigaDocTypeEntity.RigaCommento Then
                    dgrRow.Cells(4).Value = New System.Drawing.Bitmap(My.Resources.trasparente22)
                Else
                    If Utility.TryParse(row("ExistsCollegato"), 0) = 1 Then
                        dgrRow.Cells(4).Value = New System.Drawing.Bitmap(My.Resources.trasparente22)
                        dgrRow.Cells(5).Value = New System.Drawing.Bitmap(My.Resources.trasparente22)
                    End If

                End If

                ' indexCella reaches 3 (scadenza, blank) and then jumps by 3 to the description
                ' column 6, past the two image cells handled above.
                indexCella += 1
                dgrRow.Cells(indexCella).Value = ""


                indexCella += 3
                dgrRow.Cells(indexCella).Value = Utility.TryParse(row("nome"), "")
                ' Document lines blank quantity and price and leave the discount cell unset,
                ' showing only IVA, taxable and gross amounts.
                If tipoRow = RigaDocTypeEntity.Fatture Then
                    indexCella += 1
                    dgrRow.Cells(indexCella).Value = ""
                    indexCella += 1
                    dgrRow.Cells(indexCella).Value = ""
                    ' A stored Imponibile wins. When it is null, the taxable amount is derived as
                    ' prezzo * qta - valoreSconto at four decimals.
                    If row("Imponibile") Is DBNull.Value Then
                        dgrRow.Cells(11).Value = Utility.EuroOut((prezzo * qta) - valoreSconto, 4) 'Imponibile
                    Else
                        dgrRow.Cells(11).Value = Utility.EuroOut(Utility.tryparseDecimal(row("Imponibile"), 0), "2")
                    End If
                    ' IVA goes into cell 10 before the gross is derived, because that step reads
                    ' cells 11 and 10 back from the row rather than the local variables.
                    dgrRow.Cells(10).Value = iva
                    If row("Lordo") Is DBNull.Value Then
                        ' Gross is imponibile * (100 + iva) / 100. For example, 135 at 22 gives
                        ' 135 * 122 / 100 = 164.7 before EuroOut formats it.
                        dgrRow.Cells(12).Value = Utility.EuroOut((Utility.tryparseDecimal(dgrRow.Cells(11).Value, 0) * (100 + Utility.tryparseDecimal(dgrRow.Cells(10).Value, 0))) / 100, "2") 'Lordo
                    Else
                        dgrRow.Cells(12).Value = Utility.EuroOut(Utility.tryparseDecimal(row("Lordo"), 0), "2") 'Lordo

                    End If


                Else

                    ' A null qta or prezzo in the database shows as an empty cell rather than
                    ' zero, even though the local values default to 0.
                    indexCella += 1
                    dgrRow.Cells(indexCella).Value = IIf(row("qta") Is DBNull.Value, "", qta)
                    indexCella += 1
                    dgrRow.Cells(indexCella).Value = IIf(row("prezzo") Is DBNull.Value, "", Utility.EuroOut(prezzo, 4))
                    ' The discount cell shows the percentage when sconto is above zero and the
                    ' flat ImportoSconto otherwise. The TipoSconto cell written below records
                    ' which one, so fillProdotti can restore the matching option.
                    dgrRow.Cells(9).Value = IIf(sconto > 0, Utility.EuroOut(sconto, "2"), Utility.EuroOut(ImportoSconto, 4))
                    If row("Imponibile") Is DBNull.Value Then
                        ' As for document lines, a null Imponibile is derived from price, quantity
                        ' and discount, but a null price leaves the cell empty.
                        dgrRow.Cells(11).Value = IIf(row("prezzo") Is DBNull.Value, "", Utility.EuroOut((prezzo * qta) - valoreSconto, 4))
                    Else
                        dgrRow.Cells(11).Value = Utility.EuroOut(Utility.tryparseDecimal(row("Imponibile"), 0), 4)

                    End If


                    dgrRow.Cells(10).Value = IIf(row("iva") Is DBNull.Value, "", iva)
                    If row("Lordo") Is DBNull.Value Then
                        ' A null price leaves the gross empty as well. Otherwise the same formula
                        ' reads the taxable and IVA already placed in cells 11 and 10.
                        dgrRow.Cells(12).Value = IIf(row("prezzo") Is DBNull.Value, "", Utility.EuroOut((Utility.tryparseDecimal(dgrRow.Cells(11).Value, 0) * (100 + Utility.tryparseDecimal(dgrRow.Cells(10).Value, 0))) / 100, "2"))
                    Else
                        dgrRow.Cells(12).Value = IIf(row("Lordo") Is DBNull.Value, "", Utility.EuroOut(Utility.tryparseDecimal(row("Lordo"), 0), "2"))

                    End If

                End If


                ' Free-text lines stand out with a teal background and white text.
                If tipoRow = RigaDocTypeEntity.TestoLibero Then
                    dgrRow.DefaultCellStyle.BackColor = Color.FromArgb(67, 188, 176)
                    dgrRow.DefaultCellStyle.ForeColor = Color.White
                End If


                ' The hidden trailing cells are addressed through the Index fields.
                ' FlgMovMagazzino defaults to -1 rather than 0 when missing, and TipoSconto stores
                ' the "%" or "€" chosen above.
                dgrRow.Cells(IndexColFlgMovMagazzino).Value = Utility.TryParse(row("FlgMovMagazzino"), -1)
                dgrRow.Cells(IndexColTipoRow).Value = tipoRow
                dgrRow.Cells(IndexColDDT).Value = IdDDT
                dgrRow.Cells(IndexOrdineOriginarioFAcconto).Value = Utility.TryParse(row("IdFatturaDacconto"), 0)
                dgrRow.Cells(IndexSiglaMisura).Value = Utility.TryParse(row("SiglaMisura"), "")
                dgrRow.Cells(IndexRiferimento).Value = Utility.TryParse(row("riferimento"), "")
                dgrRow.Cells(IndexProdottoAttributo).Value = Utility.TryParse(row("Id_Product_Attribute"), 0)
                dgrRow.Cells(IndexTipoSconto).Value = tipoSconto
                dgrProdotti.Rows.Add(dgrRow)
            Next

        End If

        ' For any sub-type other than Fatturato, DisabilitaInsertProdotti and
        ' DisabilitaInsertDocumenti are both called with True, whether or not lines were loaded.
        If IdSottoTipoFattura <> TipoStatoOrdineEntity.Fatturato Then

            DisabilitaInsertProdotti(True)
            DisabilitaInsertDocumenti(True)
        End If

        ' Drops the selection the grid sets by default once rows have been added.
        dgrProdotti.ClearSelection()

    End Sub

    ''' <summary>
    ''' Builds the 23 product columns from scratch. Their order fixes the cell positions used by
    ''' LoadDettagliFattura and fillProdotti: 0 IdProdOrdine, 1 idProdotto, 4 delete, 5 edit, 6
    ''' description, 7 quantity, 8 price, 9 discount, 10 IVA, 11 taxable and 12 total.
    ''' </summary>
    Private Sub InitGrigliaProdotti()
        dgrProdotti.Rows.Clear()
        dgrProdotti.Columns.Clear()
        ' One right-aligned style object is shared by all the numeric columns.
        Dim align As New DataGridViewCellStyle()
        align.Alignment = DataGridViewContentAlignment.MiddleRight
        Dim column1 As DataGridViewTextBoxColumn
        column1 = New DataGridViewTextBoxColumn
        column1.HeaderText = "IdProdOrdine"
        column1.Visible = False
        dgrProdotti.Columns.Add(column1)

        column1 = New DataGridViewTextBoxColumn
        column1.HeaderText = "idProdotto"
        column1.Visible = False
        dgrProdotti.Columns.Add(column1)

        column1 = New DataGridViewTextBoxColumn
        column1.HeaderText = "lotto"
        column1.Visible = False
        dgrProdotti.Columns.Add(column1)

        column1 = New DataGridViewTextBoxColumn
        column1.HeaderText = "scadenza"
        column1.Visible = False
        dgrProdotti.Columns.Add(column1)

        ' The delete and edit icon columns sit at positions 4 and 5, where LoadDettagliFattura can
        ' replace the icon with a transparent image.
        Dim btn As New DataGridViewImageColumn

        btn.Width = 20
        btn.Image = My.Resources.cancella
        btn.Description = "Elimina"
        dgrProdotti.Columns.Add(btn)

        btn = New DataGridViewImageColumn

        btn.Width = 20
        btn.Image = My.Resources.edit
        btn.Description = "Modifica"
        dgrProdotti.Columns.Add(btn)

        column1 = New DataGridViewTextBoxColumn
        ' Under the Fatturato sub-type, the description column is headed Documento and widened to
        ' 430, and quantity, price and discount are hidden. Otherwise it is headed Prodotto and
        ' 230 wide.
        If IdSottoTipoFattura = TipoStatoOrdineEntity.Fatturato Then
            column1.HeaderText = "Documento"
            column1.Width = 430
        Else
            column1.HeaderText = "Prodotto"
            column1.Width = 230
        End If

        dgrProdotti.Columns.Add(column1)
        ' Column 6 wraps its text, and AllCells row sizing lets each row grow to show the whole
        ' wrapped description.
        dgrProdotti.Columns(6).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        dgrProdotti.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells


        column1 = New DataGridViewTextBoxColumn
        column1.HeaderText = "Q.ta"
        column1.DefaultCellStyle = align
        column1.Visible = IdSottoTipoFattura <> TipoStatoOrdineEntity.Fatturato
        column1.Width = 50
        dgrProdotti.Columns.Add(column1)

        column1 = New DataGridViewTextBoxColumn
        column1.HeaderText = "Prezzo"
        column1.Visible = IdSottoTipoFattura <> TipoStatoOrdineEntity.Fatturato
        column1.DefaultCellStyle = align
        column1.Width = 90
        dgrProdotti.Columns.Add(column1)

        column1 = New DataGridViewTextBoxColumn
        column1.HeaderText = "Sconto"
        column1.Visible = IdSottoTipoFattura <> TipoStatoOrdineEntity.Fatturato
        column1.DefaultCellStyle = align
        column1.Width = 80
        dgrProdotti.Columns.Add(column1)

        column1 = New DataGridViewTextBoxColumn
        ' IVA, taxable and total stay visible under every sub-type, since document lines fill only
        ' those.
        column1.HeaderText = "Iva"
        column1.DefaultCellStyle = align

        column1.Width = 80
        dgrProdotti.Columns.Add(column1)

        column1 = New DataGridViewTextBoxColumn
        column1.HeaderText = "Imponibile"
        column1.DefaultCellStyle = align
        column1.Width = 120
        dgrProdotti.Columns.Add(column1)

        column1 = New DataGridViewTextBoxColumn
        column1.HeaderText = "Totale"
        column1.DefaultCellStyle = align
        column1.Width = 120
        dgrProdotti.Columns.Add(column1)


        ' The columns from here on, positions 13 to 22, are hidden and carry the ids and codes
        ' that LoadDettagliFattura writes and fillProdotti reads.
        column1 = New DataGridViewTextBoxColumn
        column1.HeaderText = "tipologia"
        column1.Visible = False
        dgrProdotti.Columns.Add(column1)

        column1 = New DataGridViewTextBoxColumn
        column1.HeaderText = "IdDocTrasporto"
        column1.Visible = False
        dgrProdotti.Columns.Add(column1)

        column1 = New DataGridViewTextBoxColumn
        column1.HeaderText = "IdTipoRiga"
        column1.Visible = False
        dgrProdotti.Columns.Add(column1)


        column1 = New DataGridViewTextBoxColumn
        column1.HeaderText = "IdStatoOrdineCollegato"
        column1.Visible = False
        dgrProdotti.Columns.Add(column1)

        column1 = New DataGridViewTextBoxColumn
        column1.HeaderText = "IdOrdineOriginario"
        column1.Visible = False
        dgrProdotti.Columns.Add(column1)

        column1 = New DataGridViewTextBoxColumn
        column1.HeaderText = "IdProdOrdineAttuale"
        column1.Visible = False
        dgrProdotti.Columns.Add(column1)


        column1 = New DataGridViewTextBoxColumn
        column1.HeaderText = "SiglaMisura"
        column1.Visible = False
        dgrProdotti.Columns.Add(column1)

        column1 = New DataGridViewTextBoxColumn
        column1.HeaderText = "Riferimento"
        column1.Visible = False
        dgrProdotti.Columns.Add(column1)

        column1 = New DataGridViewTextBoxColumn
        column1.HeaderText = "IdProdottoAttributo"
        column1.Visible = False
        dgrProdotti.Columns.Add(column1)

        column1 = New DataGridViewTextBoxColumn
        column1.HeaderText = "TipoSconto"
        column1.Visible = False
        dgrProdotti.Columns.Add(column1)

    End Sub

    ''' <summary>
    ''' Builds the nine payment columns. fillPagamento reads positions 3 (due date), 4 (amount), 6
    ''' (notes), 7 (settled) and 8 (payment type id), so this order must stay in step with it.
    ''' </summary>
    Private Sub InitGrigliaPagamenti()

        dgrPagamenti.Rows.Clear()
        dgrPagamenti.Columns.Clear()
        Dim align As New DataGridViewCellStyle()
        align.Alignment = DataGridViewContentAlignment.MiddleRight
        Dim column1 As DataGridViewTextBoxColumn
        column1 = New DataGridViewTextBoxColumn
        column1.HeaderText = "idPagamento"
        column1.Visible = False
        dgrPagamenti.Columns.Add(column1)

        Dim btn As New DataGridViewImageColumn

        btn.Width = 20
        btn.Image = My.Resources.cancella
        btn.Description = "Elimina"
        dgrPagamenti.Columns.Add(btn)

        btn = New DataGridViewImageColumn

        btn.Width = 20
        btn.Image = My.Resources.edit
        btn.Description = "Modifica"
        dgrPagamenti.Columns.Add(btn)

        column1 = New DataGridViewTextBoxColumn
        column1.HeaderText = "Scadenza"
        dgrPagamenti.Columns.Add(column1)
        column1.Width = 100

        column1 = New DataGridViewTextBoxColumn
        column1.HeaderText = "Importo"
        column1.DefaultCellStyle = align
        column1.Width = 100
        dgrPagamenti.Columns.Add(column1)

        column1 = New DataGridViewTextBoxColumn
        column1.HeaderText = "Modalità"
        column1.Width = 240
        dgrPagamenti.Columns.Add(column1)

        column1 = New DataGridViewTextBoxColumn
        column1.HeaderText = "Note"
        column1.Width = 160
        dgrPagamenti.Columns.Add(column1)

        ' The settled column is hidden when the document type is FatturaDiTrasporto.
        column1 = New DataGridViewTextBoxColumn
        column1.HeaderText = "Saldato"
        column1.DefaultCellStyle = align
        column1.Visible = tipologia <> TipoDocEntity.FatturaDiTrasporto
        column1.Width = 60
        dgrPagamenti.Columns.Add(column1)

        ' The payment type id is kept hidden, and fillPagamento selects the combo from it rather
        ' than from the visible Modalità text.
        column1 = New DataGridViewTextBoxColumn
        column1.HeaderText = "IdTipoPagamento"
        column1.DefaultCellStyle = align
        column1.Visible = False
        dgrPagamenti.Columns.Add(column1)

    End Sub

    ''' <summary>
    ''' Copies one product grid row into the editing controls, choosing the layout by the row's line
    ''' type, then stores the index in RowIndexIndirizzo and captions the save button Modifica. Any
    ''' exception, such as a bad index or a null cell, is shown through Utility.mostraErrore and can
    ''' leave the form partly filled.
    ''' </summary>
    Private Sub fillProdotti(ByVal rowindex As Integer)
        Try


            ' An empty or unparsable line type is treated as Riga.
            Dim IdTipoRiga As RigaDocTypeEntity = Utility.TryParse(dgrProdotti.Rows(rowindex).Cells(IndexColTipoRow).Value, RigaDocTypeEntity.Riga)

            Select Case IdTipoRiga
                Case RigaDocTypeEntity.TestoLibero
                    ' The free-text box is checked and locked and product search is disabled, so
                    ' an existing line cannot change kind while it is being edited.
                    chk_testolibero.Checked = True
                    chk_testolibero.Enabled = False
                    txt_testoLibero.Text = dgrProdotti.Rows(rowindex).Cells(6).Value
                    btnCercaProdotti.Enabled = False
                    txtQta.Text = dgrProdotti.Rows(rowindex).Cells(7).Value
                    txtPrezzo.Text = dgrProdotti.Rows(rowindex).Cells(8).Value
                    txtSconto.Text = dgrProdotti.Rows(rowindex).Cells(9).Value
                    ' The discount option follows the TipoSconto cell: "€" selects the flat
                    ' amount, and anything else, including "%" or empty, selects the percentage.
                    If dgrProdotti.Rows(rowindex).Cells(IndexTipoSconto).Value = "€" Then
                        opt_ScontoImporto.Checked = True
                    Else
                        opt_ScontoPercentuale.Checked = True
                    End If

                    ' IVA defaults to -1 here when the cell is not a number, unlike the 0 used for
                    ' subtotal and document lines.
                    Utility.SetDropDownValuePair(CboIva, Utility.tryparseDecimal(dgrProdotti.Rows(rowindex).Cells(10).Value, -1))

                    txtLordo.Text = dgrProdotti.Rows(rowindex).Cells(12).Value
                    ' The taxable amount is recalculated from the controls just filled rather than
                    ' copied from cell 11.
                    CalcolaImponibileDettaglio()
                Case RigaDocTypeEntity.Riga
                    ' Se il testo dettaglio è nullo e il lordo NON è nullo (valorizzo solo la riga Subtotale)
                    If dgrProdotti.Rows(rowindex).Cells(7).Value.ToString = "" AndAlso Not (dgrProdotti.Rows(rowindex).Cells(12).Value = "") Then
                        lblDesGruppi.Visible = False 'e esiste già il doc di trasporto
                        CboGruppi.Visible = False
                        AddGruppi.Visible = False
                        txt_prodotto.Visible = False
                        chk_testolibero.Visible = False
                        btnCercaProdotti.Visible = False
                        txtQta.Visible = False
                        txtPrezzo.Visible = False
                        txtSconto.Visible = False
                        ' Only Lordo stays editable, highlighted in yellow, and the document label
                        ' and combo move up into the space left by the hidden product controls.
                        txtLordo.ReadOnly = False
                        txtLordo.BackColor = Color.Yellow
                        lbl_DocCliente.Location = New Point(8, 50)
                        CboDocCliente.Location = New Point(192, 48)

                        Utility.SetDropDownValuePair(CboIva, Utility.tryparseDecimal(dgrProdotti.Rows(rowindex).Cells(10).Value, 0))

                        txt_Imponibile.Text = dgrProdotti.Rows(rowindex).Cells(11).Value
                        txtLordo.Text = dgrProdotti.Rows(rowindex).Cells(12).Value
                        ' The document combo is keyed as "line type|DDT id", so line type 2 with
                        ' DDT 57 gives "2|57". When no entry matches, one is added with the grid
                        ' description as its text and selected again, so a document missing from
                        ' the list still appears.
                        Utility.SetDropDownValuePairString(CboDocCliente, Utility.TryParse(dgrProdotti.Rows(rowindex).Cells(IndexColTipoRow).Value, "") & "|" & Utility.TryParse(dgrProdotti.Rows(rowindex).Cells(IndexColDDT).Value, ""))
                        If CboDocCliente.SelectedValue Is Nothing Then
                            CboDocCliente.Items.Add(New PrivateModels.KeyValuePairString() With {
                            .Key = Utility.TryParse(dgrProdotti.Rows(rowindex).Cells(IndexColTipoRow).Value, "") & "|" & Utility.TryParse(dgrProdotti.Rows(rowindex).Cells(IndexColDDT).Value, ""),
                            .Value = dgrProdotti.Rows(rowindex).Cells(6).Value
                            })
                            Utility.SetDropDownValuePairString(CboDocCliente, Utility.TryParse(dgrProdotti.Rows(rowindex).Cells(IndexColTipoRow).Value, "") & "|" & Utility.TryParse(dgrProdotti.Rows(rowindex).Cells(IndexColDDT).Value, ""))

                        End If

                    Else ' resetto la form solo con un prodotto
                        chk_testolibero.Checked = False
                        chk_testolibero.Enabled = False

                        ' Product lines fill the same fields as free-text lines, except that the
                        ' description goes into txt_prodotto.
                        txt_prodotto.Text = dgrProdotti.Rows(rowindex).Cells(6).Value
                        btnCercaProdotti.Enabled = False
                        txtQta.Text = dgrProdotti.Rows(rowindex).Cells(7).Value
                        txtPrezzo.Text = dgrProdotti.Rows(rowindex).Cells(8).Value
                        txtSconto.Text = dgrProdotti.Rows(rowindex).Cells(9).Value
                        If dgrProdotti.Rows(rowindex).Cells(IndexTipoSconto).Value = "€" Then
                            opt_ScontoImporto.Checked = True
                        Else
                            opt_ScontoPercentuale.Checked = True
                        End If

                        Utility.SetDropDownValuePair(CboIva, Utility.tryparseDecimal(dgrProdotti.Rows(rowindex).Cells(10).Value, -1))

                        txtLordo.Text = dgrProdotti.Rows(rowindex).Cells(12).Value
                        CalcolaImponibileDettaglio()

                    End If

                ' Document and order-note lines fill only IVA, taxable and gross, then select or
                ' add the linked document in the same way as subtotal lines.
                Case RigaDocTypeEntity.Fatture, RigaDocTypeEntity.RigaNotaOrdine

                    Utility.SetDropDownValuePair(CboIva, Utility.tryparseDecimal(dgrProdotti.Rows(rowindex).Cells(10).Value, 0))
                    txt_Imponibile.Text = dgrProdotti.Rows(rowindex).Cells(11).Value
                    txtLordo.Text = dgrProdotti.Rows(rowindex).Cells(12).Value
                    Utility.SetDropDownValuePairString(CboDocCliente, Utility.TryParse(dgrProdotti.Rows(rowindex).Cells(IndexColTipoRow).Value, "") & "|" & Utility.TryParse(dgrProdotti.Rows(rowindex).Cells(IndexColDDT).Value, ""))
                    If CboDocCliente.SelectedValue Is Nothing Then
                        CboDocCliente.Items.Add(New PrivateModels.KeyValuePairString() With {
                            .Key = Utility.TryParse(dgrProdotti.Rows(rowindex).Cells(IndexColTipoRow).Value, "") & "|" & Utility.TryParse(dgrProdotti.Rows(rowindex).Cells(IndexColDDT).Value, ""),
                            .Value = dgrProdotti.Rows(rowindex).Cells(6).Value
                            })
                        Utility.SetDropDownValuePairString(CboDocCliente, Utility.TryParse(dgrProdotti.Rows(rowindex).Cells(IndexColTipoRow).Value, "") & "|" & Utility.TryParse(dgrProdotti.Rows(rowindex).Cells(IndexColDDT).Value, ""))

                    End If

                    ' The combo is locked so the edit cannot point the line at a different
                    ' document.
                    CboDocCliente.Enabled = False
            End Select


            RowIndexIndirizzo = rowindex
            cmdSaveProdotti.Text = "Modifica"


        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Copies one payment row into the payment controls, stores its index in RowIndexPagamento and
    ''' captions the save button Modifica. Errors are reported through Utility.mostraErrore.
    ''' </summary>
    Private Sub fillPagamento(ByVal rowindex As Integer)
        Try
            ' The due date cell must hold a value the date picker accepts; otherwise the
            ' assignment throws and the catch reports it.
            dtScadenzaPagamento.Value = dgrPagamenti.Rows(rowindex).Cells(3).Value
            txtImportoPagamento.Text = dgrPagamenti.Rows(rowindex).Cells(4).Value
            txtNotePagamento.Text = dgrPagamenti.Rows(rowindex).Cells(6).Value
            ' Settled is checked only when the cell reads exactly "Si", so an empty or any other
            ' value leaves it unchecked.
            chkSaldato.Checked = Utility.TryParse(dgrPagamenti.Rows(rowindex).Cells(7).Value, "") = "Si"
            ' The payment type falls back to 0 when the hidden id is missing or unparsable.
            Utility.SetDropDownValuePair(cboTipologiaPagamento, Utility.TryParse(dgrPagamenti.Rows(rowindex).Cells(8).Value, 0))

            RowIndexPagamento = rowindex
            cmdSavePagamento.Text = "Modifica"

        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub


End Class
