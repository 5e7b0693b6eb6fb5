' Manages the payments of a purchase invoice. InitGrigliaPagamenti fixes the grid's column
' positions, and every other payment method reads cells by those indexes. LoadDettagliPagamenti
' fills the grid from the database and sets TotaleSaldato, which RefreshSaldipagamento then uses
' for the paid and outstanding labels, so loading must come before refreshing. ClearPagamento and
' fillPagamento switch the edit panel between add mode and edit mode through RowIndexPagamento.
' The last handlers cover adding an unknown supplier and the sizing and number formatting of the
' free-text and quantity fields.
Imports System.ComponentModel
Imports GestionaleSempliceDataModels
Imports GestionaleSempliceDataModels.PrivateModels
Partial Public Class FatturaAcquisto
    Inherits DevComponents.DotNetBar.Office2007Form

#Region "Cluster Pagamenti"

    ''' <summary>
    ''' When tab index 1 is opened with money still owed and no amount typed, the amount box is
    ''' prefilled with what is not yet covered by the grid rows.
    ''' </summary>
    Private Sub tabExtras_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tabExtras.SelectedIndexChanged
        If tabExtras.SelectedIndex = 1 Then
            Dim Residuo As Decimal = tryparseDecimal(lblDaSaldare.Text)
            Dim Pagato As Decimal = tryparseDecimal(txtImportoPagamento.Text)
            If Residuo > 0 AndAlso Pagato = 0 Then
                Dim SaldoDaPagare As Decimal = 0
                ' Column 4 is Importo, and every row is summed whether or not it is settled. For
                ' example, a total of 100 with rows of 30 and 20 gives 50.
                For i As Integer = 0 To dgrPagamenti.Rows.Count - 1
                    SaldoDaPagare += tryparseDecimal(dgrPagamenti.Item(4, i).Value)
                Next
                Dim DaPagare As Decimal = tryparseDecimal(txtTotaleFattura.Text) - SaldoDaPagare
                ' If the rows already reach or exceed the total, the amount box is left as it is.
                If DaPagare > 0 Then
                    txtImportoPagamento.Text = EuroOut(DaPagare, "2")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns False after listing the missing fields in one message. Only the payment type is
    ''' required, and a selected value of 0 counts as not chosen.
    ''' </summary>
    Private Function DatiObbligatoriPagamento() As Boolean
        Dim Ris As Boolean = True
        Dim msgErrore As String = ""
        If cboTipologiaPagamento.SelectedValue Is Nothing OrElse cboTipologiaPagamento.SelectedValue = 0 Then msgErrore += vbCrLf & " - Tipologia Pagamento"
        If Not msgErrore.Equals("") Then
            MessageBox.Show("Inserire i seguenti dati:" & msgErrore, Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Ris = False
        End If
        Return Ris
    End Function

    ''' <summary>
    ''' Puts the panel in add mode, where RowIndexPagamento -1 means no grid row is being edited.
    ''' </summary>
    Private Sub ClearPagamento()
        RowIndexPagamento = -1
        txtImportoPagamento.Text = ""
        txtNotePagamento.Text = ""
        dtScadenzaPagamento.Value = Date.Now
        chkSaldato.Checked = True
        ' The default payment type is applied only if the repository returns one, so otherwise the
        ' previous selection stays.
        Dim bll As New RepoTipoPagamento
        Dim TipoPredefinito As GestionaleSempliceDataModels.PrivateModels.KeyValuePair = bll.Predefinito
        If TipoPredefinito IsNot Nothing Then SetDropDownValuePair(cboTipologiaPagamento, TipoPredefinito.Key)
        bll = Nothing
        ' Same remainder as in tabExtras_SelectedIndexChanged. When nothing is left to pay, the
        ' amount box stays empty after the clear above.
        Dim SaldoDaPagare As Decimal = 0
        For i As Integer = 0 To dgrPagamenti.Rows.Count - 1
            SaldoDaPagare += tryparseDecimal(dgrPagamenti.Item(4, i).Value)
        Next
        Dim DaPagare As Decimal = tryparseDecimal(txtTotaleFattura.Text) - SaldoDaPagare
        If DaPagare > 0 Then
            txtImportoPagamento.Text = EuroOut(DaPagare, "2")
        End If
        cmdSavePagamento.Text = "Aggiungi"
    End Sub

    ''' <summary>
    ''' Copies grid row rowindex into the panel using the column positions from
    ''' InitGrigliaPagamenti. Any failure, such as a bad date in cell 3, is shown through
    ''' mostraErrore, and the panel is left half-filled.
    ''' </summary>
    Private Sub fillPagamento(ByVal rowindex As Integer)
        Try
            dtScadenzaPagamento.Value = CDate(dgrPagamenti.Rows(rowindex).Cells(3).Value)
            txtImportoPagamento.Text = dgrPagamenti.Rows(rowindex).Cells(4).Value
            txtNotePagamento.Text = dgrPagamenti.Rows(rowindex).Cells(6).Value
            ' Cell 7 holds the text written by ConvertBitToString, and only the exact value "Si"
            ' counts as settled.
            chkSaldato.Checked = TryParse(dgrPagamenti.Rows(rowindex).Cells(7).Value, "") = "Si"
            SetDropDownValuePair(cboTipologiaPagamento, TryParse(dgrPagamenti.Rows(rowindex).Cells(8).Value, 0))
            ' Set only after every field was read, so a failed read leaves the panel in its
            ' previous mode.
            RowIndexPagamento = rowindex
            cmdSavePagamento.Text = "Modifica"
        Catch ex As Exception
            mostraErrore(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Column order is fixed: 0 hidden id, 1 delete image, 2 edit image, 3 Scadenza, 4 Importo, 5
    ''' Modalità, 6 Note, 7 Saldato, 8 hidden payment type id. Any change here must also change the
    ''' indexes used in the other methods.
    ''' </summary>
    Private Sub InitGrigliaPagamenti()
        'predispongo lo stile
        dgrPagamenti.Rows.Clear()
        dgrPagamenti.Columns.Clear()
        Dim _rightAligned As New DataGridViewCellStyle()
        _rightAligned.Alignment = DataGridViewContentAlignment.MiddleRight

        Dim IdCol As DataGridViewTextBoxColumn
        IdCol = New DataGridViewTextBoxColumn
        IdCol.HeaderText = "idPagamento"
        IdCol.Visible = False
        dgrPagamenti.Columns.Add(IdCol)

        ' The same variable is reused for the edit image column, and each column is added before
        ' the variable is reassigned.
        Dim DelCol As DataGridViewImageColumn = New DataGridViewImageColumn()
        DelCol.Width = 20
        DelCol.Image = My.Resources.cancella
        DelCol.Description = "Elimina"
        dgrPagamenti.Columns.Add(DelCol)

        DelCol = New DataGridViewImageColumn()
        DelCol.Width = 20
        DelCol.Image = My.Resources.edit
        DelCol.Description = "Modifica"
        dgrPagamenti.Columns.Add(DelCol)

        Dim column = New DataGridViewTextBoxColumn
        column.HeaderText = "Scadenza"
        dgrPagamenti.Columns.Add(column)
        column.Width = 100

        column = New DataGridViewTextBoxColumn
        column.HeaderText = "Importo"
        column.DefaultCellStyle = _rightAligned
        column.Width = 100
        dgrPagamenti.Columns.Add(column)

        column = New DataGridViewTextBoxColumn
        column.HeaderText = "Modalità"
        column.Width = 240
        dgrPagamenti.Columns.Add(column)

        column = New DataGridViewTextBoxColumn
        column.HeaderText = "Note"
        column.Width = 160
        dgrPagamenti.Columns.Add(column)

        column = New DataGridViewTextBoxColumn
        column.HeaderText = "Saldato"
        column.DefaultCellStyle = _rightAligned
        column.Width = 60
        dgrPagamenti.Columns.Add(column)

        column = New DataGridViewTextBoxColumn
        column.HeaderText = "IdTipoPagamento"
        column.DefaultCellStyle = _rightAligned
        column.Visible = False
        dgrPagamenti.Columns.Add(column)
    End Sub

    ''' <summary>
    ''' Exits when the grid has no columns, since the index-based cell writes need
    ''' InitGrigliaPagamenti to have run first.
    ''' </summary>
    Private Sub LoadDettagliPagamenti()
        'coerenza grida
        If dgrPagamenti.Columns.Count = 0 Then Exit Sub
        ' Reset before reloading so totals from an earlier load or another invoice are not added
        ' twice.
        TotaleSaldato = 0
        dgrPagamenti.Rows.Clear()
        ' The inner join drops any payment whose type id has no TipoPagamento row, and
        ' soft-deleted payments are filtered out.
        Using DbGS As New GSDataModel
            For Each pagamento In (From o In DbGS.Pagamento
                                 Join p In DbGS.TipoPagamento On o.idTipoPagamento Equals p.idTipoPagamento
                                 Where o.idFatturaAcquisto = CDec(IdFattura) AndAlso Not o.softdeleted
                                 Select idPagamento = o.idPagamento, importo = o.importo,
                    idTipoPagamento = p.idTipoPagamento, nome = p.nome,
                    data = o.data, saldato = o.saldato, note = o.note).ToList
                Dim dgrRow As New DataGridViewRow
                dgrRow.CreateCells(dgrPagamenti)
                Dim ris As Integer = 0
                dgrRow.Cells(ris).Value = pagamento.idPagamento
                ' Skips cells 1 and 2, which are the delete and edit image columns.
                ris += 3
                dgrRow.Cells(ris).Value = DateOutput(pagamento.data)
                ris += 1
                dgrRow.Cells(ris).Value = EuroOut(tryparseDecimal(pagamento.importo), "2")
                ' Only settled payments count towards TotaleSaldato, while the Importo cell shows
                ' every payment.
                If pagamento.saldato Then
                    TotaleSaldato += pagamento.importo
                End If
                ris += 1
                dgrRow.Cells(ris).Value = pagamento.nome
                ris += 1
                dgrRow.Cells(ris).Value = pagamento.note
                ris += 1
                dgrRow.Cells(ris).Value = ConvertBitToString(CType(BoolToInt(pagamento.saldato), Short))
                ris += 1
                dgrRow.Cells(ris).Value = pagamento.idTipoPagamento
                dgrPagamenti.Rows.Add(dgrRow)
            Next
        End Using
        dgrPagamenti.ClearSelection()
    End Sub
    ''' <summary>
    ''' Uses TotaleSaldato from the last load. For example, a total of 100 with 60 settled shows 40
    ''' in red, and 0 or an overpayment shows in black.
    ''' </summary>
    Private Sub RefreshSaldipagamento()
        Dim TotaleFattura As Decimal = tryparseDecimal(txtTotaleFattura.Text)
        Dim SaldoDaPagare As Decimal = TotaleFattura - TotaleSaldato
        lblDaSaldare.Text = EuroOut(SaldoDaPagare, "2")
        lblSaldato.Text = EuroOut(TotaleSaldato, "2")
        If SaldoDaPagare > 0 Then
            lblDaSaldare.ForeColor = Color.Red
        Else
            lblDaSaldare.ForeColor = Color.Black
        End If
    End Sub

#End Region

    Private Sub cboProvenienzaFornitore_Validating(sender As Object, e As CancelEventArgs) Handles cboProvenienzaFornitore.Validating
        ' An index of 0 or below with typed text is treated as a supplier missing from the list.
        ' Validation is never cancelled, whichever answer is given.
        If cboProvenienzaFornitore.SelectedIndex <= 0 AndAlso cboProvenienzaFornitore.Text <> "" Then
            Dim risposta As DialogResult = MessageBox.Show("Fornitore non presente, lo si vuole inserire?", Utility.projectName, MessageBoxButtons.YesNo, MessageBoxIcon.Information)
            If risposta = Windows.Forms.DialogResult.No Then
                Exit Sub
            Else
                ' The supplier form is shown modally, and the list is reloaded afterwards so a
                ' newly added supplier can be selected.
                Dim newForm As New FrmFornitori(True)
                newForm.StartPosition = FormStartPosition.CenterScreen
                newForm.FormBorderStyle = FormBorderStyle.FixedToolWindow
                newForm.ShowIcon = False
                newForm.ControlBox = True
                newForm.ShowDialog()
                'ricarico i dati
                LoadFornitori()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Focus is requested even when the box has just been hidden.
    ''' </summary>
    Private Sub chk_testolibero_CheckedChanged(sender As Object, e As EventArgs) Handles chk_testolibero.CheckedChanged
        txt_testoLibero.Visible = chk_testolibero.Checked
        txt_testoLibero.Focus()
    End Sub

    ''' <summary>
    ''' Shrinks the box back to one line and moves focus to the quantity, pairing with the
    ''' enlargement on Enter.
    ''' </summary>
    Private Sub txt_testoLibero_Leave(sender As Object, e As EventArgs) Handles txt_testoLibero.Leave
        txt_testoLibero.Height = 22
        txtQta.Focus()
    End Sub

    Private Sub txt_testoLibero_Enter(sender As Object, e As EventArgs) Handles txt_testoLibero.Enter
        txt_testoLibero.Height = 200
    End Sub

    ''' <summary>
    ''' Formats the quantity with two decimals, except for an empty quantity while free text is
    ''' checked, which stays empty.
    ''' </summary>
    Private Sub txtQta_Leave(sender As Object, e As EventArgs) Handles txtQta.Leave
        If txtQta.Text.Trim <> "" OrElse Not chk_testolibero.Checked Then
            txtQta.Text = EuroOut(tryparseDecimal(txtQta.Text), 2)
        End If
    End Sub

    ''' <summary>
    ''' Turns the formatted value back into editable input under the same condition used on Leave.
    ''' </summary>
    Private Sub txtQta_Enter(sender As Object, e As EventArgs) Handles txtQta.Enter
        If txtQta.Text.Trim <> "" OrElse Not chk_testolibero.Checked Then
            txtQta.Text = EuroIn(txtQta.Text, "2")
        End If
    End Sub

End Class
