Imports System.IO
Imports System.Data.SqlClient
Imports GestionaleSempliceDataModels
Imports GestionaleSempliceDataModels.PrivateModels

''' <summary>
''' Printing from layouts: FrmStampa and StampaDocumentiDaLayout on an invoice, a credit note, a
''' transport document and a supplier return made in a company database of their own, with the
''' layouts the scripts seed. Each PDF is read back as text (pdftotext).
''' </summary>
Public Class StampeTests

    ''' <summary>
    ''' Name shared by the test database and by the temp folder that receives every PDF, the preview
    ''' copies and the logo.
    ''' </summary>
    Private Const Db As String = "GSPTestStampe"
    ''' <summary>
    ''' Ends with a directory separator because the prints build paths by plain concatenation, as in
    ''' Cartella &amp; nome.
    ''' </summary>
    Private Shared ReadOnly Cartella As String = Path.Combine(Path.GetTempPath(), Db) & Path.DirectorySeparatorChar
    ''' <summary>
    ''' Ids of the four documents built once by the shared constructor and then printed by several
    ''' tests.
    ''' </summary>
    Private Shared idFattura, idNota, idDDT, idReso As Integer
    ''' <summary>
    ''' Texts of the message boxes closed by ChiudiMessaggi, kept across tests; each test clears it
    ''' before it prints.
    ''' </summary>
    Private Shared messaggi As New List(Of String)

    Shared Sub New()
        ' Removes any data file left by an earlier run before PreparaDatabase works on this
        ' database, so the ids below start from a fresh database.
        File.Delete(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Database", Db & ".mdf"))
        CurrentSession.CurrentDBName = Db
        GSPrestaShop.Program.PreparaDatabase(Db, CurrentSession.DbConnection)
        ' Each entry is "key|value", split at the bar into the name and value of a company
        ' Setting; these are the seller details the prints show.
        For Each s In {"denominazione|Bottega Rossi srl", "indirizzo|Via Verdi 3", "cap|20121", "citta|Milano", "pIva|09876543210", "tel|02 1234567", "email|info@bottegarossi.it"}
            Call New Setting(s.Split("|"c)(0), s.Split("|"c)(1)).save()
        Next
        ' Each insert returns the new identity, which the following inserts use as a foreign key.
        Dim idCliente = Inserisci("INSERT INTO Cliente (ragioneSociale, FEFlgViaPec, attivo) VALUES ('Bianchi Arredamenti srl', 0, 1)")
        ' FrmClienti keeps the VAT number and tax code on the address
        Dim idFatt = Inserisci("INSERT INTO IndirizzoCliente (indirizzo, idCliente, idComune, attivo, PIva, CodFis) VALUES ('Via Roma 12', @p0, @p1, 1, '01234567890', '01234567890')", idCliente, Comune("Firenze", "50123", "FI"))
        ' A second address of the same client serves as shipping address; its phone number is
        ' expected on the invoice as "Tel: 055 123456".
        Dim idSped = Inserisci("INSERT INTO IndirizzoCliente (indirizzo, idCliente, idComune, attivo, Tel) VALUES ('Via del Corso 5', @p0, @p1, 1, '055 123456')", idCliente, Comune("Prato", "59100", "PO"))
        ' Shipping cost of 10 at VAT id 1; the invoice expects it with its VAT as € 12,20, i.e. 10
        ' plus 2.20 at 22%.
        Dim idSpese = Inserisci("INSERT INTO Bas_Spese (DesSpese, Importo, FlgAttivo, IdIva) VALUES ('Spedizione', 10, 1, 1)")
        ' The header totals are consistent with the lines below: taxable 1350 (22%) + 10 shipping
        ' + 45 (4%) = 1405, tax 299.20 + 1.80 = 301, total 1706.
        idFattura = Documento(1, "1/2026/A", New Date(2026, 3, 10), idCliente, idFatt, idSped, 1405D, 301D, 1706D, "Consegna al piano terra", DBNull.Value)
        ' Adds the shipping and the invoice subtype after the insert, since Documento has no
        ' parameters for them.
        Esegui("UPDATE Ordine SET IdSTFattura = 1, IdSpese = @p0, ImportoSpese = 10, IdIvaSpese = 1 WHERE idOrdine = @p1", idSpese, idFattura)
        Riga(idFattura, "BOR-01", "Borsa in pelle", 2, 50, 0, 22, 100)
        Riga(idFattura, "DIV-03", "Divano tre posti", 1, 1250, 0, 22, 1250)
        ' Price 50 with a 10% discount leaves 45 taxable at 4%, the "€ 45,00" and "10,00 %" the
        ' invoice test looks for.
        Riga(idFattura, "LIB-07", "Guida illustrata", 1, 50, 10, 4, 45)
        ' A payment of type 2 for the full 1706; the invoice test expects it printed as "Bonifico
        ' bancario".
        Inserisci("INSERT INTO Pagamento (data, importo, idTipoPagamento, idOrdine, FlgAcconto, id_shop, softdeleted) VALUES ('2026-03-10', 1706, 2, @p0, 0, 1, 0)", idFattura)
        ' The credit note points back to the invoice through idOrdineRelativo and has no shipping
        ' address, so its print carries the invoice reference and no "Destinazione"; 50 + 11 at
        ' 22% = 61.
        idNota = Documento(2, "1/2026/A", New Date(2026, 3, 20), idCliente, idFatt, DBNull.Value, 50D, 11D, 61D, DBNull.Value, idFattura)
        Riga(idNota, "BOR-01", "Borsa in pelle", 1, 50, 0, 22, 50)
        idDDT = Documento(6, "1/2026/A", New Date(2026, 4, 2), idCliente, idFatt, idSped, 0D, 0D, 0D, DBNull.Value, DBNull.Value)
        ' Transport details all point at rows with id 1 from the seeded tables; the transport test
        ' expects them printed as "Vendita", "Scatola" and "Corriere".
        Esegui("UPDATE Ordine SET IdCauTras = 1, IdApsBeni = 1, colli = 3, idVettore = 1 WHERE idOrdine = @p0", idDDT)
        Riga(idDDT, "DIV-03", "Divano tre posti", 1, 1250, 0, 22, 1250)
        Dim idFornitore = Inserisci("INSERT INTO Fornitore (ragioneSociale, piva, attivo) VALUES ('Pelletterie Toscane spa', '11122233344', 1)")
        Inserisci("INSERT INTO IndirizzoFornitore (indirizzo, idFornitore, idComune, predefinito, attivo) VALUES ('Via dei Conciatori 8', @p0, @p1, 1, 1)", idFornitore, Comune("Santa Croce sull'Arno", "56029", "PI"))
        ' A purchase document of type 5, printed as a return note: 2 × 20 = 40 taxable, 8.8 at
        ' 22%, 48.8 total.
        idReso = Inserisci("INSERT INTO FatturaAcquisto (numero, Tipologia, data, imponibile, imposte, totale, idFornitore, id_shop) VALUES ('7', 5, '2026-03-25', 40, 8.8, 48.8, @p0, 1)", idFornitore)
        Inserisci("INSERT INTO ProdottoFatturaAcquisto (idFatturaAcquisto, qta, prezzo, iva, Nome) VALUES (@p0, 2, 20, 22, 'Cintura difettosa')", idReso)
        ' All print paths point into the temp folder so nothing is written next to the program.
        ClsCurrent.CurrentPathFilePdf = Cartella
        ClsCurrent.CurrentPathAzienda = Cartella
        ClsCurrent.CurrentPathImgAziendale = Cartella & "azienda.jpg"
        ' Created after the paths are set and before the logo is saved into it, since Bitmap.Save
        ' needs an existing folder.
        Directory.CreateDirectory(Cartella)
        ' A company logo, drawn by every print in the box of layout row 1.
        Using logo As New Drawing.Bitmap(300, 100)
            ' A plain filled rectangle is enough for the layouts to have an image file to load.
            Drawing.Graphics.FromImage(logo).Clear(Drawing.Color.SteelBlue)
            logo.Save(ClsCurrent.CurrentPathImgAziendale, Drawing.Imaging.ImageFormat.Jpeg)
        End Using
    End Sub

    Private Shared Function Comando(sql As String, valori As Object()) As SqlCommand
        Dim cmd As New SqlCommand(sql, New SqlConnection(CurrentSession.DbConnection))
        For i = 0 To valori.Length - 1
            cmd.Parameters.AddWithValue("@p" & i, valori(i))
        Next
        cmd.Connection.Open()
        Return cmd
    End Function

    ''' <summary>
    ''' Runs a statement with no result, closing the connection that Comando opened.
    ''' </summary>
    Private Shared Sub Esegui(sql As String, ParamArray valori As Object())
        Using cmd = Comando(sql, valori)
            cmd.ExecuteNonQuery()
            cmd.Connection.Close()
        End Using
    End Sub

    Private Shared Function Inserisci(sql As String, ParamArray valori As Object()) As Integer
        ' SCOPE_IDENTITY in the same batch returns the identity of this insert, not of rows
        ' inserted by triggers, so the id matches the row just written.
        Using cmd = Comando(sql & "; SELECT CAST(SCOPE_IDENTITY() AS int)", valori)
            Dim id = CInt(cmd.ExecuteScalar())
            cmd.Connection.Close()
            Return id
        End Using
    End Function

    ''' <summary>
    ''' Each call inserts a new province named after the town, then the town under it, and returns
    ''' the town's id; two calls with the same data give two separate rows.
    ''' </summary>
    Private Shared Function Comune(nome As String, cap As String, sigla As String) As Integer
        Dim idProvincia = Inserisci("INSERT INTO Provincia (Nome, Sigla) VALUES (@p0, @p1)", nome, sigla)
        Return Inserisci("INSERT INTO Comune (Nome, CAP, IDProvincia, Attivo) VALUES (@p0, @p1, @p2, 1)", nome, cap, idProvincia)
    End Function

    ''' <summary>
    ''' Inserts a sales document of the given tipologia for shop 1 as a non-online order; the
    ''' address, note and related-document arguments are Object so DBNull.Value can leave them
    ''' empty.
    ''' </summary>
    Private Shared Function Documento(tipologia As Integer, protocollo As String, data As Date, idCliente As Integer, idFatt As Object, idSped As Object, imponibile As Decimal, imposta As Decimal, totale As Decimal, note As Object, idRelativo As Object) As Integer
        Return Inserisci("INSERT INTO Ordine (tipologia, Protocollo, dataOrdine, idCliente, idIndirizzoFatturazione, idIndirizzoSpedizione, imponibile, imposta, totale, note, idOrdineRelativo, FlgOrdineOnline, id_shop) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, 0, 1)",
                         tipologia, protocollo, data, idCliente, idFatt, idSped, imponibile, imposta, totale, note, idRelativo)
    End Function

    ''' <summary>
    ''' One document line; imponibile is passed in rather than computed, so a caller can set a line
    ''' whose price and taxable amount differ, as the down-payment test does.
    ''' </summary>
    Private Shared Sub Riga(idOrdine As Integer, riferimento As String, nome As String, qta As Decimal, prezzo As Decimal, sconto As Decimal, iva As Decimal, imponibile As Decimal)
        Inserisci("INSERT INTO ProdottoOrdine (idOrdine, riferimento, nome, qta, prezzo, sconto, iva, Imponibile, Id_Product_Attribute, FlgOrdineOnline) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, 0, 0)",
                  idOrdine, riferimento, nome, qta, prezzo, sconto, iva, imponibile)
    End Sub

    ''' <summary>The text of a PDF, page after page, columns kept on their lines.</summary>
    Private Shared Function Testo(pdf As String) As String
        ' "-layout" keeps table columns on one line, and "-" sends the text to standard output;
        ' pdftotext ends each page with a form feed, which the tests split on.
        Dim p = Process.Start(New ProcessStartInfo("pdftotext", "-layout """ & pdf & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True, .StandardOutputEncoding = Text.Encoding.UTF8})
        ' The output is read in full before waiting for the exit, so a large text cannot fill the
        ' pipe and block the process.
        Dim t = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return t
    End Function

    ''' <summary>Closes each message box as a user pressing OK, keeping its text (a field of Mono's box).</summary>
    Private Shared Function ChiudiMessaggi(Optional altro As Action(Of Form) = Nothing) As Timer
        ' A Windows Forms timer ticks on the UI thread while the modal message box runs its own
        ' message loop, so it can close the box during the call that opened it.
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               ' The open forms are copied to a list first, because closing a form
                               ' changes Application.OpenForms during the loop.
                               For Each f In Application.OpenForms.Cast(Of Form)().ToList()
                                   If f.GetType().Name = "MessageBoxForm" Then
                                       ' The text is read from a private field by reflection; if
                                       ' Mono's box has no such field this line throws.
                                       messaggi.Add(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
                                       f.Close()
                                   ElseIf altro IsNot Nothing Then
                                       ' Any other open form is handed to the caller, which the
                                       ' preview test uses to read and close the preview window.
                                       altro(f)
                                   End If
                               Next
                           End Sub
        t.Start()
        ' Returned so callers can wrap it in Using; disposing it stops the ticks.
        Return t
    End Function

    ''' <summary>
    ''' Prints one document on its own to a fresh file and returns its text; idLayout 0 lets the
    ''' printer choose the layout.
    ''' </summary>
    Private Shared Function Stampa(idOrdine As Integer, tipologia As Integer, nome As String, Optional idLayout As Integer = 0) As String
        CurrentSession.CurrentDBName = Db
        messaggi.Clear()
        Dim file = Cartella & nome
        ' Deleting first means a PDF left by an earlier run cannot make the assertions pass.
        IO.File.Delete(file)
        Using ChiudiMessaggi()
            ' No shared PdfDocument, page or graphics and False: the printer makes and saves a
            ' document of its own, unlike the batch test.
            Call New StampaDocumentiDaLayout().StampaDocumento(idOrdine, tipologia, file, Nothing, Nothing, Nothing, idLayout, False)
        End Using
        ' Any message box during printing, error or warning, fails the test.
        Assert.Empty(messaggi)
        Return Testo(file)
    End Function

    <Fact>
    Public Sub FrmStampa_ElencaILayoutDelTipoEPreselezionaIlPredefinito()
        CurrentSession.CurrentDBName = Db
        Using frm As New FrmStampa With {.idOrdine = idDDT, .tipologia = 6}
            frm.Show()
            Dim cbo = CType(frm.Controls.Find("cbo_LayoutStampa", True).Single(), ComboBox)
            ' The first entry is the empty choice (Nothing shown as ""); the only other entry is
            ' the single transport layout the scripts seed.
            Assert.Equal({"", "Documento di trasporto"}, cbo.Items.Cast(Of KeyValuePair)().Select(Function(i) If(i.Value, "")).ToArray())
            ' Index 1 means the default layout was preselected rather than the empty choice.
            Assert.Equal(1, cbo.SelectedIndex)
        End Using
    End Sub

    <Fact>
    Public Sub FrmStampa_AnteprimaSuFileProprioCancellatoAllaChiusura()
        CurrentSession.CurrentDBName = Db
        Dim salvato = Cartella & "Fattura 1.pdf"
        ' A file with the same name as the saved document, to prove the preview writes its own
        ' file and leaves this one alone.
        IO.File.WriteAllText(salvato, "documento salvato")
        Dim anteprima As String = Nothing
        messaggi.Clear()
        Using frm As New FrmStampa With {.idOrdine = idFattura, .tipologia = 1, .IdSottoTipoFattura = 1, .nomeFile = "Fattura 1.pdf"}
            frm.Show()
            Dim cbo = CType(frm.Controls.Find("cbo_LayoutStampa", True).Single(), ComboBox)
            Dim btn = CType(frm.Controls.Find("btn_Anteprima", True).Single(), Button)
            ' The harmless mistake: no layout chosen gives the message and no preview.
            cbo.SelectedIndex = 0
            ' The preview window's text is captured and the window closed, so the click returns.
            Using ChiudiMessaggi(Sub(f) If TypeOf f Is FrmAnteprimaStampa Then anteprima = Testo(CType(f, FrmAnteprimaStampa).nomeFile) : f.Close())
                btn.PerformClick()
                Assert.Equal({"Selezionare un Layout di stampa!"}, messaggi)
                Assert.Null(anteprima)
                ' Choosing the layout and clicking again must now open the preview without any
                ' message.
                cbo.SelectedIndex = 1
                messaggi.Clear()
                btn.PerformClick()
            End Using
            Assert.Empty(messaggi)
            Assert.Contains("Fattura Fiscale", anteprima)
            ' The preview goes to a copy named with the "Anteprima " prefix beside the saved file.
            Assert.True(IO.File.Exists(Cartella & "Anteprima Fattura 1.pdf"))
            frm.Close()
        End Using
        ' Closing FrmStampa deletes the preview copy.
        Assert.False(IO.File.Exists(Cartella & "Anteprima Fattura 1.pdf"))
        Assert.Equal("documento salvato", IO.File.ReadAllText(salvato))
    End Sub

    <Fact>
    Public Sub Fattura_ClienteRigheTotaliERiepilogoIva()
        Dim t = Stampa(idFattura, 1, "Fattura 1 del 10-03-2026.pdf")
        ' "€ 1.360,00" and "€ 299,20" are the 22% summary row: 1350 of lines plus 10 of shipping,
        ' at 22%; "€ 1,80" is 4% of 45.
        For Each atteso In {"Bottega Rossi srl", "Bianchi Arredamenti srl", "Via Roma 12", "50123 - Firenze (FI)", "Via del Corso 5", "59100 - Prato (PO)", "Tel: 055 123456",
                            "Fattura Fiscale", "1/2026/A", "10-03-2026", "1 di 1", "01234567890", "Consegna al piano terra",
                            "Divano tre posti", "€ 1.250,00", "10,00 %", "€ 45,00", "€ 1.360,00", "€ 299,20", "€ 1,80", "Aliquota ordinaria",
                            "€ 1.405,00", "€ 301,00", "€ 12,20", "€ 1.706,00", "Totale Fattura", "Bonifico bancario"}
            Assert.Contains(atteso, t)
        Next
        ' \s+ absorbs the padding pdftotext -layout puts between columns: quantity 2, price 50,
        ' VAT 22, taxable 100.
        Assert.Matches("Borsa in pelle\s+2,00\s+€ 50,00\s+22,00\s+€ 100,00", t)
    End Sub

    <Fact>
    Public Sub NotaDiCredito_RiferimentoAllaFattura()
        Dim t = Stampa(idNota, 2, "Nota 1.pdf")
        ' The reference is built from the related invoice's protocol and date, with the date
        ' written with slashes here but dashes in the invoice header.
        Assert.Contains("Nota di Credito Rif. Fattura n. 1/2026/A del 10/03/2026", t)
        Assert.Contains("Totale Nota", t)
        Assert.Contains("€ 61,00", t)
        Assert.DoesNotContain("Destinazione", t)
    End Sub

    <Fact>
    Public Sub DocumentoDiTrasportoEBollaDiReso_ConiLoroLayout()
        Dim t = Stampa(idDDT, 6, "DDT 1.pdf")
        For Each atteso In {"Documento di Trasporto", "Vendita", "Scatola", "Corriere"}
            Assert.Contains(atteso, t)
        Next
        Assert.Matches("Divano tre posti\s+1,00", t)
        ' A transport document prints no amounts at all, so no euro sign may appear.
        Assert.DoesNotContain("€", t)
        t = Stampa(idReso, 5, "Reso 7.pdf")
        For Each atteso In {"Bolla di Reso", "Pelletterie Toscane spa", "Via dei Conciatori 8", "Cintura difettosa", "€ 40,00", "€ 48,80", "Totale Bolla"}
            Assert.Contains(atteso, t)
        Next
    End Sub

    ''' <summary>The batch of FrmProsLiqIVA: every document on a new page of one shared PDF.</summary>
    <Fact>
    Public Sub Commercialista_DocumentiDelMeseInUnSoloPdf()
        CurrentSession.CurrentDBName = Db
        messaggi.Clear()
        Dim file = Cartella & "Documenti per Commercialista.pdf"
        ' One shared PdfDocument receives every document; each call draws on the page added for
        ' it, and the file is saved once after the loop.
        Dim pdf As New PdfSharpCore.Pdf.PdfDocument
        Dim doc As New StampaDocumentiDaLayout
        Using ChiudiMessaggi()
            For Each d In {(idFattura, 1), (idNota, 2)}
                Dim pagina = pdf.AddPage()
                Dim gfx = PdfSharpCore.Drawing.XGraphics.FromPdfPage(pagina)
                ' True together with the shared document, page and graphics lets the printer draw
                ' into this PDF instead of making and saving its own.
                doc.StampaDocumento(d.Item1, d.Item2, file, pdf, pagina, gfx, 0, True)
            Next
        End Using
        pdf.Save(file)
        Assert.Empty(messaggi)
        ' Form feeds separate pages, so index 0 is the invoice and index 1 the credit note.
        Dim pagine = Testo(file).Split(ChrW(12))
        Assert.Contains("Fattura Fiscale", pagine(0))
        Assert.Contains("€ 1.706,00", pagine(0))
        Assert.Contains("Nota di Credito", pagine(1))
        Assert.Contains("€ 61,00", pagine(1))
    End Sub

    ''' <summary>
    ''' A document whose lines overflow the first page: the header and the notes are drawn again
    ''' on the next page, the totals on the last.
    ''' </summary>
    <Fact>
    Public Sub RigheOltreLaPagina_SecondaPaginaConTestataENote()
        ' Client 1 and address 1 are the first rows inserted by the constructor in the fresh
        ' database; 30 lines × 10 = 300, 66 at 22%, 366.
        Dim id = Documento(7, "2/2026/A", New Date(2026, 3, 12), 1, 1, DBNull.Value, 300D, 66D, 366D, "Ritiro in negozio", DBNull.Value)
        For i = 1 To 30
            Riga(id, "ART-" & i, "Articolo numero " & i, 1, 10, 0, 22, 10)
        Next
        Dim pagine = Stampa(id, 7, "Ordine 2.pdf").Split(ChrW(12))
        Assert.Contains("1 di 2", pagine(0))
        Assert.Contains("Articolo numero 24", pagine(0))
        Assert.DoesNotContain("€ 366,00", pagine(0))
        Assert.Contains("2 di 2", pagine(1))
        Assert.Contains("Ritiro in negozio", pagine(1))
        Assert.Contains("Articolo numero 30", pagine(1))
        Assert.Contains("€ 366,00", pagine(1))
        ' A name wrapping over more rows than the first page has left goes whole to the second,
        ' where its rows push the last lines to a third page, and the page count says so.
        id = Documento(7, "4/2026/A", New Date(2026, 3, 16), 1, 1, DBNull.Value, 0D, 0D, 0D, DBNull.Value, DBNull.Value)
        For i = 1 To 41
            Riga(id, "ART-" & i, If(i = 20, String.Join(" ", Enumerable.Repeat("Poltrona reclinabile in velluto", 12)), "Articolo numero " & i), 1, 10, 0, 22, 10)
        Next
        pagine = Stampa(id, 7, "Ordine 4.pdf").Split(ChrW(12))
        Assert.Contains("Articolo numero 41", pagine(2))
        Assert.Contains("3 di 3", pagine(2))
    End Sub

    ''' <summary>
    ''' A layout of the user's: the price column with the option that shows the taxable amount of a
    ''' line without price (a down payment), and no column named exactly "nome".
    ''' </summary>
    <Fact>
    Public Sub LayoutConAccontoSulPrezzoESenzaColonnaNome()
        ' A non-default invoice layout, so it must be passed to Stampa explicitly.
        Dim idLayout = Inserisci("INSERT INTO Bas_LayoutStampa (Nome, IdTipoDoc, FlgPredefinito) VALUES ('Acconto', 1, 0)")
        Esegui("INSERT INTO Dat_LayoutStampa (IdLayout, idModulo, ColumnItem, Etichetta, PosX, PosY, Width, Height, Borders, LabelFontName, LabelFontSize, LabelFontStyle, TextAlign, ElementFontName, ElementFontSize, ElementFontStyle, ElementTextAlign, ColonnaDBProdotti, TipoEtichetta, GrigliaTabella, CustomOption) " &
               "SELECT @p0, idModulo, ColumnItem, Etichetta, PosX, PosY, Width, Height, Borders, LabelFontName, LabelFontSize, LabelFontStyle, TextAlign, ElementFontName, ElementFontSize, ElementFontStyle, ElementTextAlign, " &
               "CASE WHEN ColonnaDBProdotti = 'nome' THEN 'Nome' ELSE ColonnaDBProdotti END, TipoEtichetta, GrigliaTabella, CASE WHEN ColonnaDBProdotti = 'prezzo' THEN 'AccontoImpSuPrezzoSi' END FROM Dat_LayoutStampa WHERE IdLayout = 1", idLayout)
        Dim id = Documento(1, "3/2026/A", New Date(2026, 3, 14), 1, 1, DBNull.Value, 130D, 28.6D, 158.6D, DBNull.Value, DBNull.Value)
        ' Price 0 with taxable 100: the option should show 100 in the price column; 100 + 2 × 15 =
        ' 130 taxable, 28.6 at 22%.
        Riga(id, "", "Acconto su ordine", 1, 0, 0, 22, 100)
        Riga(id, "TAV-02", "Tavolino", 2, 15, 0, 22, 30)
        Dim t = Stampa(id, 1, "Acconto.pdf", idLayout)
        Assert.Matches("Acconto su ordine\s+1,00\s+€ 100,00\s+22,00\s+€ 100,00", t)
        ' An ordinary line with a price keeps its own price, 15, under the same option.
        Assert.Matches("Tavolino\s+2,00\s+€ 15,00\s+22,00\s+€ 30,00", t)
    End Sub

End Class
