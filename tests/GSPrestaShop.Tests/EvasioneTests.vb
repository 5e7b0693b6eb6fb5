Imports System.IO
Imports System.Reflection
Imports GestionaleSempliceDataModels

''' <summary>
''' The company database of the fulfilment tests, made anew from the scripts once, with the account
''' "E-mail a Fornitori" (3) sending to the mail server of this machine.
''' </summary>
Public Class EvasioneDatabase
    Public Const Nome As String = "GSPTestEvasione"

    Public Sub New()
        ' Deleting the database file makes PreparaDatabase rebuild this company's database from
        ' the scripts, once for the whole class.
        File.Delete(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Database", Nome & ".mdf"))
        CurrentSession.CurrentDBName = Nome
        GSPrestaShop.Program.PreparaDatabase(Nome, CurrentSession.DbConnection)
        GSBLL.AutoMapperInitialize.Initialize()
        Using db As New GSDataModel
            ' Account 3 is given the subject and the opening text of the supplier e-mails. The
            ' sending tests look for "Subject: Ordine prodotti" in the received mail.
            With db.Bas_AccountEmail.Find(3S)
                .Server = "127.0.0.1" : .Email = "evasione@negozio.example" : .Utente = "" : .Pwd = "" : .FlgAbilitaInvio = True
                .Oggetto = "Ordine prodotti" : .Testo = "<p>Vi ordiniamo:</p>"
            End With
            db.SaveChanges()
        End Using
    End Sub
End Class

''' <summary>
''' Supplier fulfilment: the list of customer order lines (FrmEleEvasione from Main), a line's detail
''' and the e-mails to the suppliers, for all the lines not yet sent or for the ticked ones. Each test
''' makes its own orders and suppliers, marked with its own code.
''' </summary>
Public Class EvasioneTests
    Implements IClassFixture(Of EvasioneDatabase)

    ''' <summary>
    ''' xUnit makes a new instance per test, so each test gets its own six-character code. The code
    ''' is added to supplier names, order protocols and references, and filtering the list by it
    ''' shows only this test's rows.
    ''' </summary>
    Private ReadOnly codice As String = Guid.NewGuid().ToString("N").Substring(0, 6)
    ''' <summary>The text of each message box shown, in order.</summary>
    Private ReadOnly Messaggi As New List(Of String)

    Public Sub New(db As EvasioneDatabase)
        ' The fixture is requested only so that the database exists. The session is reset because
        ' other test classes switch it to their own company.
        CurrentSession.CurrentDBName = EvasioneDatabase.Nome
    End Sub

    ''' <summary>
    ''' While a modal loop waits: closes each message box, keeping its text, and runs the action once
    ''' on each form of that type that opens.
    ''' </summary>
    Private Function Utente(Optional nomeTipo As String = "", Optional azione As Action(Of Form) = Nothing) As Timer
        ' HashSet.Add returns False for a form already seen, so the action runs once per form even
        ' though the timer ticks many times while that form stays open.
        Dim fatti As New HashSet(Of Form)
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               ' The open forms are copied first, because closing a box changes
                               ' the collection during the loop.
                               For Each f In Application.OpenForms.Cast(Of Form).ToList()
                                   If f.GetType().Name = "MessageBoxForm" Then
                                       ' The box's text comes from the message box form's private
                                       ' field msgbox_text, read by reflection.
                                       Messaggi.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                                       f.Close()
                                   ElseIf f.GetType().Name = nomeTipo AndAlso fatti.Add(f) Then
                                       ' Later, from the form's own loop, so that this timer closes the boxes the action opens.
                                       f.BeginInvoke(azione, f)
                                   End If
                               Next
                           End Sub
        t.Start()
        ' The default empty type name matches no form, so a timer created with no arguments only
        ' records and closes message boxes.
        Return t
    End Function

    Private Shared Function Controllo(Of T As Control)(frm As Form, nome As String) As T
        Return CType(frm.Controls.Find(nome, True).Single(), T)
    End Function

    Private Shared Sub Evento(frm As Form, metodo As String, e As EventArgs)
        ' The private handler is invoked by name with Nothing as the sender, so it must read only
        ' the event arguments.
        frm.GetType().GetMethod(metodo, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, {Nothing, e})
    End Sub

    ''' <summary>A supplier with one product; returns the product's id.</summary>
    Private Function Prodotto(fornitore As String, Optional email As String = Nothing) As Long
        Using db As New GSDataModel
            ' With no supplier name the product has no supplier; the tests use such a product as
            ' the shipping line that the list leaves out.
            Dim f = If(fornitore Is Nothing, Nothing, New Fornitore With {.ragioneSociale = fornitore & " " & codice, .email = email, .attivo = True})
            ' The reference adds the current product count to the code. For example, with 12
            ' products and code "a1b2c3" it is "R12a1b2c3", which is new on each call. The VAT
            ' rate is the predefined one that the scripts create.
            Dim p As New Prodotto With {.nome = "Articolo " & If(fornitore, "spedizione"), .riferimento = "R" & db.Prodotto.Count() & codice, .CodRifFornitore = "F" & codice,
                .tipologia = 0, .idIva = db.Iva.First(Function(i) i.predefinito).idIva, .Fornitore = f}
            db.Prodotto.Add(p)
            db.SaveChanges()
            ' As the supplier card does after a save: the cached list of suppliers is read again.
            RepoFornitori.ResetFornitori()
            Return p.idProdotto
        End Using
    End Function

    ''' <summary>A customer order (tipologia 7, number "code/n") with a line per product: quantity and days to delivery.</summary>
    Private Function Ordine(n As Integer, cognome As String, ParamArray righe As (prodotto As Long, qta As Integer, giorni As Integer)()) As List(Of Integer)
        Using db As New GSDataModel
            ' Each order gets a new customer named Anna, so column 3 reads "<surname> Anna". The
            ' protocol "code/n" puts the order under this test's filter.
            Dim o As New Ordine With {.tipologia = 7, .numero = n, .Protocollo = codice & "/" & n, .dataOrdine = Today, .FlgOrdineOnline = 0, .id_shop = 1,
                .Cliente = New Cliente With {.cognome = cognome, .nome = "Anna", .attivo = True}}
            db.Ordine.Add(o)
            ' The line name is the product name plus the order number: "Articolo Alfa" in order 1
            ' becomes "Articolo Alfa 1", which is what the column 4 assertions compare. The due
            ' date is today plus the given number of days.
            Dim linee = righe.Select(Function(r) New ProdottoOrdine With {.Ordine1 = o, .idProdotto = r.prodotto, .nome = db.Prodotto.Find(r.prodotto).nome & " " & n,
                .riferimento = db.Prodotto.Find(r.prodotto).riferimento, .qta = r.qta, .DataSca = Today.AddDays(r.giorni)}).ToList()
            db.ProdottoOrdine.AddRange(linee)
            db.SaveChanges()
            ' The ids come back in the order the lines were passed in, so index 0 is the first
            ' line.
            Return linee.Select(Function(l) l.IdProdOrdine).ToList()
        End Using
    End Function

    ''' <summary>Main, and the fulfilment list from its Gestione entry, showing this test's orders.</summary>
    Private Function Elenco(main As Main) As FrmEleEvasione
        main.Show()
        Dim gestione = CType(main.MainMenuStrip.Items("GestioneToolStripMenuItem"), ToolStripMenuItem)
        gestione.DropDownItems("EvasioneToolStripMenuItem").PerformClick()
        Dim frm = main.MdiChildren.OfType(Of FrmEleEvasione).Single()
        ' Filtering on the test's code hides the order lines that other tests leave in the shared
        ' database.
        Controllo(Of TextBox)(frm, "txtOrdine").Text = codice
        Return frm
    End Function

    Private Shared Function Colonna(frm As Form, indice As Integer) As List(Of String)
        ' The cells are read as strings, so an empty cell gives Nothing.
        Return Controllo(Of DataGridView)(frm, "dgLista").Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(indice).Value)).ToList()
    End Function

    Private Shared Function DataEva(id As Integer) As Date?
        Using db As New GSDataModel
            ' DataEva is the date the tests expect to be set when a line's e-mail is sent.
            Return db.ProdottoOrdine.Find(id).DataEva
        End Using
    End Function

    <Fact>
    Public Sub Elenco_RigheDegliOrdiniConFornitore_FiltriOrdinamentoEPagine()
        ' Two products get suppliers; the third has none.
        Dim alfa = Prodotto("Alfa"), beta = Prodotto("Beta"), spedizione = Prodotto(Nothing)
        Ordine(1, "Rossi", (alfa, 1, 2), (beta, 4, 10))
        Dim bianchi = Ordine(2, "Bianchi", (alfa, 2, 12), (spedizione, 1, 12))
        Using db As New GSDataModel
            ' This order has tipologia 3, not the customer type 7, and it carries this test's
            ' code, so its line proves the list leaves such orders out.
            db.Ordine.Add(New Ordine With {.tipologia = 3, .Protocollo = codice & "/9", .FlgOrdineOnline = 0, .id_shop = 1,
                .ProdottoOrdine1 = New List(Of ProdottoOrdine) From {New ProdottoOrdine With {.idProdotto = alfa, .nome = "In fattura"}}})
            ' Marking order 2's Alfa line as collected today hides it under the default filter.
            db.ProdottoOrdine.Find(bianchi(0)).DataRit = Today
            db.SaveChanges()
        End Using
        Using main As New Main
            Dim frm = Elenco(main)
            Dim griglia = Controllo(Of DataGridView)(frm, "dgLista")
            ' Not yet collected (the default), of customer orders, products with a supplier.
            Assert.Equal({"Articolo Alfa 1", "Articolo Beta 1"}, Colonna(frm, 4))
            Assert.Equal({"Rossi Anna", "Rossi Anna"}, Colonna(frm, 3))
            Assert.Equal({"Alfa " & codice, "Beta " & codice}, Colonna(frm, 7))
            ' The first row, due in 2 days, has the tint; the second, due in 10 days, has no
            ' colour.
            Assert.Equal(System.Drawing.Color.FromArgb(&HEE, &HDD, &HFF).ToArgb(), griglia.Rows(0).DefaultCellStyle.BackColor.ToArgb())
            Assert.True(griglia.Rows(1).DefaultCellStyle.BackColor.IsEmpty)
            ' Choosing the first entry of this filter brings back the collected line of order 2.
            Controllo(Of ComboBox)(frm, "cboRit").SelectedIndex = 0
            Assert.Equal({"Articolo Alfa 1", "Articolo Beta 1", "Articolo Alfa 2"}, Colonna(frm, 4))

            Dim fornitori = Controllo(Of ComboBox)(frm, "cboProvenienzaFornitore")
            ' The entry whose value is supplier Alfa with this test's code is selected, which
            ' leaves only the two Alfa lines.
            fornitori.SelectedIndex = fornitori.Items.Cast(Of PrivateModels.KeyValuePair).ToList().FindIndex(Function(f) f.Value = "Alfa " & codice)
            Assert.Equal({"Articolo Alfa 1", "Articolo Alfa 2"}, Colonna(frm, 4))
            ' Entry 0 clears the supplier filter again.
            fornitori.SelectedIndex = 0
            ' A limit of 3 days keeps only the line due in 2 days; the others are due in 10 and 12
            ' days.
            Controllo(Of TextBox)(frm, "txtGgSca").Text = "3"
            Assert.Equal({"Articolo Alfa 1"}, Colonna(frm, 4))
            Controllo(Of TextBox)(frm, "txtGgSca").Text = ""

            ' Header clicks sort by the column's tag, ascending then descending; pages of 2 rows.
            Dim descrizione = New DataGridViewCellMouseEventArgs(4, -1, 0, 0, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
            ' The collected line is still shown, so sorting covers three rows. The first header
            ' click sorts column 4 ascending.
            Evento(frm, "dgLista_ColumnHeaderMouseClick", descrizione)
            Assert.Equal({"Articolo Alfa 1", "Articolo Alfa 2", "Articolo Beta 1"}, Colonna(frm, 4))
            ' The same click again reverses the order.
            Evento(frm, "dgLista_ColumnHeaderMouseClick", descrizione)
            Assert.Equal({"Articolo Beta 1", "Articolo Alfa 2", "Articolo Alfa 1"}, Colonna(frm, 4))
            Controllo(Of TextBox)(frm, "txtNumRighe").Text = "2"
            ' Setting and clearing the customer filter makes the list load again with pages of two
            ' rows, while every row stays in.
            Controllo(Of TextBox)(frm, "txtCliente").Text = "R"
            Controllo(Of TextBox)(frm, "txtCliente").Text = ""
            ' Three rows in pages of two make two pages, the second holding the last row in
            ' descending order.
            Assert.Equal("3", Controllo(Of Label)(frm, "lblNumDocumenti").Text)
            Assert.Equal("2", Controllo(Of TextBox)(frm, "txt_pagTot").Text)
            Controllo(Of Button)(frm, "Btn_PageNext").PerformClick()
            Assert.Equal({"Articolo Alfa 1"}, Colonna(frm, 4))
            ' On the last page the next-page button is disabled.
            Assert.False(Controllo(Of Button)(frm, "Btn_PageNext").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub DoppioClic_ApreLaRigaESalvaLaConfermaDelFornitore()
        ' A single line due in 20 days; (0) takes its id.
        Dim riga = Ordine(1, "Verdi", (Prodotto("Gamma"), 3, 20))(0)
        Using main As New Main
            Dim frm = Elenco(main)
            Dim griglia = Controllo(Of DataGridView)(frm, "dgLista")
            Dim intestazione As String = Nothing
            ' The line's detail form opens modally, so the values are filled in and saved by the
            ' timer from inside that form's own loop.
            Using utente = Me.Utente("FrmProdottiEvasione", Sub(f)
                                                                 intestazione = Controllo(Of Label)(f, "lblRiga").Text
                                                                 Controllo(Of TextBox)(f, "txtCodProdFornitore").Text = "CONF-7"
                                                                 ' The confirmation date is ticked and the due date
                                                                 ' is cleared, so the save writes a confirmation for
                                                                 ' today and a null due date.
                                                                 Controllo(Of DateTimePicker)(f, "dtDataCon").Checked = True
                                                                 Controllo(Of DateTimePicker)(f, "dtDataSca").Checked = False
                                                                 Controllo(Of Button)(f, "cmdSalva").PerformClick()
                                                             End Sub)
                ' Row 0, column 4 is the only line of this test.
                Evento(frm, "dgLista_CellDoubleClick", New DataGridViewCellEventArgs(4, 0))
            End Using
            Assert.Contains("Ordine " & codice & "/1 del ", intestazione)
            Assert.Contains("Verdi Anna", intestazione)
            Assert.Contains("Fornitore: Gamma " & codice, intestazione)
            ' The list is reloaded: the confirmation shows, and the confirmed filter keeps the line.
            Assert.Equal({"CONF-7"}, Colonna(frm, 14))
            ' Entry 2 of the confirmation filter hides the confirmed line, and entry 1 shows it
            ' again.
            Controllo(Of ComboBox)(frm, "cboCon").SelectedIndex = 2
            Assert.Empty(griglia.Rows)
            Controllo(Of ComboBox)(frm, "cboCon").SelectedIndex = 1
            Assert.Equal({"CONF-7"}, Colonna(frm, 14))
        End Using
        Using db As New GSDataModel
            Dim po = db.ProdottoOrdine.Find(riga)
            Assert.Equal(Today, po.DataCon.Value)
            Assert.Null(po.DataSca)
            Assert.Null(po.DataEva)
        End Using
    End Sub

    <Fact>
    Public Sub Evasione_UnaEmailPerFornitore_LeRigheInviateRisultanoEvase()
        ' Alfa and Beta have e-mail addresses; Delta has none.
        Dim alfa = Prodotto("Alfa", "alfa" & codice & "@fornitori.example"), beta = Prodotto("Beta", "beta" & codice & "@fornitori.example"), senza = Prodotto("Delta")
        Dim rossi = Ordine(1, "Rossi", (alfa, 1, 5), (beta, 4, 5))
        Dim bianchi = Ordine(2, "Bianchi", (alfa, 2, 5), (senza, 1, 5))
        Using main As New Main
            Dim frm = Elenco(main)
            Using utente = Me.Utente()
                ' With sending switched off, the fulfilment button only shows a warning.
                Call New Setting("SMTPAbilitaEva", "False").save()
                Controllo(Of Button)(frm, "cmdEvadi").PerformClick()
            End Using
            ' Single requires that exactly one box was shown.
            Assert.Contains("Invio E-mail a fornitori disabilitato", Messaggi.Single())

            Call New Setting("SMTPAbilitaEva", "True").save()
            Dim elencate As List(Of String) = Nothing
            Using utente = Me.Utente("FrmEvasioneMail", Sub(f)
                                                             ' All the lines not yet sent, other tests' too: this test's by its suppliers.
                                                             elencate = Controllo(Of DataGridView)(f, "dgLista").Rows.Cast(Of DataGridViewRow) _
                                                                 .Where(Function(r) CStr(r.Cells(0).Value).EndsWith(codice)).Select(Function(r) CStr(r.Cells(5).Value)).ToList()
                                                             Controllo(Of Button)(f, "cmdInvia").PerformClick()
                                                         End Sub)
                Controllo(Of Button)(frm, "cmdEvadi").PerformClick()
            End Using
            ' The mail form lists all four unsent lines, including the Delta line that has no
            ' address.
            Assert.Equal({"Articolo Alfa 1", "Articolo Alfa 2", "Articolo Beta 1", "Articolo Delta 2"}, elencate)
            ' Index 0 holds the earlier warning, so index 1 is the summary of this send. The
            ' summary also names the supplier that has no address.
            Assert.StartsWith("E-mail inviate ai fornitori: ", Messaggi(1))
            Assert.Matches("Fornitori senza indirizzo e-mail: .*Delta " & codice, Messaggi(1))
            ' The list is reloaded: only the line of the supplier with no address is still to send.
            Controllo(Of ComboBox)(frm, "cboEva").SelectedIndex = 2
            Assert.Equal({"Articolo Delta 2"}, Colonna(frm, 4))
        End Using
        ' Alfa's two lines arrive in one message, which Single checks, as table cells holding the
        ' description and the quantity.
        Dim perAlfa = ImpostazioniTests.Ricevute("alfa" & codice & "@fornitori.example").Single()
        Assert.Contains("Subject: Ordine prodotti", perAlfa)
        Assert.Contains("<td>Articolo Alfa 1</td><td>1</td>", perAlfa)
        Assert.Contains("<td>Articolo Alfa 2</td><td>2</td>", perAlfa)
        Assert.DoesNotContain("Articolo Beta", perAlfa)
        Assert.Contains("<td>Articolo Beta 1</td><td>4</td>", ImpostazioniTests.Ricevute("beta" & codice & "@fornitori.example").Single())
        ' The sent lines get today's fulfilment date; the Delta line, which was not sent, keeps
        ' none.
        Assert.Equal(Today, DataEva(rossi(0)).Value)
        Assert.Equal(Today, DataEva(bianchi(0)).Value)
        Assert.Null(DataEva(bianchi(1)))
    End Sub

    <Fact>
    Public Sub Selezione_SenzaRigheSpuntateAvvisa_AltrimentiInviaSoloLeSpuntate()
        Dim beta = Prodotto("Beta", "beta" & codice & "@fornitori.example")
        Dim righe = Ordine(1, "Neri", (Prodotto("Alfa", "alfa" & codice & "@fornitori.example"), 1, 5), (beta, 2, 5))
        Call New Setting("SMTPAbilitaEva", "True").save()
        Using main As New Main
            Dim frm = Elenco(main)
            Dim elencate As List(Of String) = Nothing
            ' The same action serves both clicks below. It records column 5 of the mail form and
            ' sends.
            Dim invia As Action(Of Form) = Sub(f)
                                               elencate = Colonna(f, 5)
                                               Controllo(Of Button)(f, "cmdInvia").PerformClick()
                                           End Sub
            Using utente = Me.Utente("FrmEvasioneMail", invia)
                ' With nothing ticked, only the warning appears and the mail form never opens, so
                ' elencate stays Nothing.
                Controllo(Of Button)(frm, "btnSelezione").PerformClick()
            End Using
            Assert.Equal({"Nessun prodotto selezionato!"}, Messaggi)
            Assert.Null(elencate)

            ' Column 1 is the tick box; row 1 is the Beta line, order 1's second line.
            Controllo(Of DataGridView)(frm, "dgLista").Rows(1).Cells(1).Value = True
            Using utente = Me.Utente("FrmEvasioneMail", invia)
                Controllo(Of Button)(frm, "btnSelezione").PerformClick()
            End Using
            Assert.Equal({"Articolo Beta 1"}, elencate)
            ' Index 1 is the summary of the second click; only one e-mail was sent.
            Assert.Equal("E-mail inviate ai fornitori: 1", Messaggi(1))
        End Using
        Assert.Contains("<td>Articolo Beta 1</td><td>2</td>", ImpostazioniTests.Ricevute("beta" & codice & "@fornitori.example").Single())
        Assert.Empty(ImpostazioniTests.Ricevute("alfa" & codice & "@fornitori.example"))
        ' The unticked Alfa line is neither sent nor marked as fulfilled.
        Assert.Null(DataEva(righe(0)))
        Assert.Equal(Today, DataEva(righe(1)).Value)
    End Sub

End Class
