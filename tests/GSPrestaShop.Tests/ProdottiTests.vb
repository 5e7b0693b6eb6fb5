Imports System.IO
Imports System.Reflection
Imports GestionaleSempliceDataModels

''' <summary>The company database of the product tests, made anew from the scripts once.</summary>
Public Class ProdottiDatabase
    ''' <summary>
    ''' One database is shared by every test in the class, so tests tell their data apart by
    ''' distinct names and references and filter on them.
    ''' </summary>
    Public Const Nome As String = "GSPTestProdotti"

    ''' <summary>
    ''' xUnit builds the class fixture once, before the first test of ProdottiTests.
    ''' </summary>
    Public Sub New()
        ' As the program's start does: Main's welcome screen reads through the BLL's maps.
        GSBLL.AutoMapperInitialize.Initialize()
        ' The data file is deleted before the name is set and the database prepared, so
        ' PreparaDatabase builds it anew from the scripts.
        File.Delete(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Database", Nome & ".mdf"))
        CurrentSession.CurrentDBName = Nome
        GSPrestaShop.Program.PreparaDatabase(Nome, CurrentSession.DbConnection)
    End Sub
End Class

''' <summary>
''' The product jobs: the card (new from Main's Nuovo, edit from the list), the list's search,
''' paging, sort and export rows, the search that hands a product to its caller, the stock
''' history and the product read by ClsProdotto.
''' </summary>
Public Class ProdottiTests
    Implements IClassFixture(Of ProdottiDatabase)

    ''' <summary>
    ''' Runs before each test: other classes set the same static database name, so it is set back
    ''' here. The parameter makes xUnit create the fixture first.
    ''' </summary>
    Public Sub New(db As ProdottiDatabase)
        CurrentSession.CurrentDBName = ProdottiDatabase.Nome
    End Sub

    ''' <summary>A product as the shop import leaves it: the row and its name in language 1, shop 1.</summary>
    Private Shared Function NuovoProdotto(nome As String, rif As String, prezzo As Decimal, Optional tipologia As Byte = 0) As Long
        ' Saved twice because the language row needs p.idProdotto, which the first SaveChanges
        ' assigns. The EAN is "80" plus the reference, the cost is half the price, and the VAT is
        ' the default rate; First throws if no rate is the default.
        Using db As New GSDataModel
            Dim p As New Prodotto With {.nome = nome, .riferimento = rif, .ean = "80" & rif, .prezzo = prezzo, .CostoAcquisto = prezzo / 2, .tipologia = tipologia, .idIva = db.Iva.First(Function(i) i.predefinito).idIva}
            db.Prodotto.Add(p)
            db.SaveChanges()
            db.WPS_product_lang.Add(New WPS_product_lang With {.id_product = p.idProdotto, .id_lang = 1, .id_shop = 1, .name = nome})
            db.SaveChanges()
            Return p.idProdotto
        End Using
    End Function

    ''' <summary>
    ''' Find searches nested containers; Single throws if the name is missing or duplicated.
    ''' </summary>
    Private Shared Function Controllo(Of T As Control)(frm As Form, nome As String) As T
        Return CType(frm.Controls.Find(nome, True).Single(), T)
    End Function

    ''' <summary>
    ''' Reaches public and non-public instance methods; GetMethod by name alone throws if the method
    ''' is overloaded.
    ''' </summary>
    Private Shared Sub Chiama(oggetto As Object, metodo As String, ParamArray argomenti() As Object)
        oggetto.GetType().GetMethod(metodo, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(oggetto, argomenti)
    End Sub

    ''' <summary>Runs the action on each open form of that type while a modal loop waits.</summary>
    Private Shared Function AlComparire(nomeTipo As String, azione As Action(Of Form)) As Timer
        ' A 200 ms WinForms timer ticks while a modal dialog pumps messages, so the action can
        ' fill and close a form that ShowDialog is waiting on. The caller disposes the timer to
        ' stop it.
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               ' A snapshot, because the action may close forms and change
                               ' Application.OpenForms while the loop runs.
                               For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.GetType().Name = nomeTipo).ToList()
                                   azione(f)
                               Next
                           End Sub
        t.Start()
        Return t
    End Function

    ''' <summary>
    ''' The filter is a raw SQL fragment with aliases such as p and WPL; the order is
    ''' "column|direction". Combinations 1 adds combination rows, and stock flag 1 keeps only
    ''' products that move stock (a tipologia 1 product drops out). A page size of 0 returns every
    ''' row.
    ''' </summary>
    Private Shared Function Lista(filtro As String, Optional pagina As Integer = 1, Optional righe As Integer = 50, Optional ordine As String = "Nome|ASC", Optional combinazioni As Short = 0, Optional magazzino As Short = -1) As DataTable
        Return New GSBLL.Prodotti.BLLProdotti().getLista(New GSModel.Prodotti.DTOListaProdottiFiltri With {
            .IdLingua = 1, .IdShop = 1, .NPagina = pagina, .SizePagina = righe, .OrderBY = ordine, .FiltroStringa = filtro,
            .AddCombinazioni = combinazioni, .FlgMovMagazzino = magazzino}).Tables(0)
    End Function

    <Fact>
    Public Sub NuovoProdottoDaMain_SenzaNomeAvvisaPoiSalvaNomeInLingua()
        Dim avvisi As Integer = 0
        ' The timer counts and closes each message box, so the save that is refused does not block
        ' on its warning.
        Using main As New Main, messaggi = AlComparire("MessageBoxForm", Sub(f)
                                                                               avvisi += 1
                                                                               f.Close()
                                                                           End Sub)
            main.Show()
            ' The item stays hidden until an activation; the test calls its handler.
            Chiama(main, "ProdottoToolStripMenuItem_Click", Nothing, EventArgs.Empty)
            ' The menu handler opens exactly one product card as an MDI child.
            Dim card As FrmProdotti = main.MdiChildren.OfType(Of FrmProdotti).Single()
            ' Saving with no name shows one warning and keeps the card open.
            Controllo(Of Button)(card, "cmdSalva").PerformClick()
            Assert.Equal(1, avvisi)
            Assert.False(card.IsDisposed)

            Controllo(Of TextBox)(card, "txtNome").Text = "Card nuova"
            ' The price is typed with a comma as the decimal separator and read back as 10.5.
            Controllo(Of TextBox)(card, "txtPrezzo").Text = "10,5"
            Controllo(Of Button)(card, "cmdSalva").PerformClick()
            Assert.True(card.IsDisposed)
        End Using
        Using db As New GSDataModel
            Dim p = db.Prodotto.Single(Function(x) x.nome = "Card nuova")
            Assert.Equal(10.5D, p.prezzo.Value)
            ' With no VAT chosen on the card, the product gets the default rate.
            Assert.True(p.Iva.predefinito)
            ' The name is stored for language 1 and shop 1 as well.
            Assert.Equal("Card nuova", db.WPS_product_lang.Single(Function(l) l.id_product = p.idProdotto AndAlso l.id_lang = 1 AndAlso l.id_shop = 1).name)
        End Using
    End Sub

    <Fact>
    Public Sub FrmEleProdotti_CercaPerRiferimentoEApreLaCardDaModificare()
        Dim id = NuovoProdotto("Lampada da tavolo", "LAMP-9", 30)
        Using frm As New FrmEleProdotti
            frm.Show()
            Controllo(Of ComboBox)(frm, "cbo_CercaPer").SelectedIndex = 1
            Controllo(Of ComboBox)(frm, "cbo_Cercatipo").SelectedIndex = 1
            Controllo(Of TextBox)(frm, "txtCerca").Text = "LAMP"
            Controllo(Of Button)(frm, "btn_cerca").PerformClick()
            ' The list shows its results in a DGGridView inside this grid control, which is where
            ' the rows are counted.
            Dim grid = Controllo(Of ZalmeLia.ZalmeLia)(frm, "GsGrid")
            Assert.Equal(1, grid.DGGridView.Rows.Count)

            Dim letto As String = Nothing
            ' The double-click opens the card modally; the timer reads its name before changing
            ' the price and name, then saves, which closes the card and ends the modal wait.
            Using modifica = AlComparire("FrmProdotti", Sub(f)
                                                             letto = Controllo(Of TextBox)(f, "txtNome").Text
                                                             Controllo(Of TextBox)(f, "txtPrezzo").Text = "32"
                                                             Controllo(Of TextBox)(f, "txtNome").Text = "Lampada da comodino"
                                                             Controllo(Of Button)(f, "cmdSalva").PerformClick()
                                                         End Sub)
                ' Calls the list's private handler as a double-click on the first result.
                Chiama(frm, "dgLista_CellDoubleClick", grid, New ZalmeLia.ZalmeLiaArgs With {.RowIndex = 0})
            End Using
            ' The card opened with the product's stored name, before the timer changed it.
            Assert.Equal("Lampada da tavolo", letto)
        End Using
        ' Read back through the BLL list, so the edit is checked as the list will show it.
        Assert.Equal(32D, CDec(Lista(" p.idProdotto = " & id).Rows(0)("prezzo")))
        Assert.Equal("Lampada da comodino", Lista(" p.idProdotto = " & id).Rows(0)("Nome"))
    End Sub

    <Fact>
    Public Sub ListaProdotti_PaginaOrdinaEdEsportaTutto()
        ' Three products at 5, 15 and 25, which the shared name prefix isolates.
        For Each prezzo In {5D, 15D, 25D}
            NuovoProdotto("Pagina " & prezzo, "PAG" & prezzo, prezzo)
        Next
        Dim filtro = " WPL.name LIKE 'Pagina%' "
        ' Two rows per page, by price descending: page 1 holds 25 and 15, and page 2 holds only 5.
        Dim seconda = Lista(filtro, pagina:=2, righe:=2, ordine:="prezzo|DESC")
        Assert.Equal(1, seconda.Rows.Count)
        ' intTotalHits counts every match (3), not only the rows of the page.
        Assert.Equal(3, CInt(seconda.Rows(0)("intTotalHits")))
        Assert.Equal(5D, CDec(seconda.Rows(0)("prezzo")))
        ' The gross price adds the default VAT: 5 × 1,22 = 6,10.
        Assert.Equal(6.1D, CDec(seconda.Rows(0)("prezzoii")))
        ' Size 0 is the export: every row.
        Assert.Equal(3, Lista(filtro, righe:=0).Rows.Count)
        ' A filter with no match gives an empty table rather than an error.
        Assert.Equal(0, Lista(" p.ean = '+++' ").Rows.Count)
    End Sub

    <Fact>
    Public Sub ListaProdotti_CombinazioniESoloProdottiDiMagazzino()
        Dim id = NuovoProdotto("Scarpa corsa", "SCA-1", 50)
        NuovoProdotto("Scarpa montaggio", "SCA-2", 5, tipologia:=1)
        Using db As New GSDataModel
            ' Two attribute names are inserted by raw SQL with fixed ids 901 and 902 in language
            ' 1; each combination below links to both.
            db.Database.ExecuteSqlCommand("INSERT INTO WPS_attribute_lang (id_attribute, id_lang, WPS_id_attribute, WPS_id_lang, name) VALUES (901, 1, 0, 0, 'Nero'), (902, 1, 0, 0, '42')")
            ' Combinations with a price change of 0 and 4 on a base price of 50.
            For Each prezzo In {0D, 4D}
                Dim a As New WPS_product_attribute With {.id_product = id, .reference = "SCA-1-" & prezzo, .price = prezzo, .minimal_quantity = 1}
                db.WPS_product_attribute.Add(a)
                ' Saved one at a time so a.id_product_attribute exists before the raw insert uses
                ' it.
                db.SaveChanges()
                db.Database.ExecuteSqlCommand("INSERT INTO WPS_product_attribute_combination (id_attribute, id_product_attribute, WPS_id_attribute, WPS_id_product_attribute) VALUES (901, @p0, 0, 0), (902, @p0, 0, 0)", a.id_product_attribute)
            Next
        End Using
        ' The tipologia 1 product drops out under the stock filter, leaving the two combinations
        ' of the first product, priced 50 and 50 + 4 = 54 in ascending order.
        Dim righe = Lista(" WPL.name LIKE 'Scarpa%' ", ordine:="prezzo|ASC", combinazioni:=1, magazzino:=1)
        Assert.Equal(2, righe.Rows.Count)
        ' The combination's label joins its attribute names with " - ".
        Assert.Equal("Nero - 42", righe.Rows(0)("Combinazione"))
        Assert.Equal(54D, CDec(righe.Rows(1)("prezzo")))
        Assert.Equal("SCA-1-4", righe.Rows(1)("riferimento"))
        ' Without combinations and the stock filter, both products are listed once.
        Assert.Equal(2, Lista(" WPL.name LIKE 'Scarpa%' ").Rows.Count)
    End Sub

    ''' <summary>A caller of the search, as the documents and the stock screen are.</summary>
    Public Class Chiamante
        Inherits Form
        Public Scelto As String
        ''' <summary>
        ''' The search form calls a method of this name on its caller; the name is kept as spelled,
        ''' and the result is packed as id|combination|description for the assertion.
        ''' </summary>
        Public Sub selectProdottoFromSearc(idProdotto As Integer, IdAttributo As Integer, Desprodotto As String)
            Scelto = idProdotto & "|" & IdAttributo & "|" & Desprodotto
        End Sub
    End Class

    <Fact>
    Public Sub FrmCercaProdotti_PassaIlProdottoAlChiamante()
        Dim id = NuovoProdotto("Borraccia termica", "BOR-1", 12)
        ' The search takes its caller and two numeric arguments, both 1 here, which are passed
        ' through as given.
        Using chiamante As New Chiamante, cerca As New FrmCercaProdotti(chiamante, 1, 1)
            cerca.Show()
            Controllo(Of TextBox)(cerca, "txtCerca").Text = "Borraccia"
            Controllo(Of Button)(cerca, "btn_cerca").PerformClick()
            Dim grid = Controllo(Of ZalmeLia.ZalmeLia)(cerca, "GsGrid")
            Assert.Equal(1, grid.DGGridView.Rows.Count)
            ' A double-click on the first result hands the product to the caller and closes the
            ' search.
            Chiama(cerca, "GsGrid_CellDoubleClick", grid, New ZalmeLia.ZalmeLiaArgs With {.RowIndex = 0})
            ' Combination 0 is passed for a product with no combinations.
            Assert.Equal(id & "|0|Borraccia termica", chiamante.Scelto)
            Assert.True(cerca.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub StoricoProdotto_MovimentiDellaCombinazioneConGiacenza()
        Dim id = NuovoProdotto("Zaino", "ZAI-1", 40)
        Using db As New GSDataModel
            ' Combination 3 gets +10 on 1 March and −4 on 5 March; the base product's +7 on 2
            ' March belongs to another combination.
            db.MovimentoMagazzino.Add(New MovimentoMagazzino With {.idProdotto = id, .Id_Product_Attribute = 3, .data = #3/1/2024#, .qta = 10, .segno = True, .id_shop = 1})
            db.MovimentoMagazzino.Add(New MovimentoMagazzino With {.idProdotto = id, .Id_Product_Attribute = 3, .data = #3/5/2024#, .qta = 4, .segno = False, .id_shop = 1})
            db.MovimentoMagazzino.Add(New MovimentoMagazzino With {.idProdotto = id, .Id_Product_Attribute = 0, .data = #3/2/2024#, .qta = 7, .segno = True, .id_shop = 1})
            db.SaveChanges()
        End Using
        Using frm As New StoricoProdotto With {.idProduct = CInt(id), .idProductAttributeSel = 3, .nome = "Zaino"}
            frm.Show()
            Dim grid = Controllo(Of DataGridView)(frm, "dgrStorico")
            ' Only combination 3 is listed, so two rows.
            Assert.Equal(2, grid.Rows.Count)
            ' Column 6 holds the running stock: 10 − 4 = 6 after the second row.
            Assert.Equal(6D, CDec(grid.Rows(1).Cells(6).Value))
            Assert.Equal("Giacenza: 6", Controllo(Of Label)(frm, "lblGiacenza").Text)
        End Using
    End Sub

    <Fact>
    Public Sub ClsProdotto_LeggeIlProdottoNellaLinguaConIvaEGiacenza()
        Dim id = NuovoProdotto("Tazza", "TAZ-1", 8)
        Using db As New GSDataModel
            ' The language name is changed so the test shows that ClsProdotto reads the name from
            ' WPS_product_lang, not from Prodotto.nome.
            db.WPS_product_lang.Single(Function(l) l.id_product = id).name = "Tazza in ceramica"
            ' First throws if no unit has the code "pz".
            db.Prodotto.Single(Function(x) x.idProdotto = id).idMisura = db.Misura.First(Function(m) m.sigla = "pz").IdMisura
            db.WPS_stock_available.Add(New WPS_stock_available With {.id_product = id, .id_product_attribute = 0, .id_shop = 1, .quantity = 9})
            db.SaveChanges()
        End Using
        Dim p As New ClsProdotto(CInt(id), 1, 1)
        Assert.Equal("Tazza in ceramica", p.Nome)
        ' The default rate is 22%.
        Assert.Equal(22D, p.tassoIva)
        Assert.Equal("pz", p.Siglamisura)
        Assert.Equal(9D, p.giacenza)
        ' A tipologia 0 product moves stock, so the flag reads 1.
        Assert.Equal(1S, p.FlgMovMagazzino)
    End Sub

End Class
