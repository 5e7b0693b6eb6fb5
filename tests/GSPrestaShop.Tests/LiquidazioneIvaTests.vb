Imports System.IO
Imports System.Data.SqlClient
Imports GestionaleSempliceDataModels

''' <summary>
''' VAT settlement and registers (FrmProsLiqIVA, FrmStampaRegistriSpese) on the first quarter of 2026
''' made in a company database of its own: two sales invoices (the second with charges), a credit note
''' (on the credit notes' own series, as Fattura gives it), a purchase invoice on two cost accounts and
''' one without, and an invoice of the next quarter.
''' The quarter by hand: VAT on sales 222,00 + 31,60 - 22,00 = 231,60, on purchases 77,80, due 153,80.
''' </summary>
Public Class LiquidazioneIvaTests

    ''' <summary>
    ''' A database of its own, so the documents inserted here never meet the data of the settings
    ''' tests.
    ''' </summary>
    Private Const Db As String = "GSPTestLiqIva"
    ''' <summary>
    ''' The folder path ends with a separator, so file names are appended with &amp; alone.
    ''' </summary>
    Private Shared ReadOnly Cartella As String = Path.Combine(Path.GetTempPath(), Db) & Path.DirectorySeparatorChar
    ''' <summary>
    ''' Shared because Rispondi and the helpers are Shared. The instance constructor clears it
    ''' before each test, and xUnit runs the tests of one class one at a time.
    ''' </summary>
    Private Shared ReadOnly messaggi As New List(Of String)
    ''' <summary>
    ''' Text that Rispondi types into the next input box. Link sets it just before raising a click.
    ''' </summary>
    Private Shared risposta As String

    ''' <summary>
    ''' The shared constructor runs once, before the first test of the class, and builds the
    ''' quarter's data in a new database.
    ''' </summary>
    Shared Sub New()
        File.Delete(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Database", Db & ".mdf"))
        CurrentSession.CurrentDBName = Db
        GSPrestaShop.Program.PreparaDatabase(Db, CurrentSession.DbConnection)
        ' The batch depends on a new database whose identity columns start at 1, since it refers
        ' to customer 1 and 2, orders 1 to 4, purchase invoice 1 and cost accounts 1 and 2 by
        ' number. Worked sales VAT: 1000×22% + 50×4% = 222,00; 120×22% + 10 of charges at 22% +
        ' 30×10% = 26,40 + 2,20 + 3,00 = 31,60; credit note 100×22% = 22,00. Purchases: 300×22% +
        ' 50×22% + 20×4% = 77,80. Order 4 falls in April.
        Using cn As New SqlConnection(CurrentSession.DbConnection), cmd As New SqlCommand(
            "INSERT INTO Provincia (Nome, Sigla) VALUES ('Firenze', 'FI');" &
            "INSERT INTO Comune (Nome, CAP, IDProvincia, Attivo) SELECT 'Firenze', '50123', IDProvincia, 1 FROM Provincia WHERE Sigla = 'FI';" &
            "INSERT INTO Cliente (ragioneSociale, FEFlgViaPec, attivo) VALUES ('Bianchi Arredamenti srl', 0, 1);" &
            "INSERT INTO Cliente (cognome, nome, cf, FEFlgViaPec, attivo) VALUES ('Verdi', 'Mario', 'VRDMRA80A01H501U', 0, 1);" &
            "INSERT INTO IndirizzoCliente (indirizzo, idCliente, idComune, predefinito, attivo, PIva, CodFis) SELECT 'Via Roma 12', 1, IDComune, 1, 1, '01234567890', '01234567890' FROM Comune WHERE CAP = '50123';" &
            "INSERT INTO Fornitore (ragioneSociale, piva, attivo) VALUES ('Pelletterie Toscane spa', '11122233344', 1);" &
            "INSERT INTO Bas_ContoSpese (DesContoSpese) VALUES ('Merci c/acquisti');" &
            "INSERT INTO Bas_ContoSpese (DesContoSpese) VALUES ('Spese di trasporto');" &
            "INSERT INTO Ordine (tipologia, numero, Protocollo, IdNumDoc, dataOrdine, idCliente, idIndirizzoFatturazione, imponibile, imposta, totale, FlgOrdineOnline, id_shop) VALUES (1, 1, '1/A', 1, '2026-01-15', 1, 1, 1050, 222, 1272, 0, 1);" &
            "INSERT INTO ProdottoOrdine (idOrdine, nome, qta, prezzo, iva, Imponibile, Id_Product_Attribute, FlgOrdineOnline) VALUES (1, 'Divano tre posti', 1, 1000, 22, 1000, 0, 0);" &
            "INSERT INTO ProdottoOrdine (idOrdine, nome, qta, prezzo, iva, Imponibile, Id_Product_Attribute, FlgOrdineOnline) VALUES (1, 'Guida illustrata', 2, 25, 4, 50, 0, 0);" &
            "INSERT INTO Ordine (tipologia, numero, Protocollo, IdNumDoc, dataOrdine, idCliente, imponibile, imposta, totale, ImportoSpese, IdIvaSpese, FlgOrdineOnline, id_shop) VALUES (1, 2, '2/A', 1, '2026-02-10', 2, 160, 31.6, 191.6, 10, 1, 0, 1);" &
            "INSERT INTO ProdottoOrdine (idOrdine, nome, qta, prezzo, iva, Imponibile, Id_Product_Attribute, FlgOrdineOnline) VALUES (2, 'Lampada da tavolo', 3, 40, 22, 120, 0, 0);" &
            "INSERT INTO ProdottoOrdine (idOrdine, nome, qta, prezzo, iva, Imponibile, Id_Product_Attribute, FlgOrdineOnline) VALUES (2, 'Cuscino', 1, 30, 10, 30, 0, 0);" &
            "INSERT INTO Ordine (tipologia, numero, Protocollo, IdNumDoc, dataOrdine, idCliente, idIndirizzoFatturazione, imponibile, imposta, totale, idOrdineRelativo, FlgOrdineOnline, id_shop) VALUES (2, 3, '3/A', (SELECT IdNumDoc FROM Bas_NumerazioneDocumenti WHERE IdTipoDoc = 2), '2026-03-05', 1, 1, 100, 22, 122, 1, 0, 1);" &
            "INSERT INTO ProdottoOrdine (idOrdine, nome, qta, prezzo, iva, Imponibile, Id_Product_Attribute, FlgOrdineOnline) VALUES (3, 'Abbuono su divano', 1, 100, 22, 100, 0, 0);" &
            "INSERT INTO Ordine (tipologia, numero, Protocollo, IdNumDoc, dataOrdine, idCliente, imponibile, imposta, totale, FlgOrdineOnline, id_shop) VALUES (1, 4, '4/A', 1, '2026-04-02', 2, 100, 22, 122, 0, 1);" &
            "INSERT INTO ProdottoOrdine (idOrdine, nome, qta, prezzo, iva, Imponibile, Id_Product_Attribute, FlgOrdineOnline) VALUES (4, 'Lampada da terra', 1, 100, 22, 100, 0, 0);" &
            "INSERT INTO FatturaAcquisto (numero, protocollo, Progressivo, Tipologia, data, imponibile, imposte, totale, idFornitore, id_shop) VALUES ('FT45', '1/A', 1, 4, '2026-02-20', 370, 77.8, 447.8, 1, 1);" &
            "INSERT INTO ProdottoFatturaAcquisto (idFatturaAcquisto, qta, prezzo, iva, IdContoSpese, Nome) VALUES (1, 10, 30, 22, 1, 'Pelle conciata');" &
            "INSERT INTO ProdottoFatturaAcquisto (idFatturaAcquisto, qta, prezzo, iva, IdContoSpese, Nome) VALUES (1, 1, 50, 22, 2, 'Trasporto');" &
            "INSERT INTO ProdottoFatturaAcquisto (idFatturaAcquisto, qta, prezzo, iva, Nome) VALUES (1, 1, 20, 4, 'Manuale tecnico')", cn)
            cn.Open()
            cmd.ExecuteNonQuery()
        End Using
        ' The folder is emptied on each run, so every PDF or export read later was written by this
        ' run.
        If Directory.Exists(Cartella) Then Directory.Delete(Cartella, True)
        Directory.CreateDirectory(Cartella)
        ' PDFs are saved into the temp folder. The alias appears as a folder name in the export
        ' path.
        ClsCurrent.CurrentPathFilePdf = Cartella
        ClsCurrent.CurrentPathImgAziendale = Cartella & "azienda.jpg"
        ClsCurrent.CurrentDBAliasName = "liqiva"
    End Sub

    Public Sub New()
        CurrentSession.CurrentDBName = Db
        ' Every test starts with no messages kept.
        messaggi.Clear()
    End Sub

    ''' <summary>
    ''' Answers the dialogs the screens open: each message box (its text kept, a field of Mono's box)
    ''' as OK, the input box with the text in risposta, the file dialog as Save on its proposed name.
    ''' </summary>
    Private Shared Function Rispondi() As Timer
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               ' Every open form is looked at on each tick and answered by its
                               ' kind. ToList copies the list because closing or accepting a form
                               ' changes Application.OpenForms.
                               For Each f In Application.OpenForms.Cast(Of Form)().ToList()
                                   If f.GetType().Name = "MessageBoxForm" Then
                                       messaggi.Add(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
                                       f.Close()
                                   ElseIf f.GetType().Name = "DialogForm" Then
                                       ' The file dialog's accept button saves under the name it
                                       ' proposes, so the PDFs land in Cartella with the screen's
                                       ' own names.
                                       f.AcceptButton.PerformClick()
                                   ElseIf f.Text = Utility.projectName AndAlso f.Controls.OfType(Of TextBox)().Any() Then
                                       f.Controls.OfType(Of TextBox)().Single().Text = risposta
                                       f.AcceptButton.PerformClick()
                                   End If
                               Next
                           End Sub
        t.Start()
        Return t
    End Function

    Private Shared Function Controllo(Of T As Control)(frm As Form, nome As String) As T
        ' Same lookup as in the settings tests: a missing or duplicated name throws.
        Return CType(frm.Controls.Find(nome, True).Single(), T)
    End Function

    ''' <summary>An item of the screen's menu, at any depth.</summary>
    Private Shared Function Voce(frm As Form, nome As String) As ToolStripMenuItem
        ' The lambda is declared as Nothing first so that its own body can call tutte on each
        ' item's drop-down items. Each item is followed by all of its descendants, depth first.
        Dim tutte As Func(Of ToolStripItemCollection, IEnumerable(Of ToolStripMenuItem)) = Nothing
        tutte = Function(voci) voci.OfType(Of ToolStripMenuItem)().SelectMany(Function(v) {v}.Concat(tutte(v.DropDownItems)))
        ' Single by Name finds an item at any menu depth and throws if the name is missing or
        ' repeated.
        Return tutte(Controllo(Of MenuStrip)(frm, "MenuStrip1").Items).Single(Function(v) v.Name = nome)
    End Function

    ''' <summary>The screen shown, on 1° Trimestre 2026, loaded with Carica.</summary>
    Private Shared Function Apri() As FrmProsLiqIVA
        Dim frm As New FrmProsLiqIVA
        frm.Show()
        ' The values are given as Long so that they equal the values the list holds. A boxed
        ' Integer would not equal a boxed Long, and the selection would not change.
        Controllo(Of ComboBox)(frm, "cboPartizione").SelectedValue = 13L
        Controllo(Of ComboBox)(frm, "cboAnno").SelectedValue = 2026L
        Controllo(Of Button)(frm, "btn_cerca").PerformClick()
        Return frm
    End Function

    Private Shared Function Righe(grid As DataGridView) As String()
        ' Cell values are joined with "|"; a Nothing value joins as an empty string.
        Return grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell)().Select(Function(c) c.Value))).ToArray()
    End Function

    <Fact>
    Public Sub Carica_LiquidazioneDelTrimestre()
        Using t = Rispondi(), frm = Apri()
            ' The first period entry has an empty value, and the choices made in Apri show as text
            ' in both lists.
            Assert.Equal({"", "1° Trimestre", "2026"}, {Controllo(Of ComboBox)(frm, "cboPartizione").Items(0).Value, Controllo(Of ComboBox)(frm, "cboPartizione").Text, Controllo(Of ComboBox)(frm, "cboAnno").Text})
            ' The credit note is listed with negative total and VAT, so it subtracts in the sum:
            ' 222,00 + 31,60 - 22,00 = 231,60.
            Assert.Equal({"15-01-2026|1/A|Fattura di vendita|Bianchi Arredamenti srl|1.272,00|222,00",
                          "10-02-2026|2/A|Fattura di vendita|Verdi Mario|191,60|31,60",
                          "05-03-2026|3/A|Nota di credito|Bianchi Arredamenti srl|-122,00|-22,00"}, Righe(Controllo(Of DataGridView)(frm, "dgrVendite")))
            Assert.Equal({"20-02-2026|FT45|Fattura di acquisto|Pelletterie Toscane spa|447,80|77,80"}, Righe(Controllo(Of DataGridView)(frm, "dgrAcquisti")))
            ' 231,60 - 77,80 = 153,80 due. With no advance, pro rata or surcharge, the amount to
            ' pay equals it.
            Assert.Equal({"231,60", "77,80", "Iva a debito", "153,80", "153,80"}, {"lblTotIVAdebito", "lblTotIVAcredito", "lblDesTotIVA", "lblTotIVA", "lblimpdaversare"}.Select(Function(n) Controllo(Of Label)(frm, n).Text).ToArray())
            ' One line per rate, joined with CrLf. At 22%: sales 220,00 + 28,60 - 22,00 = 226,60
            ' and purchases 66,00 + 11,00 = 77,00. At 10%: 3,00 and 0,00. At 4%: 2,00 and 0,80.
            Assert.Equal({"22,00", "10,00", "4,00"}, Controllo(Of Label)(frm, "lblAliva").Text.Split({vbCrLf}, StringSplitOptions.None))
            Assert.Equal({"226,60", "3,00", "2,00"}, Controllo(Of Label)(frm, "lblIvaDeb").Text.Split({vbCrLf}, StringSplitOptions.None))
            Assert.Equal({"77,00", "0,00", "0,80"}, Controllo(Of Label)(frm, "lblIvaCred").Text.Split({vbCrLf}, StringSplitOptions.None))
            Assert.Empty(messaggi)
        End Using
    End Sub

    ''' <summary>A click on a link of the screen, as the link raises it.</summary>
    Private Shared Sub Link(frm As Form, nome As String, testo As String)
        ' risposta is set before the click, because the link's handler opens the input box that
        ' Rispondi fills.
        risposta = testo
        Dim lnk = Controllo(Of LinkLabel)(frm, nome)
        ' OnLinkClicked is protected, so it is invoked by reflection. That raises LinkClicked just
        ' as a real click does, with no link given.
        lnk.GetType().GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(lnk, {New LinkLabelLinkClickedEventArgs(Nothing)})
    End Sub

    ''' <summary>The text of a PDF, page after page, columns kept on their lines.</summary>
    Private Shared Function Testo(pdf As String) As String
        ' pdftotext with -layout keeps columns aligned, and "-" sends the text to standard output.
        ' It ends each page with a form feed, which callers split on.
        Dim p = Process.Start(New ProcessStartInfo("pdftotext", "-layout """ & pdf & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True, .StandardOutputEncoding = Text.Encoding.UTF8})
        ' Output is read to the end before WaitForExit, so a full pipe cannot stall the child
        ' while the test waits for it.
        Dim t = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return t
    End Function

    Private Shared Function Etichette(frm As Form, ParamArray nomi As String()) As String()
        ' Any control's Text is read, including the combo boxes and links.
        Return nomi.Select(Function(n) Controllo(Of Control)(frm, n).Text).ToArray()
    End Function

    <Fact>
    Public Sub Filtri_ImportoTipiEDate()
        Using t = Rispondi(), frm = Apri()
            Dim carica = Controllo(Of Button)(frm, "btn_cerca")
            ' Column 1 of the sales grid holds the document number.
            Dim numeri = Function() Righe(Controllo(Of DataGridView)(frm, "dgrVendite")).Select(Function(r) r.Split("|"c)(1)).ToArray()
            ' Over 191,50: the credit note (122,00) goes, from the grid and from the rates alike.
            Controllo(Of ComboBox)(frm, "cboSegnoImporto").SelectedItem = ">"
            Controllo(Of TextBox)(frm, "txt_Importo").Text = "191,50"
            carica.PerformClick()
            Assert.Equal({"1/A", "2/A"}, numeri())
            Assert.Equal({"253,60", "248,60" & vbCrLf & "3,00" & vbCrLf & "2,00"}, Etichette(frm, "lblTotIVAdebito", "lblIvaDeb"))
            ' The amount filter is cleared so it plays no part in the checks that follow.
            Controllo(Of ComboBox)(frm, "cboSegnoImporto").SelectedIndex = -1
            Controllo(Of TextBox)(frm, "txt_Importo").Text = ""

            ' Invoices only; with receipts as well, two types: the numbering list goes.
            Controllo(Of CheckBox)(frm, "chkNote").Checked = False
            carica.PerformClick()
            Assert.Equal({"1/A", "2/A"}, numeri())
            Assert.True(Controllo(Of ComboBox)(frm, "cboNumerazione").Visible)
            Controllo(Of CheckBox)(frm, "chk_RicFisc").Checked = True
            Assert.False(Controllo(Of ComboBox)(frm, "cboNumerazione").Visible)
            Controllo(Of CheckBox)(frm, "chk_RicFisc").Checked = False
            Controllo(Of CheckBox)(frm, "chkNote").Checked = True

            ' Dates instead of the period: the period is cleared; an end before the start is told.
            Controllo(Of CheckBox)(frm, "ckbSelezionaDate").Checked = True
            ' Ticking the dates empties both period lists.
            Assert.Equal({"", ""}, Etichette(frm, "cboPartizione", "cboAnno"))
            Controllo(Of DateTimePicker)(frm, "dtpDataDal").Value = New Date(2026, 2, 28)
            Controllo(Of DateTimePicker)(frm, "dtpDataAl").Value = New Date(2026, 1, 1)
            carica.PerformClick()
            ' The reversed range is told in a box and nothing is reloaded, so the grid still shows
            ' the last load.
            Assert.Equal({"Data Al minore di Data Dal. "}, messaggi)
            Assert.Equal({"1/A", "2/A"}, numeri())
            Controllo(Of DateTimePicker)(frm, "dtpDataDal").Value = New Date(2026, 2, 10)
            Controllo(Of DateTimePicker)(frm, "dtpDataAl").Value = New Date(2026, 3, 5)
            carica.PerformClick()
            ' From 10/02 to 05/03 come invoice 2 and the credit note: 31,60 - 22,00 = 9,60 on
            ' sales. The purchase of 20/02 gives 77,80, so 9,60 - 77,80 leaves 68,20 as a credit.
            Assert.Equal({"2/A", "3/A"}, numeri())
            Assert.Equal({"9,60", "77,80", "Iva a credito", "68,20"}, Etichette(frm, "lblTotIVAdebito", "lblTotIVAcredito", "lblDesTotIVA", "lblTotIVA"))
        End Using
    End Sub

    ''' <summary>
    ''' The settlement's own figures, kept for the quarter, and its statement printed. By hand:
    ''' 231,60 - 77,80 - 50,00 (advance) + 7,78 (10% pro rata of 77,80) - 20,00 (credit carried over)
    ''' = 91,58 owed; 1% surcharge 0,92; 92,50 to pay.
    ''' </summary>
    <Fact>
    Public Sub ProRataAccontoSaldoMaggiorazione_EProspetto()
        ' The settlement's figures are stored for the quarter, so Finally deletes them. Without
        ' that, the other tests opening the same quarter would see the advance and the rest.
        Try
            Using t = Rispondi(), frm = Apri()
                ' The harmless mistake: a pro rata that is not a number.
                Link(frm, "lnkProrata", "abc")
                Assert.Equal({"Valore non corretto"}, messaggi)
                For Each d In {("lnkProrata", "10"), ("lnkAcconto", "50"), ("lnkSaldoPrecedente", "20"), ("lnk_Magg", "1")}
                    Link(frm, d.Item1, d.Item2)
                Next
                ' 231,60 - 77,80 = 153,80; minus 50,00 gives 103,80; plus 7,78 gives 111,58; minus
                ' 20,00 gives 91,58. Then 1% of 91,58 is 0,9158, rounded to 0,92, and 91,58 + 0,92
                ' = 92,50.
                Assert.Equal({"7,78", "50,00", "20,00", "Iva a debito", "91,58", "0,92", "92,50"}, Etichette(frm, "lblproRata", "lblAcconto", "lblSaldoPrec", "lblDesTotIVA", "lblTotIVA", "lblMaggio", "lblimpdaversare"))
            End Using
            ' A new form on the same quarter must show the stored percentages and total.
            Using t = Rispondi(), frm = Apri()
                Assert.Equal({"Pro rata ( 10,00%)", "Maggiorazione ( 1,00%)", "92,50"}, Etichette(frm, "lnkProrata", "lnk_Magg", "lblimpdaversare"))
                Voce(frm, "ProspettoLiquidazioneToolStripMenuItem").PerformClick()
            End Using
            Dim p = Testo(Cartella & "Prospetto Liquidazione IVA 1° Trimestre 2026.pdf")
            ' Each string is a regular expression: \s+ spans the layout gaps between columns, and
            ' \( escapes the parentheses.
            For Each riga In {"Prospetto liquidazione IVA 1° Trimestre 2026", "Tot. Iva Vendite\s+€ 231,60", "Tot. Iva Acquisti\s+€ 77,80", "Pro rata \( 10,00%\)\s+€ 7,78", "Acconto\s+€ 50,00",
                              "Saldo Precedente\s+€ 20,00", "Iva a debito\s+€ 91,58", "Maggiorazione \( 1,00%\)\s+€ 0,92", "Imposta da Versare\s+€ 92,50", "Pag. 2026/1"}
                Assert.Matches(riga, p)
            Next
        Finally
            ' Removes every stored settlement, whether the test passed or failed.
            Using cn As New SqlConnection(CurrentSession.DbConnection), cmd As New SqlCommand("DELETE FROM Dat_LiquidazioneIVA", cn)
                cn.Open()
                cmd.ExecuteNonQuery()
            End Using
        End Try
    End Sub

    <Fact>
    Public Sub RegistriIva_AnaliticoESintetico()
        Using t = Rispondi(), frm = Apri()
            Voce(frm, "RegistroIvaAnaliticoToolStripMenuItem").PerformClick()
            Voce(frm, "RegistroIvaVenditeAnaliticoToolStripMenuItem").PerformClick()
        End Using
        ' Split on form feeds gives one string per page: details on the first page, the summary on
        ' the second.
        Dim acquisti = Testo(Cartella & "Registro IVA Acquisti 1° Trimestre 2026.pdf").Split(ChrW(12))
        ' 22% purchases: 300,00 + 50,00 = 350,00 taxable, 77,00 VAT, 427,00 total. The 4% line
        ' shows 20,00, 0,80 and 20,80.
        Assert.Matches("1/A 20-02-2026\s+Fattura di acquisto 1/A del 20-02-2026\s+22,00\s+427,00\s+350,00\s+77,00", acquisti(0))
        Assert.Matches("Pelletterie Toscane spa\s+4,00\s+20,80\s+20,00\s+0,80", acquisti(0))
        Assert.Matches("22,00 : Iva 22%\s+€ 77,00", acquisti(1))
        Assert.Matches("€ 370,00\s+€ 77,80", acquisti(1))
        Dim vendite = Testo(Cartella & "Registro IVA Vendite 1° Trimestre 2026.pdf").Split(ChrW(12))
        ' At 22%, invoice 2 is 120,00 + 10,00 of charges = 130,00 taxable, with 28,60 VAT.
        Assert.Matches("2/A 10-02-2026\s+Fattura di vendita 2/A del 10-02-2026\s+22,00\s+158,60\s+130,00\s+28,60", vendite(0))
        Assert.Matches("3/A 05-03-2026\s+Nota di credito 3/A del 05-03-2026\s+22,00\s+-122,00\s+-100,00\s+-22,00", vendite(0))
        ' The April invoice must not appear in the first quarter.
        Assert.DoesNotContain("4/A", vendite(0))
        ' 22% sales: 1000 + 130 - 100 = 1.030,00 taxable and 226,60 VAT. Over all rates: 1050 +
        ' 160 - 100 = 1.110,00 and 231,60.
        Assert.Matches("€ 1.030,00\s+22,00 : Iva 22%\s+€ 226,60", vendite(1))
        Assert.Matches("€ 1.110,00\s+€ 231,60", vendite(1))

        ' Sintetico: the summary alone, on the first page.
        File.Delete(Cartella & "Registro IVA Vendite 1° Trimestre 2026.pdf")
        Using t = Rispondi(), frm = Apri()
            Voce(frm, "RegistroIvaVenditeSinteticoToolStripMenuItem").PerformClick()
        End Using
        vendite = Testo(Cartella & "Registro IVA Vendite 1° Trimestre 2026.pdf").Split(ChrW(12))
        ' No customer name on the first page shows that the summary print carries no detail rows.
        Assert.DoesNotContain("Verdi Mario", vendite(0))
        Assert.Matches("€ 1.110,00\s+€ 231,60", vendite(0))
    End Sub

    <Fact>
    Public Sub DocumentiPerCommercialista_UnaPaginaPerDocumento()
        Using t = Rispondi(), frm = Apri()
            Voce(frm, "DocumentiPerCommercialistaToolStripMenuItem").PerformClick()
        End Using
        ' One page per document, in document order: invoice 1, invoice 2, then the credit note.
        Dim pagine = Testo(Cartella & "Documenti per Commercialista 1° Trimestre 2026.pdf").Split(ChrW(12))
        Assert.Contains("Divano tre posti", pagine(0))
        Assert.Contains("Lampada da tavolo", pagine(1))
        Assert.Contains("Nota di Credito", pagine(2))
        Assert.Contains("Abbuono su divano", pagine(2))
        ' A period without documents gives a PDF that can't be saved: the error is told, not dropped.
        messaggi.Clear()
        Using t = Rispondi(), frm = Apri()
            ' A period with no documents, chosen after loading.
            Controllo(Of ComboBox)(frm, "cboPartizione").SelectedValue = 15L
            Voce(frm, "DocumentiPerCommercialistaToolStripMenuItem").PerformClick()
        End Using
        ' Single also checks that the failure produced exactly one box.
        Assert.Contains("no pages", messaggi.Single)
    End Sub

    <Fact>
    Public Sub ExportZucchetti_FileDelPeriodoUnaVoltaSola()
        Call New Setting("ZucchettiFilePath", Cartella & "exp" & Path.DirectorySeparatorChar).save()
        Call New Setting("ZUCC_CodDitta", "123").save()
        ' Today's date names the export folders and appears in the header line.
        Dim oggi = Date.Today.ToString("yyyyMMdd")
        ' Runs one statement on the test database, used to spoil and then restore the data.
        Dim esegui = Sub(sql As String)
                         Using cn As New SqlConnection(CurrentSession.DbConnection), cmd As New SqlCommand(sql, cn)
                             cn.Open()
                             cmd.ExecuteNonQuery()
                         End Using
                     End Sub
        Try
            Using t = Rispondi(), frm = Apri()
                ' Hidden without the plug-in, which the program loads from beside itself.
                Dim export = Voce(frm, "TSM_ExportFattureZucchetti")
                ' With no plug-in loaded, the menu item is not available.
                Assert.False(export.Available)
                ' The plug-in is put into the form's private field by reflection, standing where
                ' the program would load it from beside itself.
                GetType(FrmProsLiqIVA).GetField("ptrPlugin", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(frm, New PluginExportFatture.ExportZucchetti)
                export.PerformClick()
                Dim file = Cartella & "exp/liqiva/" & oggi & "/" & oggi & "01/IM000000.D01"
                ' The path in the message is built with backslashes, while the file is opened with
                ' the forward-slash form above.
                Assert.Equal({"Fatture esportate con successo." & vbCrLf & "Il file di export creato è al seguente indirizzo: " & Cartella & "exp" & Path.DirectorySeparatorChar & "liqiva\" & oggi & "\" & oggi & "01\IM000000.D01"}, messaggi)
                Assert.Equal({"H;123;1;" & oggi, "C;1;Bianchi Arredamenti srl;01234567890;01234567890", "C;2;Verdi Mario;;VRDMRA80A01H501U",
                              "F;1;FV;1/A;20260115;1;Via Roma 12;50123;Firenze;FI;1050.00;222.00;1272.00", "I;1;22.00;1000.00;220.00", "I;1;4.00;50.00;2.00",
                              "F;2;FV;2/A;20260210;2;;;;;160.00;31.60;191.60", "I;2;22.00;130.00;28.60", "I;2;10.00;30.00;3.00",
                              "F;3;NC;3/A;20260305;1;Via Roma 12;50123;Firenze;FI;100.00;22.00;122.00", "I;3;22.00;100.00;22.00"}, IO.File.ReadAllLines(file))
                ' The last export is shown as date and sequence number.
                Assert.Equal(oggi & "-01", Controllo(Of TextBox)(frm, "txt_Ultimoexport").Text)

                messaggi.Clear()
                export.PerformClick()
                ' With every document already marked as exported, a second export writes nothing
                ' and says so.
                Assert.Equal({"Tutte le fatture risultano precedentemente esportate. Export non effettuato."}, messaggi)

                ' Exported again, with a customer lacking both VAT number and tax code: the error log, no export.
                esegui("UPDATE Cliente SET cf = NULL WHERE idCliente = 2")
                Controllo(Of CheckBox)(frm, "ckbRiesporta").Checked = True
                messaggi.Clear()
                export.PerformClick()
                Assert.StartsWith("Export non riuscito.", messaggi.Single())
                ' The failed attempt takes sequence 02. Its log names the customer, no 02 folder
                ' is created, and the last export stays at 01.
                Assert.Equal("Cliente Verdi Mario: mancano partita IVA e codice fiscale", IO.File.ReadAllText(Cartella & "exp/liqiva/" & oggi & "/ErrLog_" & oggi & "02.txt").Trim())
                Assert.False(Directory.Exists(Cartella & "exp/liqiva/" & oggi & "/" & oggi & "02"))
                Assert.Equal(oggi & "-01", Controllo(Of TextBox)(frm, "txt_Ultimoexport").Text)
            End Using
        Finally
            ' The tax code and the export marks are restored, so the data is as the shared
            ' constructor left it.
            esegui("UPDATE Cliente SET cf = 'VRDMRA80A01H501U' WHERE idCliente = 2; UPDATE Ordine SET DatExportZucchetti = NULL")
        End Try
    End Sub

    ''' <summary>
    ''' FrmStampaRegistriSpese: the expense register of the purchase invoices between two days, per
    ''' invoice and per cost account. The start day, picked at 15:30, still takes that day's invoice.
    ''' </summary>
    <Fact>
    Public Sub RegistroSpese_PerFatturaEPerConto()
        Using t = Rispondi(), frm As New FrmStampaRegistriSpese
            frm.Show()
            ' The start day carries a time of 15:30, yet the invoice of 20/02 must still be
            ' printed.
            Controllo(Of DateTimePicker)(frm, "dtDal").Value = New Date(2026, 2, 20, 15, 30, 0)
            Controllo(Of DateTimePicker)(frm, "dtAl").Value = New Date(2026, 3, 31)
            Controllo(Of Button)(frm, "btn_Stampa").PerformClick()
            Controllo(Of CheckBox)(frm, "cbx_PerConto").Checked = True
            ' The second print, grouped per account, writes a second PDF beside the first.
            Controllo(Of Button)(frm, "btn_Stampa").PerformClick()
        End Using
        Dim fatture = Testo(Cartella & "Stampa Registro Spese dal 20_02_2026 al 31_03_2026.pdf")
        ' The line without a cost account is listed as Non Specificato with its 20,00. Merci
        ' c/acquisti is 10 × 30 = 300,00, and 300 + 50 + 20 gives the 370,00 total.
        Assert.Matches("1/A 20-02-2026\s+Fattura di acquisto 1/A del 20-02-2026\s+Non Specificato\s+20,00", fatture)
        Assert.Matches("Pelletterie Toscane spa\s+Merci c/acquisti\s+300,00", fatture)
        Assert.Matches("Spese di trasporto\s+50,00", fatture)
        Assert.Matches("Totale Imponibile\s+370,00", fatture)
        ' The grouped print is found by its name's prefix, whatever follows. Single also checks
        ' that only one was written.
        Dim conti = Testo(Directory.GetFiles(Cartella, "Stampa Registro Spese (Ragg. per Conto)*").Single())
        ' The account group holds only the 300,00 line, so its total is 300,00, while the taxable
        ' total over all accounts stays 370,00.
        Assert.Matches("Merci c/acquisti\s+Fattura di acquisto 1/A del 20-02-2026 Pelletterie Toscane spa\s+300,00\s+Totale\s+300,00", conti)
        Assert.Matches("Totale Imponibile\s+370,00", conti)
    End Sub

End Class
