Imports System.Data.SqlClient
Imports System.IO
Imports System.Reflection
Imports GestionaleSempliceDataModels
Imports OfficeOpenXml

''' <summary>
''' The stock jobs on a company database of their own: movements (FrmMagazzino), movement types
''' (FrmMovimenti), the stock report and its export (FrmRepMagazzino), the stock at a date
''' (StampaGiacenze).
''' </summary>
Public Class MagazzinoTests

    ''' <summary>
    ''' Every test works on this database alone, and the constructor points the session at it before
    ''' anything else runs.
    ''' </summary>
    Private Const Db As String = "GSPTestMagazzino"
    ''' <summary>
    ''' Shared because a new instance is built for each test, so the file is deleted and the
    ''' database prepared only when the first test of the run starts.
    ''' </summary>
    Private Shared preparato As Boolean
    ''' <summary>
    ''' Filled by the timer from Rispondi with message box texts and with any exception raised while
    ''' answering; tests assert on it after the screen closes.
    ''' </summary>
    Private ReadOnly messaggi As New List(Of String)

    Public Sub New()
        ' Set before CurrentSession.DbConnection is first read below.
        CurrentSession.CurrentDBName = Db
        If Not preparato Then
            File.Delete(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Database", Db & ".mdf"))
            GSPrestaShop.Program.PreparaDatabase(Db, CurrentSession.DbConnection)
            preparato = True
        End If
        ' Each test starts with no products, movements, logs or shop stock, while rows in other
        ' tables such as Fornitore, FatturaAcquisto and the movement types stay from earlier
        ' tests.
        Sql("DELETE FROM Log_MovimentiMagazzino; DELETE FROM MovimentoMagazzino; DELETE FROM WPS_stock_available; DELETE FROM WPS_product_attribute; DELETE FROM Prodotto")
    End Sub

    Friend Shared Function Sql(testo As String, ParamArray valori() As Object) As Object
        Using cn As New SqlConnection(CurrentSession.DbConnection), cmd As New SqlCommand(testo, cn)
            For i As Integer = 0 To valori.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, valori(i))
            Next
            cn.Open()
            Return cmd.ExecuteScalar()
        End Using
    End Function

    Private Shared Function NuovoProdotto(nome As String, costo As Decimal, prezzo As Decimal) As Integer
        ' The reference is "R-" plus the name, and the cost goes to CostoAcquisto, which later
        ' tests expect as the purchase price of a load.
        Return CInt(Sql("INSERT INTO Prodotto (nome, riferimento, tipologia, prezzo, idIva, idMisura, CostoAcquisto) VALUES (@p0, @p1, 0, @p2, 1, 1, @p3); SELECT CAST(SCOPE_IDENTITY() AS int)",
                        nome, "R-" & nome, prezzo, costo))
    End Function

    ''' <summary>
    ''' Answers each dialog the screens open: message boxes (their text kept) with the given button,
    ''' the save dialog with the given file, any other window is handed to the action and closed.
    ''' </summary>
    Private Function Rispondi(Optional risposta As String = "YesClick", Optional file As String = Nothing, Optional altro As Action(Of Form) = Nothing) As Timer
        ' A Forms timer ticks on the UI thread, so it keeps running while a modal dialog's message
        ' loop blocks the test and can close that dialog; the caller disposes it through Using,
        ' which stops it.
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               Try
                                   ' Only modal forms are answered, and ToList takes a copy
                                   ' because closing a form changes Application.OpenForms during
                                   ' the loop.
                                   For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToList()
                                       Dim tipo As Type = f.GetType()
                                       Select Case tipo.Name
                                           ' The message box type and its members are not public,
                                           ' so its text and its button handler are reached by
                                           ' reflection; when the box has no method with the given
                                           ' name, as with a box with only OK, OkClick is used.
                                           Case "MessageBoxForm"
                                               messaggi.Add(CStr(tipo.GetProperty("UIAMessage", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                                               Dim m = tipo.GetMethod(risposta, BindingFlags.NonPublic Or BindingFlags.Instance)
                                               If m Is Nothing Then m = tipo.GetMethod("OkClick", BindingFlags.NonPublic Or BindingFlags.Instance)
                                               m.Invoke(f, {f, EventArgs.Empty})
                                           Case "DialogForm"
                                               ' The save dialog form keeps the dialog object in
                                               ' its owner field; typing the path into its file
                                               ' name box and clicking its save button completes it
                                               ' as a user would.
                                               Dim dlg = Campo(f, "owner")
                                               CType(Campo(dlg, "fileNameComboBox"), ComboBox).Text = file
                                               CType(Campo(dlg, "openSaveButton"), Button).PerformClick()
                                           Case Else
                                               ' The callback reads the window before it is closed,
                                               ' as the first test does with the history window.
                                               altro?.Invoke(f)
                                               f.Close()
                                       End Select
                                   Next
                               Catch ex As Exception
                                   ' An exception thrown here would not reach the test, so it is
                                   ' recorded instead and makes a later Assert.Empty(messaggi)
                                   ' fail.
                                   messaggi.Add(ex.ToString())
                               End Try
                           End Sub
        t.Start()
        Return t
    End Function

    ''' <summary>
    ''' GetField with NonPublic does not return private fields declared in a base class, so the loop
    ''' climbs BaseType until a type declares the field.
    ''' </summary>
    Private Shared Function Campo(o As Object, nome As String) As Object
        Dim t As Type = o.GetType()
        Do Until t.GetField(nome, BindingFlags.NonPublic Or BindingFlags.Instance) IsNot Nothing
            t = t.BaseType
        Loop
        Return t.GetField(nome, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(o)
    End Function

    Private Shared Function C(Of T As Control)(frm As Control, nome As String) As T
        ' Find with True searches nested containers too; First throws when no control has the
        ' name, and CType throws when the control is of another type.
        Return CType(frm.Controls.Find(nome, True).First(), T)
    End Function

    ''' <summary>Runs a Private event handler of the screen, as the control would.</summary>
    Private Shared Sub Evento(frm As Form, nome As String, e As EventArgs)
        ' The form is passed as sender, so handlers that read sender get the form, not the
        ' control.
        frm.GetType().GetMethod(nome, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, {frm, e})
    End Sub

    Private Shared Sub Movimento(frm As FrmMagazzino, idProdotto As Integer, nome As String, carico As Boolean, qta As String)
        ' cmdNuovo is clicked before the fields are set, and the quantity is given as text the way
        ' a user types it.
        C(Of Button)(frm, "cmdNuovo").PerformClick()
        C(Of RadioButton)(frm, If(carico, "rdCarico", "rdScarico")).Checked = True
        ' A zero id skips product selection, which the rejection test uses to save a movement with
        ' no product.
        If idProdotto > 0 Then frm.selectProdottoFromSearc(idProdotto, 0, nome)
        C(Of TextBox)(frm, "txtQtaMagazzino").Text = qta
        C(Of Button)(frm, "cmdSave").PerformClick()
    End Sub

    Private Shared Function Riga(grid As DataGridView, colonna As Integer, valore As String) As Integer
        ' Returns the index of the first row whose cell in that column reads the value; it throws
        ' when no row matches.
        Return grid.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(colonna).Value) = valore).Index
    End Function

    ''' <summary>
    ''' Runs the report with its default filters and maps "name attribute", trimmed, to the quantity
    ''' in column 3, so a product with no attribute gives the key "Tazza"; ToDictionary throws on
    ''' two rows with the same key.
    ''' </summary>
    Private Shared Function Giacenze() As Dictionary(Of String, Decimal)
        Using frm As New FrmRepMagazzino
            frm.Show()
            C(Of Button)(frm, "btn_cerca").PerformClick()
            Return C(Of DataGridView)(frm, "dgLista").Rows.Cast(Of DataGridViewRow).ToDictionary(
                Function(r) CStr(r.Cells(1).Value & " " & r.Cells(2).Value).Trim(), Function(r) CDec(r.Cells(3).Value))
        End Using
    End Function

    <Fact>
    Public Sub FrmMagazzino_CaricoScaricoModificaEliminaEStorico()
        Dim tazza = NuovoProdotto("Tazza", 4D, 10D)
        Dim piatto = NuovoProdotto("Piatto", 8.5D, 20D)
        Dim storico As String = Nothing
        ' The timer is created before the form so it is already ticking when the history window
        ' opens; its callback keeps the text of lblGiacenza.
        Using t = Rispondi(altro:=Sub(f) storico = C(Of Label)(f, "lblGiacenza").Text), frm As New FrmMagazzino
            frm.Show()
            Movimento(frm, tazza, "Tazza", True, "10")
            Movimento(frm, piatto, "Piatto", True, "6")
            Movimento(frm, tazza, "Tazza", False, "3")
            Dim grid = C(Of DataGridView)(frm, "dgLista")
            Assert.Equal(3, grid.Rows.Count)
            Assert.Equal("3 risultati", C(Of Label)(frm, "lblFiltro").Text)

            ' The piatto load goes from 6 to 4, the tazza unload is deleted.
            Evento(frm, "dgLista_CellClick", New DataGridViewCellEventArgs(2, Riga(grid, 2, "Piatto")))
            Assert.True(C(Of RadioButton)(frm, "rdCarico").Checked)
            ' The quantity comes back with two decimals and a comma, as the current culture
            ' formats it.
            Assert.Equal("6,00", C(Of TextBox)(frm, "txtQtaMagazzino").Text)
            C(Of TextBox)(frm, "txtQtaMagazzino").Text = "4"
            C(Of Button)(frm, "cmdSave").PerformClick()
            ' Column 3 holds the movement kind, so this selects the only unload.
            Evento(frm, "dgLista_CellClick", New DataGridViewCellEventArgs(2, Riga(grid, 3, "Scarico")))
            C(Of Button)(frm, "cmdDelete").PerformClick()
            Assert.Equal(2, grid.Rows.Count)

            ' A double click opens the history window, which the timer reads and closes.
            Evento(frm, "dgLista_CellDoubleClick", New DataGridViewCellEventArgs(2, Riga(grid, 2, "Piatto")))
        End Using
        ' The piatto was loaded with 6 and then edited to 4.
        Assert.Equal("Giacenza: 4", storico)
        ' A load takes the purchase cost as its price.
        Assert.Equal(4D, CDec(Sql("SELECT prezzoAcquisto FROM MovimentoMagazzino WHERE idProdotto = @p0", tazza)))
        ' Every change is logged for the shop: +6 then -2 for the piatto; +10, -3, +3 for the tazza.
        Assert.Equal(5, CInt(Sql("SELECT COUNT(*) FROM Log_MovimentiMagazzino")))
        Dim stock = Giacenze()
        ' The tazza was loaded with 10 and its unload of 3 deleted, so 10 remains.
        Assert.Equal(10D, stock("Tazza"))
        Assert.Equal(4D, stock("Piatto"))
    End Sub

    <Fact>
    Public Sub FrmMagazzino_SenzaProdottoRifiutato()
        Using t = Rispondi(), frm As New FrmMagazzino
            frm.Show()
            ' No product is selected, so the save is refused; the timer answers the warning with
            ' OK because the box has no Yes handler.
            Movimento(frm, 0, "", True, "5")
        End Using
        Assert.Contains(messaggi, Function(m) m.Contains("Selezionare Prodotto"))
        Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM MovimentoMagazzino")))
    End Sub

    <Fact>
    Public Sub FrmMagazzino_CercaOrdinaPagina_EBloccaIMovimentiDiUnDocumento()
        Dim tazza = NuovoProdotto("Tazza", 4D, 10D)
        ' Fifty-two loads dated 2 January to 22 February with quantity i; odd i are described as
        ' Piatto, so 26 of them match the search below.
        For i As Integer = 1 To 52
            Sql("INSERT INTO MovimentoMagazzino (idProdotto, data, qta, segno, Id_Product_Attribute, DesMovimento, id_shop) VALUES (@p0, @p1, @p2, 1, 0, @p3, 1)",
                tazza, New Date(2024, 1, 1).AddDays(i), i, If(i Mod 2 = 0, "Tazza", "Piatto"))
        Next
        Dim fornitore = Sql("INSERT INTO Fornitore (ragioneSociale, attivo) VALUES ('Ceramiche', 1); SELECT CAST(SCOPE_IDENTITY() AS int)")
        Dim fattura = Sql("INSERT INTO FatturaAcquisto (numero, Tipologia, idFornitore, id_shop) VALUES ('77', 4, @p0, 1); SELECT CAST(SCOPE_IDENTITY() AS int)", fornitore)
        ' Quantity 52 is the newest movement, so the one tied to the invoice sorts first.
        Sql("UPDATE MovimentoMagazzino SET idFatturaAcquisto = @p0 WHERE qta = 52", fattura)
        Using t = Rispondi(), frm As New FrmMagazzino
            frm.Show()
            Dim grid = C(Of DataGridView)(frm, "dgLista")
            ' With 50 rows per page, 52 movements make 2 pages and leave 2 rows on the second.
            Assert.Equal("2", C(Of Label)(frm, "lbl_totpage").Text)
            Assert.Equal(50, grid.Rows.Count)
            ' Newest first: the movement of the invoice heads the list, locked.
            Assert.Equal("Fattura di acquisto n. 77", grid.Rows(0).Cells(4).Value)
            Evento(frm, "dgLista_CellClick", New DataGridViewCellEventArgs(2, 0))
            Assert.False(C(Of Button)(frm, "cmdSave").Enabled)
            Assert.False(C(Of Button)(frm, "cmdDelete").Enabled)
            C(Of Button)(frm, "Btn_PageNext").PerformClick()
            Assert.Equal(2, grid.Rows.Count)

            ' Setting the text runs the search without a button, and the page goes back to 1.
            C(Of TextBox)(frm, "txtCerca").Text = "Piatto"
            Assert.Equal("26 risultati", C(Of Label)(frm, "lblFiltro").Text)
            Assert.Equal("1", C(Of Label)(frm, "lbl_npage").Text)
            ' The first header click sorts the quantity column up, giving the smallest odd
            ' quantity, 1; the second sorts it down, giving 51.
            Evento(frm, "dgLista_ColumnHeaderMouseClick", New DataGridViewCellMouseEventArgs(6, -1, 0, 0, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)))
            Assert.Equal("1,00", grid.Rows(0).Cells(6).Value.ToString())
            Evento(frm, "dgLista_ColumnHeaderMouseClick", New DataGridViewCellMouseEventArgs(6, -1, 0, 0, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)))
            Assert.Equal("51,00", grid.Rows(0).Cells(6).Value.ToString())
        End Using
        ' Nothing was recorded, so no dialog opened and no exception was caught.
        Assert.Empty(messaggi)
    End Sub

    <Fact>
    Public Sub FrmMovimenti_AggiungeModificaElimina()
        Using t = Rispondi(), frm As New FrmMovimenti
            frm.Show()
            Dim grid = C(Of DataGridView)(frm, "dgrLista")
            C(Of TextBox)(frm, "txtCodice").Text = "RES"
            C(Of TextBox)(frm, "txtCausale").Text = "Reso da cliente"
            C(Of RadioButton)(frm, "radUp").Checked = True
            C(Of CheckBox)(frm, "chkPredefinito").Checked = True
            ' RES is saved as the default for loads, which must clear the flag on the seeded CAR.
            C(Of Button)(frm, "cmdSaveIndirizzi").PerformClick()
            ' The new default for loads takes the place of the seeded one.
            Assert.Equal("Si", grid.Rows(Riga(grid, 3, "RES")).Cells(6).Value)
            Assert.Equal("No", grid.Rows(Riga(grid, 3, "CAR")).Cells(6).Value)

            C(Of TextBox)(frm, "txtCodice").Text = "CAR"
            ' CAR already exists, so this save is refused with a duplicate code message.
            C(Of RadioButton)(frm, "radDown").Checked = True
            C(Of Button)(frm, "cmdSaveIndirizzi").PerformClick()
            Assert.Contains(messaggi, Function(m) m.Contains("Codice già presente"))

            ' This handler gets the grid as sender; a click in column 2 loads the row for editing.
            frm.GetType().GetMethod("dgrLista_CellClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, {grid, New DataGridViewCellEventArgs(2, Riga(grid, 3, "RES"))})
            C(Of TextBox)(frm, "txtCausale").Text = "Reso"
            C(Of Button)(frm, "cmdSaveIndirizzi").PerformClick()
            Assert.Equal("Reso", grid.Rows(Riga(grid, 3, "RES")).Cells(4).Value)

            ' A click in column 1 removes the row, as the next assertion shows.
            frm.GetType().GetMethod("dgrLista_CellClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, {grid, New DataGridViewCellEventArgs(1, Riga(grid, 3, "RES"))})
            Assert.DoesNotContain(grid.Rows.Cast(Of DataGridViewRow), Function(r) CStr(r.Cells(3).Value) = "RES")
        End Using
        ' Checks the database through the data model, not only the grid.
        Using db As New GSDataModel
            Assert.False(db.TipoMovimento.Any(Function(x) x.codice = "RES"))
        End Using
    End Sub

    <Fact>
    Public Sub FrmRepMagazzino_GiacenzaDelNegozioPiuMovimentiDaInviare_Esporta()
        Dim maglia = NuovoProdotto("Maglia", 5D, 12D)
        Sql("INSERT INTO WPS_product_attribute (id_product, reference, wholesale_price, price, ecotax, quantity, weight, unit_price_impact, low_stock_alert, minimal_quantity) VALUES (@p0, 'MG-S', 0, 2, 0, 0, 0, 0, 0, 1)", maglia)
        ' Products and attributes were emptied in the constructor, so the maximum id is the row
        ' just inserted.
        Dim taglia = CInt(Sql("SELECT MAX(id_product_attribute) FROM WPS_product_attribute"))
        Sql("INSERT INTO WPS_attribute_lang (id_attribute, id_lang, WPS_id_attribute, WPS_id_lang, name) VALUES (1, 1, 1, 1, 'S')")
        ' Links the combination to the attribute named S, which the report shows as the second
        ' column.
        Sql("INSERT INTO WPS_product_attribute_combination (id_attribute, id_product_attribute, WPS_id_attribute, WPS_id_product_attribute) VALUES (1, @p0, 1, 1)", taglia)
        ' The shop had 7; a load of 5 and an unload of 2 are not sent yet.
        Sql("INSERT INTO WPS_stock_available (WPS_id_stock_available, id_product, id_product_attribute, id_shop, quantity) VALUES (1, @p0, @p1, 1, 7)", maglia, taglia)
        Sql("INSERT INTO Log_MovimentiMagazzino (DataMov, segno, id_product, id_product_attribute, id_shop, id_shop_group, quantity) VALUES (GETDATE(), 1, @p0, @p1, 1, 0, 5), (GETDATE(), 0, @p0, @p1, 1, 0, 2)", maglia, taglia)
        ' Two loads priced 4 and 6 average to 5, which the last expected column reads.
        Sql("INSERT INTO MovimentoMagazzino (idProdotto, data, qta, segno, Id_Product_Attribute, DesMovimento, id_shop, prezzoAcquisto) VALUES (@p0, GETDATE(), 5, 1, @p1, 'Maglia', 1, 4), (@p0, GETDATE(), 5, 1, @p1, 'Maglia', 1, 6)", maglia, taglia)
        Dim xlsx = Path.Combine(Path.GetTempPath(), "giacenze-test.xlsx")
        File.Delete(xlsx)
        Using t = Rispondi(file:=xlsx), frm As New FrmRepMagazzino
            frm.Show()
            C(Of TextBox)(frm, "txtCerca").Text = "MG-S"
            ' The reference MG-S is searched by the third search option.
            C(Of ComboBox)(frm, "cbo_CercaPer").SelectedIndex = 2
            C(Of Button)(frm, "btn_cerca").PerformClick()
            Dim riga = C(Of DataGridView)(frm, "dgLista").Rows.Cast(Of DataGridViewRow).Single()
            ' Columns 0 and 5 are left out; 7 + 5 - 2 gives 10, the price 12 plus the
            ' combination's 2 gives 14,00, and 10 at a cost of 5,00 gives 50,00.
            Assert.Equal({"Maglia", "S", "10", "MG-S", "Negozio online", "14,00", "17,08", "5,00", "6,10", "50,00", "10,00", "5,00"},
                         riga.Cells.Cast(Of DataGridViewCell).Where(Function(x) x.ColumnIndex <> 0 AndAlso x.ColumnIndex <> 5).Select(Function(x) CStr(x.Value)).ToArray())
            ' The timer types the xlsx path into the save dialog and answers the completion
            ' message.
            frm.GetType().GetMethod("CmdEsporta_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, {Nothing, EventArgs.Empty})
        End Using
        Assert.Contains("Export completato con successo!", messaggi)
        ' Row 1 holds the headers and row 2 the only product.
        Using pck As New ExcelPackage(New FileInfo(xlsx))
            Dim ws = pck.Workbook.Worksheets.First()
            Assert.Equal("Quantità", ws.Cells(1, 3).Text)
            Assert.Equal("Maglia", ws.Cells(2, 1).Text)
            Assert.Equal(10, Convert.ToInt32(ws.Cells(2, 3).Value))
        End Using
    End Sub

    <Fact>
    Public Sub StampaGiacenze_GiacenzaAllaData()
        Dim tazza = NuovoProdotto("Tazza", 4D, 10D)
        ' A load of 10 on 1 March and an unload of 4 on 5 March; at 1 March 23:59:59 only the load
        ' counts.
        Sql("INSERT INTO MovimentoMagazzino (idProdotto, data, qta, segno, Id_Product_Attribute, DesMovimento, id_shop) VALUES (@p0, '2024-03-01', 10, 1, 0, 'Tazza', 1), (@p0, '2024-03-05', 4, 0, 0, 'Tazza', 1)", tazza)
        ' The folder ends with a separator because the file name is appended to it directly.
        ClsCurrent.CurrentPathFilePdf = Path.Combine(Path.GetTempPath(), "giacenze-test") & Path.DirectorySeparatorChar
        Dim pdf = ClsCurrent.CurrentPathFilePdf & "giacenza_01-03-2024.pdf"
        File.Delete(pdf)
        Try
            Call New StampaGiacenze().StampaDocumento(New Date(2024, 3, 1, 23, 59, 59))
        Catch ex As System.ComponentModel.Win32Exception
            ' No PDF viewer on this machine: the file is written before it is opened.
        End Try
        ' FileInfo.Length throws if the file was never written.
        Assert.True(New FileInfo(pdf).Length > 0)
    End Sub

End Class
