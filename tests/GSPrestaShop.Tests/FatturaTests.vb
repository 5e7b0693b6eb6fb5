Imports System.IO
Imports System.Reflection
Imports GestionaleSempliceDataModels

''' <summary>
''' The sales document screen (Fattura) and the lists that open it, on a company database of their
''' own: a customer with an address, two products and an extra charge.
''' </summary>
Public Class FatturaTests
    Implements IDisposable

    ''' <summary>
    ''' Name of the company database these tests build and use. The constructor sets it on the
    ''' shared session before every test, because the purchase tests set the same session to a
    ''' database of their own.
    ''' </summary>
    Private Const Nome As String = "GSPTestFattura"
    ''' <summary>
    ''' xUnit creates one instance per test, so this shared flag limits the rebuild and seeding to
    ''' the first test of the class that runs. Later tests find the rows earlier tests saved, so
    ''' they compare counts, highest ids and newest rows rather than fixed values.
    ''' </summary>
    Private Shared preparato As Boolean
    ''' <summary>
    ''' Keys of the seeded rows. The constructor fills them once, and every test reads them.
    ''' </summary>
    Private Shared idCliente, idPenna, idQuaderno, idSpese As Integer
    ''' <summary>The texts of the message boxes closed by the current test, in order.</summary>
    Private ReadOnly messaggi As New List(Of String)

    ''' <summary>
    ''' Runs before each test. The database name is set every time, while the rebuild and seeding
    ''' below run only on the first call.
    ''' </summary>
    Public Sub New()
        CurrentSession.CurrentDBName = Nome
        If preparato Then Return
        GSBLL.AutoMapperInitialize.Initialize()
        ' The old file is deleted so PreparaDatabase starts from an empty database. File.Delete
        ' does nothing when the file is absent.
        File.Delete(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Database", Nome & ".mdf"))
        GSPrestaShop.Program.PreparaDatabase(Nome, CurrentSession.DbConnection)
        Using db As New GSDataModel
            Dim cliente = db.Cliente.Add(New Cliente With {.nome = "Mario", .cognome = "Rossi", .CodCliente = "C1", .email = "mario@example.com", .attivo = True})
            ' Saved at once so the customer's generated key exists before the address below refers
            ' to it.
            db.SaveChanges()
            db.IndirizzoCliente.Add(New IndirizzoCliente With {.idCliente = cliente.idCliente, .indirizzo = "Via Roma 1", .predefinito = True, .attivo = True, .Cel = "333"})
            ' Single throws unless exactly one VAT rate of 22 exists. Both products and the charge
            ' use that rate.
            Dim iva22 As Integer = db.Iva.Single(Function(i) i.tasso = 22).idIva
            Dim penna = db.Prodotto.Add(New Prodotto With {.nome = "Penna", .tipologia = 0, .prezzo = 2.5D, .idIva = iva22, .attivo = True})
            Dim quaderno = db.Prodotto.Add(New Prodotto With {.nome = "Quaderno", .tipologia = 0, .prezzo = 4D, .idIva = iva22, .attivo = True})
            Dim spese = db.Bas_Spese.Add(New Bas_Spese With {.DesSpese = "Trasporto", .Importo = 5D, .FlgAttivo = 1, .IdIva = iva22})
            db.SaveChanges()
            ' Keys are read only after SaveChanges has filled in the generated values.
            idCliente = cliente.idCliente
            idPenna = CInt(penna.idProdotto)
            idQuaderno = CInt(quaderno.idProdotto)
            idSpese = spese.IdSpese
        End Using
        RepoSpese.ResetRepoSpese()
        ' Set last, so a failure while seeding leaves it False and the next test seeds again from
        ' a fresh file.
        preparato = True
    End Sub

    ''' <summary>A screen a failed test left open is closed, so it does not stand in the next test's way.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' ToList copies the open forms first, because disposing one removes it from
        ' Application.OpenForms while the loop runs.
        For Each f In Application.OpenForms.OfType(Of Fattura).ToList
            f.Dispose()
        Next
    End Sub

    ''' <summary>Closes each message box the screen opens, as a user pressing OK, keeping its text.</summary>
    Private Function ChiudiMessaggi() As Timer
        ' Polls every 200 ms. The ticks keep coming while a modal box runs its own message loop,
        ' so a box opened inside a PerformClick is closed and that call then returns. Callers
        ' dispose the timer with Using, which ends the polling.
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               ' Boxes are matched by the runtime name of their form type, and
                               ' their text is read through reflection from the non-public field
                               ' msgbox_text. ToList guards OpenForms against the Close inside the
                               ' loop.
                               For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.GetType().Name = "MessageBoxForm").ToList()
                                   messaggi.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                                   f.Close()
                               Next
                           End Sub
        t.Start()
        Return t
    End Function

    Private Shared Function Controllo(Of T As Control)(frm As Form, nomeControllo As String) As T
        ' Searches the whole control tree by name. Single throws when no control, or more than
        ' one, has that name, so a renamed control fails the test at once.
        Return CType(frm.Controls.Find(nomeControllo, True).Single(), T)
    End Function

    Private Shared Sub Invoca(frm As Object, metodo As String, ParamArray argomenti As Object())
        ' Only non-public instance methods are found. An unknown name gives Nothing, and the
        ' Invoke then throws. Event handlers are called this way with whatever sender and
        ' arguments the test passes.
        frm.GetType().GetMethod(metodo, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, argomenti)
    End Sub

    ''' <summary>
    ''' An idOrdine of 0 opens an empty new document; any other value loads that stored document.
    ''' Type and sub-type are set in the initializer, before Show raises the form's Load.
    ''' </summary>
    Private Shared Function Apri(tipologia As Integer, Optional idOrdine As Integer = 0, Optional sottoTipo As Byte = 1) As Fattura
        Dim frm As New Fattura With {.tipologia = tipologia, .idOrdine = idOrdine, .IdSottoTipoFattura = sottoTipo}
        frm.Show()
        Return frm
    End Function

    ''' <summary>A product line as FrmCercaProdotti hands it back, added with its own price.</summary>
    Private Shared Sub AggiungiProdotto(frm As Fattura, idProdotto As Integer, qta As String)
        ' Feeds the product through the public method the search dialog calls, with a display name
        ' built from the id. The Riapri test later finds that name in the grid.
        frm.selectProdottoFromSearc(idProdotto, 0, "prodotto " & idProdotto)
        Controllo(Of TextBox)(frm, "txtQta").Text = qta
        Controllo(Of Button)(frm, "cmdSaveProdotti").PerformClick()
    End Sub

    Private Shared Sub AggiungiTestoLibero(frm As Fattura, testo As String, prezzo As String)
        ' The check box switches the detail to a typed description with its own VAT rate and
        ' price, instead of a product.
        Controllo(Of CheckBox)(frm, "chk_testolibero").Checked = True
        Controllo(Of TextBox)(frm, "txt_testoLibero").Text = testo
        ' The VAT combo is selected by the rate given as a Decimal.
        Controllo(Of ComboBox)(frm, "CboIva").SelectedValue = 22D
        Controllo(Of TextBox)(frm, "txtPrezzo").Text = prezzo
        Controllo(Of TextBox)(frm, "txtQta").Text = "1"
        Controllo(Of Button)(frm, "cmdSaveProdotti").PerformClick()
    End Sub

    ''' <summary>An invoice with two products (3 x 2,50 and 1 x 4,00 at 22%), saved.</summary>
    Private Function SalvaFattura() As Long
        ' The timer answers any message box the save shows, so PerformClick returns.
        Using timer = ChiudiMessaggi()
            Dim frm = Apri(1)
            Controllo(Of ComboBox)(frm, "cboCliente").SelectedValue = idCliente
            AggiungiProdotto(frm, idPenna, "3")
            AggiungiProdotto(frm, idQuaderno, "1")
            Controllo(Of Button)(frm, "cmdSave").PerformClick()
            ' A successful save closes the screen, so IsDisposed tells whether the save went
            ' through.
            Assert.True(frm.IsDisposed)
        End Using
        Using db As New GSDataModel
            ' The highest id of type 1 is the invoice just saved, since nothing else saves in
            ' between. Max throws if no such row exists.
            Return db.Ordine.Where(Function(o) o.tipologia = 1).Max(Function(o) o.idOrdine)
        End Using
    End Function

    <Fact>
    Public Sub Salva_ProdottiTestoLiberoSpeseEPagamento()
        ' Taken at the start: the year the new invoice is dated with, used in the protocol check
        ' below.
        Dim anno As Integer = Date.Today.Year
        Using timer = ChiudiMessaggi()
            Dim frm = Apri(1)
            Controllo(Of ComboBox)(frm, "cboCliente").SelectedValue = idCliente
            ' Picking the customer fills the billing address from its default address.
            Assert.Contains("Via Roma 1", Controllo(Of TextBox)(frm, "txtIndirizzoFatturazione").Text)
            AggiungiProdotto(frm, idPenna, "3")
            AggiungiProdotto(frm, idQuaderno, "1")
            AggiungiTestoLibero(frm, "Consegna al piano", "10")
            Controllo(Of ComboBox)(frm, "CboSpese").SelectedValue = idSpese
            ' 7,50 + 4,00 + 10,00 of lines and 5,00 of charges, all at 22%.
            Assert.Equal("32,33", Controllo(Of TextBox)(frm, "txtTotaleFattura").Text)
            ' Tab 1 holds the payment controls.
            Controllo(Of TabControl)(frm, "tabExtras").SelectedIndex = 1
            Controllo(Of TextBox)(frm, "txtImportoPagamento").Text = "20,00"
            Controllo(Of CheckBox)(frm, "chkSaldato").Checked = True
            ' A settled payment of 20,00 leaves 32,33 − 20,00 = 12,33 still to pay.
            Controllo(Of Button)(frm, "cmdSavePagamento").PerformClick()
            Assert.Equal("12,33", Controllo(Of Label)(frm, "lblDaSaldare").Text)
            Controllo(Of Button)(frm, "cmdSave").PerformClick()
            ' The payments must add up to the total: the rest is still to enter.
            Assert.False(frm.IsDisposed)
            Assert.Contains("diverso dal totale", messaggi.Last)
            ' The second save, with the amount box left alone, stores the remaining 12,33, as the
            ' stored payments below show. The payments then equal the total, so the next save
            ' closes the screen.
            Controllo(Of Button)(frm, "cmdSavePagamento").PerformClick()
            Controllo(Of Button)(frm, "cmdSave").PerformClick()
            Assert.True(frm.IsDisposed)
        End Using
        Using db As New GSDataModel
            ' The newest Ordine row, of any type, is the invoice this test just saved.
            Dim fattura = db.Ordine.OrderByDescending(Function(o) o.idOrdine).First
            Assert.Equal(1, CInt(fattura.tipologia))
            Assert.Equal(32.33D, CDec(fattura.totale))
            ' Protocollo joins the number, the current year and the series name /A.
            Assert.Equal(fattura.numero & "/" & anno & "/A", fattura.Protocollo)
            Assert.Equal(idSpese, CInt(fattura.IdSpese))
            Dim righe = fattura.ProdottoOrdine1.OrderBy(Function(r) r.IdProdOrdine).ToList
            Assert.Equal({CLng(idPenna), CLng(idQuaderno)}, righe.Take(2).Select(Function(r) r.idProdotto.Value))
            ' The two products give rows of type 1 and the free-text line gives type 5. The charge
            ' is kept in IdSpese, not as a row.
            Assert.Equal({1S, 1S, 5S}, righe.Select(Function(r) r.IdTipologiaRow.Value))
            ' Gross of the first line: 3 × 2,50 = 7,50, plus 22% = 9,15.
            Assert.Equal(9.15D, CDec(righe(0).Lordo))
            Assert.Equal({20D, 12.33D}, fattura.Pagamento.OrderBy(Function(p) p.idPagamento).Select(Function(p) p.importo.Value))
            Assert.Equal(12.33D, CDec(fattura.ImportoDaSaldare))
        End Using
    End Sub

    <Fact>
    Public Sub Lordo_DaIlPrezzoCheColoScontoRidaLoStessoLordo()
        Using timer = ChiudiMessaggi()
            Dim frm = Apri(1)
            ' A free-text detail with quantity 3 and a 10% discount. Only the gross is typed, and
            ' the handler derives the net amount and the unit price from it.
            Controllo(Of CheckBox)(frm, "chk_testolibero").Checked = True
            Controllo(Of ComboBox)(frm, "CboIva").SelectedValue = 22D
            Controllo(Of TextBox)(frm, "txtQta").Text = "3"
            Controllo(Of RadioButton)(frm, "opt_ScontoPercentuale").Checked = True
            Controllo(Of TextBox)(frm, "txtSconto").Text = "10"
            Controllo(Of TextBox)(frm, "txtLordo").Text = "164,70"
            ' The handler is called directly, with no sender, as the event would call it.
            Invoca(frm, "CalcolaImponibileDettaglio_DaLordo", Nothing, EventArgs.Empty)
            ' 3 x 50,00 less 10% is 135,00, and 164,70 with VAT at 22%.
            Assert.Equal(135D, Utility.tryparseDecimal(Controllo(Of TextBox)(frm, "txt_Imponibile").Text, 0))
            ' Unit price: 135,00 with the 10% discount undone is 150,00, and over 3 pieces that is
            ' 50,00.
            Assert.Equal(50D, Utility.tryparseDecimal(Controllo(Of TextBox)(frm, "txtPrezzo").Text, 0))
            ' With a quantity of 0 there is no price: the error is shown, not thrown out of the box.
            Controllo(Of TextBox)(frm, "txtQta").Text = "0"
            Invoca(frm, "CalcolaImponibileDettaglio_DaLordo", Nothing, EventArgs.Empty)
            ' Exactly one box, the error, was closed. messaggi is new for each test instance.
            Assert.Single(messaggi)
            ' The screen is never saved, so it is disposed by hand.
            frm.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub SalvaSenzaCliente_MostraIlMessaggioENonSalva()
        Dim prima As Integer
        Using db As New GSDataModel
            ' Count before the attempt. An unchanged count afterwards shows nothing was stored.
            prima = db.Ordine.Count
        End Using
        Using timer = ChiudiMessaggi()
            Dim frm = Apri(1)
            AggiungiProdotto(frm, idPenna, "1")
            Controllo(Of Button)(frm, "cmdSave").PerformClick()
            ' Without a customer the save shows a warning and the screen stays open.
            Assert.False(frm.IsDisposed)
            Assert.Contains("Selezionare Cliente", messaggi.Single)
            ' btnChiudi closes the screen without saving.
            Controllo(Of Button)(frm, "btnChiudi").PerformClick()
            Assert.True(frm.IsDisposed)
        End Using
        Using db As New GSDataModel
            Assert.Equal(prima, db.Ordine.Count)
        End Using
    End Sub

    <Fact>
    Public Sub Riapri_CambiaUnaRigaNeTogliUnAltraEAggiungeLeNuove()
        ' SalvaFattura stores the invoice with one payment, which the payment grid shows as its
        ' row 0 below.
        Dim id As Long = SalvaFattura()
        Using timer = ChiudiMessaggi()
            Dim frm = Apri(1, CInt(id))
            Dim griglia = Controllo(Of DataGridView)(frm, "dgrProdotti")
            ' Both stored product lines are loaded into the grid. Column 6 holds the line name and
            ' column 12 the gross.
            Assert.Equal(2, griglia.Rows.Count)
            Assert.Equal("prodotto " & idPenna, griglia.Rows(0).Cells(6).Value)
            Assert.Equal("9,15", griglia.Rows(0).Cells(12).Value)
            ' Column 5 edits a line, column 4 deletes it.
            Invoca(frm, "dgrIndirizzi_CellClick", griglia, New DataGridViewCellEventArgs(5, 0))
            ' The line taken into the detail by the edit click gets quantity 4 and is saved back
            ' in its place.
            Controllo(Of TextBox)(frm, "txtQta").Text = "4"
            Controllo(Of Button)(frm, "cmdSaveProdotti").PerformClick()
            ' Row 1, the notebook line, is deleted.
            Invoca(frm, "dgrIndirizzi_CellClick", griglia, New DataGridViewCellEventArgs(4, 1))
            ' The net becomes 4 × 2,50 + 2,00 = 12,00, which is 14,64 with 22% VAT.
            AggiungiTestoLibero(frm, "Imballo", "2")
            ' The stored payment covered the old total; it is changed to the new one (12,20 + 2,44).
            Controllo(Of TabControl)(frm, "tabExtras").SelectedIndex = 1
            ' Column 2 of payment row 0 opens that payment for editing. Its amount is then set to
            ' the total the screen shows.
            Invoca(frm, "dgrPagamenti_CellClick", Controllo(Of DataGridView)(frm, "dgrPagamenti"), New DataGridViewCellEventArgs(2, 0))
            Controllo(Of TextBox)(frm, "txtImportoPagamento").Text = Controllo(Of TextBox)(frm, "txtTotaleFattura").Text
            Controllo(Of Button)(frm, "cmdSavePagamento").PerformClick()
            Controllo(Of Button)(frm, "cmdSave").PerformClick()
            Assert.True(frm.IsDisposed)
        End Using
        Using db As New GSDataModel
            Dim fattura = db.Ordine.Single(Function(o) o.idOrdine = id)
            ' The kept pen line comes first, then the new free-text line. The notebook line is no
            ' longer stored.
            Assert.Equal({"prodotto " & idPenna, "Imballo"}, fattura.ProdottoOrdine1.OrderBy(Function(r) r.IdProdOrdine).Select(Function(r) r.nome))
            Assert.Equal(4D, CDec(fattura.ProdottoOrdine1.OrderBy(Function(r) r.IdProdOrdine).First.qta))
            Assert.Equal(14.64D, CDec(fattura.totale))
            ' The edit replaced the payment instead of adding a second one, so Single holds.
            Assert.Equal(14.64D, CDec(fattura.Pagamento.Single.importo))
        End Using
    End Sub

    <Fact>
    Public Sub Duplica_UnNuovoDocumentoConLeStesseRighe()
        Dim id As Long = SalvaFattura()
        Using timer = ChiudiMessaggi()
            ' With Duplica set, the stored invoice's lines are loaded into a new document. Saving
            ' at once stores the copy.
            Dim frm As New Fattura With {.tipologia = 1, .idOrdine = CInt(id), .IdSottoTipoFattura = 1, .Duplica = True}
            frm.Show()
            Controllo(Of Button)(frm, "cmdSave").PerformClick()
            Assert.True(frm.IsDisposed)
        End Using
        Using db As New GSDataModel
            Dim originale = db.Ordine.Single(Function(o) o.idOrdine = id)
            Dim copia = db.Ordine.OrderByDescending(Function(o) o.idOrdine).First
            Assert.NotEqual(id, copia.idOrdine)
            ' The copy takes the next number of the same series, one past the original, since no
            ' other invoice is saved in between.
            Assert.Equal(originale.numero + 1, copia.numero)
            ' Names are sorted on both sides, so only the set of lines is compared, not their
            ' order.
            Assert.Equal(originale.ProdottoOrdine1.Select(Function(r) r.nome).OrderBy(Function(n) n), copia.ProdottoOrdine1.Select(Function(r) r.nome).OrderBy(Function(n) n))
            ' The original keeps its two lines.
            Assert.Equal(2, originale.ProdottoOrdine1.Count)
        End Using
    End Sub

    <Fact>
    Public Sub NotaDiCredito_DaUnaFattura()
        Dim id As Long = SalvaFattura()
        Using timer = ChiudiMessaggi()
            Dim frm = Apri(1, CInt(id))
            ' The button turns the opened invoice into a credit note. The title changes, and the
            ' invoice's payments are not carried over.
            Controllo(Of Button)(frm, "btnNotaCredito").PerformClick()
            Assert.Equal("Nota di Credito", frm.Text)
            Assert.Equal(0, Controllo(Of DataGridView)(frm, "dgrPagamenti").Rows.Count)
            Controllo(Of Button)(frm, "cmdSave").PerformClick()
            Assert.True(frm.IsDisposed)
        End Using
        Using db As New GSDataModel
            ' The note is found through idOrdineRelativo, which points at its invoice. Single
            ' fails if that invoice had a second note.
            Dim nota = db.Ordine.Single(Function(o) o.idOrdineRelativo = id)
            Assert.Equal(2, CInt(nota.tipologia))
            ' Numbered with the invoices: the invoices' series.
            Assert.Equal(db.Ordine.Single(Function(o) o.idOrdine = id).IdNumDoc, nota.IdNumDoc)
            ' The note takes over every line, so its total equals the invoice's.
            Assert.Equal(CDec(db.Ordine.Single(Function(o) o.idOrdine = id).totale), CDec(nota.totale))
            Assert.Equal(2, nota.ProdottoOrdine1.Count)
            ' A credit note takes the goods back into stock.
            Assert.All(nota.MovimentoMagazzino, Sub(m) Assert.True(m.segno))
            ' One stock movement per product line, two in all.
            Assert.Equal(2, nota.MovimentoMagazzino.Count)
            ' The invoice keeps its own two lines.
            Assert.Equal(2, db.Ordine.Single(Function(o) o.idOrdine = id).ProdottoOrdine1.Count)
        End Using
    End Sub

    <Fact>
    Public Sub Preventivo_DiventaOrdineCliente()
        Dim id As Long
        Using timer = ChiudiMessaggi()
            ' A new document of type 3, the type the Preventivo menu opens, with sub-type 0.
            Dim frm = Apri(3, 0, 0)
            Controllo(Of ComboBox)(frm, "cboCliente").SelectedValue = idCliente
            AggiungiProdotto(frm, idQuaderno, "2")
            Controllo(Of Button)(frm, "cmdSave").PerformClick()
            Assert.True(frm.IsDisposed)
            Using db As New GSDataModel
                ' The quote just saved has the highest id of type 3.
                id = db.Ordine.Where(Function(o) o.tipologia = 3).Max(Function(o) o.idOrdine)
                ' An order of the orders' series already stored: the new order takes the next number of that series.
                Dim serie As Short = db.Bas_NumerazioneDocumenti.Single(Function(n) n.IdTipoDoc = 7 AndAlso n.NameNumDoc = "/A").IdNumDoc
                db.Ordine.Add(New Ordine With {.tipologia = 7, .numero = 40, .IdNumDoc = serie, .Protocollo = "40/A", .dataOrdine = Date.Today, .idCliente = idCliente, .id_shop = 1})
                db.SaveChanges()
            End Using

            ' The saved quote is reopened, to be emitted as an order.
            frm = Apri(3, CInt(id), 0)
            Controllo(Of Button)(frm, "btnEmettiOrdine").PerformClick()
            ' Emitting shows the order state panel and proposes the number that follows the stored
            ' 40.
            Assert.True(Controllo(Of Panel)(frm, "Pnl_StatoOrdine").Visible)
            Assert.Equal("41", Controllo(Of TextBox)(frm, "txtNumeroFattura").Text)
            ' An order ships: its destination is the customer's address.
            Controllo(Of ComboBox)(frm, "cboIndirizzoDestinazione").SelectedIndex = 1
            Controllo(Of Button)(frm, "cmdSave").PerformClick()
            Assert.True(frm.IsDisposed)
        End Using
        Using db As New GSDataModel
            Dim ordine = db.Ordine.Single(Function(o) o.idOrdine = id)
            Assert.Equal(7, CInt(ordine.tipologia))
            Assert.Equal(2S, CShort(ordine.IdStOrdineImport))
            ' Order protocols carry the number and series only, without the year that invoice
            ' protocols include.
            Assert.Equal(ordine.numero.ToString & "/A", ordine.Protocollo)
        End Using
        Using lista As New FrmEleOrdini
            lista.Show()
            Dim griglia = Controllo(Of DataGridView)(lista, "dgLista")
            ' The order list now includes the converted document. Column 0 holds its id.
            Assert.Contains(griglia.Rows.Cast(Of DataGridViewRow), Function(r) CLng(r.Cells(0).Value) = id)
        End Using
    End Sub

    <Fact>
    Public Sub Ordine_UnoStatoCheAvvisaIlClienteAccodaLEmail()
        Using db As New GSDataModel
            Dim modello = db.Bas_EmailTemplate.Add(New Bas_EmailTemplate With {.CodTemplate = "SPEDITO"})
            db.SaveChanges()
            ' The subject and text use the placeholders {rifordine} and {nome}, which the save
            ' fills in.
            db.Bas_EmailTemplateLang.Add(New Bas_EmailTemplateLang With {.Id_Template = modello.Id_Template, .Id_Lang = 1, .Id_TipoAzione = 2, .Oggetto = "Ordine {rifordine}", .Testo = "Ciao {nome}"})
            ' Single fails unless a state with key 4 exists in the prepared database. That state
            ' is set to send the template above.
            Dim stato = db.Bas_StatoOrdineImport.Single(Function(s) s.IdStOrdineImport = 4)
            stato.Flg_SendEmail = True
            stato.Id_EmailTemplate = modello.Id_Template
            db.SaveChanges()
        End Using
        Using timer = ChiudiMessaggi()
            ' A new document of type 7, the type the OrdineCliente menu opens.
            Dim frm = Apri(7, 0, 0)
            Controllo(Of ComboBox)(frm, "cboCliente").SelectedValue = idCliente
            Controllo(Of ComboBox)(frm, "cboIndirizzoDestinazione").SelectedIndex = 1
            AggiungiProdotto(frm, idPenna, "1")
            ' The web reference W42 is what fills {rifordine} in the subject.
            Controllo(Of TextBox)(frm, "txt_RifWeb").Text = "W42"
            ' State keys are Short, so the value is given as 4S.
            Controllo(Of ComboBox)(frm, "CboStatoOrdine").SelectedValue = 4S
            Controllo(Of Button)(frm, "cmdSave").PerformClick()
            Assert.True(frm.IsDisposed)
        End Using
        Using db As New GSDataModel
            ' Single requires the saved order to have queued the only action in this database.
            Dim azione = db.Dat_Azioni.Single
            ' The recipient is the customer's email. The placeholders are replaced by the web
            ' reference and the first name.
            Assert.Equal({"mario@example.com", "Ordine W42", "Ciao Mario"}, {azione.Email, azione.OggettoAzione, azione.TestoAzione})
            Assert.Equal(2S, CShort(azione.IdAccountEmail))
        End Using
    End Sub

    <Fact>
    Public Sub Numerazione_ProgressivoPerSerieEAnno()
        ' Creates a numbering series /WEB for documents of type 3 through its own screen. The flag
        ' is checked before saving.
        Using frm As New FrmNumerazioneDocumenti With {.IdTipologia = 3}
            frm.Show()
            Controllo(Of TextBox)(frm, "txtDescrizione").Text = "/WEB"
            Controllo(Of CheckBox)(frm, "chkFlag").Checked = True
            Controllo(Of Button)(frm, "cmdSalva").PerformClick()
        End Using
        ' Two passes. The first expects number 1 and saves a quote in the series. The second
        ' expects 2, checks that a date a year back starts again at 1, then closes without saving.
        For Each atteso In {"1", "2"}
            Using timer = ChiudiMessaggi()
                Dim frm = Apri(3, 0, 0)
                Dim numerazione = Controllo(Of ComboBox)(frm, "cboNumerazione")
                ' Selects the series by name. FindIndex gives -1 if it is missing, which clears
                ' the selection and fails the number check.
                numerazione.SelectedIndex = numerazione.Items.Cast(Of PrivateModels.NumerazioneDocumenti).ToList.FindIndex(Function(n) n.NameNumDoc = "/WEB")
                Assert.Equal(atteso, Controllo(Of TextBox)(frm, "txtNumeroFattura").Text)
                If atteso = "2" Then
                    ' Each year numbers anew.
                    Controllo(Of DateTimePicker)(frm, "dtpData").Value = Date.Today.AddYears(-1)
                    Assert.Equal("1", Controllo(Of TextBox)(frm, "txtNumeroFattura").Text)
                    frm.Dispose()
                Else
                    Controllo(Of ComboBox)(frm, "cboCliente").SelectedValue = idCliente
                    AggiungiProdotto(frm, idPenna, "1")
                    Controllo(Of Button)(frm, "cmdSave").PerformClick()
                    Assert.True(frm.IsDisposed)
                End If
            End Using
        Next
        Using db As New GSDataModel
            ' The only quote saved in the series is the first, with number 1 and this year.
            Assert.Equal("1/" & Date.Today.Year & "/WEB", db.Ordine.Where(Function(o) o.tipologia = 3).OrderByDescending(Function(o) o.idOrdine).First.Protocollo)
        End Using
    End Sub

    <Fact>
    Public Sub Main_NuovoApreFatturaPreventivoOrdine()
        ' Types of the screens the menu items opened, in the order they were closed.
        Dim tipi As New List(Of Integer)
        Using principale As New Main, timer As New Timer With {.Interval = 300}
            ' Each tick closes every open invoice screen through its close button and records its
            ' type.
            AddHandler timer.Tick, Sub()
                                       For Each f In Application.OpenForms.OfType(Of Fattura).ToList
                                           tipi.Add(f.tipologia)
                                           Controllo(Of Button)(f, "btnChiudi").PerformClick()
                                       Next
                                   End Sub
            timer.Start()
            ' Menu handlers are called directly, in this order. The expected types 1, 3 and 7
            ' follow the same order.
            For Each voce In {"FatturaToolStripMenuItem_Click", "PreventivoToolStripMenuItem_Click", "OrdineClienteToolStripMenuItem_Click"}
                Invoca(principale, voce, Nothing, EventArgs.Empty)
            Next
        End Using
        Assert.Equal({1, 3, 7}, tipi)
    End Sub

    <Fact>
    Public Sub Tabelle_UnSoloVettorePredefinito()
        Using frm As New FrmTabelle With {.Tabella = Utility.Tabella.Vettore}
            frm.Show()
            Controllo(Of TextBox)(frm, "txtDescrizione").Text = "Espresso"
            ' The flag marks the new carrier as the default.
            Controllo(Of CheckBox)(frm, "chkFlag").Checked = True
            Controllo(Of Button)(frm, "cmdSalva").PerformClick()
            Assert.Equal(2, Controllo(Of DataGridView)(frm, "dgrLista").Rows.Count)
        End Using
        Using db As New GSDataModel
            ' Single fails if more than one carrier is still the default, so saving the flag must
            ' leave this carrier the only default.
            Assert.Equal("Espresso", db.Vettore.Single(Function(v) v.predefinito).nome)
        End Using
    End Sub

    <Fact>
    Public Sub DocumentiAttivi_ElencaEApreLeFatture()
        Dim id As Long = SalvaFattura()
        Using lista As New FrmEleDocAttivi
            lista.Show()
            Dim griglia = Controllo(Of DataGridView)(lista, "dgLista")
            ' Column 0 holds the document id, column 1 its type and column 5 the type's
            ' description.
            Dim riga = griglia.Rows.Cast(Of DataGridViewRow).Single(Function(r) CLng(r.Cells(0).Value) = id)
            Assert.Equal("Fattura immediata", riga.Cells(5).Value)
            ' No row of type 7, the customer-order type, is listed here.
            Assert.DoesNotContain(griglia.Rows.Cast(Of DataGridViewRow), Function(r) CInt(r.Cells(1).Value) = 7)
            ' The double click opens the document as a dialog; it is closed as soon as it is shown.
            Dim aperto As Fattura = Nothing
            Using timer As New Timer With {.Interval = 300}
                AddHandler timer.Tick, Sub()
                                           ' Only the first invoice screen found is closed. Later
                                           ' ticks do nothing.
                                           If aperto IsNot Nothing Then Return
                                           aperto = Application.OpenForms.OfType(Of Fattura).FirstOrDefault
                                           If aperto IsNot Nothing Then Controllo(Of Button)(aperto, "btnChiudi").PerformClick()
                                       End Sub
                timer.Start()
                ' The double click on column 3 of the invoice's row is invoked directly.
                Invoca(lista, "dgLista_CellDoubleClick", griglia, New DataGridViewCellEventArgs(3, riga.Index))
            End Using
            ' aperto can still be read after it closed. Its idOrdine shows which document the
            ' double click opened.
            Assert.Equal(CInt(id), aperto.idOrdine)
        End Using
    End Sub

End Class
