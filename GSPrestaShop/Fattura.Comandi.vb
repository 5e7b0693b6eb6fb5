' Command handlers for the document form. They save the document and may open the e-mail layout,
' and they turn the loaded document into a credit note, a customer order or an invoice. They also
' print, queue a notice again and fill the payments grid. The handlers share form state:
' tipologia, idOrdine, idOrdineRelativo, IdSottoTipoFattura, YearFattura, loading and
' TotaleSaldato. Each conversion raises loading only around LoadNumerazione and lowers it before
' GeneraNumeroFattura runs, so that order should be kept. The credit note and invoice conversions
' move the source id into idOrdineRelativo and clear idOrdine; the order conversion keeps
' idOrdine.
Imports GestionaleSempliceDataModels
Imports ZalmeLia

Partial Public Class Fattura
    Inherits DevComponents.DotNetBar.Office2007Form

    ''' <summary>
    ''' Nothing happens unless SalvaModifiche(False) succeeds; on a failed save the form stays open.
    ''' </summary>
    Private Sub cmdSave_Click()
        Try
            If SalvaModifiche(False) Then
                Dim LicenzaAbilitata As Boolean = True
                Using ctx As GSDataModel = New GSDataModel
                    ' If no account with IdAccount 1 exists, sending is treated as not enabled.
                    Dim account = ctx.Bas_AccountEmail.Where(Function(c) c.IdAccount = 1).FirstOrDefault
                    ' Mail is offered only when the account's FlgAbilitaInvio is set.
                    LicenzaAbilitata = account IsNot Nothing AndAlso account.FlgAbilitaInvio
                End Using

                ' Only sale invoices, credit notes, quotes and fiscal receipts get the mail
                ' dialog; other types are saved and closed without it.
                If (tipologia = PrivateModels.Enum.TipologiaDocumenti.FatturadiVendita OrElse tipologia = PrivateModels.Enum.TipologiaDocumenti.NotadiCredito OrElse tipologia = PrivateModels.Enum.TipologiaDocumenti.Preventivo OrElse
                    tipologia = PrivateModels.Enum.TipologiaDocumenti.RicevutaFiscale) AndAlso LicenzaAbilitata = True Then

                    Dim frmMailLayout As New FrmMailLayout
                    ' With no customer selected, TryParse falls back to 0, just as an unreadable
                    ' date falls back to 1900-01-01 below.
                    frmMailLayout.idCliente = Utility.TryParse(cboCliente.SelectedValue, 0)
                    frmMailLayout.idOrdine = idOrdine
                    frmMailLayout.tipologia = CType(tipologia, Byte)
                    frmMailLayout.IdSottoTipoFattura = IdSottoTipoFattura
                    frmMailLayout.dataOrdine = Utility.TryParse(dtpData.Value, New Date(1900, 1, 1))
                    frmMailLayout.propNumero = Utility.TryParse(txtNumeroFattura.Text, 0)
                    ' The protocol is the number followed by the numbering text, e.g. number 12
                    ' with numbering "/A" gives "12/A".
                    frmMailLayout.propProtocollo = frmMailLayout.propNumero.ToString & cboNumerazione.Text
                    frmMailLayout.ShowDialog()
                End If
                ' The form is disposed after every successful save, whether or not the mail dialog
                ' was shown.
                Me.Dispose()
            End If
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Turns the loaded invoice into a new credit note that points back to it through
    ''' idOrdineRelativo.
    ''' </summary>
    Private Sub btnNotaCredito_Click(sender As System.Object, e As System.EventArgs)
        Try

            YearFattura = 0
            Me.Text = "Nota di Credito"
            lblTotaleFattura.Text = "Totale Nota Credito"

            loading = True
            txt_NCRifFattura.Visible = True
            ' The reference is built before dtpData is reset to Now, so it still carries the
            ' invoice's own number and date, e.g. number 15 with numbering "/A" gives "rif. fatt.
            ' 15/A del " followed by the dd/MM/yyyy date.
            txt_NCRifFattura.Text = "rif. fatt. " & txtNumeroFattura.Text & cboNumerazione.Text & " del " & dtpData.Value.ToString("dd/MM/yyyy")
            txtNote.Text = ""
            dtpData.Value = Now
            idOrdineRelativo = idOrdine
            idOrdine = 0
            tipologia = PrivateModels.Enum.TipologiaDocumenti.NotadiCredito
            IdSottoTipoFattura = 0
            LoadNumerazione()
            loading = False
            GeneraNumeroFattura()

            ' Product lines are kept but unlinked, and lines of invoice type are dropped.
            PreparaListaProdottiConSoloProdotti(True)

            ' The invoice's payments do not carry over: the grid is emptied and TotaleSaldato
            ' zeroed before the totals are recomputed.
            dgrPagamenti.Rows.Clear()
            TotaleSaldato = 0
            RefreshTotali()

            ' The button is hidden so the conversion cannot run twice on the same form.
            btnNotaCredito.Visible = False

        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the three link cells (original advance order, current order line, transport document)
    ''' of every row to "0", and when isCredito is set also removes rows whose type is Fatture.
    ''' </summary>
    Private Sub PreparaListaProdottiConSoloProdotti(ByVal isCredito As Boolean)
        Dim i As Integer = 0
        While i <= dgrProdotti.Rows.Count - 1
            Dim row As DataGridViewRow = dgrProdotti.Rows.Item(i)
            row.Cells.Item(IndexOrdineOriginarioFAcconto).Value = "0"
            row.Cells.Item(IndexProdOrdineAttuale).Value = "0"
            row.Cells.Item(IndexColDDT).Value = "0"
            If isCredito AndAlso row.Cells.Item(IndexColTipoRow).Value = RigaDocTypeEntity.Fatture Then
                dgrProdotti.Rows.RemoveAt(i)
                ' Removing a row shifts the later rows up, so i is set to -1 and the increment
                ' restarts the scan at row 0; rows already seen are simply cleared again. E.g.
                ' rows A, F, B with F of invoice type: at i = 1 F is removed, and the scan resumes
                ' from A and then reaches B.
                i = -1
            End If
            i += 1
        End While
        DisabilitaInsertProdotti(True)
        DisabilitaInsertDocumenti(False)
    End Sub

    Private Sub btnChiudi_Click(sender As System.Object, e As System.EventArgs)
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Runs only for a stored document. Unlike the other conversions it keeps idOrdine, and it
    ''' shows the order-state and delivery-date panels, which the invoice conversion hides again.
    ''' </summary>
    Private Sub btnEmettiOrdine_Click(sender As System.Object, e As System.EventArgs)
        If idOrdine > 0 Then
            YearFattura = 0
            Try
                tipologia = PrivateModels.Enum.TipologiaDocumenti.Ordine 'ordine cliente

                loading = True
                LoadNumerazione()
                btnEmettiOrdine.Visible = False
                Me.Text = "Ordine Cliente"
                btnNotaCredito.Visible = False
                lblTotaleFattura.Text = "Totale Ordine Cliente"
                Pnl_StatoOrdine.Visible = True
                ' The second tab becomes "Scadenze" for orders and goes back to "Pagamenti" for
                ' invoices.
                tabExtras.TabPages.Item(1).Text = "Scadenze"
                chkSaldato.Visible = False
                LoadStatoOrdine()
                pnlDataConsegna.Visible = True
                loading = False
                GeneraNumeroFattura()
            Catch ex As Exception
                Utility.mostraErrore(ex)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Emetti: a stored order or transport document becomes a new invoice with its lines, as the
    ''' credit note does from an invoice. Each line keeps the line it comes from
    ''' (IdProdOrdineCollegato), which locks that line; a transport document is billed by a
    ''' deferred invoice whose lines keep the document (IdDDT). The payments are the invoice's own.
    ''' </summary>
    Private Sub btnEmettiFattura_Click(sender As Object, e As EventArgs) Handles btnEmettiFattura.Click
        Try
            For Each row As DataGridViewRow In dgrProdotti.Rows
                ' Column 0 holds the row's own id, which is copied into the current-order-line
                ' link cell.
                row.Cells(IndexProdOrdineAttuale).Value = row.Cells(0).Value
                ' This and the two following lines read tipologia and idOrdine before they are
                ' overwritten further down, so this block must stay ahead of those assignments.
                If tipologia = PrivateModels.Enum.TipologiaDocumenti.DocumentodiTrasporto Then row.Cells(IndexColDDT).Value = idOrdine
            Next
            IdSottoTipoFattura = If(tipologia = PrivateModels.Enum.TipologiaDocumenti.DocumentodiTrasporto, PrivateModels.Enum.SottoTipoFattura.Differita, PrivateModels.Enum.SottoTipoFattura.Immediata)
            Me.Text = If(tipologia = PrivateModels.Enum.TipologiaDocumenti.DocumentodiTrasporto, "Fattura differita", "Fattura immediata")
            lblTotaleFattura.Text = "Totale " & Me.Text
            YearFattura = 0
            idOrdineRelativo = idOrdine
            idOrdine = 0
            tipologia = PrivateModels.Enum.TipologiaDocumenti.FatturadiVendita
            loading = True
            LoadNumerazione()
            loading = False
            GeneraNumeroFattura()

            IBSpedizione = False
            ' A shipping tab does not belong on the invoice, so it is removed and IBSpedizione
            ' cleared.
            tabExtras.TabPages.Remove(tabSpedizione)
            Pnl_StatoOrdine.Visible = False
            pnlDataConsegna.Visible = False
            tabExtras.TabPages.Item(1).Text = "Pagamenti"
            chkSaldato.Visible = True
            ' The payments grid is emptied because the new invoice starts with no payments of its
            ' own.
            dgrPagamenti.Rows.Clear()
            TotaleSaldato = 0
            RefreshTotali()
            btnEmettiFattura.Visible = False
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    ''' <summary>As in FrmRecesso: the document is saved, then printed from a layout in FrmStampa.</summary>
    Private Sub cmdPrint_Click(sender As Object, e As EventArgs) Handles cmdPrint.Click
        Try
            Cursor = Cursors.WaitCursor
            ' The document is saved first; if saving fails nothing is printed, and Finally still
            ' restores the cursor.
            If Not SalvaModifiche(True) Then Exit Sub
            ' Combines the document's day with the current time of day.
            Dim data As New Date(dtpData.Value.Year, dtpData.Value.Month, dtpData.Value.Day, Date.Now.Hour, Date.Now.Minute, Date.Now.Second)
            ' A non-numeric number raises here and is reported by the Catch below.
            Dim numero As Integer = Convert.ToInt32(txtNumeroFattura.Text)
            Dim numerazione As String = Utility.TryParse(cboNumerazione.Text, "")
            ' File name example: "Fattura immediata 12" plus the numbering with special characters
            ' replaced, then " del ", the formatted date and ".pdf".
            Dim nomefile As String = Me.Text & " " & numero & Utility.SostituisciCarattereSpeciale(numerazione) & " del " & Utility.DateOutput(data) & ".pdf"
            Cursor = Cursors.Default
            ' Besides the return value of SalvaModifiche, the salvato flag must also be set before
            ' the print form opens.
            If salvato Then
                Dim frmNew As New FrmStampa
                frmNew.idOrdine = idOrdine
                frmNew.tipologia = tipologia
                frmNew.IdSottoTipoFattura = IdSottoTipoFattura
                frmNew.numero = numero
                frmNew.numerazione = numerazione
                frmNew.nomeFile = nomefile
                frmNew.ShowDialog()
                frmNew.Dispose()
            End If
        Catch ex As Exception
            Utility.mostraErrore(ex)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>The e-mail, or the SMS, of the order's stored state is queued again for the customer.</summary>
    Private Sub BtnRimandaEmail_Click(sender As Object, e As EventArgs) Handles BtnRimandaEmail.Click
        RimandaAvviso(GSModel.Enum.TipoAzione.Email)
    End Sub

    Private Sub BtnRimandaSms_Click(sender As Object, e As EventArgs) Handles BtnRimandaSms.Click
        RimandaAvviso(GSModel.Enum.TipoAzione.Sms)
    End Sub

    ''' <summary>
    ''' Hands the current order state, the customer, the destination address and the action type to
    ''' SalvaAzionePerCambioStato; an empty selection becomes 0.
    ''' </summary>
    Private Sub RimandaAvviso(IdTipoAzione As Byte)
        Try
            SalvaAzionePerCambioStato(_IdStatoOrdineCorrente, Utility.TryParse(cboCliente.SelectedValue, 0), Utility.TryParse(cboIndirizzoDestinazione.SelectedValue, 0), IdTipoAzione)
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills dgrPagamenti with the order's payments and sums the paid ones into TotaleSaldato. With
    ''' ForzaNuoviInserimento the rows are appended to the existing ones and column 0 is left empty.
    ''' </summary>
    Private Sub LoadDettagliPagamenti(ByVal Id_Ordine As Integer, Optional ByVal ForzaNuoviInserimento As Boolean = False)

        ' With no columns it returns before anything is touched, so TotaleSaldato keeps its old
        ' value.
        If dgrPagamenti.Columns.Count = 0 Then
            Exit Sub
        End If

        TotaleSaldato = 0

        If ForzaNuoviInserimento = False Then
            dgrPagamenti.Rows.Clear()
        End If

        ' An id of 0 leaves the grid cleared (unless forced) and the total at zero, without a
        ' query.
        If Id_Ordine = 0 Then Exit Sub

        Try

            Using ctx As New GSDataModel

                Dim items = (From o In ctx.Pagamento
                             Join p In ctx.TipoPagamento On o.idTipoPagamento Equals p.idTipoPagamento
                             Where o.idOrdine = CLng(Id_Ordine)
                             Select New With {.idPagamento = o.idPagamento,
                                              .importo = o.importo,
                                              .idTipoPagamento = p.idTipoPagamento,
                                              .nome = p.nome,
                                              .data = o.data,
                                              .saldato = o.saldato,
                                              .note = o.note}).ToList

                ' The items are read as Object, so their members are resolved by late binding.
                For Each item As Object In items
                    Dim Row As New DataGridViewRow
                    Row.CreateCells(dgrPagamenti)
                    Dim indiceColonna As Integer = 0

                    If ForzaNuoviInserimento = False Then
                        Row.Cells(indiceColonna).Value = item.idPagamento
                    End If

                    ' Column layout: 0 payment id, 3 date, 4 amount, 5 type name, 6 note, 7 paid
                    ' flag as text, 8 type id; columns 1 and 2 are not filled.
                    indiceColonna += 3
                    Row.Cells(indiceColonna).Value = Utility.DateOutput(item.data)
                    indiceColonna += 1
                    Row.Cells(indiceColonna).Value = Utility.EuroOut(Utility.tryparseDecimal(item.importo, 0), "2")
                    If item.saldato Then
                        ' Summed from the raw amount, not the formatted text, e.g. 100 paid and 50
                        ' unpaid give 100.
                        TotaleSaldato += item.importo
                    End If
                    indiceColonna += 1
                    Row.Cells(indiceColonna).Value = item.nome
                    indiceColonna += 1
                    Row.Cells(indiceColonna).Value = item.note
                    indiceColonna += 1
                    Row.Cells(indiceColonna).Value = Utility.ConvertBitToString(CType(Utility.BoolToInt(item.saldato, 0), Int16))
                    indiceColonna += 1
                    Row.Cells(indiceColonna).Value = item.idTipoPagamento

                    dgrPagamenti.Rows.Add(Row)
                Next
            End Using

            dgrPagamenti.ClearSelection()

        Catch ex As System.Exception
            ' Unlike the click handlers, errors are passed on to the caller instead of being shown
            ' here.
            Throw ex
        End Try

    End Sub

End Class
