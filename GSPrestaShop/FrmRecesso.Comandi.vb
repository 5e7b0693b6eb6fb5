' Drives the form's command buttons and fills its payment grid. Saving refreshes the list form and
' disposes this one; when the send flag of e-mail account 7 is enabled and the "in valutazione"
' option is checked, it first asks to send the e-mail. The credit-note button turns the loaded
' order into a new credit note that keeps the original id as its related order and keeps only
' product rows. Closing deletes the temporary attachment files before disposing.
Imports GestionaleSempliceDataModels
Imports System.Data.SqlClient
Imports System.Data.Entity
Imports GSBLL
Imports GSModel
Imports DevComponents.DotNetBar
Partial Public Class FrmRecesso
    Inherits DevComponents.DotNetBar.Office2007Form

    Private Sub cmdSave_Click(sender As Object, e As EventArgs)
        Try
            If (SalvaModifiche(False)) Then
                Dim emailAttivo As Boolean
                Using context As New GSDataModel
                    ' Any exception here, including from the lookup, is caught below and shown by
                    ' mostraErrore.
                    Dim account = context.Bas_AccountEmail.Where(Function(c) c.IdAccount = CShort(7)).FirstOrDefault()
                    emailAttivo = account.FlgAbilitaInvio
                End Using
                If (emailAttivo) Then
                    If (rdbInValutazione.Checked) Then
                        ConfermaInvioEmailRecesso()
                    End If
                End If
                FrmEleRecesso.LoadGriglia()
                Me.Dispose()
            End If
        Catch ex As Exception
            mostraErrore(ex)
        End Try
    End Sub

    Private Sub btnNotaCredito_Click(sender As Object, e As EventArgs)
        ' Only a loaded order (id above zero) can be turned into a credit note.
        If idOrdine > 0 Then
            YearFattura = 0
            Me.Text = "Nota di Credito"
            lblTotaleFattura.Text = "Totale Nota Credito"
            ' The flag stays true while the numbering for the new type loads and is cleared before
            ' the document number is generated.
            loading = True
            txtNote.Text = ""
            dtpData.Value = Now

            ' The original id moves to idOrdineRelativo and idOrdine becomes 0, so the form no
            ' longer points at the loaded order.
            idOrdineRelativo = idOrdine
            idOrdine = 0
            tipologia = PrivateModels.Enum.TipologiaDocumenti.NotadiCredito ' Nota di Credito
            IdSottoTipoFattura = Nothing
            LoadNumerazione()
            loading = False
            GeneraNumeroDocumento()

            PreparaListaProdottiConSoloProdotti()
            LoadCausali()
            ' Hiding the button stops a second conversion on the same form.
            btnNotaCredito.Visible = False
        Else
            MsgBox("Selezionare un modulo valido per emettere la Nota di Credito", MsgBoxStyle.OkOnly, "Ordine non valido")
        End If
    End Sub

    Private Sub PreparaListaProdottiConSoloProdotti()
        Dim ultimaRiga As Integer = dgrProdotti.Rows.Count - 1
        Dim i As Integer = 0
        ' After each removal the scan restarts from row 0 (i = -1, then +1). For example, rows
        ' Riga, Nota, Riga lose the Nota row and then rescan, leaving two rows. Type cells that
        ' cannot be parsed count as 0.
        Do While Not i > ultimaRiga
            If TryParse(dgrProdotti.Rows(i).Cells(IndexColTipoRow).Value, 0) <> RigaDocTypeEntity.Riga Then
                dgrProdotti.Rows.RemoveAt(i)
                ultimaRiga = dgrProdotti.Rows.Count - 1
                i = -1
            End If
            i += 1
        Loop
        ' Clears each kept row's links to the original order, deposit and DDT. Every type other
        ' than "0" becomes "1".
        For Each rw As DataGridViewRow In dgrProdotti.Rows
            rw.Cells(IndexOrdineOriginarioFAcconto).Value = "0"
            rw.Cells(IndexProdOrdineAttuale).Value = "0"
            rw.Cells(IndexColDDT).Value = "0"
            If Not (rw.Cells(IndexColTipoRow).Value = "0") Then
                rw.Cells(IndexColTipoRow).Value = "1"
            End If
        Next
        DisabilitaInsertProdotti(True)
        DisabilitaInsertDocumenti(False)
    End Sub

    Private Sub btnChiudi_Click(sender As Object, e As EventArgs)
        ' Only the listed attachment files in foldertemp are deleted, and only if they exist.
        For Each str As String In Me.ListaInsAllegati
            If System.IO.File.Exists(Me.foldertemp + str) Then
                System.IO.File.Delete(Me.foldertemp + str)
            End If
        Next

        Me.ListaInsAllegati.Clear()

        Me.Dispose()
    End Sub

    Private Sub LoadDettagliPagamenti(ByVal Id_Ordine As Integer, Optional ByVal ForzaNuoviInserimento As Boolean = False)
        ' With no columns, rows cannot be created, so nothing is loaded.
        If (dgrPagamenti.Columns.Count = 0) Then
            Return
        End If
        Me.TotaleSaldato = 0
        ' ForzaNuoviInserimento keeps the existing rows and leaves the id cell empty, so the
        ' loaded payments appear as new entries.
        If Not ForzaNuoviInserimento Then dgrPagamenti.Rows.Clear()
        If Id_Ordine = 0 Then
            Return
        End If
        Try
            Using context = New GSDataModel
                Dim pagamentiostipo = (From o In context.Pagamento Join p In context.TipoPagamento On o.idTipoPagamento Equals p.idTipoPagamento Where o.idOrdine = Id_Ordine Select idPagamento = (o.idPagamento), importo = o.importo, idTipoPagamento = p.idTipoPagamento, p.nome, data = o.data, saldato = o.saldato, o.note).ToList()
                For Each row As Object In pagamentiostipo
                    Dim rigaAdd As New DataGridViewRow
                    rigaAdd.CreateCells(dgrPagamenti)

                    Dim c As Integer = 0
                    If Not ForzaNuoviInserimento Then
                        rigaAdd.Cells(c).Value = row.idPagamento
                    End If

                    ' Cell layout: 0 id, 3 date, 4 amount, 5 type name, 6 note, 7 paid flag, 8
                    ' type id. Cells 1 and 2 stay unset.
                    c = c + 3
                    rigaAdd.Cells(c).Value = DateOutput(row.data)
                    c = c + 1
                    rigaAdd.Cells(c).Value = EuroOut(tryparseDecimal((row.importo), 0), "2")
                    ' Only paid payments count: 100 paid plus 50 unpaid gives TotaleSaldato 100.
                    If row.saldato Then
                        Me.TotaleSaldato += row.importo
                    End If

                    c = c + 1
                    rigaAdd.Cells(c).Value = row.nome
                    c = c + 1
                    rigaAdd.Cells(c).Value = row.note
                    c = c + 1
                    rigaAdd.Cells(c).Value = ConvertBitToString(BoolToInt(row.saldato, 0))
                    c = c + 1
                    rigaAdd.Cells(c).Value = row.idTipoPagamento
                    dgrPagamenti.Rows.Add(rigaAdd)
                Next
            End Using
            Me.dgrPagamenti.ClearSelection()
        Catch ex As Exception
            ' Errors go to the caller.
            Throw ex
        End Try
    End Sub
End Class
