Imports System.Data.SqlClient
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports GestionaleSempliceDataModels
Imports Newtonsoft.Json.Linq

''' <summary>
''' The shop's jobs on a company database of their own and a shop of their own (the stand-in of
''' stubs/Shop on a free port with a fresh copy of its data set): the orders list's import, catalogue
''' sync and stop, an online order's state saved in Fattura, the stock sync of FrmSincroMaga.
''' </summary>
Public Class NegozioTests
    Implements IDisposable

    Private Const Db As String = "GSPTestSincro"
    Private ReadOnly negozio As Process
    ''' <summary>
    ''' Path of the temporary JSON copy the shop script is started on; OrdineNelNegozio reads it
    ''' back to see what the program sent to the shop.
    ''' </summary>
    Private ReadOnly dati As String
    ''' <summary>
    ''' Texts of the message boxes the timer closes; each test asserts this is empty to show that no
    ''' dialog came up during its steps.
    ''' </summary>
    Private ReadOnly messaggi As New List(Of String)
    ''' <summary>
    ''' WinForms timer, so a tick runs only while the UI thread pumps messages, for example inside
    ''' the modal loop of a message box the form under test has opened; without it such a box would
    ''' block the test forever.
    ''' </summary>
    Private ReadOnly chiudi As New Timer With {.Interval = 200}

    Public Sub New()
        ' The name must be set before CurrentSession.DbConnection is read on the next lines, since
        ' PreparaDatabase receives the connection built from it.
        CurrentSession.CurrentDBName = Db
        ' Removing the data file makes PreparaDatabase build the company database from the
        ' scripts; File.Delete does nothing when the file is absent. xUnit builds a new instance
        ' per test, so each test starts on a fresh database and a fresh shop.
        File.Delete(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Database", Db & ".mdf"))
        GSPrestaShop.Program.PreparaDatabase(Db, CurrentSession.DbConnection)
        GSBLL.AutoMapperInitialize.Initialize()
        Dim radice As String = AppDomain.CurrentDomain.BaseDirectory
        ' Walks up from the output folder to the first ancestor holding stubs/Shop; that folder
        ' has to exist above the build output.
        Do Until Directory.Exists(Path.Combine(radice, "stubs", "Shop"))
            radice = Path.GetDirectoryName(radice.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        ' This local shadows the field of the same name; it is copied into Me.dati further down.
        Dim dati As String = Path.Combine(Path.GetTempPath(), Db & ".json")
        ' Overwrites any copy left by an earlier test, so every test starts from the same data set
        ' while the script changes only the copy.
        File.Copy(Path.Combine(radice, "stubs", "Shop", "negozio.json"), dati, True)
        ' Binding to port 0 lets the OS pick a free port; the listener is stopped again at once so
        ' the script can bind that port itself.
        Dim libera As New TcpListener(IPAddress.Loopback, 0)
        libera.Start()
        Dim porta As Integer = CType(libera.LocalEndpoint, IPEndPoint).Port
        libera.Stop()
        ' Both paths go in double quotes so they survive spaces; UseShellExecute False starts the
        ' interpreter directly.
        negozio = Process.Start(New ProcessStartInfo("python3", $"""{Path.Combine(radice, "stubs", "Shop", "shop.py")}"" {porta} ""{dati}""") With {.UseShellExecute = False})
        ' Polls up to 50 times, 100 ms apart (about five seconds), until the script accepts a TCP
        ' connection; if it never does, the constructor goes on and the tests fail at their first
        ' shop call.
        For i As Integer = 1 To 50
            Try
                Using New TcpClient("127.0.0.1", porta)
                End Using
                Exit For
            Catch ex As SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
        ' Points the program's shop connection at the local script on the chosen port; every
        ' import and sync the tests trigger reads this setting.
        Call New Setting("CONNWEBOPP", $"urlsite=http://127.0.0.1:{porta};rundal=chiave-negozio-locale").save()
        Me.dati = dati
        ' Each tick finds the open message boxes by type name, keeps the text of their non-public
        ' UIAMessage property and closes them. ToList takes a snapshot because Close changes
        ' Application.OpenForms.
        AddHandler chiudi.Tick, Sub()
                                    For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.GetType().Name = "MessageBoxForm").ToList()
                                        messaggi.Add(CStr(f.GetType().GetProperty("UIAMessage", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                                        f.Close()
                                    Next
                                End Sub
        chiudi.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The timer stops before the shop is killed; WaitForExit makes sure the process has gone
        ' before the next test starts its own.
        chiudi.Stop()
        negozio.Kill()
        negozio.WaitForExit()
    End Sub

    Private Shared Function Sql(testo As String, ParamArray valori() As Object) As Object
        Using cn As New SqlConnection(CurrentSession.DbConnection), cmd As New SqlCommand(testo, cn)
            For i As Integer = 0 To valori.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, valori(i))
            Next
            cn.Open()
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>A stock movement the program logs for the shop: local ids of product and combination.</summary>
    Private Shared Sub Movimento(webProdotto As Integer, webCombinazione As Integer, quantita As Integer, segno As Byte)
        ' The shop ids are turned into local ids through Prodotto.WPS_id_product and
        ' WPS_product_attribute. A combination id of 0, or one that is not known, becomes 0
        ' through ISNULL. If no product carries the shop id, the SELECT returns no row and nothing
        ' is logged.
        Sql("INSERT INTO Log_MovimentiMagazzino (DataMov, segno, id_product, id_product_attribute, id_shop, id_shop_group, quantity) " &
            "SELECT GETDATE(), @p0, p.idProdotto, ISNULL((SELECT id_product_attribute FROM WPS_product_attribute WHERE WPS_id_product_attribute = @p1), 0), 1, 0, @p2 " &
            "FROM Prodotto p WHERE p.WPS_id_product = @p3", segno, webCombinazione, quantita, webProdotto)
    End Sub

    ''' <summary>The shop's stock of a product or combination as the last stock sync brought it.</summary>
    Private Shared Function Giacenza(webProdotto As Integer, webCombinazione As Integer) As Integer
        ' The LEFT JOIN lets a base product's row, whose combination has no WPS_product_attribute
        ' row, match a shop combination of 0. With no row at all, ExecuteScalar gives Nothing and
        ' CInt turns it into 0.
        Return CInt(Sql("SELECT s.quantity FROM WPS_stock_available s JOIN Prodotto p ON p.idProdotto = s.id_product " &
                        "LEFT JOIN WPS_product_attribute a ON a.id_product_attribute = s.id_product_attribute " &
                        "WHERE p.WPS_id_product = @p0 AND ISNULL(a.WPS_id_product_attribute, 0) = @p1", webProdotto, webCombinazione))
    End Function

    Private Shared Function Controllo(Of T As Control)(frm As Form, nome As String) As T
        ' Find searches nested containers as well; Single throws if the name is missing or appears
        ' twice.
        Return CType(frm.Controls.Find(nome, True).Single(), T)
    End Function

    ''' <summary>The shop's order as it stands there now.</summary>
    Private Function OrdineNelNegozio(id As Integer) As JToken
        ' The file is read again on each call, so the result shows the script's latest write;
        ' Single throws if the shop has no order with that id.
        Return JObject.Parse(File.ReadAllText(dati))("ordini").Single(Function(o) CInt(o("id_order")) = id)
    End Function

    <Fact>
    Public Sub ImportaOrdini_LElencoOrdiniMostraGliOrdiniDelNegozioEGliEsiti()
        Using frm As New FrmEleOrdini
            frm.Show()
            ' The start date goes back far enough that the import reads every order in the data
            ' set.
            Controllo(Of DateTimePicker)(frm, "dtpDal").Value = New Date(2024, 1, 1)
            Controllo(Of Button)(frm, "cmdImporta").PerformClick()

            Dim righe = Controllo(Of DataGridView)(frm, "dgLista").Rows.Cast(Of DataGridViewRow)
            ' Column 4 holds the order reference; the expected order shows the newest order first.
            Assert.Equal({"103/WEB-IT", "102/WEB-IT", "101/WEB-IT"}, righe.Select(Function(r) CStr(r.Cells(4).Value)))
            Assert.Equal("Verdi Anna", CStr(righe.First.Cells(6).Value))
            ' Keyed on the order id in column 1, with the outcome text from column 3; ToDictionary
            ' would throw on a repeated id, so each order is logged once.
            Dim esiti = Controllo(Of DataGridView)(frm, "dgStorico").Rows.Cast(Of DataGridViewRow).ToDictionary(Function(r) CStr(r.Cells(1).Value), Function(r) CStr(r.Cells(3).Value))
            Assert.Equal("Ordine importato con successo.", esiti("101"))
            ' Order 104 is not imported; it is logged with the error text for its missing billing
            ' city.
            Assert.Equal("Comune di fatturazione mancante", esiti("104"))
        End Using
        Assert.Empty(messaggi)
        ' Four history rows: the three imported orders plus the refused one.
        Assert.Equal(4, CInt(Sql("SELECT COUNT(*) FROM Dat_StoricoImport")))
    End Sub

    <Fact>
    Public Sub SincronizzaCatalogo_DallElencoOrdiniPortaIProdottiEStopLaFerma()
        Using frm As New FrmEleOrdini
            frm.Show()
            Dim stato = Controllo(Of Label)(frm, "lbl_import")
            Dim fermo = Controllo(Of Button)(frm, "cmdStop")
            ' Stop, pressed as the languages are read: the sync ends before the products.
            Dim premi As EventHandler = Sub() If stato.Text = "Aggiornamento lingue..." Then fermo.PerformClick()
            ' The handler fires on every status change; it clicks Stop only when the language step
            ' is reported.
            AddHandler stato.TextChanged, premi
            ' The assertion right after relies on the click returning only once the sync has
            ' stopped.
            Controllo(Of Button)(frm, "cmdSincronizza").PerformClick()
            ' Stopped during the languages, so no product has been linked to a shop id yet.
            Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM Prodotto WHERE WPS_id_product IS NOT NULL")))

            ' Removed so that the second run is not stopped as well.
            RemoveHandler stato.TextChanged, premi
            Controllo(Of CheckBox)(frm, "chkSoloNuovi").Checked = True
            Controllo(Of Button)(frm, "cmdSincronizza").PerformClick()
            Assert.Equal("Aggiornamento completato.", stato.Text)
        End Using
        Assert.Empty(messaggi)
        ' With the second run complete, four products have been brought from the shop.
        Assert.Equal(4, CInt(Sql("SELECT COUNT(*) FROM Prodotto WHERE WPS_id_product IS NOT NULL")))
        ' The product with shop id 2 gets its name in WPS_product_lang, not only in Prodotto.
        Assert.Equal("Felpa con cappuccio", CStr(Sql("SELECT l.name FROM WPS_product_lang l JOIN Prodotto p ON p.idProdotto = l.id_product WHERE p.WPS_id_product = 2")))
    End Sub

    <Fact>
    Public Sub Fattura_LoStatoDiUnOrdineOnlineSalvatoArrivaAlNegozio()
        ' Imports the shop's orders from 2024-01-01, so order 101 exists locally before the form
        ' opens it.
        LoadAssembly.LoadAssemblyImportPrestaShop().Import("", New Date(2024, 1, 1))
        Dim id As Integer = CInt(Sql("SELECT idOrdine FROM Ordine WHERE WPS_IdOrdine = 101"))
        ' Quantity 3 and net 60 are set locally so the test can check that saving the form sends
        ' the order lines back to the shop, not only its state.
        Sql("UPDATE ProdottoOrdine SET qta = 3, Imponibile = 60 WHERE idOrdine = @p0 AND nome = 'T-shirt cotone'", id)
        Dim frm As New Fattura With {.tipologia = 7, .idOrdine = id}
        frm.Show()
        ' 4S is a Short, matching the type of the combo's values; a boxed Integer would not equal
        ' the item's value.
        Controllo(Of ComboBox)(frm, "CboStatoOrdine").SelectedValue = 4S
        Controllo(Of Button)(frm, "cmdSave").PerformClick()

        ' A successful save closes the form.
        Assert.True(frm.IsDisposed)
        Assert.Empty(messaggi)
        Assert.Equal(4, CInt(OrdineNelNegozio(101)("current_state")))
        ' The shop records the change in the order's history as well as in its current state.
        Assert.Equal(4, CInt(OrdineNelNegozio(101)("storia").Last()("id_order_state")))
        Assert.Equal(3, CInt(OrdineNelNegozio(101)("dettagli").Single()("product_quantity")))
        ' Order 103 was not saved, so its state in the shop is still 2.
        Assert.Equal(2, CInt(OrdineNelNegozio(103)("current_state")))
    End Sub

    <Fact>
    Public Sub Fattura_UnaRigaImportataConScontoPercentualeRiapertaTieneIlSuoImponibile()
        LoadAssembly.LoadAssemblyImportPrestaShop().Import("", New Date(2024, 1, 1))
        Dim id As Integer = CInt(Sql("SELECT idOrdine FROM Ordine WHERE WPS_IdOrdine = 103"))
        Using frm As New Fattura With {.tipologia = 7, .idOrdine = id}
            frm.Show()
            ' 3 x 8,00 at 10% off: opened in its row (column 5) and saved again, the net stays 21,60.
            Dim griglia = Controllo(Of DataGridView)(frm, "dgrProdotti")
            ' The grid's click handler is private; it is invoked with the grid as sender on column
            ' 5, row 0, which opens that row in the detail fields.
            frm.GetType().GetMethod("dgrIndirizzi_CellClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, {griglia, New DataGridViewCellEventArgs(5, 0)})
            Controllo(Of Button)(frm, "cmdSaveProdotti").PerformClick()
            ' 3 × 8,00 = 24,00, less 10% = 21,60 in column 11; the edit and save of the row must
            ' not compute the discount again.
            Assert.Equal(21.6D, Utility.tryparseDecimal(griglia.Rows(0).Cells(11).Value, 0))
        End Using
        Assert.Empty(messaggi)
    End Sub

    <Fact>
    Public Sub SincronizzaOra_SpedisceIMovimentiInSospesoEAggiornaLaGiacenzaDelNegozio()
        ' The catalogue and stock are brought in first, so that Movimento can find local ids for
        ' the shop's products.
        LoadAssembly.LoadAssemblyImportPrestaShop().Sincronizza(False)
        ' Segno 0 is listed as Scarico and segno 1 as Carico (row asserts below); quantities 2 and
        ' 4.
        Movimento(1, 0, 2, 0)
        Movimento(2, 2, 4, 1)
        Using frm As New FrmSincroMaga
            frm.Show()
            Dim griglia = Controllo(Of DataGridView)(frm, "dgLista")
            Assert.Equal(2, griglia.Rows.Count)
            ' Columns 1 to 5: shop, product, combination (empty for a base product), kind of
            ' movement, quantity.
            Assert.Equal({"Negozio online", "T-shirt cotone", "", "Scarico", "2"}, Enumerable.Range(1, 5).Select(Function(i) CStr(griglia.Rows(0).Cells(i).Value)))
            Assert.Equal({"Felpa con cappuccio", "M", "Carico"}, Enumerable.Range(2, 3).Select(Function(i) CStr(griglia.Rows(1).Cells(i).Value)))

            ' The button name is used as the form spells it.
            Controllo(Of Button)(frm, "btnsincornizza").PerformClick()

            Assert.Empty(messaggi)
            ' Movements the shop has taken leave the pending list.
            Assert.Equal(0, griglia.Rows.Count)
        End Using
        ' The pending log is emptied once the shop has accepted the movements.
        Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM Log_MovimentiMagazzino")))
        ' The shop took the movements (a combination's also on its product) and the stock came back from it.
        Assert.Equal(13, Giacenza(1, 0))
        Assert.Equal(9, Giacenza(2, 2))
        ' The base product of shop product 2 also moves with its combination, so both of its
        ' figures change.
        Assert.Equal(12, Giacenza(2, 0))
    End Sub

    <Fact>
    Public Sub SincronizzaOra_ConLaSincronizzazioneAutomaticaInCorsoRileggeIMovimentiInSospeso()
        LoadAssembly.LoadAssemblyImportPrestaShop().Sincronizza(False)
        ' Interval 10 and the activation flag are saved before the form opens, so the form starts
        ' its automatic run on load.
        Call New Setting("INTSINCROMAGA", "10").save()
        Call New Setting("ATTIVASINCROMAGA", "True").save()
        Movimento(1, 0, 1, 0)
        Dim fili As New List(Of Integer)
        Using frm As New FrmSincroMaga
            ' The state the plug-in reports is shown from the screen's own thread.
            AddHandler Controllo(Of Label)(frm, "lbl_import").TextChanged, Sub() fili.Add(Threading.Thread.CurrentThread.ManagedThreadId)
            frm.Show()
            ' The first automatic run goes at once and ends giving back the controls; then the worker
            ' waits its ten minutes.
            Dim auto = Controllo(Of CheckBox)(frm, "chk_ImportAuto")
            ' The wait is capped at three minutes, so a run that never ends cannot hang the test.
            Dim fine As Date = Date.Now.AddSeconds(180)
            ' Done when the log is empty and the checkbox is enabled again. DoEvents pumps
            ' messages so that the worker's updates posted to the UI thread, and the message-box
            ' timer, can run.
            Do Until (CInt(Sql("SELECT COUNT(*) FROM Log_MovimentiMagazzino")) = 0 AndAlso auto.Enabled) OrElse Date.Now > fine
                Application.DoEvents()
                Threading.Thread.Sleep(100)
            Loop
            ' A short pause lets the worker reach its ten-minute wait before the new movement is
            ' logged.
            Threading.Thread.Sleep(500)
            ' Logged after the automatic run, so only the manual click can send it while the
            ' worker waits.
            Movimento(3, 0, 5, 0)

            Controllo(Of Button)(frm, "btnsincornizza").PerformClick()

            ' Unchecked before the form is disposed, so the automatic sync is turned off first.
            auto.Checked = False
        End Using
        Assert.Empty(messaggi)
        ' Every status change ran on the test's own thread, which is the UI thread of the form.
        Assert.All(fili, Sub(id) Assert.Equal(Threading.Thread.CurrentThread.ManagedThreadId, id))
        Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM Log_MovimentiMagazzino")))
        Assert.Equal(14, Giacenza(1, 0))
        Assert.Equal(15, Giacenza(3, 0))
    End Sub

    <Fact>
    Public Sub SincronizzazioneAutomatica_TolteERimessaMentreAttende_RiprendeAlGiroDopo()
        LoadAssembly.LoadAssemblyImportPrestaShop().Sincronizza(False)
        ' A one-minute interval keeps the test within its waits: 60 s for the first run, 100 s for
        ' the next.
        Call New Setting("INTSINCROMAGA", "1").save()
        Call New Setting("ATTIVASINCROMAGA", "True").save()
        Movimento(1, 0, 1, 0)
        Using frm As New FrmSincroMaga
            frm.Show()
            Dim auto = Controllo(Of CheckBox)(frm, "chk_ImportAuto")
            Dim fine As Date = Date.Now.AddSeconds(60)
            ' Same wait as in the test above: log empty and controls given back, or the deadline.
            Do Until (CInt(Sql("SELECT COUNT(*) FROM Log_MovimentiMagazzino")) = 0 AndAlso auto.Enabled) OrElse Date.Now > fine
                Application.DoEvents()
                Threading.Thread.Sleep(100)
            Loop
            ' Taken off and put back while the worker waits its minute: the next round still goes.
            auto.Checked = False
            auto.Checked = True
            ' Logged after the toggle, so only a round that runs after the re-check can send it.
            Movimento(3, 0, 5, 0)
            fine = Date.Now.AddSeconds(100)
            ' 100 seconds covers the one-minute interval with margin; the loop ends as soon as the
            ' log is empty.
            Do Until CInt(Sql("SELECT COUNT(*) FROM Log_MovimentiMagazzino")) = 0 OrElse Date.Now > fine
                Application.DoEvents()
                Threading.Thread.Sleep(100)
            Loop
            auto.Checked = False
        End Using
        Assert.Empty(messaggi)
        ' The movement made after the toggle has been sent, so the round after the toggle did run.
        Assert.Equal(0, CInt(Sql("SELECT COUNT(*) FROM Log_MovimentiMagazzino")))
    End Sub

End Class
