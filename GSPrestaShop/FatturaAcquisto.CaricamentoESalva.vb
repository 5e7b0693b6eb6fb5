' Loads the lookup lists and grids for a purchase invoice or a supplier return note, adapts the
' captions to Idtipologia, and saves the document. On load, the combo boxes and grids are filled
' first; the payments and invoice data are read only when IdFattura is above 0, and a new document
' gets a generated number. Saving runs DatiObbligatoriFattura and then ControllaPagamenti, and
' only when both pass does it insert or update, refresh the other lists and close. Choosing a
' product fills price, VAT and quantity from the product repository.
Imports GestionaleSempliceDataModels
Imports GestionaleSempliceDataModels.PrivateModels

Partial Public Class FatturaAcquisto
    Inherits DevComponents.DotNetBar.Office2007Form

    Private Sub Prodotto_SelectedIndexChanged()
        Try
            ' An idProdottoSel of 0 means no product is chosen, so the line fields are left as
            ' they are.
            If idProdottoSel = 0 Then
                Exit Sub
            End If
            Dim p As PrivateModels.ProdottiLista
            Dim pRepo As New RepoProdotti
            p = pRepo.getProdottoListe(idProdottoSel, idProdottoAttributoSel, LinguadiRiferimento, ShopdiRiferimento)
            pRepo = Nothing
            ' Purchase cost is shown with 4 decimals; if reading it throws, the Catch clears price
            ' and VAT and shows the error.
            txtPrezzo.Text = EuroOut(p.CostoAcquisto.Value, 4)
            SetDropDownValuePair(cboIva, p.tassoIvaAcquisto)
            ' Quantity is reset to one before CalcolaImponibileDettaglio recomputes the line
            ' amount from price, VAT and quantity.
            txtQta.Text = "1,00"
            CalcolaImponibileDettaglio()
        Catch ex As Exception
            txtPrezzo.Text = ""
            cboIva.SelectedIndex = -1
            mostraErrore(ex)
        End Try
    End Sub

    Sub LoadNumerazione()
        cboNumerazione.DisplayMember = "NameNumDoc"
        cboNumerazione.ValueMember = "IdNumDoc"
        Dim repo As New RepoNumerazioneDocumenti
        ' Only numberings that are active for the current document type are listed; DisplayMember
        ' and ValueMember are set first so the binding uses them at once.
        cboNumerazione.DataSource = repo.ListaNumerazioneDocumentiAttivi(Idtipologia)
        repo = Nothing
    End Sub

    Private Sub FatturaAcquisto_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadIva()
        LoadPagamenti()
        LoadFornitori()
        LoadNumerazione()
        LoadContoSpese()
        InitGrigliaProdotti()
        ' The hidden columns of the lines, in the order InitGrigliaProdotti adds them.
        IndexProdotto = 1
        IndexNome = 4
        IndexColIdConto = 11
        IndexProdottoAttributo = 12
        IndexColTipoRow = 13
        InitGrigliaPagamenti()
        ' When editing, payments are loaded before the invoice data.
        If IdFattura > 0 Then
            LoadDettagliPagamenti()
            LoadDatiFattura()
        End If
        If FromPagamenti Then
            Me.tabExtras.SelectedIndex = 1
        End If
        ' A purchase invoice hides print and the destination panel and moves the data panel up to
        ' y = 70; a return note shows the invoice reference and hides the number field.
        Select Case Idtipologia
            Case TipoFattura.FatturaAcquisto 'fatture
                If IdFattura > 0 Then
                    btnEmettiResoFornitore.Visible = True
                End If
                Me.Text = "Fattura d'Acquisto"
                lblDataFattura.Text = "Data fattura"
                lblTotaleFattura.Text = "Totale Fattura"
                cmdPrint.Visible = False
                Me.Height = 580
                pnldestinazione.Visible = False
                pnlDati.Location = New Point(pnlDati.Location.X, 70)
            Case TipoFattura.BollaReso
                txt_RSRifFattura.Visible = True
                Me.Text = "Bolla di reso"
                lblDataFattura.Text = "Data reso"
                lblTotaleFattura.Text = "Totale Reso"
                cmdPrint.Visible = True
                lblNumero.Visible = False
                txtNumeroFattura.Visible = False
        End Select
        AddHandler txt_protocollo.KeyPress, AddressOf Utility.TextBox_KeyPressInteger
        If IdFattura = 0 Then
            'se nuovo documento genero automaticamente numero fattura
            GeneraNumeroFattura()
        End If
        ' Save is enabled according to Utility.CountFattureAcquisto.
        cmdSave.Enabled = Utility.CountFattureAcquisto()
    End Sub

    Private Function DatiObbligatoriFattura() As Boolean
        Dim b As String = ""
        Dim i As Long

        Try
            ' Empty or non-numeric text such as "abc" becomes 0 and is reported as a missing
            ' protocol number.
            i = Long.Parse(txt_protocollo.Text)
        Catch ex As Exception
            i = 0
        End Try
        If cboProvenienzaFornitore.SelectedValue Is Nothing OrElse cboProvenienzaFornitore.SelectedValue <= 0 Then
            b += vbNewLine + " - Selezionare Fornitore"
        End If
        If Utility.TryParse(txtNumeroFattura.Text, "") = "" Then
            b += vbNewLine + " - Numero Fattura"
        End If
        If i = 0 Then
            b += vbNewLine + " - Numero Protocollo"
        End If
        If dgrProdotti.RowCount = 0 Then
            b += vbNewLine + " - Prodotti"
        End If

        If cboTipologiaPagamento.SelectedValue Is Nothing OrElse cboTipologiaPagamento.SelectedValue = 0 Then
            b += vbNewLine + " - Tipologia pagamento"
        End If

        If Me.Idtipologia = TipoFattura.BollaReso Then
            If Me.cboIndirizzoDestinazione.SelectedValue Is Nothing OrElse Me.cboIndirizzoDestinazione.SelectedValue <= 0 Then
                b += vbNewLine + " - Selezionare indirizzo di destinazione"
            End If
        End If

        ' A negative amount left to pay blocks saving.
        If tryparseDecimal(Me.lblDaSaldare.Text, 0) < 0 Then
            b += vbNewLine + " - Totale da saldare minore di 0, controllare pagamenti"
        End If

        ' Every missing item is gathered in b, so the user sees them all in one message, one per
        ' line.
        If Not b.Equals("") Then
            MessageBox.Show("Inserire i seguenti dati:" + b, projectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Else
            Return True
        End If
    End Function

    Private Function ControllaPagamenti() As Boolean
        Dim totPag As Decimal = 0
        Dim totafattura As Decimal
        ' With no payments, one unpaid payment for the full total is added through the payment
        ' save handler before the check.
        If Me.dgrPagamenti.Rows.Count = 0 Then
            'aggiungo pagamento con totale fattura come da documento precedente
            Me.txtImportoPagamento.Text = txtTotaleFattura.Text
            Me.chkSaldato.Checked = False
            cmdSavePagamento_Click(Nothing, Nothing)
        End If
        For i As Integer = 0 To dgrPagamenti.Rows.Count - 1
            ' Column 4 holds each payment amount; with a total of 100 and payments of 60 and 30,
            ' the difference is 10, so the payments tab is shown and saving stops.
            totPag += tryparseDecimal(dgrPagamenti.Item(4, i).Value, 0)
        Next
        totafattura = tryparseDecimal(Me.txtTotaleFattura.Text, 0) - totPag
        If totafattura <> 0 Then
            Me.tabExtras.SelectedIndex = 1
            MessageBox.Show("Attenzione," + vbNewLine + "Il totale dei pagamenti inseriti è diverso dal totale del documento!", projectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        Return True
    End Function

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        Try
            'controllo dati obbligatori
            If DatiObbligatoriFattura() = False Then
                Exit Sub
            End If
            If ControllaPagamenti() = False Then
                Exit Sub
            End If
            If IdFattura = 0 Then
                ' A new invoice is inserted and the form cleared, while an existing one is
                ' modified in place.
                InsertFattura(False)
                Me.ClearForm()
            Else
                ModificaFattura(False)
            End If
            'aggiorno i documenti 
            RefreshListaDocPassivi()
            ' The product list and the payments form are refreshed so they show the saved document
            ' before this form closes.
            RefreshProdotti()
            FrmElePagamenti.LoadGriglia()
            Me.Close()
        Catch ex As Exception
            mostraErrore(ex)
        End Try
    End Sub

End Class
