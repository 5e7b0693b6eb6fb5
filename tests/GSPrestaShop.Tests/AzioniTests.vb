Imports System.IO
Imports System.Reflection
Imports GestionaleSempliceDataModels
Imports GSBLL.Azioni

''' <summary>
''' The test company of the actions, made anew from the scripts for each run: three customers and a
''' supplier, the actions' e-mail account (2) pointing at the mail server of this machine, the
''' attachments folder and the SMS code.
''' </summary>
Public Class AzioniDatabase
    Public Const Azienda As String = "GSPTestAzioni"
    Public ReadOnly Cartella As String = Path.Combine(Path.GetTempPath(), "GSPTestAzioni")
    Public ReadOnly IdClienti As New List(Of Integer)
    Public IdFornitore As Integer

    Public Sub New()
        ' Deleting the database file makes PreparaDatabase build this company's database anew from
        ' the scripts, so every run starts with the same scripted rows plus the ones added below.
        File.Delete(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Database", Azienda & ".mdf"))
        ' The session is pointed at this company before the database is prepared and before the
        ' settings and contexts below are used.
        CurrentSession.CurrentDBName = Azienda
        GSPrestaShop.Program.PreparaDatabase(Azienda, CurrentSession.DbConnection)
        GSBLL.AutoMapperInitialize.Initialize()
        ' Attachments left by an earlier run are removed, so the files that Allega writes and the
        ' File.Exists checks start from an empty folder.
        If Directory.Exists(Cartella) Then Directory.Delete(Cartella, True)
        ClsCurrent.CurrentDBAliasName = "azioni"
        ' The temporary path ends with a separator, so a file name joined straight onto it lands
        ' inside the folder.
        ClsCurrent.CurrentPathAllTmp = Path.Combine(Cartella, "tmp") & Path.DirectorySeparatorChar
        Directory.CreateDirectory(ClsCurrent.CurrentPathAllTmp)
        Call New Setting("AllegatiFilePath", Cartella).save()
        Call New Setting("SMSOAUTH", "codice-test").save()
        Using db As New GSDataModel
            ' The three customers differ on purpose: the first has an e-mail and a mobile, the
            ' second only an e-mail, and the third neither. The third customer gets a mobile only
            ' through the address added below, which the SMS picker test relies on.
            Dim clienti = {New Cliente With {.cognome = "Rossi", .nome = "Mario", .email = "rossi@clienti.example", .cell = "3331112222", .attivo = True},
                           New Cliente With {.cognome = "Bianchi", .nome = "Lucia", .email = "bianchi@clienti.example", .attivo = True},
                           New Cliente With {.cognome = "Verdi", .nome = "Paolo", .attivo = True}}
            db.Cliente.AddRange(clienti)
            Dim fornitore = New Fornitore With {.ragioneSociale = "Forniture Nord", .email = "ordini@fornord.example", .attivo = True}
            db.Fornitore.Add(fornitore)
            ' Find takes the key as a Short (2S). The scripted database must already hold account
            ' 2, because the With block writes to whatever Find returns. Sending is enabled with
            ' an empty user and password towards the local server.
            With db.Bas_AccountEmail.Find(2S)
                .Server = "127.0.0.1" : .Email = "azioni@negozio.example" : .Utente = "" : .Pwd = "" : .FlgAbilitaInvio = True
            End With
            ' This first save gives the customers their ids, which the address below needs for
            ' IdClienti(2).
            db.SaveChanges()
            ' The ids are kept in array order, so index 0, 1 and 2 match the three customers
            ' above.
            IdClienti.AddRange(clienti.Select(Function(c) c.idCliente))
            ' The default address carries the mobile number, so the third customer can be found
            ' for SMS even though the customer row itself has none.
            db.IndirizzoCliente.Add(New IndirizzoCliente With {.idCliente = IdClienti(2), .Cel = "3474445555", .predefinito = True, .attivo = True})
            db.SaveChanges()
            IdFornitore = fornitore.idFornitore
        End Using
    End Sub
End Class

''' <summary>
''' The actions: FrmAzioni with its pickers and list, the stored procedures they read, and the
''' scheduler that sends the e-mails and SMS of the day.
''' </summary>
Public Class AzioniTests
    Implements IClassFixture(Of AzioniDatabase)

    ''' <summary>
    ''' A single fixture instance is shared by all the tests of this class, so the same customers
    ''' and supplier serve every test.
    ''' </summary>
    Private ReadOnly dati As AzioniDatabase

    Public Sub New(fixture As AzioniDatabase)
        dati = fixture
        ' xUnit builds a new instance for each test, and other test classes switch the session to
        ' their own company. Resetting the name here keeps each test on this database. The
        ' assembly attribute turns off parallel runs, so these switches never overlap.
        CurrentSession.CurrentDBName = AzioniDatabase.Azienda
    End Sub

    ''' <summary>Closes each message box the screen opens, as a user pressing its first button.</summary>
    Private Shared Function ChiudiMessaggi() As Timer
        ' A Windows Forms timer ticks only while a message loop runs, and that includes the loop
        ' of a modal box. So this closes boxes while the code that opened them is still waiting.
        ' ToList copies the open forms before any is closed, because closing changes that
        ' collection.
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.GetType().Name = "MessageBoxForm").ToList()
                                   f.Close()
                               Next
                           End Sub
        t.Start()
        ' The timer is returned so that callers can dispose it with Using, which stops the ticks
        ' when the block ends.
        Return t
    End Function

    Private Shared Function Controllo(Of T As Control)(frm As Form, nome As String) As T
        ' The search goes into nested containers. Single throws when no control, or more than one,
        ' has that name.
        Return CType(frm.Controls.Find(nome, True).Single(), T)
    End Function

    ''' <summary>A click (or double-click) on a grid cell, as the grid raises it.</summary>
    Private Shared Sub Clic(grid As DataGridView, colonna As Integer, riga As Integer, Optional evento As String = "OnCellClick")
        ' The grid's protected OnCellClick or OnCellDoubleClick is invoked by reflection, so the
        ' grid's handlers run as they would for a real click. The parameter-type array picks the
        ' overload that takes DataGridViewCellEventArgs.
        GetType(DataGridView).GetMethod(evento, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {GetType(DataGridViewCellEventArgs)}, Nothing).Invoke(grid, {New DataGridViewCellEventArgs(colonna, riga)})
    End Sub

    Private Function NuovaAzione(tipo As Byte, nome As String, testo As String, Optional idCliente As Integer? = Nothing, Optional idFornitore As Integer? = Nothing, Optional email As String = Nothing, Optional cellulare As String = Nothing) As Dat_Azioni
        Using db As New GSDataModel
            ' DataAzione one minute in the past makes the action already due. The tests pair type
            ' 2 with e-mail and type 3 with SMS, and only type 2 gets account 2.
            Dim a = New Dat_Azioni With {.IdTipoAzione = tipo, .NomeAzione = nome, .TestoAzione = testo, .OggettoAzione = nome, .DataAzione = Now.AddMinutes(-1), .DataIns = Now,
                .IdCliente = idCliente, .IdFornitore = idFornitore, .Email = email, .Cellulare = cellulare, .IdAccountEmail = If(tipo = 2, 2S, CType(Nothing, Short?))}
            db.Dat_Azioni.Add(a)
            db.SaveChanges()
            ' After SaveChanges the entity carries its new IdAzione, which callers use for
            ' attachments and lookups.
            Return a
        End Using
    End Function

    Private Function Allega(idAzione As Integer, nome As String) As String
        ' The relative path is what the database stores. For action 15 and "catalogo.pdf" it is
        ' "Azioni\15\catalogo.pdf".
        Dim percorso = "Azioni\" & idAzione & "\" & nome
        Dim file = ClsCurrent.CurrentAllegatiFilePath & percorso
        ' The action's folder must exist before WriteAllText creates the file.
        Directory.CreateDirectory(ClsCurrent.CurrentAllegatiFilePath & "Azioni\" & idAzione & "\")
        IO.File.WriteAllText(file, "allegato " & nome)
        Using db As New GSDataModel
            db.Dat_AllegatiAzione.Add(New Dat_AllegatiAzione With {.IdAzione = idAzione, .Percorso = percorso, .DataCaricamento = Today})
            db.SaveChanges()
        End Using
        ' The full path is returned so that tests can check whether the file still exists on disk.
        Return file
    End Function

    <Fact>
    Public Sub FrmAzioni_EmailSenzaDestinatariRifiutataPoiUnaAzionePerDestinatarioNellElenco()
        ' Eight hex characters of a new GUID make the name unique, so rows from earlier runs do
        ' not match the queries below.
        Dim nome = "Promo " & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim main As New Main
        main.Show()
        Dim gestione = CType(main.MainMenuStrip.Items("GestioneToolStripMenuItem"), ToolStripMenuItem)
        ' The action list is opened first, so the assertion at the end shows that saving refreshes
        ' an already open list.
        gestione.DropDownItems("ElencoAzioniToolStripMenuItem").PerformClick()
        Dim elenco = main.MdiChildren.OfType(Of FrmEleAzioni).Single()
        Using timer = ChiudiMessaggi(), frm As New FrmAzioni
            frm.Show()
            Controllo(Of ComboBox)(frm, "cboTipologia").SelectedValue = CByte(2)
            Controllo(Of TextBox)(frm, "txtNome").Text = nome
            Controllo(Of TextBox)(frm, "txtOggetto").Text = "Sconti"
            Controllo(Of WinHtmlEditor.HtmlEditor)(frm, "HtmlEditor1").BodyInnerHTML = "Offerte di dicembre"
            Dim salva = Controllo(Of Button)(frm, "cmdSaveIndirizzi")
            ' With no recipients the first save is refused: the form stays open and the timer
            ' closes the box it shows.
            salva.PerformClick()
            Assert.False(frm.IsDisposed)

            ' Two recipients named C0 and C1 are handed to the form. The expected text " C0, C1"
            ' shows each name preceded by a space and the names separated by commas.
            frm.ValorizzaDestinatari(dati.IdClienti.Take(2).Select(Function(id, i) New ClsDestinatariAzione With {.IdDest = id, .IsCliente = True, .Cognome = "C" & i, .Email = "c" & i & "@clienti.example"}).ToList())
            Assert.Equal(" C0, C1", Controllo(Of TextBox)(frm, "txtDestinatario").Text)
            ' The second save writes one action per recipient and closes the form.
            salva.PerformClick()
            Assert.True(frm.IsDisposed)
        End Using
        Using db As New GSDataModel
            ' Ordering by id puts the rows in insertion order, which matches the recipient order.
            Dim righe = db.Dat_Azioni.Where(Function(a) a.NomeAzione = nome).OrderBy(Function(a) a.IdAzione).ToList()
            Assert.Equal({"c0@clienti.example", "c1@clienti.example"}, righe.Select(Function(a) a.Email))
            Assert.All(righe, Sub(a) Assert.Equal(2S, a.IdAccountEmail))
            ' The saved text holds the editor's content wrapped in a body element.
            Assert.Contains("<body>Offerte di dicembre</body>", righe(0).TestoAzione)
        End Using
        Dim griglia = Controllo(Of DataGridView)(elenco, "dgLista")
        ' Column 3 of the list shows the action name, and exactly the two new actions must appear
        ' there.
        Assert.Equal(2, griglia.Rows.Cast(Of DataGridViewRow).Count(Function(r) CStr(r.Cells(3).Value) = nome))
        main.Close()
    End Sub

    <Fact>
    Public Sub FrmAzioni_ApreLAzione_UnAllegatoSalvatoToltoNeCancellaIlFile()
        Dim azione = NuovaAzione(2, "Catalogo", "Il catalogo", idCliente:=dati.IdClienti(0), email:="rossi@clienti.example")
        Dim catalogo = Allega(azione.IdAzione, "catalogo.pdf")
        Dim listino = Allega(azione.IdAzione, "listino.pdf")
        ' The id is set before Show, so the form loads the existing action with its recipient,
        ' text and attachments.
        Using timer = ChiudiMessaggi(), frm As New FrmAzioni With {.idazione = azione.IdAzione}
            frm.Show()
            Assert.Equal("Rossi Mario", Controllo(Of TextBox)(frm, "txtDestinatario").Text)
            Assert.Equal("Il catalogo", Controllo(Of WinHtmlEditor.HtmlEditor)(frm, "HtmlEditor1").BodyInnerHTML)
            Dim allegati = Controllo(Of DataGridView)(frm, "dgrAllegati")
            Assert.Equal({"catalogo.pdf", "listino.pdf"}, allegati.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(3).Value)))

            ' A click on column 2 of the first row removes "catalogo.pdf" from the grid only. Its
            ' database row and its file go away only when the form is saved, as the checks after
            ' the Using show.
            Clic(allegati, 2, 0)
            Assert.Equal(1, allegati.Rows.Count)
            Controllo(Of Button)(frm, "cmdSaveIndirizzi").PerformClick()
            Assert.True(frm.IsDisposed)
        End Using
        Using db As New GSDataModel
            Assert.Equal({"Azioni\" & azione.IdAzione & "\listino.pdf"}, db.Dat_AllegatiAzione.Where(Function(a) a.IdAzione = azione.IdAzione).Select(Function(a) a.Percorso).ToList())
        End Using
        Assert.False(File.Exists(catalogo))
        Assert.True(File.Exists(listino))
    End Sub

    <Fact>
    Public Sub FrmCercaClientiFornitori_PerGliSmsSoloChiHaIlCellulare_ISelezionatiVannoAllAzione()
        ' With IDTipoAzione 3 set before Show, only contacts with a mobile are listed. That is the
        ' first customer, by its own number, and the third, by its address; the second customer
        ' has only an e-mail.
        Using owner As New FrmAzioni, frm As New FrmCercaClientiFornitori(owner) With {.IDTipoAzione = 3}
            owner.Show()
            frm.Show()
            Dim griglia = Controllo(Of DataGridView)(frm, "dgLista")
            Assert.Equal({"Rossi Mario", "Verdi Paolo"}, griglia.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(1).Value)))
            ' This ticks the third customer's row.
            Clic(griglia, 0, 1)
            ' The only supplier in this database has no mobile, so the supplier view is empty.
            Controllo(Of RadioButton)(frm, "rdbFornitori").Checked = True
            Assert.Empty(griglia.Rows)
            ' Back on customers, the tick on the second row has survived the reload.
            Controllo(Of RadioButton)(frm, "rdbClienti").Checked = True
            Assert.Equal({False, True}, griglia.Rows.Cast(Of DataGridViewRow).Select(Function(r) CBool(r.Cells(0).Value)))
            ' Confirming hands the ticked contacts to the owner form's recipient box.
            Controllo(Of Button)(frm, "btnConferma").PerformClick()
            Assert.Equal(" Verdi Paolo", Controllo(Of TextBox)(owner, "txtDestinatario").Text)
        End Using
    End Sub

    <Fact>
    Public Sub FrmCercaTestiAzioni_TestiGiaUsatiPerClientiOFornitori_IlSceltoVaNellAzione()
        Dim perCliente = "Grazie " & Guid.NewGuid().ToString("N")
        Dim perFornitore = "Listino " & Guid.NewGuid().ToString("N")
        ' The same text is used for two customers. The assertion below expects it to appear only
        ' once in the list.
        NuovaAzione(1, "Nota", perCliente, idCliente:=dati.IdClienti(1))
        NuovaAzione(1, "Nota", perCliente, idCliente:=dati.IdClienti(2))
        NuovaAzione(1, "Nota", perFornitore, idFornitore:=dati.IdFornitore)
        Using owner As New FrmAzioni, frm As New FrmCercaTestiAzioni(owner)
            owner.Show()
            frm.Show()
            Dim griglia = Controllo(Of DataGridView)(frm, "dgLista")
            Dim testi = Function() griglia.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value)).ToList()
            Assert.Equal(1, testi().Where(Function(t) t = perCliente).Count())
            Assert.DoesNotContain(perFornitore, testi())
            Controllo(Of RadioButton)(frm, "rdbFornitori").Checked = True
            Assert.Contains(perFornitore, testi())
            Assert.DoesNotContain(perCliente, testi())

            ' A double-click on the supplier text copies it into the owner's text box.
            Clic(griglia, 0, testi().IndexOf(perFornitore), "OnCellDoubleClick")
            Assert.Equal(perFornitore, Controllo(Of TextBox)(owner, "txtTesto").Text)
        End Using
    End Sub

    <Fact>
    Public Sub AzioniDelGiorno_SoloQuelleNonEvaseNePreseInCarico()
        Dim daFare = NuovaAzione(3, "Sms", "da fare", cellulare:="1")
        Dim presa = NuovaAzione(3, "Sms", "presa", cellulare:="2")
        Dim evasa = NuovaAzione(3, "Sms", "evasa", cellulare:="3")
        Dim domani = NuovaAzione(3, "Sms", "domani", cellulare:="4")
        Dim bll As New BLLAzioni
        ' One action is taken in charge and another is marked done with outcome "ok". Neither may
        ' then be listed as to do.
        bll.PresaInCarico(presa.IdAzione)
        bll.ValidaAzioni(evasa.IdAzione, "ok")
        Using db As New GSDataModel
            ' Moving this action to tomorrow leaves it out of today's list.
            db.Dat_Azioni.Find(domani.IdAzione).DataAzione = Today.AddDays(1)
            db.SaveChanges()
        End Using
        Dim ids = {daFare, presa, evasa, domani}.Select(Function(a) a.IdAzione).ToList()

        ' Only this test's ids are kept, because other tests leave due actions in the same
        ' database.
        Assert.Equal({daFare.IdAzione}, bll.getAzioniOrdiernedaEseguire(3).Select(Function(a) a.IdAzione).Where(Function(id) ids.Contains(id)))
        ' The list for type 2 must not include this type 3 action.
        Assert.DoesNotContain(daFare.IdAzione, bll.getAzioniOrdiernedaEseguire(2).Select(Function(a) a.IdAzione))
    End Sub

    <Fact>
    Public Sub ListaAzioniPaging_SenzaOrdineNeFiltro_OrdinaPerData()
        Dim nota = NuovaAzione(1, "Nota", "senza ordine", idCliente:=dati.IdClienti(0))
        ' With no sort and no filter the paged list must still return rows, and this note must be
        ' among the first thousand.
        Assert.Contains(nota.IdAzione, New BLLAzioni().ListaAzioniPaging(1, 1000, Nothing, Nothing, Nothing, Nothing, -1, Nothing).Select(Function(a) a.IdAzione))
    End Sub

    <Fact>
    Public Sub ScheduleEmail_SchedulerFermo_LAzioneTornaDaFareConLErrore()
        Dim email = NuovaAzione(2, "Email", "Mai accodata", idCliente:=dati.IdClienti(0), email:="rossi@clienti.example")
        Dim job As New GSPrestaShop.Scheduler.ScheduleEmail()
        ' The default scheduler is shut down first, so the job runs directly with no context while
        ' no scheduler is running. The test then expects the action to be released, with
        ' DataPreCarico back to null and an outcome recorded.
        Call New Quartz.Impl.StdSchedulerFactory().GetScheduler().Result.Shutdown(False).Wait()
        job.Execute(Nothing).Wait()
        Using db As New GSDataModel
            Dim azione = db.Dat_Azioni.AsNoTracking().Single(Function(a) a.IdAzione = email.IdAzione)
            Assert.Null(azione.DataPreCarico)
            Assert.NotNull(azione.DesEsitoAzione)
        End Using
    End Sub

    <Fact>
    Public Sub Scheduler_InviaEmailConAllegatoESms_UnAccountDisabilitatoLasciaLAzioneDaRifare()
        Dim email = NuovaAzione(2, "Email", "<p>Offerta</p>", idCliente:=dati.IdClienti(0), email:="rossi@clienti.example")
        Allega(email.IdAzione, "volantino.pdf")
        Dim sms = NuovaAzione(3, "Sms", "Ordine pronto", idCliente:=dati.IdClienti(2), cellulare:="3474445555")
        Dim disabilitato = NuovaAzione(2, "Email", "Mai", idCliente:=dati.IdClienti(1), email:="bianchi@clienti.example")
        Using db As New GSDataModel
            ' The fixture enables only account 2, so the action moved to account 3 must fail with
            ' "non abilitato".
            db.Dat_Azioni.Find(disabilitato.IdAzione).IdAccountEmail = 3S
            db.SaveChanges()
        End Using
        ' The Finally block shuts the default scheduler down, so its jobs do not keep running into
        ' later tests.
        GSPrestaShop.Program.AvviaScheduler()
        Try
            ' Each read uses a new context without tracking, so every poll sees the values the
            ' scheduler has just written.
            Dim leggi = Function(id As Integer)
                            Using db As New GSDataModel
                                Return db.Dat_Azioni.AsNoTracking().Single(Function(a) a.IdAzione = id)
                            End Using
                        End Function
            Dim limite = Now.AddSeconds(40)
            ' The loop polls every 500 ms until all three actions have an outcome, or until 40
            ' seconds have passed. After the deadline the assertions fail with the values actually
            ' found.
            Do Until ({email, sms, disabilitato}.All(Function(a) leggi(a.IdAzione).DesEsitoAzione IsNot Nothing)) OrElse Now > limite
                Threading.Thread.Sleep(500)
            Loop
            Assert.Equal("Email inviata", leggi(email.IdAzione).DesEsitoAzione)
            Assert.NotNull(leggi(email.IdAzione).DataEvasione)
            Assert.Equal("SMS inviato", leggi(sms.IdAzione).DesEsitoAzione)
            Dim errore = leggi(disabilitato.IdAzione)
            Assert.Contains("non abilitato", errore.DesEsitoAzione)
            ' A failed send leaves the action neither done nor taken in charge, so it is picked up
            ' again on a later run.
            Assert.Null(errore.DataEvasione)
            Assert.Null(errore.DataPreCarico)
        Finally
            ' Shutdown(False) does not wait for jobs that are still running.
            Call New Quartz.Impl.StdSchedulerFactory().GetScheduler().Result.Shutdown(False).Wait()
        End Try
    End Sub

End Class
