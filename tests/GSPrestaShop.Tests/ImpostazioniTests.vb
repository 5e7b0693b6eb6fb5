Imports System.IO
Imports System.Reflection
Imports GestionaleSempliceDataModels

''' <summary>
''' The test company database of the settings screens, made anew from the scripts for each run.
''' </summary>
Public Class ImpostazioniFixture
    Public Const Azienda As String = "GSPTestImpostazioni"

    Public Sub New()
        ' File.Delete raises no error when the file is absent, so a first run and a rerun both
        ' reach PreparaDatabase with no .mdf left over from an earlier run.
        File.Delete(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Database", Azienda & ".mdf"))
        ' The name is set before the next line reads CurrentSession.DbConnection, so the
        ' connection handed to PreparaDatabase is taken after the switch to this company.
        CurrentSession.CurrentDBName = Azienda
        GSPrestaShop.Program.PreparaDatabase(Azienda, CurrentSession.DbConnection)
        GSBLL.AutoMapperInitialize.Initialize()
    End Sub
End Class

''' <summary>
''' Options, e-mail accounts (sent to the mail server of mailserver.sh and read back from its
''' maildir), the first-run setup, the activation and the welcome screen, through the screens.
''' </summary>
Public Class ImpostazioniTests
    Implements IClassFixture(Of ImpostazioniFixture)

    ''' <summary>The text of each message box shown, in order.</summary>
    Private ReadOnly Messaggi As New List(Of String)

    Public Sub New()
        ' xUnit builds a new instance of the test class for every test but the fixture only once.
        ' Each test therefore selects its company again, since CurrentSession is shared and
        ' LiquidazioneIvaTests switches it to its own database.
        CurrentSession.CurrentDBName = ImpostazioniFixture.Azienda
    End Sub

    ''' <summary>Closes each message box the screen opens, as a user pressing OK, keeping its text.</summary>
    Private Function ChiudiMessaggi() As Timer
        ' Tick of a Forms timer runs on the UI message loop. A modal message box pumps that loop,
        ' so the handler still fires while the screen's code waits inside MessageBox.Show.
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               ' The box is found by its type name and its text is read from a
                               ' non-public field through reflection. ToList copies the matching
                               ' forms first, because closing a form changes Application.OpenForms
                               ' during the enumeration.
                               For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.GetType().Name = "MessageBoxForm").ToList()
                                   Messaggi.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                                   f.Close()
                               Next
                           End Sub
        t.Start()
        ' The caller holds the timer in a Using block, so disposing it at the end of the block
        ' stops the ticks.
        Return t
    End Function

    Private Shared Function Controllo(Of T As Control)(frm As Form, nome As String) As T
        ' Find with True searches nested containers and tab pages too. Single throws when the name
        ' is missing or found twice, so a renamed control fails the test at once.
        Return CType(frm.Controls.Find(nome, True).Single(), T)
    End Function

    ''' <summary>Shows the tabs that hold the control, as a user does before using it.</summary>
    Private Shared Function Mostra(Of T As Control)(frm As Form, nome As String) As T
        Dim ctl As Control = Controllo(Of T)(frm, nome)
        ' The loop walks from the control up to the form. Every TabPage on the way is made the
        ' selected tab of its TabControl, because a control on a tab that is not shown reports
        ' Visible as False.
        Do Until ctl.Parent Is Nothing
            If TypeOf ctl.Parent Is TabPage Then CType(ctl.Parent.Parent, TabControl).SelectedTab = CType(ctl.Parent, TabPage)
            ctl = ctl.Parent
        Loop
        ' ctl has been overwritten by the walk up to the form, so the control is looked up again
        ' to return it.
        Return Controllo(Of T)(frm, nome)
    End Function

    Private Shared Sub Clicca(frm As Form, nome As String)
        ' PerformClick raises Click only on a button that can be selected, so the tabs holding it
        ' are shown first.
        Mostra(Of Button)(frm, nome).PerformClick()
    End Sub

    Private Shared Sub Scrivi(frm As Form, valori As String(,))
        ' Each row of valori is a name and a text. GetUpperBound(0) is the last row index, so two
        ' pairs give rows 0 and 1.
        For i As Integer = 0 To valori.GetUpperBound(0)
            Controllo(Of TextBox)(frm, valori(i, 0)).Text = valori(i, 1)
        Next
    End Sub

    ''' <summary>The messages the mail server stored for this address (run/maildir/new of the worktree).</summary>
    Friend Shared Function Ricevute(indirizzo As String) As List(Of String)
        Dim cartella As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        ' Climbs from the test output folder to the first parent that contains mailserver.sh, the
        ' root the mail server writes under.
        Do Until File.Exists(Path.Combine(cartella.FullName, "mailserver.sh"))
            cartella = cartella.Parent
        Loop
        Dim nuove = Path.Combine(cartella.FullName, "run", "maildir", "new")
        ' No folder yet means no mail has been delivered, which is read as an empty list rather
        ' than an error.
        If Not Directory.Exists(nuove) Then Return New List(Of String)
        ' Every stored message is read in full and kept when its text contains the To header for
        ' the address. Because of the substring match, callers use addresses with a random part.
        Return Directory.GetFiles(nuove).Select(Function(f) File.ReadAllText(f)).Where(Function(m) m.Contains("To: " & indirizzo)).ToList()
    End Function

    <Fact>
    Public Sub Opzioni_SalvaLeImpostazioniERiaprendoLeRilegge()
        Using timer = ChiudiMessaggi(), frm As New Opzioni
            frm.Show()
            Controllo(Of TextBox)(frm, "txt_DesRifFattura").Text = "Rif. ordine"
            Controllo(Of CheckBox)(frm, "chk_numNotecredito").Checked = True
            Controllo(Of RadioButton)(frm, "OptPec").Checked = True
            ' Choosing PEC makes its configuration button visible. Mostra selects its tab first,
            ' so Visible reflects the choice and not the tab.
            Assert.True(Mostra(Of Button)(frm, "btnconfigdatipec").Visible)
            Clicca(frm, "cmdSalva")
        End Using
        ' Two boxes are expected, in order: the warning that one of the changes applies only to
        ' new documents, then the save confirmation.
        Assert.Equal({"Attenzione! la modifica di questa impostazione avrà effetto solo sui nuovi documenti emessi.", "Modifica effettuata con successo!"}, Messaggi)

        ' A second, fresh form must load the values from the database, because the first one has
        ' been disposed.
        Using timer = ChiudiMessaggi(), frm As New Opzioni
            frm.Show()
            Assert.Equal("Rif. ordine", Controllo(Of TextBox)(frm, "txt_DesRifFattura").Text)
            Assert.True(Controllo(Of CheckBox)(frm, "chk_numNotecredito").Checked)
            Assert.True(Controllo(Of RadioButton)(frm, "OptPec").Checked)
            Assert.Equal("127.0.0.1", Controllo(Of TextBox)(frm, "txt_StringaConnessione").Text)
        End Using
        ' Loading the stored value shows no warning.
        Assert.Equal(2, Messaggi.Count)
    End Sub

    <Fact>
    Public Sub FrmAccount_SalvaDueAccountInviaIlTestERiaprendoLiRilegge()
        ' A random suffix keeps mails left in the maildir by earlier runs from matching, since
        ' Ricevute reads every stored file.
        Dim clienti = "clienti-" & Guid.NewGuid().ToString("N").Substring(0, 8) & "@example.it"
        Dim azioni = "azioni-" & Guid.NewGuid().ToString("N").Substring(0, 8) & "@example.it"
        Using timer = ChiudiMessaggi(), frm As New FrmAccount
            frm.Show()
            Controllo(Of CheckBox)(frm, "ckbAbilitaMail").Checked = True
            Scrivi(frm, {{"txtSmtp", "localhost"}, {"txtemail", clienti}, {"txtuser", "negozio"}, {"txtpwd", "pw1"}, {"txtOggetto", "Conferma"}, {"txtmsg", "Grazie"}})
            Controllo(Of CheckBox)(frm, "ckbAbilitaMailAZ").Checked = True
            Scrivi(frm, {{"txtSmtpAZ", "localhost"}, {"txtemailAZ", azioni}, {"txtuserAZ", "azioni"}, {"txtpwdAZ", "pw2"}})
            ' The PEC tab's fields keep their own keys, apart from account 2's.
            Scrivi(frm, {{"txtSmtpPecFE", "pec.example.it"}, {"txt_SMSOAuth", "SMS-1"}})
            ' The two test sends, one per account, give the two success boxes asserted after the
            ' block.
            Clicca(frm, "btnTestaMail")
            Clicca(frm, "Button1")
        End Using
        Assert.Equal({"Email inviata con successo!", "Email inviata con successo!"}, Messaggi)
        ' Single also checks that exactly one mail reached the customers' address.
        Assert.Contains("Subject: Email di test da GestionaleSemplice", Ricevute(clienti).Single())
        Assert.Single(Ricevute(azioni))
        ' cmdSalva is never clicked, yet the value of account 2 is read straight from the settings
        ' store.
        Assert.Equal("localhost", New Setting("SMTPServerAZ").getValore())

        ' No message box is expected when the form reloads, so no timer is started here.
        Using frm As New FrmAccount
            frm.Show()
            Assert.True(Controllo(Of CheckBox)(frm, "ckbAbilitaMail").Checked)
            Assert.Equal(clienti, Controllo(Of TextBox)(frm, "txtemail").Text)
            Assert.Equal("Conferma", Controllo(Of TextBox)(frm, "txtOggetto").Text)
            Assert.Equal(azioni, Controllo(Of TextBox)(frm, "txtemailAZ").Text)
            Assert.Equal("pw2", Controllo(Of TextBox)(frm, "txtpwdAZ").Text)
            Assert.Equal("SMS-1", Controllo(Of TextBox)(frm, "txt_SMSOAuth").Text)
            ' A disabled account shows only its check box.
            Assert.True(Mostra(Of CheckBox)(frm, "ckbAbilitaMailRecesso").Visible)
            ' The text box shares the tab that Mostra has just shown. Its Visible being False
            ' therefore comes only from the account being disabled.
            Assert.False(Controllo(Of TextBox)(frm, "txtSmtpRecesso").Visible)
        End Using
    End Sub

    <Fact>
    Public Sub FrmAccount_ITestLeggonoLSSLDelProprioAccount()
        ' Random part for the same reason as in the two-account test: only this run's mail must
        ' match.
        Dim fornitori = "fornitori-" & Guid.NewGuid().ToString("N").Substring(0, 8) & "@example.it"
        Using timer = ChiudiMessaggi(), frm As New FrmAccount
            frm.Show()
            ' SSL on the first tab only: the mail server here takes no TLS.
            Controllo(Of CheckBox)(frm, "ckbSSL").Checked = True
            Controllo(Of CheckBox)(frm, "ckbAbilitaMailEva").Checked = True
            Scrivi(frm, {{"txtSmtpEva", "localhost"}, {"txtemailEva", fornitori}, {"txtuserEva", "acquisti"}, {"txtpwdEva", "pw"}, {"txtOggettoEva", "Ordine"}, {"txtmsgEva", "Testo"}})
            Clicca(frm, "btnTestaMailEva")
        End Using
        Assert.Equal("Email inviata con successo!", Messaggi.Last())
        Assert.Single(Ricevute(fornitori))
    End Sub

    <Fact>
    Public Sub FrmAccount_CampiObbligatoriVuotiNonSalvanoEMostranoOgniTab()
        Using timer = ChiudiMessaggi(), frm As New FrmAccount
            frm.Show()
            ' Recesso is enabled with only two fields filled, and account 2 is enabled with its
            ' SMTP server blanked. Save must then name both tabs.
            Controllo(Of CheckBox)(frm, "ckbAbilitaMailRecesso").Checked = True
            Scrivi(frm, {{"txtSmtpRecesso", "localhost"}, {"txtemailRecesso", "recesso@example.it"}})
            Controllo(Of CheckBox)(frm, "ckbAbilitaMailAZ").Checked = True
            Controllo(Of TextBox)(frm, "txtSmtpAZ").Text = ""
            Clicca(frm, "cmdSalva")
        End Using
        ' Single means one box lists every incomplete tab, instead of one box per tab.
        Dim testo = Messaggi.Single()
        Assert.StartsWith("Impossibile procedere:", testo)
        Assert.Contains("""Recesso""", testo)
        Assert.Contains("""E-mail da Azioni""", testo)
        Using db As New GSDataModel
            ' The stored address is still not the one typed, so the refused save wrote nothing.
            Assert.NotEqual("recesso@example.it", db.Bas_AccountEmail.Single(Function(a) a.IdAccount = 7).Email)
        End Using
    End Sub

    <Fact>
    Public Sub FrmLicencing_ChiaveVuotaOppureRifiutata()
        Using timer = ChiudiMessaggi(), frm As New FrmLicencing
            frm.Show()
            ' The first click, with an empty key, must give the list of missing data.
            Clicca(frm, "cmdSave")
            Controllo(Of TextBox)(frm, "txt_1").Text = "ABCDEFG123456789012345678901"
            Clicca(frm, "cmdSave")
            ' After a refused key the form stays open instead of closing itself.
            Assert.False(frm.IsDisposed)
        End Using
        Assert.Equal("Inserire i seguenti dati:" & vbNewLine & " - Chiave di attivazione", Messaggi(0))
        ' Without a writable registry the check stops before the key; else the key is refused.
        Assert.Contains(Messaggi(1), {"Ops, la chiave non è valida!", "Attenzione! Per attivare il prodotto lanciarlo come Amministratore del computer."})
        ' Validagg returning zero shows that nothing was activated by the refused key.
        Assert.Equal(0D, License.License.Validagg(projectkey, VersioneInUso))
    End Sub

    <Fact>
    Public Sub Benvenuto_MostraLaProvaELeAzioniDiOggiDaEseguire()
        Using db As New GSDataModel
            ' All existing actions are removed, so the grid shows only the four added below.
            db.Dat_Azioni.RemoveRange(db.Dat_Azioni)
            db.Dat_Azioni.Add(New Dat_Azioni With {.NomeAzione = "Richiamare", .IdTipoAzione = 1, .OggettoAzione = "Consegna", .DataAzione = Date.Today, .DataIns = Date.Now})
            ' Of the four actions, the assertion expects only the open ones dated up to today. The
            ' one done today (DataEvasione set) and tomorrow's are left out, and yesterday's comes
            ' before today's.
            db.Dat_Azioni.Add(New Dat_Azioni With {.NomeAzione = "Promemoria", .IdTipoAzione = 2, .OggettoAzione = "Scadenza", .Email = "verdi@example.it", .DataAzione = Date.Today.AddDays(-1), .DataIns = Date.Now})
            db.Dat_Azioni.Add(New Dat_Azioni With {.NomeAzione = "Fatta", .IdTipoAzione = 1, .DataAzione = Date.Today, .DataEvasione = Date.Now, .DataIns = Date.Now})
            db.Dat_Azioni.Add(New Dat_Azioni With {.NomeAzione = "Domani", .IdTipoAzione = 3, .DataAzione = Date.Today.AddDays(1), .DataIns = Date.Now})
            db.SaveChanges()
        End Using
        Using frm As New Benvenuto
            frm.Show()
            Assert.True(Controllo(Of Panel)(frm, "pnlTrial").Visible)
            ' Cells 1, 2 and 4 hold the type, the name and the e-mail. A Nothing cell concatenates
            ' as an empty string, which gives the trailing "|".
            Dim righe = Controllo(Of DataGridView)(frm, "dgrAzioni").Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(1).Value & "|" & r.Cells(2).Value & "|" & r.Cells(4).Value).ToList()
            Assert.Equal({"Email|Promemoria|verdi@example.it", "Nota|Richiamare|"}, righe)
        End Using
    End Sub

    <Fact>
    Public Sub Main_AlPrimoAvvioApreAziendaEIlPassoDueSalvaIDatiDellAzienda()
        ' The setting is cleared before Main is shown. The assertions below rely on Main then
        ' opening the first-run screens.
        Call New Setting("zavesetting", "").save()
        ' Main as the start opens it: its default instance, which Azienda and FrmLicencing name.
        Dim forms = GetType(Main).Assembly.GetType("GSPrestaShop.My.MyProject").GetProperty("Forms", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        Dim principale = CType(forms.GetType().GetProperty("Main").GetValue(forms), Main)
        Using timer = ChiudiMessaggi()
            principale.Show()
            ' The welcome screen is the first MDI child opened, with Azienda alongside it.
            Assert.IsType(Of Benvenuto)(principale.MdiChildren.First())
            Clicca(principale.MdiChildren.OfType(Of Azienda).Single(), "btnNext")
            ' Moving past the first step stores "no" in the setting that was cleared above.
            Assert.Equal("no", New Setting("zavesetting").getValore())
            Dim passo2 = principale.MdiChildren.OfType(Of AziendaStep2).Single()
            ' Step two replaces the first screen, which must be closed by then.
            Assert.Empty(principale.MdiChildren.OfType(Of Azienda))
            Scrivi(passo2, {{"txtdenominazione", "Ferramenta Rossi"}, {"txtpIva", "01234567890"}})
            Clicca(passo2, "btnNext")
            ' Saving step two disposes the form, which is how the test sees that the save went
            ' through.
            Assert.True(passo2.IsDisposed)
            principale.Close()
        End Using
        Assert.Equal("Ferramenta Rossi", New Setting("denominazione").getValore())
        Assert.Equal("01234567890", New Setting("pIva").getValore())
        ' The fax was never typed, so its setting holds an empty string.
        Assert.Equal("", New Setting("fax").getValore())
    End Sub

    <Fact>
    Public Sub FrmGestioneUtenti_AggiungeEModificaSoloConLaVecchiaPassword()
        ' A random name keeps reruns on the same database from finding a user added earlier.
        Dim nome = "UTENTE" & Guid.NewGuid().ToString("N").Substring(0, 6).ToUpper()
        Using timer = ChiudiMessaggi(), frm As New FrmGestioneUtenti
            frm.Show()
            Scrivi(frm, {{"txtUtente", nome}, {"txtNewPwd", "pw1"}, {"txtConfermaPwd", "pw1"}})
            Clicca(frm, "cmdSaveIndirizzi")
            ' Column 3 holds the user name. The row index is what fillDettaglio takes.
            Dim riga = Controllo(Of DataGridView)(frm, "dgrLista").Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells(3).Value) = nome).Index
            ' A double click on the row fills the detail; then the new password and the old one.
            For Each vecchia In {"sbagliata", "pw1"}
                ' fillDettaglio is private and is invoked by reflection with the row index, as a
                ' double click on the row would call it.
                frm.GetType().GetMethod("fillDettaglio", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, {riga})
                Scrivi(frm, {{"txtOldPwd", vecchia}, {"txtNewPwd", "pw2"}, {"txtConfermaPwd", "pw2"}})
                Clicca(frm, "cmdSaveIndirizzi")
            Next
        End Using
        ' Only the wrong old password gives a box. Adding the user and the change with the right
        ' password give none.
        Assert.Equal({"Per effettuare la modifica inserire la password valida!"}, Messaggi)
        ' The stored password is read back through the business layer. Only the change with the
        ' right old password took effect.
        Assert.Equal("pw2", New GSBLL.Utenti.BLLDatUtenti().GetAll().Single(Function(u) u.Utente = nome).Password)
    End Sub

End Class
