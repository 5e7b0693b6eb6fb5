' Sets up the column layouts of the form's product, payment and attachment grids, and fills the
' product, attachment and message grids from stored procedures on the session connection. Each
' loader exits at once when its grid has no columns, so the matching Init method must run first.
' Loaders write cells by position, so a column's place in an Init method and the index a loader
' writes to must change together. The product grid's layout and values depend on
' IdSottoTipoFattura: in the invoiced state it shows documents with quantity, price and discount
' hidden; otherwise each line is laid out by its row type. Duplica also filters which lines are
' loaded.
Imports GestionaleSempliceDataModels
Imports ZalmeLia
Imports System.Data.SqlClient
Partial Public Class FrmRecesso
    Inherits DevComponents.DotNetBar.Office2007Form


    ''' <summary>
    ''' Rebuilds the product grid from the lines of the document idOrdine. It fills visible columns
    ''' 0 to 12 by position and the hidden columns through the Index constants. It then sets the
    ''' causale combo from the second result set and applies the insert lock for states other than
    ''' invoiced.
    ''' </summary>
    Private Sub LoadDettagliRecesso()
        ' Without columns, CreateCells would give rows with no cells, so InitGrigliaProdotti has
        ' to run before this.
        If dgrProdotti.Columns.Count = 0 Then Exit Sub
        dgrProdotti.Rows.Clear()
        Dim ds As New DataSet
        ' The procedure is expected to return two result sets: table 0 holds the lines and table 1
        ' holds the causale read after the loop.
        Dim da As New SqlClient.SqlDataAdapter("dbo.Sel_DettaglioFatture", CurrentSession.DbConnection)
        da.SelectCommand.CommandType = CommandType.StoredProcedure
        da.SelectCommand.Parameters.AddWithValue("@idFattura", idOrdine)
        da.Fill(ds)
        Dim dr As DataRow
        If Not ds Is Nothing AndAlso ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count <> 0 Then
            For Each dr In ds.Tables(0).Rows
                Dim dgRow As New DataGridViewRow
                ' CreateCells copies the grid's current column set into the row, so Cells(n) here
                ' matches the column order built in InitGrigliaProdotti.
                dgRow.CreateCells(dgrProdotti)
                Dim ind As Integer = 0
                ' Missing or unparsable values fall back to 0, so a line with no price, discount
                ' or quantity still loads and computes to zero.
                Dim cTipoRiga As Integer = TryParse(dr("IdTipologiaRow"), 0)
                Dim prezzo As Decimal = tryparseDecimal(dr("prezzo"), 0)
                Dim sconto As Decimal = tryparseDecimal(dr("sconto"), 0)
                Dim iva As Decimal = tryparseDecimal(dr("iva"), 0)
                Dim qta As Decimal = tryparseDecimal(dr("qta"), 0)
                Dim IdDDT As Long = TryParse(dr("IdDDT"), 0)
                ' When duplicating, only plain lines (Riga) are copied. Headings, comments and
                ' note rows are dropped, and each copied line is unlinked from its transport
                ' document so the copy does not point at the original's DDT.
                If Duplica Then
                    If cTipoRiga <> RigaDocTypeEntity.Riga Then
                        Continue For
                    End If
                    If cTipoRiga = RigaDocTypeEntity.Riga Then
                        IdDDT = 0
                    End If
                End If
                ' ind walks the leading columns: 0 line id, 1 product id, 2 lot, then 3 expiry.
                dgRow.Cells(ind).Value = TryParse(dr("IdProdOrdine"), 0)
                ind += 1
                dgRow.Cells(ind).Value = TryParse(dr("idProdotto"), 0)
                ind += 1
                dgRow.Cells(ind).Value = ""
                ' A transparent bitmap in the delete image column hides the delete icon for this
                ' row: for subtype 3 and on rows of type 4, as when the lines are imported, and on
                ' the heading rows (type 6) of the documents taken.
                If (IdSottoTipoFattura = TipoStatoOrdineEntity.Spedito OrElse cTipoRiga = RigaDocTypeEntity.RigaNotaOrdine) OrElse cTipoRiga = RigaDocTypeEntity.Fatture Then
                    dgRow.Cells(4).Value = New Bitmap(My.Resources.trasparente22)
                Else
                End If
                ind += 1
                dgRow.Cells(ind).Value = ""
                ' Jumping by 3 skips the two image columns, 4 delete and 5 edit, and lands on 6,
                ' the product or document name.
                ind += 3
                dgRow.Cells(ind).Value = TryParse(dr("nome"), "")
                ' Outside the invoiced state the layout follows the row type; in the invoiced
                ' state every row takes the full product layout in the Else branch.
                If IdSottoTipoFattura <> TipoStatoOrdineEntity.Fatturato Then
                    Select Case cTipoRiga
                        ' Document rows leave quantity and price blank and write no discount (cell
                        ' 9), but still show taxable, VAT and total.
                        Case RigaDocTypeEntity.Fatture   'operazione
                            ind += 1
                            dgRow.Cells(ind).Value = ""
                            ind += 1
                            dgRow.Cells(ind).Value = ""
                            ' With no stored taxable it is derived. For example, price 10,
                            ' quantity 3 and discount 20 give 10 * 3 * (1 - 20 / 100) = 24; with
                            ' no discount it is simply 10 * 3 = 30.
                            If dr.Item("Imponibile") Is DBNull.Value Then
                                If sconto > 0 Then
                                    dgRow.Cells(11).Value = EuroOut(prezzo * qta * (1 - sconto / 100), 2)
                                Else
                                    dgRow.Cells(11).Value = EuroOut(prezzo * qta, 4)
                                End If
                            Else
                                dgRow.Cells(11).Value = EuroOut(tryparseDecimal(dr.Item("Imponibile"), 0), 2)
                            End If
                            dgRow.Cells(10).Value = iva
                            If dr.Item("Lordo") Is DBNull.Value Then
                                ' The total is computed from the taxable just written to cell 11,
                                ' read back, so it follows the shown value. For example, 24 with
                                ' VAT 22 gives 24 * (100 + 22) / 100 = 29.28.
                                dgRow.Cells(12).Value = EuroOut(tryparseDecimal(dgRow.Cells(11).Value, 0) * (100 + tryparseDecimal(dgRow.Cells(10).Value, 0)) / 100, 2)
                            Else
                                dgRow.Cells(12).Value = EuroOut(tryparseDecimal(dr.Item("Lordo"), 0), 2)
                            End If
                        ' Comment and note rows carry only text: quantity and price are blanked
                        ' and no amounts are written, so cells 9 to 12 stay empty.
                        Case RigaDocTypeEntity.RigaCommento  'footer,commento
                            ind += 1
                            dgRow.Cells(ind).Value = ""
                            ind += 1
                            dgRow.Cells(ind).Value = ""
                        Case RigaDocTypeEntity.RigaNotaOrdine   'descrizione in linea 
                            ind += 1
                            dgRow.Cells(ind).Value = ""
                            ind += 1
                            dgRow.Cells(ind).Value = ""
                        ' Product lines fill quantity (7) and price (8) through ind. Discount,
                        ' VAT, taxable and total are then written at fixed indices 9 to 12.
                        Case Else
                            ind += 1
                            dgRow.Cells(ind).Value = qta
                            ind += 1
                            dgRow.Cells(ind).Value = EuroOut(prezzo, 4)
                            dgRow.Cells(9).Value = EuroOut(sconto, 2)
                            If dr.Item("Imponibile") Is DBNull.Value Then
                                If sconto > 0 Then
                                    dgRow.Cells(11).Value = EuroOut(prezzo * qta * (1 - sconto / 100), 4)
                                Else
                                    dgRow.Cells(11).Value = EuroOut(prezzo * qta, 4)
                                End If
                            Else
                                dgRow.Cells(11).Value = EuroOut(tryparseDecimal(dr.Item("Imponibile"), 0), 4)
                            End If
                            dgRow.Cells(10).Value = iva
                            If dr.Item("Lordo") Is DBNull.Value Then
                                dgRow.Cells(12).Value = EuroOut(tryparseDecimal(dgRow.Cells(11).Value, 0) * (100 + tryparseDecimal(dgRow.Cells(10).Value, 0)) / 100, 2)
                            Else
                                dgRow.Cells(12).Value = EuroOut(tryparseDecimal(dr.Item("Lordo"), 0), 2)
                            End If
                    End Select
                Else
                    ' In the invoiced state this runs for every row type, so the same taxable and
                    ' total rules as the product case apply to all lines.
                    ind += 1
                    dgRow.Cells(ind).Value = qta
                    ind += 1
                    dgRow.Cells(ind).Value = EuroOut(prezzo, 4)
                    dgRow.Cells(9).Value = EuroOut(sconto, 2)
                    If dr.Item("Imponibile") Is DBNull.Value Then
                        If sconto > 0 Then
                            dgRow.Cells(11).Value = EuroOut(prezzo * qta * (1 - sconto / 100), 4)
                        Else
                            dgRow.Cells(11).Value = EuroOut(prezzo * qta, 4)
                        End If
                    Else
                        dgRow.Cells(11).Value = EuroOut(tryparseDecimal(dr.Item("Imponibile"), 0), 4)
                    End If
                    dgRow.Cells(10).Value = iva
                    If dr.Item("Lordo") Is DBNull.Value Then
                        dgRow.Cells(12).Value = EuroOut(tryparseDecimal(dgRow.Cells(11).Value, 0) * (100 + tryparseDecimal(dgRow.Cells(10).Value, 0)) / 100, 2)
                    Else
                        dgRow.Cells(12).Value = EuroOut(tryparseDecimal(dr.Item("Lordo"), 0), 2)
                    End If
                End If
                ' Stored-movement flag defaults to -1 rather than 0 when absent, so a missing
                ' value stays distinct from a stored 0.
                dgRow.Cells(IndexColFlgMovMagazzino).Value = TryParse(dr("FlgMovMagazzino"), -1)
                dgRow.Cells(IndexColTipoRow).Value = cTipoRiga
                dgRow.Cells(IndexColDDT).Value = IdDDT
                dgRow.Cells(IndexStOrdineCollegato).Value = TryParse(dr("IdStOrdineImport"), 0)
                dgRow.Cells(IndexOrdineOriginarioFAcconto).Value = TryParse(dr("IdFatturaDacconto"), 0)
                dgRow.Cells(IndexSiglaMisura).Value = TryParse(dr("SiglaMisura"), "")
                dgRow.Cells(IndexRiferimento).Value = TryParse(dr("riferimento"), "")
                ' Only rows tied to a product get a conformity value. Rows without one get a
                ' transparent image in the edit column (5), hiding the edit icon for them.
                If (TryParse(dr("idprodotto"), 0) > 0) Then
                    dgRow.Cells(IndexConformita).Value = TryParse(dr("conformitarecesso"), "")
                Else
                    dgRow.Cells(5).Value = New Bitmap(My.Resources.trasparente22)
                End If
                dgRow.Cells(IndexProdottoAttributo).Value = TryParse(dr("Id_Product_Attribute"), 0)
                dgrProdotti.Rows.Add(dgRow)

            Next
            ' This reads the second result set unguarded. It is reached only when table 0 has
            ' lines, and it relies on the procedure always returning that second table.
            If ds.Tables(1).Rows.Count > 0 Then

                Dim lp As Integer = TryParse(ds.Tables(1).Rows(0)(0), 0)
                If lp > 0 Then
                    ' A positive causale is selected and the combo and its label are shown. A
                    ' value of 0 or less leaves the combo's selection and visibility as they were.
                    SetDropDownValuePair(CboCausale, lp)
                    lbl_desmovmaga.Visible = True
                    CboCausale.Visible = True
                End If
            Else
                ' An empty second result set selects 0 and still shows the combo and its label.
                SetDropDownValuePair(CboCausale, 0)
                lbl_desmovmaga.Visible = True
                CboCausale.Visible = True
            End If
        End If
        ' This runs whether or not any lines were loaded, so the insert lock applies even to an
        ' empty document outside the invoiced state.
        If IdSottoTipoFattura <> TipoStatoOrdineEntity.Fatturato Then
            DisabilitaInsertProdotti(True)
            DisabilitaInsertDocumenti(True)
        End If

        ' Rows.Add can leave a row selected; clearing it means no line starts highlighted.
        dgrProdotti.ClearSelection()

    End Sub

    ''' <summary>
    ''' Fills the attachment grid for the given order. Each row keeps the short file name for
    ''' display and the full stored path in the last column.
    ''' </summary>
    Private Sub LoadGrigliaAllegati(idordine As Long)
        ' The grid must already have the columns from InitGrigliaAllegati, since cells are written
        ' by position.
        If dgrAllegati.Columns.Count = 0 Then Exit Sub
        dgrAllegati.Rows.Clear()
        Dim dt As New DataTable
        Dim da As New SqlClient.SqlDataAdapter("dbo.Sel_ListaAllegati", CurrentSession.DbConnection)
        da.SelectCommand.CommandType = CommandType.StoredProcedure
        da.SelectCommand.Parameters.AddWithValue("@idOrdine", idordine)
        da.Fill(dt)

        Dim loc As String = ""
        If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
            Dim dr As DataRow
            Dim indice As Integer
            For Each dr In dt.Rows
                Dim dgRow As New DataGridViewRow
                dgRow.CreateCells(dgrAllegati)
                indice = 0
                loc = TryParse(dr("percorso"), "")
                dgRow.Cells(indice).Value = TryParse(dr("IdAllegato"), 0)
                indice += 1
                dgRow.Cells(indice).Value = TryParse(dr("idOrdine"), 0)
                ' Adding 2 skips the delete image column (2), which keeps its default icon, and
                ' moves to the File column (3).
                indice += 2
                ' Keeps only the file name, so "C:\docs\reso.pdf" gives "reso.pdf"; the save
                ' builds the path again from it. An empty path gives an empty name.
                dgRow.Cells(indice).Value = System.IO.Path.GetFileName(loc)
                indice += 1
                dgRow.Cells(indice).Value = DateOutput(dr("datacaricamento"))
                indice += 1
                ' The full stored path goes in the Percorso column (5), next to the date in column
                ' 4.
                dgRow.Cells(indice).Value = loc
                dgrAllegati.Rows.Add(dgRow)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Fills the message grid for the given order. Each row gets its id, text, timestamp, a
    ''' direction label and the sender's address.
    ''' </summary>
    Private Sub LoadGrigliaConversazioni(idordine As Long)
        If dgrConversazioni.Columns.Count = 0 Then Exit Sub
        dgrConversazioni.Rows.Clear()
        Dim dt As New DataTable
        Dim da As New SqlClient.SqlDataAdapter("dbo.Sel_ListaMessaggiRecesso", CurrentSession.DbConnection)
        da.SelectCommand.CommandType = CommandType.StoredProcedure
        da.SelectCommand.Parameters.AddWithValue("@idOrdine", idordine)
        da.Fill(dt)

        Dim loc As String = ""
        If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
            Dim dr As DataRow
            Dim indice As Integer
            For Each dr In dt.Rows
                Dim dgRow As New DataGridViewRow
                dgRow.CreateCells(dgrConversazioni)
                ' Writing starts at column 2; columns 0 and 1 keep whatever the grid's column
                ' setup gives them.
                indice = 2
                dgRow.Cells(indice).Value = TryParse(dr("IdMessaggio"), 0)
                indice += 1
                dgRow.Cells(indice).Value = TryParse(dr("idOrdine"), 0)
                indice += 1
                dgRow.Cells(indice).Value = TryParse(dr("TestoMessaggio"), "")
                indice += 1
                dgRow.Cells(indice).Value = DateLongOutput(dr("DataMessaggio"))
                indice += 1
                ' A direction of 0, or a missing value, shows as "Ricevuto"; any other value shows
                ' as "Inviato".
                dgRow.Cells(indice).Value = IIf(TryParse(dr("DirezioneMess"), 0) = 0, "Ricevuto", "Inviato")
                indice += 1
                dgRow.Cells(indice).Value = TryParse(dr("Email"), "")
                indice += 1
                ' The raw direction number is kept in the last cell, beside the label.
                dgRow.Cells(indice).Value = TryParse(dr("DirezioneMess"), 0)
                dgrConversazioni.Rows.Add(dgRow)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Clears and rebuilds the product grid's columns. The order of the Add calls fixes the
    ''' positions LoadDettagliRecesso writes to, and the invoiced state changes the name header and
    ''' hides the quantity, price and discount columns.
    ''' </summary>
    Private Sub InitGrigliaProdotti()
        dgrProdotti.Rows.Clear()
        dgrProdotti.Columns.Clear()

        ' One style instance is shared by every right-aligned column here, so changing it changes
        ' all of them.
        Dim dgvStyleAlignDelta As New DataGridViewCellStyle
        dgvStyleAlignDelta.Alignment = DataGridViewContentAlignment.MiddleRight

        'colonne nascoste

        Dim colIdProdOrdine As New DataGridViewTextBoxColumn
        colIdProdOrdine = New DataGridViewTextBoxColumn
        colIdProdOrdine.HeaderText = "IdProdOrdine"
        colIdProdOrdine.Visible = False
        dgrProdotti.Columns.Add(colIdProdOrdine)

        Dim colIdprodotto As New DataGridViewTextBoxColumn
        colIdprodotto = New DataGridViewTextBoxColumn
        colIdprodotto.HeaderText = "idProdotto"
        colIdprodotto.Visible = False
        dgrProdotti.Columns.Add(colIdprodotto)

        Dim collotto As New DataGridViewTextBoxColumn
        collotto = New DataGridViewTextBoxColumn
        collotto.HeaderText = "lotto"
        collotto.Visible = False
        dgrProdotti.Columns.Add(collotto)

        Dim colscadenza As New DataGridViewTextBoxColumn
        colscadenza = New DataGridViewTextBoxColumn
        colscadenza.HeaderText = "scadenza"
        colscadenza.Visible = False
        dgrProdotti.Columns.Add(colscadenza)

        ' Columns 4 and 5 are the delete and edit images. The loader replaces the per-cell image
        ' with a transparent bitmap on rows where the action is hidden.
        Dim colEliminaProdotto As New DataGridViewImageColumn
        colEliminaProdotto.Width = 20
        colEliminaProdotto.Image = My.Resources.cancella
        colEliminaProdotto.Description = "Elimina"
        dgrProdotti.Columns.Add(colEliminaProdotto)
        ' The same variable is reused for the edit column; the delete column is already in the
        ' grid, so reassigning it does not remove it.
        colEliminaProdotto = New DataGridViewImageColumn
        colEliminaProdotto.Width = 20
        colEliminaProdotto.Image = My.Resources.edit
        colEliminaProdotto.Description = "Modifica"
        colEliminaProdotto.Visible = True
        dgrProdotti.Columns.Add(colEliminaProdotto)

        Dim colprodordo As New DataGridViewTextBoxColumn
        colprodordo = New DataGridViewTextBoxColumn

        ' In the invoiced state the lines are documents, so the name column takes the space the
        ' hidden quantity, price and discount columns free up.
        If IdSottoTipoFattura = TipoStatoOrdineEntity.Fatturato Then
            colprodordo.HeaderText = "Documento"
            colprodordo.Width = 430
        Else
            colprodordo.HeaderText = "Prodotto"
            colprodordo.Width = 280
        End If

        dgrProdotti.Columns.Add(colprodordo)
        ' Column 6 is the name column just added. Wrapping together with AllCells row sizing lets
        ' long names take several lines.
        dgrProdotti.Columns(6).DefaultCellStyle.WrapMode = DataGridViewTriState.[True]
        dgrProdotti.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        Dim colquant As New DataGridViewTextBoxColumn
        colquant = New DataGridViewTextBoxColumn
        colquant.HeaderText = "Q.ta"
        colquant.DefaultCellStyle = dgvStyleAlignDelta
        ' In the invoiced state quantity, price and discount are hidden. The loader still writes
        ' them in that branch, so the values stay in the cells.
        If IdSottoTipoFattura = TipoStatoOrdineEntity.Fatturato Then colquant.Visible = False
        colquant.Width = 40
        dgrProdotti.Columns.Add(colquant)
        Dim colprezzo As New DataGridViewTextBoxColumn
        colprezzo = New DataGridViewTextBoxColumn
        colprezzo.HeaderText = "Prezzo"
        If IdSottoTipoFattura = TipoStatoOrdineEntity.Fatturato Then colprezzo.Visible = False
        colprezzo.DefaultCellStyle = dgvStyleAlignDelta
        colprezzo.Width = 75
        dgrProdotti.Columns.Add(colprezzo)
        Dim colSconto As New DataGridViewTextBoxColumn
        colSconto = New DataGridViewTextBoxColumn
        colSconto.HeaderText = "Sconto %"
        If IdSottoTipoFattura = TipoStatoOrdineEntity.Fatturato Then colSconto.Visible = False
        colSconto.DefaultCellStyle = dgvStyleAlignDelta
        colSconto.Width = 60
        dgrProdotti.Columns.Add(colSconto)
        Dim colIva As New DataGridViewTextBoxColumn
        colIva = New DataGridViewTextBoxColumn
        colIva.HeaderText = "Iva"
        colIva.DefaultCellStyle = dgvStyleAlignDelta
        colIva.Width = 60
        dgrProdotti.Columns.Add(colIva)
        Dim colImponibile As New DataGridViewTextBoxColumn
        colImponibile = New DataGridViewTextBoxColumn
        colImponibile.HeaderText = "Imponibile"
        colImponibile.DefaultCellStyle = dgvStyleAlignDelta
        colImponibile.Width = 90
        dgrProdotti.Columns.Add(colImponibile)
        Dim colTotale As New DataGridViewTextBoxColumn
        colTotale = New DataGridViewTextBoxColumn
        colTotale.HeaderText = "Totale"
        colTotale.DefaultCellStyle = dgvStyleAlignDelta
        colTotale.Width = 90
        dgrProdotti.Columns.Add(colTotale)
        ' The columns from here on, positions 13 to 20, are hidden and are reached by the loader
        ' through the Index constants, not by literal index.
        Dim coltipoRiga As New DataGridViewTextBoxColumn
        coltipoRiga = New DataGridViewTextBoxColumn
        coltipoRiga.HeaderText = "tipologia"
        coltipoRiga.Visible = False
        dgrProdotti.Columns.Add(coltipoRiga)
        Dim colIdDDT As New DataGridViewTextBoxColumn
        colIdDDT = New DataGridViewTextBoxColumn
        colIdDDT.HeaderText = "IdDocTrasporto"
        colIdDDT.Visible = False
        dgrProdotti.Columns.Add(colIdDDT)

        Dim colIdTipoRiga As New DataGridViewTextBoxColumn
        colIdTipoRiga = New DataGridViewTextBoxColumn
        colIdTipoRiga.HeaderText = "IdTipoRiga"
        colIdTipoRiga.Visible = False
        dgrProdotti.Columns.Add(colIdTipoRiga)

        Dim colIdStatoOrdine As New DataGridViewTextBoxColumn
        colIdStatoOrdine = New DataGridViewTextBoxColumn
        colIdStatoOrdine.HeaderText = "IdStatoOrdineCollegato"
        colIdStatoOrdine.Visible = False
        dgrProdotti.Columns.Add(colIdStatoOrdine)

        Dim colIdOrdOriginarioAcconto As New DataGridViewTextBoxColumn
        colIdOrdOriginarioAcconto = New DataGridViewTextBoxColumn
        colIdOrdOriginarioAcconto.HeaderText = "IdOrdineOriginario"
        colIdOrdOriginarioAcconto.Visible = False
        dgrProdotti.Columns.Add(colIdOrdOriginarioAcconto)

        Dim colIdProdOrdAttuale As New DataGridViewTextBoxColumn
        colIdProdOrdAttuale = New DataGridViewTextBoxColumn
        colIdProdOrdAttuale.HeaderText = "IdProdOrdineAttuale"
        colIdProdOrdAttuale.Visible = False
        dgrProdotti.Columns.Add(colIdProdOrdAttuale)

        Dim colSiglaMisura As New DataGridViewTextBoxColumn
        colSiglaMisura = New DataGridViewTextBoxColumn
        colSiglaMisura.HeaderText = "SiglaMisura"
        colSiglaMisura.Visible = False
        dgrProdotti.Columns.Add(colSiglaMisura)

        Dim colRiferimento As New DataGridViewTextBoxColumn
        colRiferimento = New DataGridViewTextBoxColumn
        colRiferimento.HeaderText = "Riferimento"
        colRiferimento.Visible = False
        dgrProdotti.Columns.Add(colRiferimento)

        Dim coConformita As New DataGridViewTextBoxColumn
        coConformita.HeaderText = "ConformitaMagazzino"
        coConformita.Visible = True
        coConformita.Width = 100
        ' At this point the grid holds 21 columns (0 to 20), so inserting at 21 places the
        ' conformity column at the end. Adding or removing an earlier column changes where this
        ' lands.
        dgrProdotti.Columns.Insert(21, coConformita)

        ' The product attribute id is the last column, at position 22.
        Dim colIdProdottoAttributo As New DataGridViewTextBoxColumn
        colIdProdottoAttributo = New DataGridViewTextBoxColumn
        colIdProdottoAttributo.HeaderText = "IdProdottoAttributo"
        colIdProdottoAttributo.Visible = False
        dgrProdotti.Columns.Add(colIdProdottoAttributo)
    End Sub

    ''' <summary>
    ''' Clears and rebuilds the payment grid's columns: hidden id, delete and edit images, then due
    ''' date, amount, method, notes, settled flag and hidden payment type id.
    ''' </summary>
    Private Sub InitGrigliaPagamenti()
        dgrPagamenti.Rows.Clear()
        dgrPagamenti.Columns.Clear()

        Dim dgvStyleAlignDelta As New DataGridViewCellStyle
        dgvStyleAlignDelta.Alignment = DataGridViewContentAlignment.MiddleRight

        Dim colIdPagamento As New DataGridViewTextBoxColumn
        colIdPagamento = New DataGridViewTextBoxColumn
        colIdPagamento.HeaderText = "idPagamento"
        colIdPagamento.Visible = False
        dgrPagamenti.Columns.Add(colIdPagamento)

        Dim colEliminaPagamento As New DataGridViewImageColumn
        colEliminaPagamento.Width = 20
        colEliminaPagamento.Image = My.Resources.cancella
        colEliminaPagamento.Description = "Elimina"
        dgrPagamenti.Columns.Add(colEliminaPagamento)
        ' The variable is reused for the edit image column; the delete column added before stays
        ' in place at position 1.
        colEliminaPagamento = New DataGridViewImageColumn
        colEliminaPagamento.Width = 20
        colEliminaPagamento.Image = My.Resources.edit
        colEliminaPagamento.Description = "Modifica"
        dgrPagamenti.Columns.Add(colEliminaPagamento)

        Dim colScadenza As New DataGridViewTextBoxColumn
        colScadenza = New DataGridViewTextBoxColumn
        colScadenza.HeaderText = "Scadenza"
        dgrPagamenti.Columns.Add(colScadenza)
        ' Setting the width after Add still applies, because the grid holds the same column
        ' object.
        colScadenza.Width = 100

        Dim colImporto As New DataGridViewTextBoxColumn
        colImporto = New DataGridViewTextBoxColumn
        colImporto.HeaderText = "Importo"
        colImporto.DefaultCellStyle = dgvStyleAlignDelta
        colImporto.Width = 100
        dgrPagamenti.Columns.Add(colImporto)

        Dim colIdmodalita As New DataGridViewTextBoxColumn
        colIdmodalita = New DataGridViewTextBoxColumn
        colIdmodalita.HeaderText = "Modalità"
        colIdmodalita.Width = 240
        dgrPagamenti.Columns.Add(colIdmodalita)


        Dim colNote As New DataGridViewTextBoxColumn
        colNote = New DataGridViewTextBoxColumn
        colNote.HeaderText = "Note"
        colNote.Width = 160
        dgrPagamenti.Columns.Add(colNote)

        Dim colsaldato As New DataGridViewTextBoxColumn
        colsaldato = New DataGridViewTextBoxColumn
        colsaldato.HeaderText = "Saldato"
        colsaldato.DefaultCellStyle = dgvStyleAlignDelta
        ' The settled column is hidden only when the document is an order; every other document
        ' type shows it.
        colsaldato.Visible = If(tipologia = PrivateModels.Enum.TipologiaDocumenti.Ordine, False, True)
        colsaldato.Width = 60
        dgrPagamenti.Columns.Add(colsaldato)

        Dim colIdTipoPagamento As New DataGridViewTextBoxColumn
        colIdTipoPagamento = New DataGridViewTextBoxColumn
        colIdTipoPagamento.HeaderText = "IdTipoPagamento"
        colIdTipoPagamento.DefaultCellStyle = dgvStyleAlignDelta
        colIdTipoPagamento.Visible = False
        dgrPagamenti.Columns.Add(colIdTipoPagamento)
    End Sub

    ''' <summary>
    ''' Clears and rebuilds the attachment grid's columns in the positions LoadGrigliaAllegati
    ''' writes: 0 id, 1 order id, 2 delete image, 3 file name, 4 upload date, 5 full path.
    ''' </summary>
    Private Sub InitGrigliaAllegati()
        dgrAllegati.Rows.Clear()
        dgrAllegati.Columns.Clear()

        Dim dgvStyleAlignDelta As New DataGridViewCellStyle
        dgvStyleAlignDelta.Alignment = DataGridViewContentAlignment.MiddleRight

        Dim colIdAll As New DataGridViewTextBoxColumn
        colIdAll = New DataGridViewTextBoxColumn
        colIdAll.HeaderText = "idAllegato"
        colIdAll.Visible = False
        dgrAllegati.Columns.Add(colIdAll)

        Dim colidOrdine As New DataGridViewTextBoxColumn
        colidOrdine = New DataGridViewTextBoxColumn
        colidOrdine.HeaderText = "idOrdine"
        colidOrdine.Visible = False
        dgrAllegati.Columns.Add(colidOrdine)

        ' The loader never writes a value to this column, so each row shows the column's default
        ' delete icon.
        Dim colEliminaAllegato As New DataGridViewImageColumn
        colEliminaAllegato.Width = 20
        colEliminaAllegato.Image = My.Resources.cancella
        colEliminaAllegato.Description = "Elimina"
        dgrAllegati.Columns.Add(colEliminaAllegato)
        Dim coltitolo As New DataGridViewTextBoxColumn
        coltitolo = New DataGridViewTextBoxColumn
        coltitolo.HeaderText = "File"
        dgrAllegati.Columns.Add(coltitolo)
        coltitolo.Width = 150

        Dim colData As New DataGridViewTextBoxColumn
        colData = New DataGridViewTextBoxColumn
        colData.HeaderText = "Data Caricamento"
        colData.DefaultCellStyle = dgvStyleAlignDelta
        colData.Width = 150
        dgrAllegati.Columns.Add(colData)

        Dim colLoc As New DataGridViewTextBoxColumn
        colLoc = New DataGridViewTextBoxColumn
        colLoc.HeaderText = "Percorso"
        colLoc.DefaultCellStyle = dgvStyleAlignDelta
        colLoc.Width = 300
        dgrAllegati.Columns.Add(colLoc)
    End Sub
End Class
