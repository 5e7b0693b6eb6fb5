Imports System.IO
Imports System.Reflection
Imports GestionaleSempliceDataModels
Imports GSPrestaShop.Tests.MagazzinoTests

''' <summary>
''' The customer and supplier screens (FrmClienti, FrmFornitori) driven through their own
''' controls, on a company database of their own made from the scripts.
''' </summary>
Public Class AnagraficheTests
    Implements IDisposable

    ''' <summary>
    ''' Name of the test company database, also set as the current session's database before any
    ''' screen opens, so every screen in these tests reads and writes this database only.
    ''' </summary>
    Private Const Nome As String = "GSPTestAnagrafiche"
    ''' <summary>
    ''' Shared, so the database is prepared once per test run while each test still gets a new
    ''' instance of the class.
    ''' </summary>
    Private Shared pronto As Boolean

    ''' <summary>Texts of the message boxes the screens showed, each answered with its first button (OK, Yes).</summary>
    Private ReadOnly messaggi As New List(Of String)
    ''' <summary>
    ''' Created by the first Apri of an instance and disposed with it; xUnit makes one instance per
    ''' test, so each test has its own timer and its own messaggi.
    ''' </summary>
    Private timer As Timer

    Public Sub New()
        ' Set first: the preparation below and every Sql call use the session's connection for
        ' this name.
        CurrentSession.CurrentDBName = Nome
        If Not pronto Then
            GSBLL.AutoMapperInitialize.Initialize()
            ' The old database file is removed before preparation so the scripts run on an empty
            ' database; File.Delete raises no error when the file does not exist.
            File.Delete(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Database", Nome & ".mdf"))
            GSPrestaShop.Program.PreparaDatabase(Nome, CurrentSession.DbConnection)
            pronto = True
        End If
        ' Runs before every test. Orders and purchase invoices go first because they point to
        ' customers and suppliers through idCliente and idFornitore.
        Sql("DELETE FROM Ordine; DELETE FROM FatturaAcquisto; DELETE FROM Cliente; DELETE FROM Fornitore")
    End Sub

    ''' <summary>
    ''' Stops the message-box answering; screens were already disposed by each test's Using block.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If timer IsNot Nothing Then timer.Dispose()
    End Sub

    Private Shared Function Campo(o As Object, nomeCampo As String) As Object
        ' Reads a private instance field by reflection; if no field has that name, GetField
        ' returns Nothing and the call throws.
        Return o.GetType().GetField(nomeCampo, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(o)
    End Function

    Private Shared Function C(Of T As Control)(frm As Form, nomeControllo As String) As T
        ' Find searches all nested containers. Single fails the test when a name matches no
        ' control or more than one, and CType fails on the wrong control type.
        Return CType(frm.Controls.Find(nomeControllo, True).Single(), T)
    End Function

    Private Shared Sub Clic(frm As Form, nomeBottone As String)
        ' PerformClick runs the button's Click handlers as a real click would.
        C(Of Button)(frm, nomeBottone).PerformClick()
    End Sub

    ''' <summary>A click on a cell, as the user makes it.</summary>
    Private Shared Sub ClicCella(grid As DataGridView, colonna As Integer, riga As Integer)
        ' Calls the grid's protected OnCellClick, so the screen's CellClick handlers run with no
        ' mouse position and no visible cell needed.
        GetType(DataGridView).GetMethod("OnCellClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid, {New DataGridViewCellEventArgs(colonna, riga)})
    End Sub

    Private Shared Sub ClicIntestazione(grid As DataGridView, colonna As Integer)
        ' Row -1 marks the header. A left click with one click count goes through
        ' OnColumnHeaderMouseClick, so the grid raises ColumnHeaderMouseClick to the screen's
        ' handlers.
        GetType(DataGridView).GetMethod("OnColumnHeaderMouseClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid, {New DataGridViewCellMouseEventArgs(colonna, -1, 0, 0, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))})
    End Sub

    ''' <summary>Shows the screen; from then on each message box it opens is read and answered.</summary>
    Private Function Apri(Of T As Form)(frm As T) As T
        ' One timer serves every screen this test opens. Its ticks keep firing while a modal
        ' message box runs its own message loop, so the box is found and closed and the code under
        ' test resumes.
        If timer Is Nothing Then
            timer = New Timer With {.Interval = 100}
            AddHandler timer.Tick, Sub()
                                       ' ToList takes a snapshot, because clicking a button closes
                                       ' its box and would change OpenForms during the loop.
                                       For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.GetType().Name = "MessageBoxForm").ToList()
                                           Dim primo = CType(Campo(f, "buttons"), Button())?(0)
                                           ' A box whose button array is not filled yet, or whose
                                           ' first button is hidden, is skipped until a later
                                           ' tick.
                                           If primo Is Nothing OrElse Not primo.Visible Then Continue For
                                           ' The text is recorded before the click, so
                                           ' messaggi.Last() is the box shown most recently.
                                           messaggi.Add(CStr(Campo(f, "msgbox_text")))
                                           primo.PerformClick()
                                       Next
                                   End Sub
            timer.Start()
        End If
        ' Show is not modal, so the test keeps running and drives the screen while it is open.
        frm.Show()
        Return frm
    End Function

    ''' <summary>Fills the customer address panel (town found by its CAP) and adds the row.</summary>
    Private Shared Sub IndirizzoCliente(frm As Form, ragSoc As String, piva As String, via As String, cap As String)
        ' Tab 1 holds the address controls that the names below look up.
        C(Of TabControl)(frm, "tbcControl").SelectedIndex = 1
        C(Of TextBox)(frm, "txtRagSocAdd").Text = ragSoc
        C(Of TextBox)(frm, "txtPivaAdd").Text = piva
        C(Of TextBox)(frm, "txtIndirizzo1").Text = via
        C(Of ComboBox)(frm, "CboNazione").SelectedIndex = 1
        C(Of TextBox)(frm, "txtCapIndirizzi").Text = cap
        ' The row is added only when the screen accepts the data; otherwise a message box is shown
        ' and recorded.
        Clic(frm, "cmdSaveIndirizzi")
    End Sub

    Private Shared Sub Societa(frm As Form, ragSoc As String)
        ' Index 3 of the type list shows the company-name field that this helper fills.
        C(Of ComboBox)(frm, "cboTipologia").SelectedIndex = 3
        C(Of TextBox)(frm, "txtRagioneSociale").Text = ragSoc
    End Sub

    <Fact>
    Public Sub Clienti_NuovoConIndirizzoPoiRiapertoEModificato()
        Using frm = Apri(New FrmClienti)
            Clic(frm, "cmdNuovo")
            Societa(frm, "Bianchi Srl")
            C(Of TextBox)(frm, "txtfax").Text = "06 1234567"
            C(Of TextBox)(frm, "txtPiva").Text = "12345678903"
            IndirizzoCliente(frm, "Bianchi Srl", "12345678901", "Via Appia 10", "00184")
            ' The address's 11-digit VAT number 12345678901 is refused, so no row is added until
            ' it is retyped with the accepted 12345678903.
            Assert.Contains("Partita Iva Errata", messaggi.Last())
            C(Of TextBox)(frm, "txtPivaAdd").Text = "12345678903"
            Clic(frm, "cmdSaveIndirizzi")
            Clic(frm, "cmdSave")
            Assert.Equal("Inserimento effettuato con successo!", messaggi.Last())
            ' The list now holds the one saved customer.
            Assert.Equal("1 risultato", C(Of Label)(frm, "lblFiltro").Text)

            ' A click in row 0 reloads the saved customer into the detail fields, which the fax
            ' assertion checks.
            ClicCella(C(Of DataGridView)(frm, "dgLista"), 1, 0)
            Assert.Equal("06 1234567", C(Of TextBox)(frm, "txtfax").Text)
            Dim indirizzi = C(Of DataGridView)(frm, "dgrIndirizzi")
            Assert.Equal("Roma", indirizzi.Rows(0).Cells(10).Value)
            ' An empty VAT number is passed here, and the row is still added.
            IndirizzoCliente(frm, "Bianchi Magazzino", "", "Viale Italia 5", "20121")
            ClicCella(indirizzi, 1, 0)
            Clic(frm, "cmdSave")
            Assert.Equal("Modifica effettuata con successo!", messaggi.Last())
        End Using
        ' Checked after the Using block, once the screen is disposed and can no longer write.
        Assert.Equal("12345678903", Sql("SELECT piva FROM Cliente"))
        Assert.Equal("Viale Italia 5", Sql("SELECT indirizzo FROM IndirizzoCliente"))
    End Sub

    <Fact>
    Public Sub Clienti_SenzaNome_NonSalva()
        Using frm = Apri(New FrmClienti)
            C(Of ComboBox)(frm, "cboTipologia").SelectedIndex = 1
            C(Of TextBox)(frm, "txtCognome").Text = "Rossi"
            Clic(frm, "cmdSave")
        End Using
        ' Single also proves that only one message box appeared, so nothing else was shown or
        ' saved.
        Assert.Equal("Impossibile procedere:" & vbCrLf & " - Inserire Nome", messaggi.Single())
        Assert.Equal(0, Sql("SELECT COUNT(*) FROM Cliente"))
    End Sub

    <Fact>
    Public Sub Clienti_ListaCercaOrdinaPagina()
        For i = 1 To 55
            ' Two-digit numbers (Cognome01 to Cognome55) make text order match numeric order,
            ' which the sorting assertions depend on.
            Sql("INSERT INTO Cliente (tipologia, nome, cognome, FEFlgViaPec, attivo, CodCliente) VALUES (0, 'Nome', @p0, 0, 1, @p1)", "Cognome" & i.ToString("00"), "C" & i.ToString("00"))
        Next
        Using frm = Apri(New FrmClienti)
            Dim lista = C(Of DataGridView)(frm, "dgLista")
            Assert.Equal(50, lista.Rows.Count)
            ' 55 records at 50 per page make ceiling(55/50) = 2 pages.
            Assert.Equal("2", C(Of Label)(frm, "lbl_totpage").Text)
            Assert.False(C(Of Button)(frm, "cmdNuovo").Enabled)
            ' The header's first click sorts as its tag says: Cognome ascending, then descending.
            ClicIntestazione(lista, 2)
            ' After the second click the order is descending by Cognome, so Cognome55 leads page
            ' 1.
            ClicIntestazione(lista, 2)
            Assert.Equal("Cognome55", lista.Rows(0).Cells(2).Value)
            Clic(frm, "Btn_PageNext")
            ' Page 1 holds Cognome55 down to Cognome06, which is 50 rows; page 2 has the remaining
            ' 5, starting at Cognome05.
            Assert.Equal("Cognome05", lista.Rows(0).Cells(2).Value)
            Assert.Equal(5, lista.Rows.Count)

            C(Of ComboBox)(frm, "cbo_CercaPer").SelectedIndex = 1
            C(Of ComboBox)(frm, "cbo_Cercatipo").SelectedIndex = 2
            C(Of TextBox)(frm, "txtCerca").Text = "7"
            ' The five matches keep the descending order chosen earlier, so the sort survives the
            ' search.
            Assert.Equal({"Cognome47", "Cognome37", "Cognome27", "Cognome17", "Cognome07"}, lista.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(2).Value))
        End Using
    End Sub

    <Fact>
    Public Sub Clienti_Elimina_RifiutataSeUsatoDaUnDocumento()
        Sql("INSERT INTO Cliente (tipologia, ragioneSociale, FEFlgViaPec, attivo, CodCliente) VALUES (2, 'Con documento', 0, 1, 'A')")
        Sql("INSERT INTO Cliente (tipologia, ragioneSociale, FEFlgViaPec, attivo, CodCliente) VALUES (2, 'Senza documento', 0, 1, 'B')")
        ' Only customer A gets an order; the test relies on the list showing A in row 0 and B in
        ' row 1.
        Sql("INSERT INTO Ordine (tipologia, FlgOrdineOnline, id_shop, idCliente) SELECT 1, 0, 1, idCliente FROM Cliente WHERE CodCliente = 'A'")
        Using frm = Apri(New FrmClienti)
            Dim lista = C(Of DataGridView)(frm, "dgLista")
            ClicCella(lista, 1, 0)
            Clic(frm, "cmdDelete")
            Assert.Equal("Impossibile eliminare la voce!", messaggi.Last())
            ClicCella(lista, 1, 1)
            Clic(frm, "cmdDelete")
            ' B is removed and A, whose order blocked its deletion, stays in the list.
            Assert.Equal(1, lista.Rows.Count)
        End Using
        Assert.Equal("Con documento", Sql("SELECT ragioneSociale FROM Cliente"))
    End Sub

    <Fact>
    Public Sub Clienti_CancellazioneIndirizzoNonPassaAdAltroCliente()
        Sql("INSERT INTO Cliente (tipologia, ragioneSociale, FEFlgViaPec, attivo, CodCliente, FECodIdentificativoDestinatario) VALUES (2, 'Primo', 0, 1, 'A', '0000000')")
        Sql("INSERT INTO Cliente (tipologia, ragioneSociale, FEFlgViaPec, attivo, CodCliente, FECodIdentificativoDestinatario) VALUES (2, 'Secondo', 0, 1, 'B', '0000000')")
        Sql("INSERT INTO IndirizzoCliente (indirizzo, idCliente, idComune, attivo) SELECT 'Via Roma 1', idCliente, 1, 1 FROM Cliente WHERE CodCliente = 'A'")
        Using frm = Apri(New FrmClienti)
            ' Opens Primo, selects its address row, then switches to Secondo before saving; saving
            ' Secondo must leave Primo's one address in place.
            ClicCella(C(Of DataGridView)(frm, "dgLista"), 1, 0)
            C(Of TabControl)(frm, "tbcControl").SelectedIndex = 1
            ClicCella(C(Of DataGridView)(frm, "dgrIndirizzi"), 1, 0)
            ClicCella(C(Of DataGridView)(frm, "dgLista"), 1, 1)
            Clic(frm, "cmdSave")
        End Using
        Assert.Equal(1, Sql("SELECT COUNT(*) FROM IndirizzoCliente"))
    End Sub

    <Fact>
    Public Sub Clienti_DaAltraSchermataConMenoUno_Inserisce()
        ' The -1 argument opens the screen with no existing customer, ready for an insert.
        Using frm = Apri(New FrmClienti(-1))
            Societa(frm, "Dal recesso")
            IndirizzoCliente(frm, "Dal recesso", "", "Via Po 2", "10121")
            Clic(frm, "cmdSave")
            Assert.Equal("Inserimento effettuato con successo!", messaggi.Last())
            C(Of TextBox)(frm, "txtRagioneSociale").Text = "Dal recesso Srl"
            ' The second save must update the record just inserted, not add another, so one
            ' customer and one address remain.
            Clic(frm, "cmdSave")
            Assert.Equal("Modifica effettuata con successo!", messaggi.Last())
        End Using
        Assert.Equal("Dal recesso Srl", Sql("SELECT ragioneSociale FROM Cliente"))
        Assert.Equal(1, Sql("SELECT COUNT(*) FROM IndirizzoCliente"))
    End Sub

    <Fact>
    Public Sub Clienti_AnnullaSvuotaLIndirizzo()
        Using frm = Apri(New FrmClienti)
            C(Of TabControl)(frm, "tbcControl").SelectedIndex = 1
            C(Of TextBox)(frm, "txtIndirizzo1").Text = "Via Appia 10"
            Clic(frm, "btnAnnulla")
            Assert.Equal("", C(Of TextBox)(frm, "txtIndirizzo1").Text)
            ' After cancel, the address button is back in its add mode.
            Assert.Equal("Aggiungi", C(Of Button)(frm, "cmdSaveIndirizzi").Text)
        End Using
    End Sub

    ''' <summary>Fills the supplier address panel (town found by its CAP) and adds the row.</summary>
    Private Shared Sub IndirizzoFornitore(frm As Form, via As String, cap As String, predefinito As Boolean)
        ' Both supplier address fields sit on the main panel here, so unlike the customer helper
        ' no tab is selected first.
        C(Of TextBox)(frm, "txtIndirizzoIndirizzi").Text = via
        C(Of TextBox)(frm, "txtCapIndirizzi").Text = cap
        C(Of CheckBox)(frm, "chkIndirizzoPredefinito").Checked = predefinito
        Clic(frm, "cmdSaveIndirizzi")
    End Sub

    Private Shared Sub Fornitore(frm As Form, ragSoc As String, piva As String)
        C(Of TextBox)(frm, "txtRagioneSociale").Text = ragSoc
        ' Index 1 of the country list is chosen before the VAT number is typed, as for the
        ' customer addresses.
        C(Of ComboBox)(frm, "CboNazione").SelectedIndex = 1
        C(Of TextBox)(frm, "txtPiva").Text = piva
    End Sub

    <Fact>
    Public Sub Fornitori_NuovoConDueIndirizziPoiPartitaIvaGiaUsata()
        Using frm = Apri(New FrmFornitori)
            Fornitore(frm, "Verdi Spa", "")
            Clic(frm, "cmdSave")
            ' An empty VAT number blocks the first save with this message.
            Assert.Contains("Inserire Partita IVA", messaggi.Last())
            Fornitore(frm, "Verdi Spa", "01234567897")
            C(Of TextBox)(frm, "txtTelefono").Text = "02 555111"
            IndirizzoFornitore(frm, "Via Torino 3", "10121", True)
            ' Both addresses are added as default; the check below expects only the later one to
            ' keep that flag.
            IndirizzoFornitore(frm, "Via Napoli 7", "80133", True)
            Clic(frm, "cmdSave")
            Assert.Equal("Inserimento effettuato con successo!", messaggi.Last())

            Clic(frm, "cmdNuovo")
            Fornitore(frm, "Copia", "01234567897")
            Clic(frm, "cmdSave")
            ' A second supplier with the same VAT number is refused, so only one supplier row ends
            ' up in the table.
            Assert.Contains("Partita Iva già associata ad altro fornitore", messaggi.Last())

            ClicCella(C(Of DataGridView)(frm, "dgLista"), 1, 0)
            Assert.Equal("02 555111", C(Of TextBox)(frm, "txtTelefono").Text)
            Dim indirizzi = C(Of DataGridView)(frm, "dgrIndirizzi")
            ' Column 7 shows the default flag: "No" for the first address and "Si" for the second.
            Assert.Equal({"No", "Si"}, indirizzi.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(7).Value))
            Assert.Equal("Napoli", indirizzi.Rows(1).Cells(4).Value)
        End Using
        Assert.Equal(1, Sql("SELECT COUNT(*) FROM Fornitore"))
    End Sub

    <Fact>
    Public Sub Fornitori_ListaCercaOrdinaPagina()
        For i = 1 To 55
            ' VAT numbers are 10000000000 + i, so i = 42 gives 10000000042, the value searched for
            ' below.
            Sql("INSERT INTO Fornitore (ragioneSociale, piva, attivo) VALUES (@p0, @p1, 1)", "Fornitore" & i.ToString("00"), CStr(10000000000L + i))
        Next
        Using frm = Apri(New FrmFornitori)
            Dim lista = C(Of DataGridView)(frm, "dgLista")
            Assert.Equal(50, lista.Rows.Count)
            Assert.False(C(Of Button)(frm, "cmdNuovo").Enabled)
            ClicIntestazione(lista, 3)
            ClicIntestazione(lista, 3)
            Assert.Equal("Fornitore55", lista.Rows(0).Cells(3).Value)
            Clic(frm, "Btn_PageNext")
            Assert.Equal(5, lista.Rows.Count)

            C(Of ComboBox)(frm, "cbo_CercaPer").SelectedIndex = 1
            C(Of ComboBox)(frm, "cbo_Cercatipo").SelectedIndex = 3
            C(Of TextBox)(frm, "txtCerca").Text = "10000000042"
            ' Single fails the test unless exactly one supplier matches the VAT number.
            Assert.Equal("Fornitore42", lista.Rows.Cast(Of DataGridViewRow).Single().Cells(3).Value)
        End Using
    End Sub

    <Fact>
    Public Sub Fornitori_Elimina_RifiutataSeUsatoDaUnaFattura()
        Sql("INSERT INTO Fornitore (ragioneSociale, attivo) VALUES ('Con fattura', 1)")
        Sql("INSERT INTO Fornitore (ragioneSociale, attivo) VALUES ('Senza fattura', 1)")
        ' Only the first supplier gets a purchase invoice, which blocks its deletion below.
        Sql("INSERT INTO FatturaAcquisto (Tipologia, idFornitore, id_shop) SELECT 4, idFornitore, 1 FROM Fornitore WHERE ragioneSociale = 'Con fattura'")
        Using frm = Apri(New FrmFornitori)
            Dim lista = C(Of DataGridView)(frm, "dgLista")
            ClicCella(lista, 1, 0)
            Clic(frm, "cmdDelete")
            Assert.Equal("Impossibile eliminare la voce!", messaggi.Last())
            ClicCella(lista, 1, 1)
            Clic(frm, "cmdDelete")
            Assert.Equal(1, lista.Rows.Count)
        End Using
        Assert.Equal("Con fattura", Sql("SELECT ragioneSociale FROM Fornitore"))
    End Sub

    <Fact>
    Public Sub Fornitori_DallaFatturaDAcquisto_Inserisce()
        ' The True argument opens the screen straight in insert mode, as the button text shows.
        Using frm = Apri(New FrmFornitori(True))
            Assert.Equal("Inserisci", C(Of Button)(frm, "cmdSave").Text)
            Fornitore(frm, "Nuovo dalla fattura", "02111111114")
            C(Of TextBox)(frm, "txtCodiceFiscale").Text = "BNCLCU75C15F205A"
            Clic(frm, "cmdSave")
            ' The first tax code differs from the accepted one only in its last character, and
            ' that save is refused.
            Assert.Contains("Codice Fiscale Errato", messaggi.Last())
            C(Of TextBox)(frm, "txtCodiceFiscale").Text = "BNCLCU75C15F205O"
            Clic(frm, "cmdSave")
            Assert.Equal("Inserimento effettuato con successo!", messaggi.Last())
        End Using
        Assert.Equal("Nuovo dalla fattura", Sql("SELECT ragioneSociale FROM Fornitore"))
    End Sub

    <Fact>
    Public Sub Fornitori_AnnullaSvuotaLIndirizzo()
        Using frm = Apri(New FrmFornitori)
            C(Of TextBox)(frm, "txtIndirizzoIndirizzi").Text = "Via Torino 3"
            Clic(frm, "btnAnnulla")
            Assert.Equal("", C(Of TextBox)(frm, "txtIndirizzoIndirizzi").Text)
        End Using
    End Sub

    <Fact>
    Public Sub Main_VociDiClientiEFornitori()
        Using m As New Main
            m.Show()
            ' Finds a menu item by the names of its top menu and of its item; a wrong name gives
            ' Nothing and then a failure on use.
            Dim voce = Function(menu As String, nomeVoce As String) CType(CType(m.MainMenuStrip.Items(menu), ToolStripMenuItem).DropDownItems(nomeVoce), ToolStripMenuItem)
            voce("GestioneToolStripMenuItem", "ClientiToolStripMenuItem").PerformClick()
            ' The list screen fills Main; its list is not left at the designer's zero width.
            Assert.True(C(Of Panel)(m.MdiChildren.OfType(Of FrmClienti).Single(), "PnlLista").Width > 100)
            voce("GestioneToolStripMenuItem", "FornitoriToolStripMenuItem").PerformClick()
            ' The Nuovo items are shown by an activation, as FrmLicencing does.
            For Each nomeVoce In {"ClienteToolStripMenuItem", "FornitoreToolStripMenuItem"}
                ' These items start hidden and are shown only by activation, so the test makes
                ' them visible before clicking.
                voce("NuovoToolStripMenuItem", nomeVoce).Visible = True
                voce("NuovoToolStripMenuItem", nomeVoce).PerformClick()
            Next
            ' Each screen opens twice, once from the Gestione menu and once from the Nuovo menu;
            ' names are sorted so the check does not depend on opening order.
            Assert.Equal({"FrmClienti", "FrmClienti", "FrmFornitori", "FrmFornitori"}, m.MdiChildren.Where(Function(f) f.Name.StartsWith("Frm")).Select(Function(f) f.Name).OrderBy(Function(n) n))
        End Using
    End Sub

End Class
