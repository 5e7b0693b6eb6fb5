' Saves the edits made on an open purchase invoice or return note back to the database in one
' transaction. ModificaFattura reads the header from the form controls, then walks the product
' grid to update or add invoice lines and their stock movements, and walks the payment grid to
' update or add payments. It then removes the lines and payments whose ids were collected in
' ListaDelProdotti and ListaDelPagamenti. Every stock change is recorded in a movement log. The
' transaction is committed only when every step has succeeded. Afterwards the grids are reloaded
' or a confirmation message is shown.
Imports GSBLL
Imports GestionaleSempliceDataModels
Imports GestionaleSempliceDataModels.PrivateModels

Imports OfficeOpenXml
Imports OfficeOpenXml.Table
Imports OfficeOpenXml.Style

Imports MigraDocCore.DocumentObjectModel
Imports MigraDocCore.Rendering
Imports MigraDocCore.DocumentObjectModel.Tables

Partial Public Class FatturaAcquisto
    Inherits DevComponents.DotNetBar.Office2007Form


    ''' <summary>
    ''' Writes the form's current state over the stored invoice identified by IdFattura. When
    ''' IBStampa is True, the grids are reloaded from the database and the deletion lists are
    ''' cleared instead of showing a message, so the form matches what was saved.
    ''' </summary>
    Private Sub ModificaFattura(ByVal IBStampa As Boolean)


        Try
            ' The date comes from the picker and the time of day from the clock, so several saves
            ' on the same day stay in order.
            Dim data As New Date(dtpData.Value.Year, dtpData.Value.Month, dtpData.Value.Day, Date.Now.Hour, Date.Now.Minute, Date.Now.Second)
            Dim DesNumeroFattura As String = Utility.TryParse(txtNumeroFattura.Text, "")
            Dim numero_protocollo As Integer = Utility.TryParse(txt_protocollo.Text, 0)
            Dim IdFornitore As Integer = Integer.Parse(cboProvenienzaFornitore.SelectedValue)
            ' Fixed expiry stored on every movement. Day and month are both 01, so the parse reads
            ' the same whichever order the culture uses.
            Dim DataScadenza As Date = Convert.ToDateTime("01/01/1900")
            Dim Note As String = Utility.TryParse(txtNote.Text, "")
            Dim ImportoImponibile As Decimal = Utility.tryparseDecimal(txtTotaleImponibile.Text, 0)
            Dim ImportoIva As Decimal = Utility.tryparseDecimal(txtTotaleIva.Text, 0)
            Dim Totale As Decimal = Utility.tryparseDecimal(txtTotaleFattura.Text, 0)
            Dim NumerazioneDocumento As Short = Utility.TryParse(cboNumerazione.SelectedValue, 0)

            Dim ImportoDaSaldare As Decimal = Utility.tryparseDecimal(lblDaSaldare.Text, 0)
            Dim ImportoSaldo As Decimal = Utility.tryparseDecimal(lblSaldato.Text, 0)

            Dim causale As String = ""
            Dim idtipomovimento As Integer = -1
            Dim Segno As Boolean = False

            ' Segno gives the stock direction for every movement and log entry: True for a
            ' purchase invoice, False for a return note.
            Select Case Idtipologia
                Case TipoFattura.BollaReso
                    Segno = False
                    idtipomovimento = 1
                Case TipoFattura.FatturaAcquisto
                    Segno = True
                    idtipomovimento = 1
            End Select

            Dim listaNuoviPagamenti As New List(Of Pagamento)

            Using db As New GSDataModel
                Using dbTran = db.Database.BeginTransaction
                    Try

                        Dim FatturaToRet As GestionaleSempliceDataModels.FatturaAcquisto = (From c In db.FatturaAcquisto Where c.idFatturaAcquisto = Me.IdFattura).FirstOrDefault
                        FatturaToRet.data = data
                        FatturaToRet.numero = DesNumeroFattura
                        FatturaToRet.Progressivo = numero_protocollo
                        FatturaToRet.imponibile = ImportoImponibile
                        FatturaToRet.imposte = ImportoIva
                        ' IIf returns Object, so a numbering of 0 stores Nothing rather than 0.
                        FatturaToRet.IdNumDoc = IIf(NumerazioneDocumento = 0, Nothing, NumerazioneDocumento)
                        FatturaToRet.totale = Totale
                        FatturaToRet.Note = Note

                        FatturaToRet.ImportoDaSaldare = ImportoDaSaldare
                        FatturaToRet.ImportoSaldato = ImportoSaldo
                        ' The protocol string joins the number with the numbering combo text, for
                        ' example 12 and "A" give "12A".
                        FatturaToRet.protocollo = $"{numero_protocollo.ToString}{cboNumerazione.Text}"


                        ' Only a return note carries a destination address.
                        If Me.Idtipologia = TipoFattura.BollaReso Then
                            FatturaToRet.IdIndirizzoSpedizione = Utility.TryParse(cboIndirizzoDestinazione.SelectedValue, 0)
                        End If

                        Dim listaMovimenti As New List(Of MovimentoMagazzino)
                        Dim listalog As New List(Of Log_MovimentiMagazzino)

                        ' The cells are read by fixed position: 6 is quantity, 7 is unit price, 8
                        ' is VAT and 11 is the cost account. An empty text cell becomes Nothing on
                        ' the line rather than 0.
                        For Each row As DataGridViewRow In dgrProdotti.Rows
                            Dim NomeProdotto As String = Utility.TryParse(row.Cells(Me.IndexNome).Value, "")
                            Dim NewidProdotto As Integer = Utility.TryParse(row.Cells(0).Value, 0)
                            Dim PrezzoUnitario As String = row.Cells(7).Value
                            Dim PrezzoAcquistoProdotto As Decimal = Utility.tryparseDecimal(PrezzoUnitario, 0)
                            Dim VarIva As String = row.Cells(8).Value
                            Dim IvaProdotto As Decimal = Utility.tryparseDecimal(VarIva, 0)
                            Dim VarQta As String = row.Cells(6).Value
                            Dim PezziProdotto As Decimal = Utility.tryparseDecimal(VarQta, 0)
                            Dim IdContoSpese As Short = Utility.TryParse(row.Cells(11).Value, 0)
                            Dim idProdotto As Long = Utility.TryParse(row.Cells(Me.IndexProdotto).Value, 0)
                            Dim IdProdottoAttributo As Integer = Utility.TryParse(row.Cells(Me.IndexProdottoAttributo).Value, 0)
                            Dim IdColTipoRow As Short = Utility.TryParse(row.Cells(IndexColTipoRow).Value, 0)

                            ' An existing line is matched by its key (cell 0, 0 for a new line) and
                            ' updated in place.
                            Dim nuovoprodottofatturaacquisto As ProdottoFatturaAcquisto = (From c In FatturaToRet.ProdottoFatturaAcquisto Where c.IdFAProdotto = NewidProdotto). _
                                                                                                                                                                            FirstOrDefault

                            ' No stored line has this key, so a new line is built, added to the
                            ' context and used below for its movement.
                            If nuovoprodottofatturaacquisto Is Nothing Then

                                Dim NewProdottoFatturaAcquisto As New ProdottoFatturaAcquisto
                                NewProdottoFatturaAcquisto.idFatturaAcquisto = IdFattura
                                NewProdottoFatturaAcquisto.idProdotto = IIf(idProdotto = 0, Nothing, idProdotto)
                                ' The test is on the raw cell text, so an empty cell stores
                                ' Nothing while "0" stores 0.
                                NewProdottoFatturaAcquisto.iva = IIf(VarIva = "", Nothing, IvaProdotto)
                                NewProdottoFatturaAcquisto.qta = IIf(VarQta = "", Nothing, PezziProdotto)
                                NewProdottoFatturaAcquisto.prezzo = IIf(PrezzoUnitario = "", Nothing, PrezzoAcquistoProdotto)
                                NewProdottoFatturaAcquisto.Nome = NomeProdotto

                                NewProdottoFatturaAcquisto.IdTipologiaRow = IdColTipoRow

                                NewProdottoFatturaAcquisto.Id_Product_Attribute = IdProdottoAttributo
                                NewProdottoFatturaAcquisto.idTipoMovimento = Nothing

                                NewProdottoFatturaAcquisto.IdContoSpese = IIf(IdContoSpese = 0, Nothing, IdContoSpese)

                                nuovoprodottofatturaacquisto = NewProdottoFatturaAcquisto
                                db.ProdottoFatturaAcquisto.Add(NewProdottoFatturaAcquisto)

                            Else
                                ' Updating an existing line leaves its product, attribute and row
                                ' type as they are; only the name, VAT, quantity, price and cost
                                ' account follow the grid.
                                With nuovoprodottofatturaacquisto
                                    .idFatturaAcquisto = IdFattura
                                    .Nome = NomeProdotto
                                    .iva = IIf(VarIva = "", Nothing, IvaProdotto)
                                    .qta = IIf(VarQta = "", Nothing, PezziProdotto)
                                    .prezzo = IIf(PrezzoUnitario = "", Nothing, PrezzoAcquistoProdotto)

                                    .idTipoMovimento = Nothing

                                    .IdContoSpese = IIf(IdContoSpese = 0, Nothing, IdContoSpese)
                                End With
                            End If

                            ' Saving after each row gives a new line its generated IdFAProdotto
                            ' before the movement below copies it. This runs inside the
                            ' transaction, so a later failure still undoes it.
                            db.SaveChanges()

                            ' Only rows of type Riga can touch stock. Other row types are saved as
                            ' lines only.
                            If IdColTipoRow = RigaDocTypeEntity.Riga Then
                                Dim repoProd As New RepoProdotti

                                Dim prodotto As ProdottiLista = (From c In repoProd.ListaProdottiListe Where c.idProdotto = idProdotto).FirstOrDefault
                                repoProd = Nothing

                                ' Stock is moved only for products flagged with FlgMovMagazzino =
                                ' 1.
                                If prodotto.FlgMovMagazzino = 1 Then
                                    ' The existing movement is found by the grid key, so a new row
                                    ' (key 0) gets a new movement.
                                    Dim movimentoprodottofatturaacquisto As MovimentoMagazzino = (From c In FatturaToRet.MovimentoMagazzino Where _
                                                                                                                                  c.IdFAProdotto = NewidProdotto).FirstOrDefault

                                    If movimentoprodottofatturaacquisto Is Nothing Then
                                        Dim movimento As New MovimentoMagazzino With {
                                            .IdFAProdotto = nuovoprodottofatturaacquisto.IdFAProdotto,
                                            .DesMovimento = NomeProdotto,
                                            .idProdotto = prodotto.idProdotto,
                                            .Id_Product_Attribute = IdProdottoAttributo,
                                            .idTipoMovimento = Nothing,
                                            .data = data,
                                            .qta = PezziProdotto,
                                            .scadenza = DataScadenza,
                                            .causale = causale,
                                            .segno = Segno,
                                            .idFornitore = IdFornitore,
                                            .id_shop = FatturaToRet.id_shop,
                                            .idFatturaAcquisto = IdFattura,
                                            .prezzoAcquisto = PrezzoAcquistoProdotto
                                        }

                                        listaMovimenti.Add(movimento)
                                        ' A first movement logs the full quantity with the
                                        ' invoice's direction.
                                        listalog.Add(New Log_MovimentiMagazzino With {
                                                     .id_product = prodotto.idProdotto,
                                                     .id_product_attribute = IdProdottoAttributo,
                                                     .id_shop = FatturaToRet.id_shop,
                                                     .DataMov = Date.Now,
                                                     .quantity = PezziProdotto,
                                                     .segno = Utility.BoolToByte(Segno, 0)
                                        })
                                    Else 'ho già inserito quella riga.
                                        ' Only the change in quantity is logged. For example, a
                                        ' stored 5 edited to 8 logs 3, and edited to 3 logs -2
                                        ' with the same direction byte. The Integer conversion
                                        ' rounds, so a change of 0.4 gives 0 and nothing is
                                        ' logged.
                                        Dim nuovivalori As Decimal = PezziProdotto - movimentoprodottofatturaacquisto.qta
                                        Dim nuovoMovimento As Integer = nuovivalori


                                        With movimentoprodottofatturaacquisto
                                            .idProdotto = prodotto.idProdotto
                                            .idTipoMovimento = Nothing
                                            .data = data
                                            .qta = PezziProdotto
                                            .scadenza = DataScadenza
                                            .causale = causale
                                            .segno = Segno
                                            .idFornitore = IdFornitore
                                            .idFatturaAcquisto = Me.IdFattura
                                            .prezzoAcquisto = PrezzoAcquistoProdotto
                                            .id_shop = FatturaToRet.id_shop
                                        End With

                                        ' An unchanged quantity still rewrites the movement but
                                        ' adds no log entry.
                                        If nuovoMovimento <> 0 Then
                                            listalog.Add(New Log_MovimentiMagazzino With {
                                                                                 .id_product = prodotto.idProdotto,
                                                                                 .id_product_attribute = IdProdottoAttributo,
                                                                                 .id_shop = FatturaToRet.id_shop,
                                                                                 .DataMov = Date.Now,
                                                                                 .quantity = nuovoMovimento,
                                                                                 .segno = Utility.BoolToByte(Segno, 0)
                                            })
                                        End If
                                    End If
                                End If
                            End If
                        Next

                        Dim IdTipoPagamentoSelezionato As Integer = Utility.TryParse(cboTipologiaPagamento.SelectedValue, 0)
                        ' Payment cells are read by fixed position: 3 is date, 4 is amount, 6 is
                        ' note, 7 is the "Si" paid flag and 8 is the payment type.
                        For Each row As DataGridViewRow In dgrPagamenti.Rows

                            Dim idpagamento As Integer = Utility.TryParse(row.Cells(0).Value, 0)

                            ' An empty or unreadable date falls back to 1 January 1900.
                            Dim dataeffettivapagamento As Date = Utility.TryParse(row.Cells(3).Value, New Date(1900, 1, 1))
                            Dim importopagamento As Decimal = Utility.tryparseDecimal(row.Cells(4).Value, 0)
                            ' Only the exact text "Si" marks the payment as settled (1); anything
                            ' else gives 0.
                            Dim segnopagamento As Byte = IIf(row.Cells(7).Value = "Si", 1, 0)
                            Dim idtipopagamento As Integer = Utility.TryParse(row.Cells(8).Value, 0)
                            Dim notepagamento As String = row.Cells(6).Value

                            ' Existing payments are matched by idPagamento in cell 0. A row with 0
                            ' there becomes a new payment.
                            Dim nuovopagamento As Pagamento = (From c In FatturaToRet.Pagamento Where c.idPagamento = idpagamento).FirstOrDefault

                            If nuovopagamento Is Nothing Then
                                Dim pagamento As New Pagamento With {
                                    .idFatturaAcquisto = IdFattura,
                                    .importo = importopagamento,
                                    .data = dataeffettivapagamento,
                                    .idTipoPagamento = idtipopagamento,
                                    .saldato = segnopagamento,
                                    .note = notepagamento,
                                    .id_shop = FatturaToRet.id_shop
                                }

                                nuovopagamento = pagamento

                                ' New payments are collected and added in one batch after the
                                ' loop, then saved by the final SaveChanges.
                                listaNuoviPagamenti.Add(nuovopagamento)
                            Else

                                With nuovopagamento
                                    .importo = importopagamento
                                    .data = dataeffettivapagamento
                                    .idTipoPagamento = idtipopagamento
                                    .saldato = segnopagamento
                                    .note = notepagamento
                                    .id_shop = FatturaToRet.id_shop
                                End With
                            End If
                        Next

                        db.Pagamento.AddRange(listaNuoviPagamenti)
                        ' The new movements are queued here. They were not added inside the row
                        ' loop, so they are written by the final SaveChanges, not by the per-row
                        ' ones.
                        db.MovimentoMagazzino.AddRange(listaMovimenti)

                        ' A removal reverses the line's effect, so its log uses the opposite
                        ' direction: a purchase (Segno True) logs 0 and a return logs 1.
                        Dim flgsegno As Byte = 1
                        If Segno = True Then flgsegno = 0

                        ' ListaDelProdotti holds the keys of the lines taken out of the grid. Each
                        ' line that is still stored loses its movement, if any, and is then
                        ' deleted.
                        For Each IdFAProdotto As Integer In ListaDelProdotti
                            Dim ProdottoFatturaAcquisto As ProdottoFatturaAcquisto = (From c In db.ProdottoFatturaAcquisto Where c.IdFAProdotto = IdFAProdotto).FirstOrDefault
                            If ProdottoFatturaAcquisto IsNot Nothing Then
                                Dim Movimento As MovimentoMagazzino = (From c In db.MovimentoMagazzino Where c.IdFAProdotto = IdFAProdotto).FirstOrDefault
                                If Movimento IsNot Nothing Then
                                    db.MovimentoMagazzino.Remove(Movimento)

                                    ' The logged quantity is the one stored on the line, since a
                                    ' removed row is no longer in the grid to be read.
                                    listalog.Add(New Log_MovimentiMagazzino With {
                                                     .id_product = ProdottoFatturaAcquisto.idProdotto,
                                                     .id_product_attribute = ProdottoFatturaAcquisto.Id_Product_Attribute,
                                                     .id_shop = FatturaToRet.id_shop,
                                                     .DataMov = Date.Now,
                                                     .quantity = ProdottoFatturaAcquisto.qta,
                                                     .segno = flgsegno
                                    })
                                End If

                                ' The line is deleted whether or not it had a movement, for
                                ' example a non-product row or a product without stock tracking.
                                db.ProdottoFatturaAcquisto.Remove(ProdottoFatturaAcquisto)
                            End If
                        Next

                        ' The log is written once, after the entries for new, changed and removed
                        ' lines have all been gathered.
                        db.Log_MovimentiMagazzino.AddRange(listalog)


                        ' ListaDelPagamenti holds the ids of payments taken out of the grid; each
                        ' one is looked up and removed.
                        For Each idpagamento As Integer In Me.ListaDelPagamenti
                            db.Pagamento.Remove(db.Pagamento.Where(Function(c) c.idPagamento = idpagamento).FirstOrDefault)
                        Next

                        ' One save writes the queued payments, movements, logs and removals.
                        ' Commit then makes them, together with the per-row saves, permanent.
                        db.SaveChanges()

                        dbTran.Commit()
                    Catch ex As Exception
                        ' Any failure undoes the whole edit, including the lines saved inside the
                        ' loop, and the error goes back to the caller.
                        dbTran.Rollback()
                        Throw
                    End Try
                End Using
            End Using

            ' When printing follows, both grids are reloaded so new rows show their stored ids.
            ' The deletion lists are emptied so the same ids are not removed again on the next
            ' save.
            If IBStampa = True Then
                LoadDettaglioProdotti()
                LoadDettagliPagamenti()

                Me.ListaDelPagamenti.Clear()
                Me.ListaDelProdotti.Clear()
            Else
                ' The message text depends on the document kind: purchase invoice or return note.
                If Me.Idtipologia = TipoFattura.FatturaAcquisto Then
                    MessageBox.Show("Fattura modificata con successo!", Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    MessageBox.Show("Bolla di reso modificata con successo!", Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
        Catch ex As Exception
            ' Errors are passed on unchanged; the caller decides how to report them.
            Throw
        End Try

    End Sub


End Class
