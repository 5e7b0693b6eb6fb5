Imports System.IO
Imports System.Reflection
Imports GestionaleSempliceDataModels

''' <summary>
''' The sales document screen's print, e-mail, "Emetti" and resend buttons, the billing groups
''' (FrmGruppiFatturazione) and the extra charges (FrmSpese), on a company database of their own:
''' a customer with an address, two products, a charge, e-mail account 1 sending to the mail server
''' of mailserver.sh, and an e-mail and SMS template for the order state "Spedito" (4).
''' </summary>
Public Class FatturaEmissioneTests
    Implements IDisposable

    ''' <summary>
    ''' Each instance sets this as the session's database name, and the .mdf of the same name is
    ''' deleted before the database is prepared, so these tests work on a database of their own.
    ''' </summary>
    Private Const Nome As String = "GSPTestFatturaEmissione"
    ''' <summary>
    ''' xUnit builds a new instance for every test, so this shared flag makes the seeding below run
    ''' once per process; the shared ids it fills are read by every later test.
    ''' </summary>
    Private Shared preparato As Boolean
    Private Shared idCliente, idPenna, idQuaderno, idSpese As Integer
    ''' <summary>
    ''' The random suffix makes the customer address differ between runs; the e-mail test also
    ''' counts the messages already received for it before sending.
    ''' </summary>
    Private Shared ReadOnly Indirizzo As String = "cliente-" & Guid.NewGuid().ToString("N").Substring(0, 8) & "@example.it"
    ''' <summary>The texts of the message boxes answered by the current test, in order.</summary>
    Private ReadOnly messaggi As New List(Of String)
    ''' <summary>
    ''' A modal dialog stays in OpenForms until it has closed, so later ticks still see it; this set
    ''' keeps each one from being answered or handed over twice.
    ''' </summary>
    Private ReadOnly gestiti As New HashSet(Of Form)

    Public Sub New()
        ' Set before the early return, since every test, not only the first, must point the
        ' session at this database.
        CurrentSession.CurrentDBName = Nome
        If preparato Then Return
        GSBLL.AutoMapperInitialize.Initialize()
        ' File.Delete raises no error when the file is absent, so the first run in a clean folder
        ' also passes here.
        File.Delete(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Database", Nome & ".mdf"))
        GSPrestaShop.Program.PreparaDatabase(Nome, CurrentSession.DbConnection)
        Using db As New GSDataModel
            Dim cliente = db.Cliente.Add(New Cliente With {.nome = "Anna", .cognome = "Neri", .CodCliente = "C1", .email = Indirizzo, .attivo = True})
            ' Saved at once so that cliente.idCliente holds the generated key the address needs;
            ' the template is saved before its texts for the same reason.
            db.SaveChanges()
            db.IndirizzoCliente.Add(New IndirizzoCliente With {.idCliente = cliente.idCliente, .indirizzo = "Via Po 3", .predefinito = True, .attivo = True, .Cel = "3471112223"})
            ' Single throws unless the prepared database holds exactly one rate of 22, and
            ' likewise for account 1 and order state 4 below.
            Dim iva22 As Integer = db.Iva.Single(Function(i) i.tasso = 22).idIva
            Dim penna = db.Prodotto.Add(New Prodotto With {.nome = "Penna", .tipologia = 0, .prezzo = 2.5D, .idIva = iva22, .attivo = True})
            Dim quaderno = db.Prodotto.Add(New Prodotto With {.nome = "Quaderno", .tipologia = 0, .prezzo = 4D, .idIva = iva22, .attivo = True})
            Dim spese = db.Bas_Spese.Add(New Bas_Spese With {.DesSpese = "Trasporto", .Importo = 5D, .FlgAttivo = 1, .IdIva = iva22})
            Dim account = db.Bas_AccountEmail.Single(Function(a) a.IdAccount = 1)
            account.FlgAbilitaInvio = True
            account.Server = "127.0.0.1"
            account.Email = "negozio@example.it"
            account.Oggetto = "Negozio:"
            account.Testo = "In allegato il documento."
            Dim modello = db.Bas_EmailTemplate.Add(New Bas_EmailTemplate With {.CodTemplate = "SPEDITO"})
            db.SaveChanges()
            ' Action type 2 is the e-mail text and 3 the SMS text; with the customer's nome "Anna"
            ' the placeholder gives "Ciao Anna", which the resend test reads back.
            db.Bas_EmailTemplateLang.Add(New Bas_EmailTemplateLang With {.Id_Template = modello.Id_Template, .Id_Lang = 1, .Id_TipoAzione = 2, .Oggetto = "Spedito", .Testo = "Ciao {nome}"})
            db.Bas_EmailTemplateLang.Add(New Bas_EmailTemplateLang With {.Id_Template = modello.Id_Template, .Id_Lang = 1, .Id_TipoAzione = 3, .Testo = "Spedito"})
            ' Turning on both flags of state 4 and linking the template is what makes a resend on
            ' an order in that state queue an e-mail and an SMS.
            Dim stato = db.Bas_StatoOrdineImport.Single(Function(s) s.IdStOrdineImport = 4)
            stato.Flg_SendEmail = True
            stato.Flg_SendSms = True
            stato.Id_EmailTemplate = modello.Id_Template
            db.SaveChanges()
            idCliente = cliente.idCliente
            idPenna = CInt(penna.idProdotto)
            idQuaderno = CInt(quaderno.idProdotto)
            idSpese = spese.IdSpese
        End Using
        ' Both resets follow the last SaveChanges, so whatever these repositories keep comes from
        ' the seeded rows; the group test below resets again after adding its own group.
        RepoSpese.ResetRepoSpese()
        RepoGruppiFatturazione.ResetGruppiFatturazione()
        ' Set only at the end: if any step above throws, the next constructor starts again from
        ' the file deletion.
        preparato = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' A copy is taken because disposing a form removes it from OpenForms; only the three
        ' screens these tests open are disposed, so a failed test leaves none of them behind for
        ' the next.
        For Each f In Application.OpenForms.Cast(Of Form).ToList()
            If TypeOf f Is Fattura OrElse TypeOf f Is FrmGruppiFatturazione OrElse TypeOf f Is FrmSpese Then f.Dispose()
        Next
    End Sub

    ''' <summary>
    ''' Answers the message boxes with their first button (OK, Yes), keeping their texts, and hands
    ''' each other dialog once to the action given, as a user working in it.
    ''' </summary>
    Private Function Rispondi(Optional altro As Action(Of Form) = Nothing) As Timer
        ' A Windows Forms timer ticks on the UI thread whenever messages are pumped, including
        ' inside a modal dialog's loop, so it can answer dialogs opened by a PerformClick that has
        ' not yet returned.
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               ' The list is copied first, since answering a box closes it and
                               ' changes OpenForms during the loop.
                               For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal AndAlso Not gestiti.Contains(x)).ToList()
                                   gestiti.Add(f)
                                   Dim tipo As Type = f.GetType()
                                   If tipo.Name = "MessageBoxForm" Then
                                       ' The message box form is reached through reflection; its
                                       ' non-public text field is recorded in messaggi, which the
                                       ' tests compare in order.
                                       messaggi.Add(CStr(tipo.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                                       ' YesClick is tried first and OkClick when the box has no
                                       ' Yes button, so a question is answered yes and a notice
                                       ' acknowledged.
                                       Dim m = If(tipo.GetMethod("YesClick", BindingFlags.NonPublic Or BindingFlags.Instance), tipo.GetMethod("OkClick", BindingFlags.NonPublic Or BindingFlags.Instance))
                                       m.Invoke(f, {f, EventArgs.Empty})
                                   Else
                                       ' Posted, so the message boxes it opens are answered by the next ticks.
                                       f.BeginInvoke(Sub()
                                                         ' The action works in the dialog as a user would; if
                                                         ' it has not closed or disposed the dialog, the
                                                         ' dialog is closed afterwards, and with no action it
                                                         ' is simply closed.
                                                         altro?.Invoke(f)
                                                         If Not f.IsDisposed Then f.Close()
                                                     End Sub)
                                   End If
                               Next
                           End Sub
        t.Start()
        ' The caller's Using disposes the timer, which stops it, so dialogs are answered only
        ' while that block runs.
        Return t
    End Function

    Private Shared Function C(Of T As Control)(frm As Form, nomeControllo As String) As T
        ' Find searches all nested containers; Single throws when the name is missing or appears
        ' twice, so a renamed control fails the test here rather than later.
        Return CType(frm.Controls.Find(nomeControllo, True).Single(), T)
    End Function

    Private Shared Sub Clic(frm As Form, nomeBottone As String)
        C(Of Button)(frm, nomeBottone).PerformClick()
    End Sub

    ''' <summary>A click, or a double click, on a cell, as the user makes it.</summary>
    Private Shared Sub ClicCella(grid As DataGridView, colonna As Integer, riga As Integer, Optional doppio As Boolean = False)
        ' The protected OnCellClick and OnCellDoubleClick are called through reflection to raise
        ' the grid's events for the given column and row index without a mouse.
        GetType(DataGridView).GetMethod(If(doppio, "OnCellDoubleClick", "OnCellClick"), BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid, {New DataGridViewCellEventArgs(colonna, riga)})
    End Sub

    Private Shared Function Apri(tipologia As Integer, Optional idOrdine As Integer = 0, Optional sottoTipo As Byte = 0) As Fattura
        ' The properties are set before Show, so the form loads with them; idOrdine 0 opens a new
        ' document, any other value the stored one.
        Dim frm As New Fattura With {.tipologia = tipologia, .idOrdine = idOrdine, .IdSottoTipoFattura = sottoTipo}
        frm.Show()
        Return frm
    End Function

    ''' <summary>A document of the customer with the two products, saved; its id.</summary>
    Private Function SalvaDocumento(tipologia As Integer, Optional sottoTipo As Byte = 0, Optional stato As Short = 0) As Integer
        Dim frm = Apri(tipologia, 0, sottoTipo)
        C(Of ComboBox)(frm, "cboCliente").SelectedValue = idCliente
        ' Type 1 is saved without a destination address; the other types take the second entry of
        ' that list.
        If tipologia <> 1 Then C(Of ComboBox)(frm, "cboIndirizzoDestinazione").SelectedIndex = 1
        If stato > 0 Then C(Of ComboBox)(frm, "CboStatoOrdine").SelectedValue = stato
        For Each p In {idPenna, idQuaderno}
            ' Each product is chosen as from the search, given quantity 2 and added as a line, so
            ' every saved document has 2 pens and 2 notebooks.
            frm.selectProdottoFromSearc(p, 0, "prodotto " & p)
            C(Of TextBox)(frm, "txtQta").Text = "2"
            Clic(frm, "cmdSaveProdotti")
        Next
        Clic(frm, "cmdSave")
        ' Saving closes the screen; had a validation message stopped the save, the form would
        ' still be open and this would fail.
        Assert.True(frm.IsDisposed)
        Using db As New GSDataModel
            ' The highest id is the document just saved, as long as nothing else writes orders to
            ' this database meanwhile.
            Return CInt(db.Ordine.Max(Function(o) o.idOrdine))
        End Using
    End Function

    <Fact>
    Public Sub Stampa_SalvaIlDocumentoEApreFrmStampaSuDiEsso()
        Dim stampa As FrmStampa = Nothing
        ' FrmStampa opens as a dialog; the action only keeps a reference, the timer then closes
        ' it, and its properties are still read below.
        Using Rispondi(Sub(f) If TypeOf f Is FrmStampa Then stampa = CType(f, FrmStampa))
            Dim frm = Apri(1, 0, 1)
            C(Of ComboBox)(frm, "cboCliente").SelectedValue = idCliente
            frm.selectProdottoFromSearc(idPenna, 0, "Penna")
            Clic(frm, "cmdSaveProdotti")
            ' The document is still unsaved here; printing saves it first, which is why the newest
            ' order below matches the one FrmStampa received.
            Clic(frm, "cmdPrint")
            ' Unlike cmdSave, printing leaves the document open, so it is disposed by hand.
            Assert.False(frm.IsDisposed)
            frm.Dispose()
        End Using
        Using db As New GSDataModel
            Dim fattura = db.Ordine.OrderByDescending(Function(o) o.idOrdine).First
            Assert.Equal(CInt(fattura.idOrdine), stampa.idOrdine)
            Assert.Equal({1, 1}, {CInt(stampa.tipologia), CInt(stampa.IdSottoTipoFattura)})
            ' With number 12, for example, the name would have to start "Fattura immediata 12-A
            ' del ".
            Assert.StartsWith("Fattura immediata " & fattura.numero & "-A del ", stampa.nomeFile)
        End Using
        ' No message box was shown at any point.
        Assert.Empty(messaggi)
    End Sub

    <Fact>
    Public Sub Salva_OffreLEmailCheArrivaAlServerDiPosta()
        ' The count taken before sending lets Skip pass over mail already received for this
        ' address, so Single below requires exactly one new message.
        Dim prima = ImpostazioniTests.Ricevute(Indirizzo).Count
        Using Rispondi(Sub(f)
                           If Not TypeOf f Is FrmMailLayout Then Return
                           ' The harmless mistake first: no address.
                           C(Of TextBox)(f, "txtA").Text = ""
                           ' The empty address is refused with the first message checked below;
                           ' the form stays open, so the second click, with the address, sends.
                           Clic(f, "btnInvia")
                           C(Of TextBox)(f, "txtA").Text = Indirizzo
                           Clic(f, "btnInvia")
                       End Sub)
            ' The mail form is offered as a dialog during the save inside SalvaDocumento, and the
            ' timer hands it to the action above.
            Dim id = SalvaDocumento(1, 1)
            Using db As New GSDataModel
                ' The saved document keeps the customer's e-mail address.
                Assert.Equal(Indirizzo, db.Ordine.Single(Function(o) o.idOrdine = id).EmailCliente)
            End Using
        End Using
        Assert.Equal({"Inserire i seguenti dati:" & vbCrLf & " - Indirizzo e-mail", "Email inviata con successo!"}, messaggi)
        Dim nuova = ImpostazioniTests.Ricevute(Indirizzo).Skip(prima).Single()
        Assert.Contains("From: negozio@example.it", nuova)
        Assert.Contains("In allegato il documento.", nuova)
        ' The HTML text, with the document printed from its layout attached.
        Assert.Contains("text/html", nuova)
        Assert.Contains(".pdf", nuova)
    End Sub

    <Fact>
    Public Sub Emetti_UnOrdineEUnDDTDiventanoFattureConLeRigheCollegate()
        Using Rispondi()
            ' An order (type 7, saved in state 2) and a transport document (type 6, no state) are
            ' each reopened and issued as an invoice.
            For Each tipo In {7, 6}
                Dim idDoc = SalvaDocumento(tipo, 0, If(tipo = 7, 2S, 0S))
                Dim frm = Apri(tipo, idDoc)
                Assert.True(C(Of Button)(frm, "btnEmettiFattura").Visible)
                ' Issuing turns the open screen into an invoice not yet stored; the state panel is
                ' hidden, and only cmdSave writes the new document.
                Clic(frm, "btnEmettiFattura")
                Assert.False(C(Of Panel)(frm, "Pnl_StatoOrdine").Visible)
                Clic(frm, "cmdSave")
                Assert.True(frm.IsDisposed)
                Using db As New GSDataModel
                    ' Both sides are ordered by line id, so the check holds only if each new line
                    ' points to the source line at the same position.
                    Dim origine = db.ProdottoOrdine.Where(Function(r) r.idOrdine = idDoc).OrderBy(Function(r) r.IdProdOrdine).Select(Function(r) r.IdProdOrdine).ToList
                    Dim fattura = db.Ordine.OrderByDescending(Function(o) o.idOrdine).First
                    ' The invoice is type 1, with subtype 3 when it comes from type 6 and 1 from
                    ' type 7, and idOrdineRelativo names the source; a transport document with id
                    ' 40 gives {1, 3, 40}.
                    Assert.Equal({1, If(tipo = 6, 3, 1), idDoc}, {CInt(fattura.tipologia), CInt(fattura.IdSTFattura), CInt(fattura.idOrdineRelativo)})
                    Dim righe = fattura.ProdottoOrdine1.OrderBy(Function(r) r.IdProdOrdine).ToList
                    Assert.Equal(origine, righe.Select(Function(r) r.IdProdOrdineCollegato.Value))
                    ' Only lines issued from a transport document carry its id in IdDDT; those
                    ' from an order leave it empty.
                    Assert.All(righe, Sub(r) Assert.Equal(If(tipo = 6, CLng(idDoc), CType(Nothing, Long?)), r.IdDDT))
                End Using
            Next
        End Using
        ' An invoice is not issued again.
        Using db As New GSDataModel
            ' After the loop the newest order is the invoice issued from the transport document,
            ' hence subtype 3; this form is left open for Dispose to close.
            Dim idFattura = CInt(db.Ordine.Max(Function(o) o.idOrdine))
            Dim frm = Apri(1, idFattura, 3)
            Assert.False(C(Of Button)(frm, "btnEmettiFattura").Visible)
        End Using
    End Sub

    <Fact>
    Public Sub FatturaDAcconto_ToltoLOrdineStampaESalvaDiNuovo()
        Dim idOrdine, idFattura As Integer
        Using db As New GSDataModel
            ' An order with a 20.00 payment flagged as a down payment, written directly, for the
            ' down-payment invoice (subtype 4) to draw on.
            Dim ordine = db.Ordine.Add(New Ordine With {.tipologia = 7, .numero = 90, .Protocollo = "90/2026/A", .dataOrdine = Today, .idCliente = idCliente, .id_shop = 1})
            db.SaveChanges()
            db.Pagamento.Add(New Pagamento With {.idOrdine = ordine.idOrdine, .importo = 20D, .FlgAcconto = 1, .data = Today})
            db.SaveChanges()
            idOrdine = CInt(ordine.idOrdine)
        End Using
        Using Rispondi()
            Dim frm = Apri(1, 0, 4)
            C(Of ComboBox)(frm, "cboCliente").SelectedValue = idCliente
            Dim documenti = C(Of ComboBox)(frm, "CboDocCliente")
            ' The items are of a type not referenced here, so their Key is read late-bound; the
            ' one chosen starts with "6|", the order id and a bar, e.g. "6|57|".
            documenti.SelectedItem = documenti.Items.Cast(Of Object).First(Function(i) CStr(CallByName(i, "Key", CallType.Get)).StartsWith("6|" & idOrdine & "|"))
            ' The VAT list's values are decimals, so 22D selects the 22% rate.
            C(Of ComboBox)(frm, "CboIva").SelectedValue = 22D
            Clic(frm, "cmdSaveProdotti")
            Clic(frm, "cmdSave")
            Assert.True(frm.IsDisposed)
            Using db As New GSDataModel
                idFattura = CInt(db.Ordine.Max(Function(o) o.idOrdine))
                ' Saving links the invoice to the order it was drawn from in Ass_DDT_Fatture.
                Assert.True(db.Ass_DDT_Fatture.Any(Function(a) a.IdDDT = idOrdine AndAlso a.IdFattura = idFattura))
            End Using
            ' The order taken away and a line written instead; printing saves and leaves it open.
            frm = Apri(1, idFattura, 4)
            ' Column 4 of the first line takes that line away, as it does in the group grid below.
            ClicCella(C(Of DataGridView)(frm, "dgrProdotti"), 4, 0)
            ' A free-text line takes its place: 20.00 at VAT value 0, quantity 1.
            C(Of CheckBox)(frm, "chk_testolibero").Checked = True
            C(Of TextBox)(frm, "txt_testoLibero").Text = "Anticipo"
            C(Of ComboBox)(frm, "CboIva").SelectedValue = 0D
            C(Of TextBox)(frm, "txtPrezzo").Text = "20"
            C(Of TextBox)(frm, "txtQta").Text = "1"
            Clic(frm, "cmdSaveProdotti")
            ' Printing saves the changes and keeps the form open, and the next save closes it; the
            ' checks below find the link gone and only the free-text line left.
            Clic(frm, "cmdPrint")
            Clic(frm, "cmdSave")
            Assert.True(frm.IsDisposed)
        End Using
        Using db As New GSDataModel
            Assert.False(db.Ass_DDT_Fatture.Any(Function(a) a.IdFattura = idFattura))
            Assert.Equal({"Anticipo"}, db.ProdottoOrdine.Where(Function(r) r.idOrdine = idFattura).Select(Function(r) r.nome).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub RimandaEmailESms_AccodanoDiNuovoLAvvisoDelloStato()
        Dim idSpedito, idPagato As Integer
        Using Rispondi()
            idSpedito = SalvaDocumento(7, 0, 4S)
            idPagato = SalvaDocumento(7, 0, 2S)
            Using db As New GSDataModel
                ' The saves above may already have queued actions, so the table is emptied and
                ' only what the resend buttons queue is counted.
                db.Dat_Azioni.RemoveRange(db.Dat_Azioni)
                db.SaveChanges()
            End Using
            Dim frm = Apri(7, idPagato)
            ' On the order in state 2 this click queues nothing, as the checks below show.
            Clic(frm, "BtnRimandaEmail")
            frm.Dispose()
            frm = Apri(7, idSpedito)
            Clic(frm, "BtnRimandaEmail")
            Clic(frm, "BtnRimandaSms")
            frm.Dispose()
        End Using
        Using db As New GSDataModel
            ' The state "Pagamento accettato" tells the customer nothing.
            Dim azioni = db.Dat_Azioni.OrderBy(Function(a) a.IdAzione).ToList
            ' Ordered by IdAzione, the e-mail (type 2) comes before the SMS (type 3), in the order
            ' of the clicks.
            Assert.Equal({2, 3}, azioni.Select(Function(a) CInt(a.IdTipoAzione)))
            Assert.All(azioni, Sub(a) Assert.Equal(idSpedito, CInt(a.IdOrdine)))
            Assert.Equal({Indirizzo, "Ciao Anna"}, {azioni(0).Email, azioni(0).TestoAzione})
            ' The SMS number is the Cel given on the customer's address.
            Assert.Equal("3471112223", azioni(1).Cellulare)
        End Using
    End Sub

    <Fact>
    Public Sub Gruppi_UnSalvataggioNonRiuscitoMostraLErrore_PoiIlGruppoSiInserisce()
        ' Both the timer and the form are disposed when the block ends.
        Using t = Rispondi(), frm As New FrmGruppiFatturazione
            frm.Show()
            Dim gruppi = C(Of DataGridView)(frm, "dgrListaGruppi")
            Dim righe = C(Of DataGridView)(frm, "dgrListaProdotti")
            C(Of TextBox)(frm, "txtNomeGruppo").Text = "Fuori misura"
            ' The product is given as a Long, the type of this list's values.
            C(Of ComboBox)(frm, "CboProdotto").SelectedValue = CLng(idPenna)
            ' More than the 10 digits of a line's quantity: its group is not stored either.
            C(Of TextBox)(frm, "txtQta").Text = "100000000"
            ' cmdSaveIndirizzi adds the line to dgrListaProdotti; cmdSave then tries to store the
            ' group.
            Clic(frm, "cmdSaveIndirizzi")
            Clic(frm, "cmdSave")
            Assert.NotEqual("Gruppo creato con successo!", messaggi.Last)
            ' Cell 7 is a line's quantity; changing it in the grid is enough for the next save,
            ' which now succeeds.
            righe.Rows(0).Cells(7).Value = 2D
            Clic(frm, "cmdSave")
            Assert.Equal("Gruppo creato con successo!", messaggi.Last)
            ' The same on a change of the stored group.
            ClicCella(gruppi, 3, gruppi.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells.Cast(Of DataGridViewCell).Any(Function(c) "Fuori misura".Equals(c.Value))).Index, True)
            righe.Rows(0).Cells(7).Value = 100000000D
            Dim avvisi = messaggi.Count
            Clic(frm, "cmdSave")
            ' The failed change gives exactly one message, and not the success text.
            Assert.Equal(avvisi + 1, messaggi.Count)
            Assert.NotEqual("Gruppo modificato con successo!", messaggi.Last)
        End Using
        Using db As New GSDataModel
            ' The failed change left the stored quantity at 2.
            Assert.Equal({2D}, db.Bas_GruppiFatturazioneProdotti.Where(Function(r) r.Bas_GruppiFatturazione.DesGruppoFat = "Fuori misura").Select(Function(r) r.qta).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub Gruppi_CreaApreModificaEliminaSenzaToccareGliAltri()
        Using db As New GSDataModel
            ' All groups are removed so the grid counts below start from zero.
            db.Bas_GruppiFatturazione.RemoveRange(db.Bas_GruppiFatturazione)
            ' A product of the shop's catalogue keeps its name in WPS_product_lang only.
            Dim gomma = db.Prodotto.Add(New Prodotto With {.nome = "", .tipologia = 0, .prezzo = 1D, .idIva = db.Iva.First.idIva, .attivo = True})
            db.SaveChanges()
            db.WPS_product_lang.Add(New WPS_product_lang With {.id_product = gomma.idProdotto, .id_shop = 1, .id_lang = 1, .name = "Gomma"})
            db.SaveChanges()
        End Using
        Using t = Rispondi(Sub(f)
                           ' A product typed and not found is made in FrmProdotti.
                           If Not TypeOf f Is FrmProdotti Then Return
                           ' The product typed below is opened in FrmProdotti as a dialog, given a
                           ' price and saved.
                           C(Of TextBox)(f, "txtPrezzo").Text = "3,00"
                           Clic(f, "cmdSalva")
                       End Sub), frm As New FrmGruppiFatturazione
            frm.Show()
            Dim prodotto = C(Of ComboBox)(frm, "CboProdotto")
            Dim gruppi = C(Of DataGridView)(frm, "dgrListaGruppi")
            Dim righe = C(Of DataGridView)(frm, "dgrListaProdotti")
            Assert.Contains(prodotto.Items.Cast(Of Object), Function(i) CStr(CallByName(i, "Value", CallType.Get)) = "Gomma")
            Clic(frm, "cmdSave")
            ' With neither name nor lines, the save names both missing fields and stores nothing.
            Assert.Equal("Inserire i seguenti dati:" & vbCrLf & " - Nome Gruppo" & vbCrLf & " - Prodotti", messaggi.Last)
            For Each gruppo In {"Scuola", "Ufficio"}
                C(Of TextBox)(frm, "txtNomeGruppo").Text = gruppo
                ' "Scuola" gets two lines (pen and notebook) and "Ufficio" one, each with quantity
                ' 2.
                For Each p In If(gruppo = "Scuola", {idPenna, idQuaderno}, {idPenna})
                    prodotto.SelectedValue = CLng(p)
                    C(Of TextBox)(frm, "txtQta").Text = "2"
                    Clic(frm, "cmdSaveIndirizzi")
                Next
                Clic(frm, "cmdSave")
            Next
            prodotto.Text = "Evidenziatore"
            ' Validating is raised through reflection, as when the user leaves the box; the typed
            ' text matches no product, so FrmProdotti opens and, once saved, the new product joins
            ' the list.
            GetType(Control).GetMethod("OnValidating", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(prodotto, {New ComponentModel.CancelEventArgs()})
            Assert.Contains(prodotto.Items.Cast(Of Object), Function(i) CStr(CallByName(i, "Value", CallType.Get)).StartsWith("Evidenziatore"))
            Assert.Equal(2, gruppi.Rows.Count)

            ' A line of "Scuola" removed and given up; then "Ufficio" is saved.
            ClicCella(gruppi, 3, 0, True)
            Assert.Equal("Scuola", C(Of TextBox)(frm, "txtNomeGruppo").Text)
            ' Two pens at 2,50 and two notebooks at 4,00 make 13,00, and 22% on top gives 15,86.
            Assert.Equal("15,86", C(Of TextBox)(frm, "txtTotaleFattura").Text)
            ' A stored line edited: it keeps its product and takes the new quantity.
            ClicCella(righe, 5, 0)
            C(Of TextBox)(frm, "txtQta").Text = "3"
            Clic(frm, "cmdSaveIndirizzi")
            ' The saved edit replaces the quantity of the same line instead of adding another.
            Assert.Equal(3D, CDec(righe.Rows(0).Cells(7).Value))
            ' The line is taken away and btnAnnulla drops every unsaved change, so opening
            ' "Ufficio" and saving it leaves "Scuola" with its two stored lines.
            ClicCella(righe, 4, 0)
            Clic(frm, "btnAnnulla")
            ClicCella(gruppi, 3, 1, True)
            Clic(frm, "cmdSave")
            Using db As New GSDataModel
                Assert.Equal(2, db.Bas_GruppiFatturazioneProdotti.Count(Function(r) r.Bas_GruppiFatturazione.DesGruppoFat = "Scuola"))
            End Using

            ' A line removed and saved, then one added and saved: the second save keeps both.
            ClicCella(gruppi, 3, 0, True)
            ' Removing the first line (the pen) and saving stores "Scuola" with the notebook
            ' alone.
            ClicCella(righe, 4, 0)
            Clic(frm, "cmdSave")
            ClicCella(gruppi, 3, 0, True)
            prodotto.SelectedValue = CLng(idPenna)
            Clic(frm, "cmdSaveIndirizzi")
            Clic(frm, "cmdSave")
            Using db As New GSDataModel
                ' Ordered by IdGruppoFatDet, the notebook's kept row comes first and the pen's new
                ' row second: the second save added one line and removed none.
                Assert.Equal({idQuaderno, idPenna}, db.Bas_GruppiFatturazioneProdotti.Where(Function(r) r.Bas_GruppiFatturazione.DesGruppoFat = "Scuola").OrderBy(Function(r) r.IdGruppoFatDet).Select(Function(r) CInt(r.idProdotto)).ToArray())
            End Using

            ' Column 1 of the second group row deletes "Ufficio" from the grid and the database.
            ClicCella(gruppi, 1, 1)
            Assert.Equal(1, gruppi.Rows.Count)
        End Using
        ' Saving a group already stored reports a change rather than a creation.
        Assert.Contains("Gruppo modificato con successo!", messaggi)
        Using db As New GSDataModel
            Assert.Equal({"Scuola"}, db.Bas_GruppiFatturazione.Select(Function(g) g.DesGruppoFat).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub Fattura_UnGruppoAggiungeLeSueRighe()
        Using db As New GSDataModel
            Dim gruppo = db.Bas_GruppiFatturazione.Add(New Bas_GruppiFatturazione With {.DesGruppoFat = "Cancelleria"})
            db.SaveChanges()
            db.Bas_GruppiFatturazioneProdotti.Add(New Bas_GruppiFatturazioneProdotti With {.IdGruppoFat = gruppo.IdGruppoFat, .idProdotto = idPenna, .qta = 3, .prezzo = 2.5D, .iva = 22, .sconto = 0})
            db.Bas_GruppiFatturazioneProdotti.Add(New Bas_GruppiFatturazioneProdotti With {.IdGruppoFat = gruppo.IdGruppoFat, .idProdotto = idQuaderno, .qta = 1, .prezzo = 4D, .iva = 22, .sconto = 10})
            db.SaveChanges()
            ' Called after the new group is saved, so the invoice screen's group list includes it.
            RepoGruppiFatturazione.ResetGruppiFatturazione()
            Using Rispondi()
                Dim frm = Apri(1, 0, 1)
                ' Choosing a group asks for confirmation, which the timer answers Yes; its lines
                ' are then added to the document.
                C(Of ComboBox)(frm, "CboGruppi").SelectedValue = CLng(gruppo.IdGruppoFat)
                Assert.Equal({"Sicuro di voler aggiungere il gruppo selezionato?"}, messaggi)
                Dim righe = C(Of DataGridView)(frm, "dgrProdotti").Rows.Cast(Of DataGridViewRow).ToList
                ' Column 1 of each line holds the product id, in the group's order.
                Assert.Equal({CLng(idPenna), CLng(idQuaderno)}, righe.Select(Function(r) CLng(r.Cells(1).Value)))
                ' 7,50 + 4,00 less 10%, at 22%.
                Assert.Equal("13,54", C(Of TextBox)(frm, "txtTotaleFattura").Text)
                frm.Dispose()
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub Spese_ElencaAggiungeModificaECancellaSoloSeNonUsata()
        Using db As New GSDataModel
            ' An order of type 3 that uses the seeded charge, so that charge cannot be deleted.
            db.Ordine.Add(New Ordine With {.tipologia = 3, .numero = 99, .dataOrdine = Date.Today, .idCliente = idCliente, .IdSpese = CShort(idSpese), .id_shop = 1})
            db.SaveChanges()
        End Using
        Using t = Rispondi(), frm As New FrmSpese
            frm.Show()
            Dim lista = C(Of DataGridView)(frm, "dgrLista")
            ' Columns 3 to 6 of the seeded row show name, amount, VAT and active flag.
            Assert.Equal({"Trasporto", "5,00", "Iva 22%", "Si"}, Enumerable.Range(3, 4).Select(Function(i) CStr(lista.Rows(0).Cells(i).Value)))
            C(Of TextBox)(frm, "txtNome").Text = "Imballo"
            C(Of TextBox)(frm, "txtImporto").Text = "2,00"
            Clic(frm, "cmdSaveIndirizzi")
            ' Without a VAT rate the charge is refused with this message and nothing is added.
            Assert.Equal("Impossibile procedere:" & vbCrLf & " - Selezionare Iva", messaggi.Last)
            C(Of ComboBox)(frm, "cboIva").SelectedIndex = 1
            Clic(frm, "cmdSaveIndirizzi")
            Assert.Equal(2, lista.Rows.Count)
            ' After the addition the new charge is the first row: it is the one edited here and
            ' deleted at the end, while the second row is the charge the order uses. Column 2
            ' loads a row for editing.
            ClicCella(lista, 2, 0)
            C(Of TextBox)(frm, "txtImporto").Text = "3,00"
            Clic(frm, "cmdSaveIndirizzi")
            Assert.Equal("3,00", CStr(lista.Rows(0).Cells(4).Value))
            ' Column 1 deletes a row, but for the charge used by the order it shows this message
            ' instead.
            ClicCella(lista, 1, 1)
            Assert.Equal("Impossibile cancellare questa spesa perchè ci sono dei documenti associati.", messaggi.Last)
            ClicCella(lista, 1, 0)
            Assert.Equal(1, lista.Rows.Count)
        End Using
        Using db As New GSDataModel
            ' Only the charge in use remains, under its own name.
            Assert.Equal({"Trasporto"}, db.Bas_Spese.Select(Function(s) s.DesSpese).ToArray())
        End Using
    End Sub

End Class
