Imports System.IO
Imports System.Reflection
Imports GestionaleSempliceDataModels

''' <summary>
''' The test company of the withdrawals, made anew from the scripts for each run: a customer with an
''' address and an invoice of two pens (a product that moves stock), the attachments folder.
''' </summary>
Public Class RecessoDatabase
    ''' <summary>
    ''' The same name identifies the company database and its data file.
    ''' </summary>
    Public Const Azienda As String = "GSPTestRecesso"
    ''' <summary>
    ''' Deleted and rebuilt by the fixture; attachments, temporary copies and PDFs all go under it.
    ''' </summary>
    Public ReadOnly Cartella As String = Path.Combine(Path.GetTempPath(), "GSPTestRecesso")
    ''' <summary>
    ''' Filled in by the constructor so the tests can refer to the customer, address, pen and
    ''' invoice.
    ''' </summary>
    Public IdCliente, IdIndirizzo, IdPenna As Integer
    Public IdFattura As Long

    ''' <summary>
    ''' xUnit builds the class fixture once, before the first test of RecessoTests.
    ''' </summary>
    Public Sub New()
        File.Delete(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Database", Azienda & ".mdf"))
        CurrentSession.CurrentDBName = Azienda
        GSPrestaShop.Program.PreparaDatabase(Azienda, CurrentSession.DbConnection)
        GSBLL.AutoMapperInitialize.Initialize()
        ' Leftovers of an earlier run are removed so attachment and PDF checks start from an empty
        ' folder.
        If Directory.Exists(Cartella) Then Directory.Delete(Cartella, True)
        ClsCurrent.CurrentDBAliasName = "recesso"
        ' The paths end with a separator because callers append file names straight to them.
        ClsCurrent.CurrentPathAllTmp = Path.Combine(Cartella, "tmp") & Path.DirectorySeparatorChar
        ClsCurrent.CurrentPathFilePdf = Path.Combine(Cartella, "pdf") & Path.DirectorySeparatorChar
        ' Only the PDF folder is created here.
        Directory.CreateDirectory(ClsCurrent.CurrentPathFilePdf)
        Call New Setting("AllegatiFilePath", Cartella).save()
        Using db As New GSDataModel
            Dim cliente = db.Cliente.Add(New Cliente With {.cognome = "Neri", .nome = "Anna", .CodCliente = "R1", .email = "neri@clienti.example", .attivo = True})
            db.SaveChanges()
            Dim indirizzo = db.IndirizzoCliente.Add(New IndirizzoCliente With {.idCliente = cliente.idCliente, .indirizzo = "Via Po 3", .predefinito = True, .attivo = True})
            ' Single throws unless exactly one VAT rate is 22%.
            Dim iva22 As Integer = db.Iva.Single(Function(i) i.tasso = 22).idIva
            Dim penna = db.Prodotto.Add(New Prodotto With {.nome = "Penna blu", .tipologia = 0, .prezzo = 2.5D, .idIva = iva22, .attivo = True})
            db.SaveChanges()
            ' The invoice holds two pens at 2,50: net 5,00, VAT 1,10, total 6,10, dated 2 March
            ' 2026.
            Dim fattura = db.Ordine.Add(New Ordine With {.tipologia = 1, .IdSTFattura = 1, .numero = 7, .Protocollo = "7/2026/A", .dataOrdine = New Date(2026, 3, 2),
                .idCliente = cliente.idCliente, .idIndirizzoFatturazione = indirizzo.idIndirizzoCliente, .idIndirizzoSpedizione = indirizzo.idIndirizzoCliente,
                .imponibile = 5D, .imposta = 1.1D, .totale = 6.1D, .id_shop = 1})
            db.SaveChanges()
            ' Row type 1 is a product line; a case that takes this invoice adds a type 6 heading
            ' row above it.
            db.ProdottoOrdine.Add(New ProdottoOrdine With {.idOrdine = fattura.idOrdine, .idProdotto = penna.idProdotto, .nome = "Penna blu", .qta = 2D, .prezzo = 2.5D,
                .sconto = 0D, .iva = 22D, .Imponibile = 5D, .Lordo = 6.1D, .IdTipologiaRow = 1})
            db.SaveChanges()
            IdCliente = cliente.idCliente
            IdIndirizzo = indirizzo.idIndirizzoCliente
            IdPenna = CInt(penna.idProdotto)
            IdFattura = fattura.idOrdine
        End Using
    End Sub
End Class

''' <summary>
''' The withdrawals: FrmRecesso (a case from a customer's invoice, its messages and attachments,
''' saved behind the licence gate by the test's own call, reopened, credited) and its list
''' FrmEleRecesso, opened from Main.
''' </summary>
Public Class RecessoTests
    Implements IClassFixture(Of RecessoDatabase), IDisposable

    Private ReadOnly dati As RecessoDatabase
    ''' <summary>
    ''' Kept per test instance, since xUnit builds the class again for each test.
    ''' </summary>
    Private ReadOnly messaggi As New List(Of String)

    ''' <summary>
    ''' Every test sets the statics back, since other classes change the same database name and
    ''' paths.
    ''' </summary>
    Public Sub New(fixture As RecessoDatabase)
        dati = fixture
        CurrentSession.CurrentDBName = RecessoDatabase.Azienda
        ClsCurrent.CurrentDBAliasName = "recesso"
        ClsCurrent.CurrentPathAllTmp = Path.Combine(dati.Cartella, "tmp") & Path.DirectorySeparatorChar
        ClsCurrent.CurrentPathFilePdf = Path.Combine(dati.Cartella, "pdf") & Path.DirectorySeparatorChar
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Cases and main windows left open by a failed test are disposed so they do not show up in
        ' the next test; ToList takes a snapshot because disposing changes OpenForms.
        For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) TypeOf x Is FrmRecesso OrElse TypeOf x Is Main).ToList
            f.Dispose()
        Next
    End Sub

    ''' <summary>Closes each message box as a user pressing its first button, keeping its text; other forms go to altro.</summary>
    Private Function ChiudiMessaggi(Optional altro As Action(Of Form) = Nothing) As Timer
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               ' A snapshot, since closing a form changes Application.OpenForms.
                               For Each f In Application.OpenForms.Cast(Of Form).ToList()
                                   If f.GetType().Name = "MessageBoxForm" Then
                                       ' The text comes from the box's non-public field
                                       ' msgbox_text.
                                       messaggi.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                                       f.Close()
                                   ElseIf altro IsNot Nothing Then
                                       altro(f)
                                   End If
                               Next
                           End Sub
        t.Start()
        Return t
    End Function

    Private Shared Function Controllo(Of T As Control)(frm As Form, nome As String) As T
        Return CType(frm.Controls.Find(nome, True).Single(), T)
    End Function

    ''' <summary>
    ''' Only non-public instance methods are searched; GetMethod throws if the name is overloaded.
    ''' </summary>
    Private Shared Sub Invoca(frm As Object, metodo As String, ParamArray argomenti As Object())
        frm.GetType().GetMethod(metodo, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, argomenti)
    End Sub

    ''' <summary>A click on a grid cell, as the grid raises it.</summary>
    Private Shared Sub Clic(grid As DataGridView, colonna As Integer, riga As Integer, Optional evento As String = "OnCellClick")
        ' Calls the grid's protected On… method taking DataGridViewCellEventArgs, so the form's
        ' CellClick (or, with evento, CellDoubleClick) handlers run as after a real click.
        GetType(DataGridView).GetMethod(evento, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {GetType(DataGridViewCellEventArgs)}, Nothing).Invoke(grid, {New DataGridViewCellEventArgs(colonna, riga)})
    End Sub

    ''' <summary>The list as Main's Gestione entry opens it.</summary>
    Private Shared Function ApriElenco(main As Main) As FrmEleRecesso
        ' Main must be shown before the menu item's click can open the list as an MDI child.
        main.Show()
        Dim gestione = CType(main.MainMenuStrip.Items("GestioneToolStripMenuItem"), ToolStripMenuItem)
        gestione.DropDownItems("RecessiToolStripMenuItem").PerformClick()
        Return main.MdiChildren.OfType(Of FrmEleRecesso).Single()
    End Function

    Private Shared Function Righe(elenco As FrmEleRecesso) As List(Of DataGridViewRow)
        ' A snapshot of the rows; call it again after the list reloads.
        Return Controllo(Of DataGridView)(elenco, "dgLista").Rows.Cast(Of DataGridViewRow).ToList
    End Function

    ''' <summary>
    ''' A new case for the customer's invoice: the invoice's line taken (heading row and line), its
    ''' conformity set, a message and an attachment; saved by the test's own call behind the gate.
    ''' </summary>
    Private Function NuovoRecesso(testo As String) As Long
        ' The attachment's file name is the message text plus ".txt", so each case has its own
        ' file name.
        Dim allegato = Path.Combine(dati.Cartella, testo & ".txt")
        File.WriteAllText(allegato, "foto del pacco")
        Using timer = ChiudiMessaggi()
            ' Tipologia 8 is the type the tests query for cases.
            Dim frm As New FrmRecesso With {.tipologia = 8}
            frm.Show()
            Controllo(Of ComboBox)(frm, "cboCliente").SelectedValue = dati.IdCliente
            Dim documenti = Controllo(Of ComboBox)(frm, "CboDocCliente")
            ' Document keys start with "6|" and the document id, so the key of the fixture's
            ' invoice is picked out.
            documenti.SelectedItem = documenti.Items.Cast(Of PrivateModels.KeyValuePairString).Single(Function(d) d.Key.StartsWith("6|" & dati.IdFattura & "|"))
            Dim prodotti = Controllo(Of DataGridView)(frm, "dgrProdotti")
            ' Row 0 is the invoice's heading row and row 1 its pen line; the click on column 5
            ' opens the line in the detail fields.
            Clic(prodotti, 5, 1)
            Controllo(Of ComboBox)(frm, "cboConformita").Text = "Conforme"
            Controllo(Of Button)(frm, "cmdSaveProdotti").PerformClick()
            ' The conversation fields are used on the Conversazioni tab, which is selected first.
            Controllo(Of TabControl)(frm, "tabExtras").SelectedTab = Controllo(Of TabPage)(frm, "Conversazioni")
            Controllo(Of TextBox)(frm, "txtTestoMess").Text = testo
            Controllo(Of RadioButton)(frm, "rdbRicevuto").Checked = True
            Controllo(Of TextBox)(frm, "txtMail").Text = "neri@clienti.example"
            Controllo(Of Button)(frm, "btnSalvaConversazione").PerformClick()
            Invoca(frm, "AggiungiAllegato", allegato)
            Controllo(Of CheckBox)(frm, "chk_Destinazione").Checked = True
            ' The Save button stays disabled here, which is why its handler is invoked rather than
            ' clicked.
            Assert.False(Controllo(Of Button)(frm, "cmdSave").Enabled)
            Invoca(frm, "cmdSave_Click", Nothing, EventArgs.Empty)
            Assert.True(frm.IsDisposed)
        End Using
        ' The only box shown was the confirmation for adding the invoice; it is cleared so callers
        ' start from an empty list.
        Assert.Equal({"Sicuro di voler aggiungere il documento selezionato?"}, messaggi)
        messaggi.Clear()
        Using db As New GSDataModel
            ' The newest case is taken as the one with the highest id of tipologia 8.
            Return db.Ordine.Where(Function(o) o.tipologia = 8).Max(Function(o) o.idOrdine)
        End Using
    End Function

    <Fact>
    Public Sub NuovoRecesso_DallaFatturaConMessaggioEAllegato_SalvatoEInElenco()
        Using main As New Main
            ' The list is opened first so the test can check that saving the case reloads it.
            Dim elenco = ApriElenco(main)
            Dim prima = Righe(elenco).Count
            Dim idRecesso = NuovoRecesso("Pacco arrivato aperto")
            Using db As New GSDataModel
                Dim recesso = db.Ordine.Single(Function(o) o.idOrdine = idRecesso)
                ' A new case gets outcome 1; accepting it later gives 2.
                Assert.Equal(1, CInt(recesso.EsitoRecesso))
                ' The invoice reference is its protocol, "del" and its date as dd/MM/yyyy.
                Assert.Equal("7/2026/A del 02/03/2026", recesso.RecessoRifFattura)
                Assert.Equal(recesso.numero & "/2026/A", recesso.Protocollo)
                Assert.Equal(dati.IdIndirizzo, CInt(recesso.idIndirizzoSpedizione))
                Dim righe = recesso.ProdottoOrdine1.OrderBy(Function(r) r.IdProdOrdine).ToList
                ' Ordered by id: the heading row (type 6) comes before the pen line (type 1).
                Assert.Equal({6S, 1S}, righe.Select(Function(r) CShort(r.IdTipologiaRow)))
                Assert.Equal(CLng(dati.IdPenna), righe(1).idProdotto.Value)
                Assert.Equal("Conforme", righe(1).ConformitaRecesso)
                Assert.Equal(6.1D, CDec(recesso.totale))
                ' Ass_DDT_Fatture links the invoice as IdDDT to the case as IdFattura.
                Assert.True(db.Ass_DDT_Fatture.Any(Function(a) a.IdDDT = dati.IdFattura AndAlso a.IdFattura = idRecesso))
                Assert.Equal("Pacco arrivato aperto", db.Dat_MessaggiRecesso.Single(Function(m) m.IdOrdine = idRecesso).TestoMessaggio)
                Dim percorso = db.Dat_AllegatiOrdine.Single(Function(a) a.IdOrdine = idRecesso).Percorso
                ' Backslashes are replaced so the path compares equal where Path.Combine uses "/".
                Assert.Equal(Path.Combine(dati.Cartella, "recesso", "Recessi", CStr(idRecesso), "Pacco arrivato aperto.txt"), percorso.Replace("\", "/"))
                ' The attachment is copied with its content into the case's folder.
                Assert.Equal("foto del pacco", File.ReadAllText(percorso))
            End Using
            ' The save reloads the list Main opened.
            Dim riga = Righe(elenco).Single(Function(r) CLng(r.Cells(0).Value) = idRecesso)
            Assert.Equal(prima + 1, Righe(elenco).Count)
            ' Trimmed, because the name cell may carry surrounding spaces.
            Assert.Equal("Neri Anna", CStr(riga.Cells(6).Value).Trim)
            Assert.Equal("In Valutazione", riga.Cells(12).Value)
            Assert.Equal("Pratica Creata", riga.Cells(13).Value)
            ' A double click on the row opens the case it lists.
            Dim rifFattura As String = Nothing
            ' In a one-line If, both statements after Then run only for FrmRecesso, so the case is
            ' read and closed, while Main and the list are left alone.
            Using timer = ChiudiMessaggi(Sub(f) If TypeOf f Is FrmRecesso Then rifFattura = Controllo(Of TextBox)(f, "txt_FattRif").Text : f.Close())
                ' A double-click on column 6 of the case's row opens that case.
                Clic(Controllo(Of DataGridView)(elenco, "dgLista"), 6, riga.Index, "OnCellDoubleClick")
            End Using
            Assert.Equal("7/2026/A del 02/03/2026", rifFattura)
        End Using
        ' A line's gross amount with a quantity of 0 gives no price: the error is shown.
        Using timer = ChiudiMessaggi()
            Dim frm As New FrmRecesso With {.tipologia = 8}
            frm.Show()
            Controllo(Of TextBox)(frm, "txtQta").Text = "0"
            Controllo(Of TextBox)(frm, "txtLordo").Text = "12,20"
            ' The private handler works out the net from the gross; with quantity 0 it shows an
            ' error box instead of dividing.
            Invoca(frm, "CalcolaImponibileDettaglio_DaLordo", Nothing, EventArgs.Empty)
            Assert.Single(messaggi)
        End Using
    End Sub

    <Fact>
    Public Sub RecessoSalvato_RiapertoEModificato_TolgeIlMessaggioEUnAggiornamentoFallitoNonChiude()
        Dim idRecesso = NuovoRecesso("Da togliere")
        Using timer = ChiudiMessaggi()
            Dim frm As New FrmRecesso With {.tipologia = 8, .idOrdine = CInt(idRecesso)}
            frm.Show()
            Assert.Contains("Via Po 3", Controllo(Of TextBox)(frm, "txtIndirizzoFatturazione").Text)
            Dim prodotti = Controllo(Of DataGridView)(frm, "dgrProdotti")
            ' The stored case reloads both its heading row and its pen line.
            Assert.Equal(2, prodotti.Rows.Count)
            ' The heading row of a stored document has no delete icon.
            Clic(prodotti, 4, 0)
            Assert.Equal(2, prodotti.Rows.Count)
            ' Nothing was asked, as there was no delete icon to click.
            Assert.Empty(messaggi)
            ' Column 3 shows the attachment's file name.
            Assert.Equal("Da togliere.txt", Controllo(Of DataGridView)(frm, "dgrAllegati").Rows.Cast(Of DataGridViewRow).Single().Cells(3).Value)
            Dim conversazioni = Controllo(Of DataGridView)(frm, "dgrConversazioni")
            Assert.Equal("Ricevuto", conversazioni.Rows(0).Cells(6).Value)
            ' A click on column 0 of the message row removes it; after the save the case has no
            ' messages.
            Clic(conversazioni, 0, 0)
            ' Accepted gives outcome 2 on save.
            Controllo(Of RadioButton)(frm, "rdbAccettato").Checked = True
            ' The arrival date is checked before its value is set, so the picker holds a date that
            ' the save stores.
            Controllo(Of DateTimePicker)(frm, "dtDataArrivo").Checked = True
            Controllo(Of DateTimePicker)(frm, "dtDataArrivo").Value = New Date(2026, 3, 10)
            Invoca(frm, "cmdSave_Click", Nothing, EventArgs.Empty)
            Assert.True(frm.IsDisposed)
        End Using
        Using db As New GSDataModel
            Dim recesso = db.Ordine.Single(Function(o) o.idOrdine = idRecesso)
            Assert.Equal(2, CInt(recesso.EsitoRecesso))
            Assert.Equal(New Date(2026, 3, 10), recesso.DataArrivo.Value)
            Assert.False(db.Dat_MessaggiRecesso.Any(Function(m) m.IdOrdine = idRecesso))
            ' The pen line and its heading are still there after the save.
            Assert.Equal(2, recesso.ProdottoOrdine1.Count)
            ' The attachment saved again keeps its file.
            Assert.Equal("foto del pacco", File.ReadAllText(db.Dat_AllegatiOrdine.Single(Function(a) a.IdOrdine = idRecesso).Percorso))
        End Using

        ' An update the database refuses (a quantity beyond its column) is rolled back and
        ' reported; the case stays open.
        Using timer = ChiudiMessaggi()
            Dim frm As New FrmRecesso With {.tipologia = 8, .idOrdine = CInt(idRecesso)}
            frm.Show()
            ' A tracking code is set so the test can check it is not saved when the update fails.
            Controllo(Of TextBox)(frm, "txtTracking").Text = "TRK1"
            Clic(Controllo(Of DataGridView)(frm, "dgrProdotti"), 5, 1)
            ' Twelve digits, beyond what the quantity column holds, so the database refuses the
            ' update.
            Controllo(Of TextBox)(frm, "txtQta").Text = "999999999999"
            Controllo(Of Button)(frm, "cmdSaveProdotti").PerformClick()
            Invoca(frm, "cmdSave_Click", Nothing, EventArgs.Empty)
            ' The failed save keeps the case open, so the test disposes it.
            Assert.False(frm.IsDisposed)
            frm.Dispose()
        End Using
        Assert.NotEmpty(messaggi)
        Using db As New GSDataModel
            Dim recesso = db.Ordine.Single(Function(o) o.idOrdine = idRecesso)
            ' The tracking code is not stored, so the whole update was rolled back, not only the
            ' lines.
            Assert.Null(recesso.TrackSpedizione)
            Assert.Equal(2D, recesso.ProdottoOrdine1.Single(Function(r) r.idProdotto.HasValue).qta.Value)
        End Using
    End Sub
    <Fact>
    Public Sub NotaDiCredito_DalRecesso_SoloLeRigheProdotto_ApertaDaiDocumentiCollegati()
        Dim idRecesso = NuovoRecesso("Reso accettato")
        Using timer = ChiudiMessaggi()
            Dim frm As New FrmRecesso With {.tipologia = 8, .idOrdine = CInt(idRecesso)}
            frm.Show()
            ' The credit-note button turns the form into a credit note: the title changes and only
            ' the product row remains, without its heading.
            Controllo(Of Button)(frm, "btnNotaCredito").PerformClick()
            Assert.Equal("Nota di Credito", frm.Text)
            Assert.Equal(1, Controllo(Of DataGridView)(frm, "dgrProdotti").Rows.Count)
            Invoca(frm, "cmdSave_Click", Nothing, EventArgs.Empty)
            Assert.True(frm.IsDisposed)
        End Using
        Dim idNota As Long
        Using db As New GSDataModel
            ' The note is tipologia 2, linked back to the case through idOrdineRelativo.
            Dim nota = db.Ordine.Single(Function(o) o.tipologia = 2 AndAlso o.idOrdineRelativo = idRecesso)
            idNota = nota.idOrdine
            ' The total is that of the two pens: 6,10.
            Assert.Equal(6.1D, CDec(nota.totale))
            Assert.Equal(CLng(dati.IdPenna), nota.ProdottoOrdine1.Single().idProdotto.Value)
            ' The case's attachment is listed on the note too, with its own file.
            Assert.True(File.Exists(db.Dat_AllegatiOrdine.Single(Function(a) a.IdOrdine = idNota).Percorso))
        End Using

        Dim aperto As Fattura = Nothing
        ' In the one-line If, a Fattura opened from the list is kept and closed.
        Using main As New Main, timer = ChiudiMessaggi(Sub(f) If TypeOf f Is Fattura Then aperto = CType(f, Fattura) : f.Close())
            Dim elenco = ApriElenco(main)
            Dim indice = Righe(elenco).Single(Function(r) CLng(r.Cells(0).Value) = idRecesso).Index
            Dim riga = Righe(elenco)(indice)
            ' Column 13 shows the case's state; column 9 names the linked document.
            Assert.Equal("Emessa Nota Credito", riga.Cells(13).Value)
            Assert.StartsWith("Nota di credito ", CStr(riga.Cells(9).Value))
            ' A click on the linked-document cell opens the credit note as a Fattura.
            Clic(Controllo(Of DataGridView)(elenco, "dgLista"), 9, indice)
        End Using
        Assert.Empty(messaggi)
        Assert.Equal(CInt(idNota), aperto.idOrdine)
        Assert.Equal(2, aperto.tipologia)
    End Sub

    <Fact>
    Public Sub Elenco_FiltraPerClienteNumeroEDate_OrdinaPaginaEdElimina()
        Dim primo = NuovoRecesso("Primo")
        Dim secondo = NuovoRecesso("Secondo")
        Dim protocollo As String
        Using db As New GSDataModel
            ' The first case is moved to 5 January 2026 so the January date range below separates
            ' it from the second.
            db.Database.ExecuteSqlCommand("UPDATE Ordine SET dataOrdine = '2026-01-05' WHERE idOrdine = @p0", primo)
            protocollo = db.Ordine.Single(Function(o) o.idOrdine = secondo).Protocollo
        End Using
        Using main As New Main, timer = ChiudiMessaggi()
            Dim elenco = ApriElenco(main)
            Dim griglia = Controllo(Of DataGridView)(elenco, "dgLista")
            ' The name matches with the first name before the surname as well.
            Controllo(Of TextBox)(elenco, "txtdestinatario").Text = "Anna Neri"
            Assert.Contains(Righe(elenco), Function(r) CLng(r.Cells(0).Value) = primo)
            Controllo(Of TextBox)(elenco, "txtdestinatario").Text = "Bianchi"
            Assert.Empty(Righe(elenco))
            ' The count label reads "0" when nothing matches.
            Assert.Equal("0", Controllo(Of Label)(elenco, "lblNumDocumenti").Text)
            Controllo(Of TextBox)(elenco, "txtdestinatario").Text = ""
            ' Filtering by the protocol finds only the second case.
            Controllo(Of TextBox)(elenco, "txt_numeroFattura").Text = protocollo
            Assert.Equal({secondo}, Righe(elenco).Select(Function(r) CLng(r.Cells(0).Value)))
            Controllo(Of TextBox)(elenco, "txt_numeroFattura").Text = ""

            Dim dal = Controllo(Of DateTimePicker)(elenco, "dtDal"), al = Controllo(Of DateTimePicker)(elenco, "DtAl")
            ' The end date is set first so the start never lies after it, and each value is set
            ' before its box is checked so the filter starts with its final dates.
            al.Value = New Date(2026, 1, 31)
            al.Checked = True
            dal.Value = New Date(2026, 1, 1)
            dal.Checked = True
            Assert.Equal({primo}, Righe(elenco).Select(Function(r) CLng(r.Cells(0).Value)))
            ' The harmless mistake: a start after the end is refused and the list stays.
            dal.Value = New Date(2026, 2, 1)
            Assert.Equal({"Attenzione la data dal deve essere minore della data al"}, messaggi)
            Assert.Equal({primo}, Righe(elenco).Select(Function(r) CLng(r.Cells(0).Value)))
            dal.Checked = False
            al.Checked = False

            ' A header sorts by its column, then the other way.
            Dim ordina = Sub() GetType(DataGridView).GetMethod("OnColumnHeaderMouseClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(griglia, {New DataGridViewCellMouseEventArgs(8, -1, 0, 0, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))})
            ordina()
            ' Column 8 holds the protocol; the number before the first "/" is what the sort should
            ' order.
            Dim numeri = Righe(elenco).Select(Function(r) CLng(CStr(r.Cells(8).Value).Split("/"c)(0))).ToList
            Assert.Equal(numeri.OrderBy(Function(n) n), numeri)
            ordina()
            numeri = Righe(elenco).Select(Function(r) CLng(CStr(r.Cells(8).Value).Split("/"c)(0))).ToList
            Assert.Equal(numeri.OrderByDescending(Function(n) n), numeri)

            ' Fifty cases to a page.
            Using db As New GSDataModel
                ' A T-SQL loop adds 50 cases for the same customer, numbered 901 to 950, so the
                ' list spans two pages.
                db.Database.ExecuteSqlCommand("DECLARE @i int = 0 WHILE @i < 50 BEGIN INSERT INTO Ordine (tipologia, numero, dataOrdine, idCliente, FlgOrdineOnline, id_shop) VALUES (8, 901 + @i, GETDATE(), @p0, 0, 1) SET @i = @i + 1 END", dati.IdCliente)
            End Using
            ' Finally deletes those cases (number above 900) even if an assertion fails, since the
            ' database is shared with the class's other tests.
            Try
                Dim totale As Integer
                Using db As New GSDataModel
                    ' The total includes cases made by earlier tests in the shared database, so it
                    ' is counted rather than fixed.
                    totale = db.Ordine.Count(Function(o) o.tipologia = 8)
                End Using
                ' Changing the filter reloads the list with the extra cases.
                Controllo(Of TextBox)(elenco, "txtdestinatario").Text = "Neri"
                Assert.Equal(CStr(totale), Controllo(Of Label)(elenco, "lblNumDocumenti").Text)
                Assert.Equal(50, Righe(elenco).Count)
                Controllo(Of Button)(elenco, "Btn_PageNext").PerformClick()
                Assert.Equal("2", Controllo(Of TextBox)(elenco, "Txt_NPage").Text)
                ' The second page holds the rest: total − 50.
                Assert.Equal(totale - 50, Righe(elenco).Count)
                Controllo(Of Button)(elenco, "Btn_PagePrev").PerformClick()
                Assert.Equal(50, Righe(elenco).Count)
            Finally
                Using db As New GSDataModel
                    db.Database.ExecuteSqlCommand("DELETE FROM Ordine WHERE numero > 900 AND tipologia = 8")
                End Using
            End Try
            Controllo(Of TextBox)(elenco, "txtdestinatario").Text = ""

            ' Cleared so that the delete confirmation is the first message.
            messaggi.Clear()
            ' A click on column 3 of the first case's row deletes it, after the confirmation the
            ' timer accepts.
            Clic(griglia, 3, Righe(elenco).Single(Function(r) CLng(r.Cells(0).Value) = primo).Index)
            Assert.Equal("Sicuro di voler procedere con la cancellazione?", messaggi.First)
            Assert.DoesNotContain(Righe(elenco), Function(r) CLng(r.Cells(0).Value) = primo)
        End Using
        Using db As New GSDataModel
            Assert.False(db.Ordine.Any(Function(o) o.idOrdine = primo))
            Assert.False(db.Dat_MessaggiRecesso.Any(Function(m) m.IdOrdine = primo))
            ' The case's messages and attachments go with it.
            Assert.False(db.Dat_AllegatiOrdine.Any(Function(a) a.IdOrdine = primo))
        End Using
    End Sub
    <Fact>
    Public Sub Nuovo_DallElencoUnRecessoNumerato_ChiudiCancellaGliAllegatiNonSalvati()
        Dim file = Path.Combine(dati.Cartella, "scontrino.txt")
        IO.File.WriteAllText(file, "scontrino")
        Dim aperto As FrmRecesso = Nothing
        Dim numero As String = Nothing
        ' The callback acts once, on the first case form, which the list's New button opens
        ' modally; closing it ends the modal wait.
        Using main As New Main, timer = ChiudiMessaggi(Sub(f)
                                                            If TypeOf f Is FrmRecesso AndAlso aperto Is Nothing Then
                                                                aperto = CType(f, FrmRecesso)
                                                                numero = Controllo(Of TextBox)(f, "txtNumeroFattura").Text
                                                                Invoca(f, "AggiungiAllegato", file)
                                                                ' Adding an attachment to an unsaved case copies it
                                                                ' into the temporary folder.
                                                                Assert.True(IO.File.Exists(ClsCurrent.CurrentPathAllTmp & "scontrino.txt"))
                                                                Controllo(Of Button)(f, "btnChiudi").PerformClick()
                                                            End If
                                                        End Sub)
            Dim elenco = ApriElenco(main)
            Controllo(Of Button)(elenco, "cmdNuovo").PerformClick()
        End Using
        Assert.Equal(8, aperto.tipologia)
        Assert.True(aperto.IsDisposed)
        Using db As New GSDataModel
            ' A new case takes the highest number of this year's cases plus one, or 1 when there
            ' is none.
            Assert.Equal(CStr(db.Ordine.Where(Function(o) o.tipologia = 8 AndAlso o.dataOrdine.Value.Year = Date.Today.Year).Select(Function(o) o.numero).DefaultIfEmpty(0).Max() + 1), numero)
        End Using
        ' Closing without saving deletes the temporary copy but leaves the source file.
        Assert.False(IO.File.Exists(ClsCurrent.CurrentPathAllTmp & "scontrino.txt"))
        Assert.True(IO.File.Exists(file))
    End Sub

    <Fact>
    Public Sub Stampa_DalRecessoDopoIlSalvataggioEDallElencoInPdf()
        Dim idRecesso = NuovoRecesso("Da stampare")
        Dim stampa As FrmStampa = Nothing
        Dim numero As String
        ' The print form is caught and closed without printing.
        Using timer = ChiudiMessaggi(Sub(f) If TypeOf f Is FrmStampa Then stampa = CType(f, FrmStampa) : f.Close())
            Dim frm As New FrmRecesso With {.tipologia = 8, .idOrdine = CInt(idRecesso)}
            frm.Show()
            numero = Controllo(Of TextBox)(frm, "txtNumeroFattura").Text
            ' The note set just before printing is stored, so printing saves the case first.
            Controllo(Of TextBox)(frm, "txtNote").Text = "Ritiro al piano"
            Invoca(frm, "cmdPrint_Click", Nothing, EventArgs.Empty)
            frm.Dispose()
        End Using
        Assert.Equal(CInt(idRecesso), stampa.idOrdine)
        Assert.Equal(8, CInt(stampa.tipologia))
        ' The print form's file name is "Recesso" plus the number, "-A del " and today's date.
        Assert.Equal("Recesso" & numero & "-A del " & Utility.DateOutput(Date.Today) & ".pdf", stampa.nomeFile)
        Using db As New GSDataModel
            Assert.Equal("Ritiro al piano", db.Ordine.Single(Function(o) o.idOrdine = idRecesso).note)
        End Using

        ' Printing from the list writes "Recesso <number>-<year>-A del <date>.pdf"; the file is
        ' deleted first so the check reads a new one.
        Dim pdf = ClsCurrent.CurrentPathFilePdf & "Recesso " & numero & "-" & Date.Today.Year & "-A del " & Utility.DateOutput(Date.Today) & ".pdf"
        IO.File.Delete(pdf)
        Using main As New Main, timer = ChiudiMessaggi()
            Dim elenco = ApriElenco(main)
            ' A click on column 2 prints the case, after a confirmation.
            Clic(Controllo(Of DataGridView)(elenco, "dgLista"), 2, Righe(elenco).Single(Function(r) CLng(r.Cells(0).Value) = idRecesso).Index)
        End Using
        Assert.Equal("Sicuro di voler procedere con la stampa?", messaggi.First)
        ' The external text extractor writes the PDF's text to standard output ("-"); the output
        ' is read to the end before WaitForExit so a full pipe cannot block the process.
        Dim p = Process.Start(New ProcessStartInfo("pdftotext", "-layout """ & pdf & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim testo = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Assert.Contains("Penna blu", testo)
        Assert.Contains("Neri", testo)
    End Sub

    <Fact>
    Public Sub EmailIstruzioniRecesso_InCodaDopoIlSalvataggio_InviataDalloScheduler()
        Using db As New GSDataModel
            ' Account 7 is pointed at the local SMTP host with no credentials and sending enabled,
            ' with a subject and text for the instructions.
            With db.Bas_AccountEmail.Find(7S)
                .Server = "127.0.0.1" : .Email = "recesso@negozio.example" : .Utente = "" : .Pwd = "" : .FlgAbilitaInvio = True
                .Oggetto = "Istruzioni per il recesso" : .Testo = "Spedire il pacco a Via Po 3"
            End With
            db.SaveChanges()
        End Using
        ' A random recipient lets Dat_Azioni.Single find this test's queued mail.
        Dim destinatario = "reso-" & Guid.NewGuid().ToString("N").Substring(0, 8) & "@clienti.example"
        Dim richiesta As String = Nothing
        Try
            ' The callback answers the dialog titled "Invio Email a Cliente": it keeps the
            ' pre-filled address, types the new one and presses OK.
            Using timer = ChiudiMessaggi(Sub(f)
                                              If f.Text = "Invio Email a Cliente" Then
                                                  Dim casella = f.Controls.OfType(Of TextBox).Single()
                                                  richiesta = casella.Text
                                                  casella.Text = destinatario
                                                  f.Controls.OfType(Of Button).Single(Function(b) b.Text = "OK").PerformClick()
                                              End If
                                          End Sub)
                Dim frm As New FrmRecesso With {.tipologia = 8}
                frm.Show()
                Controllo(Of ComboBox)(frm, "cboCliente").SelectedValue = dati.IdCliente
                Controllo(Of CheckBox)(frm, "chk_Destinazione").Checked = True
                ' The pen is added through the same method the product search calls on its caller.
                frm.selectProdottoFromSearc(dati.IdPenna, 0, "Penna blu")
                Controllo(Of Button)(frm, "cmdSaveProdotti").PerformClick()
                Invoca(frm, "cmdSave_Click", Nothing, EventArgs.Empty)
                Assert.True(frm.IsDisposed)
            End Using
        Finally
            Using db As New GSDataModel
                db.Bas_AccountEmail.Find(7S).FlgAbilitaInvio = False
                db.SaveChanges()
            End Using
        End Try
        Assert.Equal("neri@clienti.example", richiesta)
        ' Saving queues the mail and reports it; nothing is sent yet.
        Assert.Equal({"E-mail aggiunta correttamente alla coda di invio."}, messaggi)
        Dim azione As Dat_Azioni
        Using db As New GSDataModel
            azione = db.Dat_Azioni.Single(Function(a) a.Email = destinatario)
        End Using
        Assert.Equal(7S, azione.IdAccountEmail)
        ' The subject starts with the account's subject followed by the order number.
        Assert.StartsWith("Istruzioni per il recesso Ordine n°", azione.OggettoAzione)

        Using db As New GSDataModel
            ' Sending is enabled again so the scheduler's job can send the queued mail.
            db.Bas_AccountEmail.Find(7S).FlgAbilitaInvio = True
            db.SaveChanges()
        End Using
        GSPrestaShop.Program.AvviaScheduler()
        Try
            ' Polls for up to 40 seconds; a new context with AsNoTracking each time reads the
            ' outcome the job has written.
            Dim limite = Now.AddSeconds(40)
            Dim esito As String = Nothing
            Do Until esito IsNot Nothing OrElse Now > limite
                Threading.Thread.Sleep(500)
                Using db As New GSDataModel
                    esito = db.Dat_Azioni.AsNoTracking().Single(Function(a) a.IdAzione = azione.IdAzione).DesEsitoAzione
                End Using
            Loop
            Assert.Equal("Email inviata", esito)
        Finally
            ' Shutdown(False) does not wait for running jobs; Wait blocks until the shutdown task
            ' has ended.
            Call New Quartz.Impl.StdSchedulerFactory().GetScheduler().Result.Shutdown(False).Wait()
            Using db As New GSDataModel
                db.Bas_AccountEmail.Find(7S).FlgAbilitaInvio = False
                db.SaveChanges()
            End Using
        End Try
    End Sub

    <Fact>
    Public Sub RigheManualiSpeseNumerazione_EliminaUnaRigaOUnInteroDocumento()
        Dim titoli As New List(Of String)
        ' The title of each table, customer or expense screen is kept, and the screen is closed so
        ' its modal call returns.
        Using timer = ChiudiMessaggi(Sub(f) If TypeOf f Is FrmTabelle OrElse TypeOf f Is FrmClienti OrElse TypeOf f Is FrmSpese Then titoli.Add(f.Text) : f.Close())
            Dim frm As New FrmRecesso With {.tipologia = 8}
            frm.Show()
            ' A name that is no customer offers to add one.
            Dim cliente = Controllo(Of ComboBox)(frm, "cboCliente")
            cliente.Text = "Cliente nuovo"
            ' The combo's Validating is raised through the protected OnValidating, as when focus
            ' leaves it.
            GetType(Control).GetMethod("OnValidating", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(cliente, {New ComponentModel.CancelEventArgs()})
            Assert.Equal({"Cliente non presente, lo si vuole inserire?"}, messaggi)
            cliente.SelectedValue = dati.IdCliente
            frm.selectProdottoFromSearc(dati.IdPenna, 0, "Penna blu")
            ' Four pens at 2,50 come to 10,00 net, plus 22% makes 12,20.
            Controllo(Of TextBox)(frm, "txtQta").Text = "4"
            Controllo(Of Button)(frm, "cmdSaveProdotti").PerformClick()
            Assert.Equal("12,20", Controllo(Of TextBox)(frm, "txtTotaleFattura").Text)
            Dim spese = Controllo(Of ComboBox)(frm, "CboSpese")
            ' An expense of 5,00 at 22% adds 6,10, so the total becomes 18,30.
            Dim spesa As New Bas_Spese With {.DesSpese = "Ritiro corriere", .Importo = 5D, .FlgAttivo = 1}
            Using db As New GSDataModel
                spesa.IdIva = db.Iva.Single(Function(i) i.tasso = 22).idIva
                db.Bas_Spese.Add(spesa)
                db.SaveChanges()
            End Using
            ' The expense cache is reset so that the list read again after the expense screen
            ' includes the new row.
            RepoSpese.ResetRepoSpese()
            ' The expense types' screen; the list is read again after it.
            Invoca(frm, "AddSpese_Click", Nothing, EventArgs.Empty)
            spese.SelectedValue = CInt(spesa.IdSpese)
            Assert.Equal("18,30", Controllo(Of TextBox)(frm, "txtTotaleFattura").Text)

            Dim prodotti = Controllo(Of DataGridView)(frm, "dgrProdotti")
            ' With no heading row, a click on column 4 of the manual line deletes it.
            Clic(prodotti, 4, 0)
            Assert.Equal(0, prodotti.Rows.Count)
            Dim documenti = Controllo(Of ComboBox)(frm, "CboDocCliente")
            Dim fattura = documenti.Items.Cast(Of PrivateModels.KeyValuePairString).Single(Function(d) d.Key.StartsWith("6|" & dati.IdFattura & "|"))
            documenti.SelectedItem = fattura
            Assert.Equal(2, prodotti.Rows.Count)
            ' A document already taken is removed from the choice list.
            Assert.DoesNotContain(fattura, documenti.Items.Cast(Of PrivateModels.KeyValuePairString))
            ' The heading row takes its document's lines away, and the document is offered again.
            Clic(prodotti, 4, 0)
            Assert.Equal(0, prodotti.Rows.Count)
            ' It is offered again with the key "6|<id>" alone.
            Assert.Contains(documenti.Items.Cast(Of PrivateModels.KeyValuePairString), Function(d) d.Key = "6|" & dati.IdFattura)

            ' Another year has its own numbers.
            Controllo(Of DateTimePicker)(frm, "dtpData").Value = New Date(2030, 5, 1)
            ' The numbering restarts for the new year, which has no cases yet.
            Assert.Equal("1", Controllo(Of TextBox)(frm, "txtNumeroFattura").Text)
            ' The carriers' table opens from the case; the list is read again after it.
            Invoca(frm, "picAddVettore_Click", Nothing, EventArgs.Empty)
            ' The last screen opened was the carriers' table.
            Assert.Equal("Vettori", titoli.Last)
            frm.Dispose()
        End Using
    End Sub

    ''' <summary>
    ''' The customer's documents a new document may take: a case the invoices; an advance invoice
    ''' the orders with an advance paid; another invoice the advance invoices not deducted yet.
    ''' </summary>
    <Fact>
    Public Sub DocumentiDelCliente_PerRecessoFatturaDAccontoEFattura()
        Dim idOrdine, idAcconto As Long
        Using db As New GSDataModel
            ' Two orders (one gets an advance payment, the other none) and an invoice of subtype
            ' 4, which the lists below show as an advance invoice.
            Dim ordine = db.Ordine.Add(New Ordine With {.tipologia = 7, .numero = 3, .Protocollo = "3/2026/A", .dataOrdine = New Date(2026, 2, 1), .idCliente = dati.IdCliente, .id_shop = 1})
            Dim senzaAcconto = db.Ordine.Add(New Ordine With {.tipologia = 7, .numero = 4, .Protocollo = "4/2026/A", .dataOrdine = New Date(2026, 2, 2), .idCliente = dati.IdCliente, .id_shop = 1})
            Dim acconto = db.Ordine.Add(New Ordine With {.tipologia = 1, .IdSTFattura = 4, .numero = 8, .Protocollo = "8/2026/A", .dataOrdine = New Date(2026, 2, 3), .idCliente = dati.IdCliente, .id_shop = 1})
            db.SaveChanges()
            ' FlgAcconto 1 marks the payment as an advance, which makes the first order available
            ' to an advance invoice.
            db.Pagamento.Add(New Pagamento With {.idOrdine = ordine.idOrdine, .importo = 20D, .FlgAcconto = 1, .data = New Date(2026, 2, 1)})
            db.SaveChanges()
            idOrdine = ordine.idOrdine
            idAcconto = acconto.idOrdine
        End Using
        ' Returns the document keys the customer's list offers for a subtype and a document type.
        Dim chiavi = Function(sottoTipo As Integer, tipologia As Integer) ClsOrdini.getListaDocCliente(dati.IdCliente, sottoTipo, tipologia).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Key"))).ToList
        ' Key format: "6|id|protocol|dd/MM/yyyy|id".
        Assert.Contains("6|" & dati.IdFattura & "|7/2026/A|02/03/2026|" & dati.IdFattura, chiavi(0, 8))
        Assert.Contains(chiavi(0, 8), Function(k) k.StartsWith("6|" & idAcconto & "|"))
        ' Subtype 4 of tipologia 1 lists only the order with an advance, and its key ends in 0.
        Assert.Equal({"6|" & idOrdine & "|3/2026/A|01/02/2026|0"}, chiavi(4, 1))
        ' Subtype 1 lists the advance invoice, with a key starting with 4.
        Assert.Equal({"4|" & idAcconto & "|8/2026/A|03/02/2026|" & idAcconto}, chiavi(1, 1))
        Using db As New GSDataModel
            ' A type 4 row on the invoice that points at the advance through IdDDT marks the
            ' advance as deducted.
            db.ProdottoOrdine.Add(New ProdottoOrdine With {.idOrdine = dati.IdFattura, .nome = "Acconto", .IdDDT = idAcconto, .IdTipologiaRow = 4})
            db.SaveChanges()
        End Using
        ' Once deducted, the advance invoice is no longer offered.
        Assert.Empty(chiavi(1, 1))
    End Sub
End Class
