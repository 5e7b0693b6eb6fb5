Imports System.ComponentModel
Imports System.IO
Imports System.Reflection
Imports GestionaleSempliceDataModels

''' <summary>
''' Purchase invoices and supplier returns (FatturaAcquisto, FrmEleDocPassivi) and the payments list
''' (FrmElePagamenti), on a company database of their own: a supplier with an address, two products
''' bought at 18,50 (VAT 22%) and 9,75 (VAT 10%), and a customer with a paid sales invoice and a quote.
''' </summary>
Public Class FattureAcquistoTests
    Implements IDisposable

    ''' <summary>
    ''' Name of this class's own database. The constructor sets it on the shared session before
    ''' every test, so purchase data never mixes with the sales tests' data.
    ''' </summary>
    Private Const Nome As String = "GSPTestAcquisti"
    ''' <summary>
    ''' Shared across the per-test instances xUnit creates, so seeding happens once. Later tests
    ''' save invoices with distinct numbers and look them up by number.
    ''' </summary>
    Private Shared preparato As Boolean
    ''' <summary>
    ''' Keys of the seeded rows, filled once and read by every test.
    ''' </summary>
    Private Shared idFornitore, idIndirizzo, idLampada, idCuscino, idContoTrasporto As Integer
    Private Shared idVendita As Long
    ''' <summary>The texts of the message boxes answered by the current test, in order.</summary>
    Private ReadOnly messaggi As New List(Of String)
    ''' <summary>The other dialogs the current test saw opened, closed at once.</summary>
    Private ReadOnly finestre As New List(Of Form)

    Public Sub New()
        CurrentSession.CurrentDBName = Nome
        If preparato Then Return
        GSBLL.AutoMapperInitialize.Initialize()
        ' Deleting the old file gives PreparaDatabase an empty start. File.Delete ignores a
        ' missing file.
        File.Delete(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Database", Nome & ".mdf"))
        GSPrestaShop.Program.PreparaDatabase(Nome, CurrentSession.DbConnection)
        Using db As New GSDataModel
            Dim fornitore = db.Fornitore.Add(New Fornitore With {.ragioneSociale = "Forniture Rossi spa", .attivo = True})
            Dim cliente = db.Cliente.Add(New Cliente With {.nome = "Mario", .cognome = "Bianchi", .attivo = True})
            Dim iva22 As Integer = db.Iva.Single(Function(i) i.tasso = 22).idIva
            Dim iva10 As Integer = db.Iva.Single(Function(i) i.tasso = 10).idIva
            ' CostoAcquisto and IdIvaAcquisto are what a purchase line takes: 18,50 at 22% here
            ' and 9,75 at 10% for the cushion, not the sale prices.
            Dim lampada = db.Prodotto.Add(New Prodotto With {.nome = "Lampada", .tipologia = 0, .prezzo = 40D, .CostoAcquisto = 18.5D, .idIva = iva22, .IdIvaAcquisto = iva22, .attivo = True})
            Dim cuscino = db.Prodotto.Add(New Prodotto With {.nome = "Cuscino", .tipologia = 0, .prezzo = 30D, .CostoAcquisto = 9.75D, .idIva = iva22, .IdIvaAcquisto = iva10, .attivo = True})
            ' Saved before the address so the supplier's generated key exists.
            db.SaveChanges()
            Dim indirizzo = db.IndirizzoFornitore.Add(New IndirizzoFornitore With {.idFornitore = fornitore.idFornitore, .indirizzo = "Via Roma 10", .predefinito = True, .attivo = True})
            ' A paid invoice is listed among the payments; the quote's payment is not.
            Dim vendita = db.Ordine.Add(New Ordine With {.tipologia = 1, .IdSTFattura = 1, .Protocollo = "1/A", .dataOrdine = Date.Today, .idCliente = cliente.idCliente, .totale = 146.4D, .id_shop = 1})
            ' The sale's payment is marked settled with 1; the quote's below uses 0.
            vendita.Pagamento.Add(New Pagamento With {.data = Date.Today, .importo = 146.4D, .idTipoPagamento = 1, .saldato = 1, .id_shop = 1})
            Dim preventivo = db.Ordine.Add(New Ordine With {.tipologia = 3, .Protocollo = "1/A", .dataOrdine = Date.Today, .idCliente = cliente.idCliente, .totale = 50D, .id_shop = 1})
            preventivo.Pagamento.Add(New Pagamento With {.data = Date.Today, .importo = 50D, .idTipoPagamento = 1, .saldato = 0, .id_shop = 1})
            db.SaveChanges()
            idFornitore = fornitore.idFornitore
            idIndirizzo = indirizzo.idIndirizzoFornitore
            idLampada = CInt(lampada.idProdotto)
            idCuscino = CInt(cuscino.idProdotto)
            idVendita = vendita.idOrdine
            ' The expense account is found by its description, so PreparaDatabase must have
            ' created it. Single fails otherwise.
            idContoTrasporto = db.Bas_ContoSpese.Single(Function(c) c.DesContoSpese = "Spese di trasporto").IdContoSpese
        End Using
        RepoFornitori.ResetFornitori()
        ' Set last, so a seeding failure leaves it False and the next test seeds again.
        preparato = True
    End Sub

    ''' <summary>A screen a failed test left open is closed, so it does not stand in the next test's way.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' ToList copies the forms before disposing, since disposal changes Application.OpenForms.
        For Each f In Application.OpenForms.OfType(Of FatturaAcquisto).ToList
            f.Dispose()
        Next
    End Sub

    ''' <summary>
    ''' Answers each dialog the screens open: a message box with Yes (or OK), its text kept; the save
    ''' dialog with the given file; any other dialog is kept in finestre and closed.
    ''' </summary>
    Private Function Rispondi(Optional file As String = Nothing) As Timer
        ' Polls every 200 ms. Only modal forms are handled, so the modeless screen under test is
        ' left alone.
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToList()
                                   Dim tipo As Type = f.GetType()
                                   Select Case tipo.Name
                                       Case "MessageBoxForm"
                                           ' The box's text is read from its non-public UIAMessage
                                           ' property.
                                           messaggi.Add(CStr(tipo.GetProperty("UIAMessage", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                                           ' YesClick is tried first, so a question is answered
                                           ' Yes. A box without it is closed through OkClick. If
                                           ' returns the first value that is not Nothing.
                                           Dim m = If(tipo.GetMethod("YesClick", BindingFlags.NonPublic Or BindingFlags.Instance), tipo.GetMethod("OkClick", BindingFlags.NonPublic Or BindingFlags.Instance))
                                           m.Invoke(f, {f, EventArgs.Empty})
                                       Case "DialogForm"
                                           ' The save dialog's form keeps the file dialog in its
                                           ' owner field. Its file name box is filled with the
                                           ' given path and its Save button pressed.
                                           Dim dlg = Campo(f, "owner")
                                           CType(Campo(dlg, "fileNameComboBox"), ComboBox).Text = file
                                           CType(Campo(dlg, "openSaveButton"), Button).PerformClick()
                                       Case Else
                                           ' Any other modal window, such as the print screen, the
                                           ' supplier form or a document opened by a double click,
                                           ' is recorded here and closed.
                                           finestre.Add(f)
                                           f.Close()
                                   End Select
                               Next
                           End Sub
        t.Start()
        Return t
    End Function

    Private Shared Function Campo(o As Object, nomeCampo As String) As Object
        Dim t As Type = o.GetType()
        ' Walks up the base types, since GetField with NonPublic does not return private fields
        ' declared in a base class. If no type has the field, t becomes Nothing and the next call
        ' throws.
        Do Until t.GetField(nomeCampo, BindingFlags.NonPublic Or BindingFlags.Instance) IsNot Nothing
            t = t.BaseType
        Loop
        Return t.GetField(nomeCampo, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(o)
    End Function

    Private Shared Function Controllo(Of T As Control)(frm As Form, nomeControllo As String) As T
        Return CType(frm.Controls.Find(nomeControllo, True).Single(), T)
    End Function

    Private Shared Sub Invoca(frm As Object, metodo As String, ParamArray argomenti As Object())
        frm.GetType().GetMethod(metodo, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, argomenti)
    End Sub

    Private Shared Function Apri(idFattura As Integer, tipologia As Integer) As FatturaAcquisto
        ' An idFattura of 0 opens a new document. Type 4 is titled "Fattura d'Acquisto" and type 5
        ' "Bolla di reso".
        Dim frm As New FatturaAcquisto(idFattura, tipologia)
        frm.Show()
        Return frm
    End Function

    ''' <summary>A product line as FrmCercaProdotti hands it back, at its purchase cost and VAT.</summary>
    Private Shared Sub AggiungiProdotto(frm As FatturaAcquisto, idProdotto As Integer, qta As String)
        ' Feeds the product through the public method the search dialog calls.
        frm.selectProdottoFromSearc(idProdotto, 0, "prodotto " & idProdotto)
        Controllo(Of TextBox)(frm, "txtQta").Text = qta
        ' On this screen cmdSaveIndirizzi saves the product line.
        Controllo(Of Button)(frm, "cmdSaveIndirizzi").PerformClick()
    End Sub

    Private Shared Sub Paga(frm As FatturaAcquisto, importo As String, saldato As Boolean)
        ' The payment controls are on tab 1.
        Controllo(Of TabControl)(frm, "tabExtras").SelectedIndex = 1
        Controllo(Of TextBox)(frm, "txtImportoPagamento").Text = importo
        Controllo(Of CheckBox)(frm, "chkSaldato").Checked = saldato
        Controllo(Of Button)(frm, "cmdSavePagamento").PerformClick()
    End Sub

    ''' <summary>A purchase invoice of 10 lamps and 4 cushions (185,00 + 40,70 and 39,00 + 3,90), paid by one unsettled payment.</summary>
    Private Function SalvaFattura(numero As String) As Integer
        Using timer = Rispondi()
            Dim frm = Apri(0, 4)
            Controllo(Of ComboBox)(frm, "cboProvenienzaFornitore").SelectedValue = CLng(idFornitore)
            Controllo(Of TextBox)(frm, "txtNumeroFattura").Text = numero
            AggiungiProdotto(frm, idLampada, "10")
            AggiungiProdotto(frm, idCuscino, "4")
            ' One unsettled payment of the whole total: 225,70 + 42,90 = 268,60.
            Paga(frm, "268,60", False)
            Controllo(Of Button)(frm, "cmdSave").PerformClick()
            Assert.True(frm.IsDisposed)
        End Using
        Using db As New GSDataModel
            ' The supplier's invoice number identifies the row. Single fails if another test used
            ' the same number.
            Return CInt(db.FatturaAcquisto.Single(Function(f) f.numero = numero).idFatturaAcquisto)
        End Using
    End Function

    <Fact>
    Public Sub Salva_ProdottiTestoLiberoEPagamenti_CaricaIlMagazzino()
        Using timer = Rispondi()
            Dim frm = Apri(0, 4)
            Assert.Equal("Fattura d'Acquisto", frm.Text)
            Controllo(Of ComboBox)(frm, "cboProvenienzaFornitore").SelectedValue = CLng(idFornitore)
            Controllo(Of TextBox)(frm, "txtNumeroFattura").Text = "FR-158"
            AggiungiProdotto(frm, idLampada, "10")
            ' Column 7 shows the unit cost taken from CostoAcquisto, with four decimals.
            Assert.Equal("18,5000", Controllo(Of DataGridView)(frm, "dgrProdotti").Rows(0).Cells(7).Value)
            AggiungiProdotto(frm, idCuscino, "4")
            ' A free-text line booked to an expense account.
            Controllo(Of CheckBox)(frm, "chk_testolibero").Checked = True
            Controllo(Of TextBox)(frm, "txt_testoLibero").Text = "Imballo e trasporto"
            ' Keys in this combo are Long, so the value is given as CLng.
            Controllo(Of ComboBox)(frm, "CboContoSpese").SelectedValue = CLng(idContoTrasporto)
            Controllo(Of ComboBox)(frm, "cboIva").SelectedValue = 22D
            ' A gross amount with a quantity of 0 gives no price: the error is shown.
            Controllo(Of TextBox)(frm, "txtQta").Text = "0"
            Controllo(Of TextBox)(frm, "txtLordo").Text = "14,64"
            ' Called directly, as the event would call it, with the quantity still 0.
            Invoca(frm, "CalcolaImponibileDettaglio_DaLordo", Nothing, EventArgs.Empty)
            ' Only one box so far, the error.
            Assert.Single(messaggi)
            ' The price is typed instead: 1 × 12,00 plus 22% is 14,64.
            Controllo(Of TextBox)(frm, "txtPrezzo").Text = "12"
            Controllo(Of TextBox)(frm, "txtQta").Text = "1"
            Controllo(Of Button)(frm, "cmdSaveIndirizzi").PerformClick()
            ' 225,70 + 42,90 + 14,64 = 283,24.
            Assert.Equal("283,24", Controllo(Of TextBox)(frm, "txtTotaleFattura").Text)
            Paga(frm, "100,00", True)
            ' 283,24 − 100,00 settled.
            Assert.Equal("183,24", Controllo(Of Label)(frm, "lblDaSaldare").Text)
            Controllo(Of Button)(frm, "cmdSave").PerformClick()
            ' The payments must add up to the total.
            Assert.False(frm.IsDisposed)
            Assert.Contains("diverso dal totale", messaggi.Last)
            ' A second, unsettled payment covers the rest, so the payments equal the total.
            Paga(frm, "183,24", False)
            Controllo(Of Button)(frm, "cmdSave").PerformClick()
            Assert.True(frm.IsDisposed)
            Assert.Equal("Fattura registrata con successo!", messaggi.Last)
        End Using
        Using db As New GSDataModel
            Dim fattura = db.FatturaAcquisto.Single(Function(f) f.numero = "FR-158")
            Assert.Equal(283.24D, CDec(fattura.totale))
            Assert.Equal(183.24D, CDec(fattura.ImportoDaSaldare))
            ' A purchase invoice stores no shipping address. The return below does.
            Assert.Null(fattura.IdIndirizzoSpedizione)
            Dim righe = fattura.ProdottoFatturaAcquisto.OrderBy(Function(r) r.IdFAProdotto).ToList
            ' A free-text row has no product, which If maps to 0.
            Assert.Equal({CLng(idLampada), CLng(idCuscino), 0L}, righe.Select(Function(r) If(r.idProdotto, 0L)))
            Assert.Equal({1S, 1S, 5S}, righe.Select(Function(r) CShort(r.IdTipologiaRow)))
            Assert.Equal(CShort(idContoTrasporto), righe(2).IdContoSpese)
            Assert.Equal("Imballo e trasporto", righe(2).Nome)
            ' A purchase loads the stock (segno True), one movement per product line.
            Dim movimenti = fattura.MovimentoMagazzino.OrderBy(Function(m) m.IdFAProdotto).ToList
            ' Movements are linked to the two product rows by row id. The free-text row moves no
            ' stock.
            Assert.Equal({righe(0).IdFAProdotto, righe(1).IdFAProdotto}, movimenti.Select(Function(m) m.IdFAProdotto.Value))
            Assert.All(movimenti, Sub(m) Assert.True(m.segno))
            Assert.Equal({10D, 4D}, movimenti.Select(Function(m) CDec(m.qta)))
            ' Sorted by amount: the 100,00 payment is settled and the 183,24 one is not.
            Assert.Equal({CByte(1), CByte(0)}, fattura.Pagamento.OrderBy(Function(p) p.importo).Select(Function(p) p.saldato.Value))
        End Using
    End Sub

    <Fact>
    Public Sub Riapri_CambiaUnaRigaNeTogliUnAltra_SenzaDuplicare()
        Dim id As Integer = SalvaFattura("FR-200")
        Dim righePrima As List(Of Integer)
        Using db As New GSDataModel
            ' Row ids before reopening, used to check that the edited row keeps its id.
            righePrima = db.ProdottoFatturaAcquisto.Where(Function(r) r.idFatturaAcquisto = id).OrderBy(Function(r) r.IdFAProdotto).Select(Function(r) r.IdFAProdotto).ToList
        End Using
        Using timer = Rispondi()
            Dim frm = Apri(id, 4)
            Dim griglia = Controllo(Of DataGridView)(frm, "dgrProdotti")
            Assert.Equal(2, griglia.Rows.Count)
            ' Column 1 holds the product id.
            Assert.Equal(idLampada, CInt(griglia.Rows(0).Cells(1).Value))
            ' Column 3 edits a line, column 2 deletes it.
            Invoca(frm, "dgrIndirizzi_CellClick", griglia, New DataGridViewCellEventArgs(3, 0))
            Controllo(Of TextBox)(frm, "txtQta").Text = "8"
            Controllo(Of Button)(frm, "cmdSaveIndirizzi").PerformClick()
            ' Row 1, the cushion line, is deleted.
            Invoca(frm, "dgrIndirizzi_CellClick", griglia, New DataGridViewCellEventArgs(2, 1))
            ' 8 x 18,50 + 22%; the stored payment is changed to the new total.
            Assert.Equal("180,56", Controllo(Of TextBox)(frm, "txtTotaleFattura").Text)
            Controllo(Of TabControl)(frm, "tabExtras").SelectedIndex = 1
            ' Column 2 of payment row 0 opens the stored payment for editing.
            Invoca(frm, "dgrPagamenti_CellClick", Controllo(Of DataGridView)(frm, "dgrPagamenti"), New DataGridViewCellEventArgs(2, 0))
            Controllo(Of TextBox)(frm, "txtImportoPagamento").Text = "180,56"
            Controllo(Of Button)(frm, "cmdSavePagamento").PerformClick()
            Controllo(Of Button)(frm, "cmdSave").PerformClick()
            Assert.True(frm.IsDisposed)
            Assert.Equal("Fattura modificata con successo!", messaggi.Last)
        End Using
        Using db As New GSDataModel
            Dim fattura = db.FatturaAcquisto.Single(Function(f) f.idFatturaAcquisto = id)
            Dim riga = fattura.ProdottoFatturaAcquisto.Single
            ' Same id: the row was updated in place, not deleted and added again.
            Assert.Equal(righePrima(0), riga.IdFAProdotto)
            Assert.Equal(8D, CDec(riga.qta))
            ' One movement is left, with its quantity updated to 8.
            Dim movimento = fattura.MovimentoMagazzino.Single
            Assert.Equal(riga.IdFAProdotto, movimento.IdFAProdotto.Value)
            Assert.Equal(8D, CDec(movimento.qta))
            Assert.Equal(180.56D, CDec(fattura.Pagamento.Single.importo))
            ' The log carries the change (-2 loaded) and the deleted line unloaded again (4, segno 0).
            Dim log = db.Log_MovimentiMagazzino.OrderByDescending(Function(l) l.IdMovimento).Take(2).ToList
            Assert.Contains(log, Function(l) l.id_product = idLampada AndAlso l.quantity = -2 AndAlso l.segno = 1)
            Assert.Contains(log, Function(l) l.id_product = idCuscino AndAlso l.quantity = 4 AndAlso l.segno = 0)
        End Using
    End Sub

    <Fact>
    Public Sub Riapri_UnaFatturaCheNonSiCaricaMostraLErrore()
        Dim id As Integer = SalvaFattura("FR-210")
        Using db As New GSDataModel
            ' The stored invoice is given IdNumDoc 9999, after which reopening it must report an
            ' error.
            db.FatturaAcquisto.Find(CLng(id)).IdNumDoc = 9999
            db.SaveChanges()
        End Using
        Using timer = Rispondi()
            ' Clears the success message from SalvaFattura, so only a message from loading counts.
            messaggi.Clear()
            Dim frm = Apri(id, 4)
            Dim limite = Now.AddSeconds(5)
            ' Pumps window messages so the timer can tick and catch the box, giving up after five
            ' seconds. Assert.NotEmpty then fails if no box came.
            Do Until messaggi.Count > 0 OrElse Now > limite
                Application.DoEvents()
            Loop
            Assert.NotEmpty(messaggi)
            frm.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub Reso_DaUnaFattura_StampatoESalvato_ScaricaIlMagazzino()
        Dim id As Integer = SalvaFattura("FR-300")
        Dim idReso As Integer
        Using timer = Rispondi()
            Dim frm = Apri(id, 4)
            ' The button turns the reopened invoice into a supplier return.
            Controllo(Of Button)(frm, "btnEmettiResoFornitore").PerformClick()
            Assert.Equal("Bolla di reso", frm.Text)
            ' The destination is filled from the supplier's default address.
            Assert.Contains("Via Roma 10", Controllo(Of TextBox)(frm, "txtIndirizzoDestinazione").Text)
            Assert.StartsWith("Riferimento fattura FR-300 del ", Controllo(Of TextBox)(frm, "txt_RSRifFattura").Text)
            ' The cushions stay; the invoice's payment gives way to the refund of the lamps.
            Invoca(frm, "dgrIndirizzi_CellClick", Controllo(Of DataGridView)(frm, "dgrProdotti"), New DataGridViewCellEventArgs(2, 1))
            ' Column 1 of payment row 0 removes the invoice's payment from the return.
            Invoca(frm, "dgrPagamenti_CellClick", Controllo(Of DataGridView)(frm, "dgrPagamenti"), New DataGridViewCellEventArgs(1, 0))
            ' Pays the return's total, the lamps' 225,70, as settled.
            Paga(frm, Controllo(Of TextBox)(frm, "txtTotaleFattura").Text, True)
            ' Printing saves the return first, then opens the print dialog on it.
            Controllo(Of Button)(frm, "cmdPrint").PerformClick()
            ' The print screen was modal, so Rispondi recorded it in finestre and closed it. Its
            ' idOrdine is the id the return got when print saved it.
            Dim stampa = finestre.OfType(Of FrmStampa).Single
            idReso = stampa.idOrdine
            Assert.Equal(5, CInt(stampa.tipologia))
            Assert.StartsWith("Bolla di reso ", stampa.nomeFile)
            ' Already stored by the print, so this save reports a modification.
            Controllo(Of Button)(frm, "cmdSave").PerformClick()
            Assert.True(frm.IsDisposed)
            Assert.Equal("Bolla di reso modificata con successo!", messaggi.Last)
        End Using
        Using db As New GSDataModel
            Dim reso = db.FatturaAcquisto.Single(Function(f) f.idFatturaAcquisto = idReso)
            Assert.Equal(5, CInt(reso.Tipologia))
            Assert.Equal(CLng(id), reso.IdFattRelativa)
            Assert.Equal(idIndirizzo, reso.IdIndirizzoSpedizione)
            ' 10 × 18,50 = 185,00, plus 22% = 225,70.
            Assert.Equal(225.7D, CDec(reso.totale))
            Dim movimento = reso.MovimentoMagazzino.Single
            ' segno False means the return unloads the stock.
            Assert.False(movimento.segno)
            Assert.Equal(CLng(idLampada), movimento.idProdotto)
            Assert.Equal(225.7D, CDec(reso.Pagamento.Single.importo))
            ' The invoice keeps its own payment.
            Assert.Equal(268.6D, CDec(db.Pagamento.Single(Function(p) p.idFatturaAcquisto = id).importo))
        End Using
    End Sub

    <Fact>
    Public Sub Numerazione_ProgressivoPerSerieEAnno()
        SalvaFattura("FR-400")
        Dim atteso As Long
        Using db As New GSDataModel
            Dim anno As Integer = Date.Today.Year
            ' The highest Progressivo of this year's purchase invoices, plus one. Value cannot be
            ' Nothing, since FR-400 was just saved.
            atteso = db.FatturaAcquisto.Where(Function(f) f.Tipologia = 4 AndAlso f.data.Value.Year = anno).Max(Function(f) f.Progressivo).Value + 1
        End Using
        Using timer = Rispondi()
            Dim frm = Apri(0, 4)
            Dim protocollo = Controllo(Of TextBox)(frm, "txt_protocollo")
            Assert.Equal(CStr(atteso), protocollo.Text)
            ' A date in the next year starts the count again at 1.
            Controllo(Of DateTimePicker)(frm, "dtpData").Value = Date.Today.AddYears(1)
            Assert.Equal("1", protocollo.Text)
            ' Closed without saving.
            frm.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub SalvaSenzaDati_AvvisaEAnnullaChiudeSenzaSalvare()
        Dim prima As Integer
        Using db As New GSDataModel
            prima = db.FatturaAcquisto.Count
        End Using
        Using timer = Rispondi()
            Dim frm = Apri(0, 4)
            ' Saving an empty line warns about the missing product.
            Controllo(Of Button)(frm, "cmdSaveIndirizzi").PerformClick()
            Assert.Contains("Prodotto", messaggi.Last)
            ' One warning names both the missing supplier and the missing products.
            Controllo(Of Button)(frm, "cmdSave").PerformClick()
            Assert.False(frm.IsDisposed)
            Assert.Contains("Selezionare Fornitore", messaggi.Last)
            Assert.Contains("Prodotti", messaggi.Last)
            ' btnDocumentShow closes the screen without saving.
            Controllo(Of Button)(frm, "btnDocumentShow").PerformClick()
            Assert.True(frm.IsDisposed)
        End Using
        Using db As New GSDataModel
            Assert.Equal(prima, db.FatturaAcquisto.Count)
        End Using
    End Sub

    <Fact>
    Public Sub FornitoreNonPresente_ApreLaSchedaFornitore()
        Using timer = Rispondi()
            Dim frm = Apri(0, 4)
            Dim combo = Controllo(Of ComboBox)(frm, "cboProvenienzaFornitore")
            combo.SelectedIndex = 0
            ' Index 0 is chosen, then replaced by a supplier name that is not in the list.
            combo.Text = "Fornitore nuovo"
            ' The Validating handler is called directly, as leaving the combo would call it.
            Invoca(frm, "cboProvenienzaFornitore_Validating", combo, New CancelEventArgs)
            Assert.Equal("Fornitore non presente, lo si vuole inserire?", messaggi.Single)
            ' Answering Yes opens the supplier form, which Rispondi records and closes.
            Assert.IsType(Of FrmFornitori)(finestre.Single)
            frm.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub Pagamenti_VenditeEAcquistiConITotali_FiltraEsportaEApreIDocumenti()
        Dim id As Integer = SalvaFattura("FR-500")
        Dim entrate, uscite As Decimal
        Using db As New GSDataModel
            ' Income is payments on type 1 sales documents and on returns, type 5; expenses are
            ' payments on purchase invoices, type 4. Both are computed now, since earlier tests
            ' add purchase payments.
            entrate = db.Pagamento.Where(Function(p) p.Ordine.tipologia = 1 OrElse p.FatturaAcquisto.Tipologia = 5).Sum(Function(p) p.importo).Value
            uscite = db.Pagamento.Where(Function(p) p.FatturaAcquisto.Tipologia = 4).Sum(Function(p) p.importo).Value
        End Using
        Dim xlsx As String = Path.Combine(Path.GetTempPath(), Nome & ".xlsx")
        ' Deleted first, so File.Exists below proves this export wrote the file.
        File.Delete(xlsx)
        ' Rispondi answers the export's save dialog with this path.
        Using lista As New FrmElePagamenti, timer = Rispondi(xlsx)
            lista.Show()
            Dim grid = Controllo(Of ZalmeLia.ZalmeLia)(lista, "GsGrid")
            Dim griglia = grid.DGGridView
            Dim testo = Function(nomeControllo As String) Controllo(Of Control)(lista, nomeControllo).Text
            Dim cerca As Action = Sub() Controllo(Of Button)(lista, "btn_cerca").PerformClick()
            ' Snapshot of the unfiltered rows. Column 1 holds the sale id, 2 the purchase id, 8
            ' the income, 9 the expense and 10 the settled flag.
            Dim righe = griglia.Rows.Cast(Of DataGridViewRow).ToList
            Assert.Equal(Utility.EuroOut(entrate, 2), testo("lbl_TotaleEntrate"))
            Assert.Equal(Utility.EuroOut(uscite, 2), testo("lbl_TotaleUscite"))
            ' The balance is income minus expenses: EuroOut(entrate − uscite, 2).
            Assert.Equal(Utility.EuroOut(entrate - uscite, 2), testo("lblSaldo"))
            ' The quote's payment is no income.
            Assert.DoesNotContain(righe, Function(r) CDec(If(IsDBNull(r.Cells(8).Value), 0D, r.Cells(8).Value)) = 50D)
            ' First, because only the purchase id is matched here.
            Dim acquisto = righe.First(Function(r) CInt(r.Cells(2).Value) = id)
            Dim vendita = righe.Single(Function(r) CLng(r.Cells(1).Value) = idVendita)
            Assert.Equal(268.6D, CDec(acquisto.Cells(9).Value))
            Assert.Equal(146.4D, CDec(vendita.Cells(8).Value))
            ' Row indexes kept for the double clicks after the later search reloads 50 rows a
            ' page.
            Dim documenti = {acquisto.Index, vendita.Index}

            ' Expenses still to settle of that supplier only.
            Controllo(Of CheckBox)(lista, "chkEntrata").Checked = False
            Controllo(Of RadioButton)(lista, "optDaSaldare").Checked = True
            Controllo(Of TextBox)(lista, "txtdestinatario").Text = "rossi"
            cerca()
            ' With income unchecked and only unsettled rows, each remaining row is an unsettled
            ' purchase payment.
            Assert.All(griglia.Rows.Cast(Of DataGridViewRow), Sub(r) Assert.True(CInt(r.Cells(2).Value) > 0 AndAlso Not CBool(r.Cells(10).Value)))
            Assert.Contains(griglia.Rows.Cast(Of DataGridViewRow), Function(r) CInt(r.Cells(2).Value) = id)
            ' The income total is zero when income is excluded.
            Assert.Equal(Utility.EuroOut(0D, 2), testo("lbl_TotaleEntrate"))

            ' One row a page; the export takes every row.
            Controllo(Of CheckBox)(lista, "chkEntrata").Checked = True
            Controllo(Of RadioButton)(lista, "RadioButton1").Checked = True
            Controllo(Of TextBox)(lista, "txtdestinatario").Text = ""
            grid.RecordPerPagina = 1
            cerca()
            Assert.Equal(1, griglia.Rows.Count)
            ' RecordTotali counts every matching row, not only the one on the page.
            Assert.Equal(righe.Count, CInt(grid.RecordTotali))
            Invoca(lista, "CmdEsporta_Click", grid, EventArgs.Empty)
            Assert.True(File.Exists(xlsx))
            Assert.Equal("Export completato con successo!", messaggi.Last)

            ' A double click opens the payment's document on its payments.
            grid.RecordPerPagina = 50
            cerca()
            For Each riga In documenti
                ' The double click takes its row from ZalmeLiaArgs.RowIndex.
                Invoca(lista, "dgLista_CellDoubleClick", grid, New ZalmeLia.ZalmeLiaArgs With {.RowIndex = riga})
            Next
        End Using
        ' Both opened documents were modal, so Rispondi recorded them in finestre and closed them.
        Dim fa = finestre.OfType(Of FatturaAcquisto).Single
        ' IdFattura is a non-public field, read through Campo.
        Assert.Equal(id, CInt(Campo(fa, "IdFattura")))
        Assert.True(fa.FromPagamenti)
        Assert.Equal(CInt(idVendita), finestre.OfType(Of Fattura).Single.idOrdine)
    End Sub

    <Fact>
    Public Sub DocumentiPassivi_ElencaEApre_DaGestione()
        Dim id As Integer = SalvaFattura("FR-600")
        Using principale As New Main
            Invoca(principale, "DocumentiPassiviToolStripMenuItem_Click", Nothing, EventArgs.Empty)
            Invoca(principale, "PagamentiToolStripMenuItem_Click", Nothing, EventArgs.Empty)
            ' Each menu item opens one MDI child of the main window.
            Assert.Single(principale.MdiChildren.OfType(Of FrmEleDocPassivi))
            Assert.Single(principale.MdiChildren.OfType(Of FrmElePagamenti))
        End Using
        Using lista As New FrmEleDocPassivi, timer = Rispondi()
            lista.Show()
            Dim griglia = Controllo(Of DataGridView)(lista, "dgLista")
            Dim riga = griglia.Rows.Cast(Of DataGridViewRow).Single(Function(r) CInt(r.Cells(0).Value) = id)
            Assert.Equal("FR-600", riga.Cells(4).Value)
            Assert.Equal("Forniture Rossi spa", riga.Cells(6).Value)
            ' The double click opens the stored invoice. cmdNuovo then opens an empty one.
            Invoca(lista, "dgLista_CellDoubleClick", griglia, New DataGridViewCellEventArgs(3, riga.Index))
            Controllo(Of Button)(lista, "cmdNuovo").PerformClick()
        End Using
        ' Opened in order: the stored invoice first, then the new one with id 0.
        Assert.Equal({id, 0}, finestre.OfType(Of FatturaAcquisto).Select(Function(f) CInt(Campo(f, "IdFattura"))))
        Assert.Equal("Fattura d'Acquisto", finestre.OfType(Of FatturaAcquisto).Last.Text)
    End Sub

End Class
