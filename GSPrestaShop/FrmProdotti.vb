Imports GestionaleSempliceDataModels

''' <summary>
''' The product card: IdProdotto 0 makes a new product (New(nome) starts it with that name), any
''' other id edits that product. The name is also kept in WPS_product_lang for the reference
''' language and shop, where the product lists search it.
''' </summary>
Public Class FrmProdotti

    ''' <summary>
    ''' Read by Load to choose between a blank card and loading an existing product. cmdSalva sets
    ''' it to the saved product's key before the name row is looked up, so a new product's
    ''' WPS_product_lang row is found or created under its new id.
    ''' </summary>
    Public Property IdProdotto As Integer

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Me.New() runs InitializeComponent first, so txtNome exists before the name is written into
    ''' it. Load keeps this name unless IdProdotto &gt; 0, in which case LoadProdotto replaces it.
    ''' </summary>
    Public Sub New(nome As String)
        Me.New()
        txtNome.Text = nome
    End Sub

    Private Sub FrmProdotti_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Me.BackColor = Utility.FormBackColor
            txtNome.BackColor = Utility.ColorCampiObbligatori
            cboIva.BackColor = Utility.ColorCampiObbligatori
            ' The amount and dimension boxes accept decimals, while minimum stock below accepts
            ' only whole numbers.
            For Each t As TextBox In New TextBox() {txtPrezzo, txtSconto, txtRaee, txtCostoAcquisto, txtPeso, txtL, txtW, txtH}
                AddHandler t.KeyPress, AddressOf Utility.TextBox_KeyPressDecimal
            Next
            AddHandler txtScortaMinima.KeyPress, AddressOf Utility.TextBox_KeyPressInteger
            ' LoadCombo must run before LoadProdotto, since a value can be selected only once the
            ' bound lists hold it. An existing product's own VAT rate then replaces the default
            ' one.
            LoadCombo()
            If IdProdotto > 0 Then LoadProdotto()
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    Private Sub LoadCombo()
        Using ri As New RepoIva(), rf As New RepoFornitori(), gs As New GSDataModel()
            Riempi(cboIva, ri.ListaIvaID)
            Riempi(cboIvaAcquisto, ri.ListaIvaID)
            Riempi(cboFornitore, rf.ListaFornitori)
            ' ToList runs the query first, so the KeyValuePair projection is built in memory from
            ' the loaded rows.
            Riempi(cboTipologia, gs.Bas_TipologiaProdotti.OrderBy(Function(t) t.IdTipoProd).ToList().Select(Function(t) New PrivateModels.KeyValuePair With {.Key = t.IdTipoProd, .Value = t.DesTipoProd}).ToList())
            ' Only measure and producer get the blank item, so they can be left empty and are then
            ' saved as Nothing through Chiave.
            Riempi(cboMisura, gs.Misura.OrderBy(Function(m) m.sigla).ToList().Select(Function(m) New PrivateModels.KeyValuePair With {.Key = m.IdMisura, .Value = m.sigla}).ToList(), True)
            Riempi(cboProduttore, gs.Produttore.OrderBy(Function(p) p.name).ToList().Select(Function(p) New PrivateModels.KeyValuePair With {.Key = p.idProduttore, .Value = p.name}).ToList(), True)
            ' A new product takes the default VAT rate and the first type (0, a product that moves stock).
            Dim predefinita = gs.Iva.Where(Function(i) i.predefinito).Select(Function(i) i.idIva).FirstOrDefault()
            Utility.SetDropDownValuePair(cboIva, predefinita)
        End Using
    End Sub

    ''' <summary>Binds a combo to Key/Value items; vuota puts the blank item (Key 0, none) first.</summary>
    Private Sub Riempi(cbo As ComboBox, lista As List(Of PrivateModels.KeyValuePair), Optional vuota As Boolean = False)
        ' The blank item is inserted into the caller's list, so each call must pass a fresh list,
        ' as the ToList calls do.
        If vuota Then lista.Insert(0, New PrivateModels.KeyValuePair With {.Key = 0, .Value = ""})
        cbo.DisplayMember = "Value"
        cbo.ValueMember = "Key"
        cbo.DataSource = lista
    End Sub

    Private Sub LoadProdotto()
        Using gs As New GSDataModel()
            ' A missing id is not an error: the form stays blank with the defaults from LoadCombo.
            Dim p = gs.Prodotto.FirstOrDefault(Function(c) c.idProdotto = IdProdotto)
            If p Is Nothing Then Exit Sub
            Dim lang = NomeInLingua(gs)
            ' A non-empty name in the reference language wins over Prodotto.nome. For example,
            ' nome "Vite" with a lang name of "Vite M4" shows "Vite M4".
            txtNome.Text = If(lang IsNot Nothing AndAlso Not String.IsNullOrEmpty(lang.name), lang.name, p.nome)
            txtDescrizione.Text = p.descrizione
            txtRiferimento.Text = p.riferimento
            txtEan.Text = p.ean
            Utility.SetDropDownValuePair(cboTipologia, p.tipologia)
            Utility.SetDropDownValuePair(cboMisura, Utility.TryParse(p.idMisura, 0))
            ' Price and purchase cost show four decimals, while the other amounts use EuroOut's
            ' default.
            txtPrezzo.Text = Utility.EuroOut(Utility.tryparseDecimal(p.prezzo, 0), 4)
            txtSconto.Text = Utility.EuroOut(Utility.tryparseDecimal(p.sconto, 0))
            Utility.SetDropDownValuePair(cboIva, p.idIva)
            txtRaee.Text = Utility.EuroOut(Utility.tryparseDecimal(p.raee, 0))
            txtCostoAcquisto.Text = Utility.EuroOut(Utility.tryparseDecimal(p.CostoAcquisto, 0), 4)
            Utility.SetDropDownValuePair(cboIvaAcquisto, Utility.TryParse(p.IdIvaAcquisto, 0))
            Utility.SetDropDownValuePair(cboProduttore, Utility.TryParse(p.idProduttore, 0))
            Utility.SetDropDownValuePair(cboFornitore, Utility.TryParse(p.idFornitore, 0))
            txtCodRifFornitore.Text = p.CodRifFornitore
            ' An unset minimum stock stays blank rather than showing 0, matching how cmdSalva
            ' saves a blank box.
            txtScortaMinima.Text = If(p.ScortaMinima.HasValue, p.ScortaMinima.ToString(), "")
            txtPeso.Text = Utility.EuroOut(Utility.tryparseDecimal(p.peso, 0))
            txtL.Text = Utility.EuroOut(Utility.tryparseDecimal(p.l, 0))
            txtW.Text = Utility.EuroOut(Utility.tryparseDecimal(p.w, 0))
            txtH.Text = Utility.EuroOut(Utility.tryparseDecimal(p.h, 0))
            ' A null attivo shows as ticked.
            chkAttivo.Checked = Utility.TryParse(p.attivo, True)
            Me.Text = "Prodotto - " & txtNome.Text
        End Using
    End Sub

    ''' <summary>The product's row of WPS_product_lang in the reference language and shop, if any.</summary>
    Private Function NomeInLingua(gs As GSDataModel) As WPS_product_lang
        ' The ids are copied into locals, so the query compares plain values instead of calling
        ' Utility inside the expression.
        Dim idLang As Byte = CByte(Utility.LinguadiRiferimento)
        Dim idShop As Byte = Utility.ShopdiRiferimento
        Dim id As Long = IdProdotto
        Return gs.WPS_product_lang.FirstOrDefault(Function(c) c.id_product = id AndAlso c.id_lang = idLang AndAlso c.id_shop = idShop)
    End Function

    Private Function DatiObbligatori() As Boolean
        Dim obbligatori As String = ""
        ' Missing fields are collected so that one message lists them all. A name made only of
        ' spaces counts as missing.
        If txtNome.Text.Trim = "" Then obbligatori += vbCrLf + " - Nome"
        ' 0 means no rate is chosen, for example when no VAT rate is marked predefinito and the
        ' list has nothing selected.
        If Utility.TryParse(cboIva.SelectedValue, 0) = 0 Then obbligatori += vbCrLf + " - Iva"
        If obbligatori <> "" Then
            MessageBox.Show("Inserire i seguenti dati:" + obbligatori, Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        Return True
    End Function

    Private Sub cmdSalva_Click(sender As Object, e As EventArgs) Handles cmdSalva.Click
        Try
            If Not DatiObbligatori() Then Exit Sub
            Using gs As New GSDataModel()
                Dim p As Prodotto
                If IdProdotto > 0 Then
                    ' First throws if the product has since been deleted, and mostraErrore then
                    ' shows the exception.
                    p = gs.Prodotto.First(Function(c) c.idProdotto = IdProdotto)
                Else
                    p = New Prodotto
                    gs.Prodotto.Add(p)
                End If
                p.nome = txtNome.Text.Trim
                p.descrizione = txtDescrizione.Text.Trim
                p.riferimento = txtRiferimento.Text.Trim
                p.ean = txtEan.Text.Trim
                p.tipologia = Utility.TryParseByte(cboTipologia.SelectedValue, 0)
                ' Chiave turns the blank item into Nothing. The measure's text, its sigla, is
                ' copied only when a measure is chosen.
                p.idMisura = CType(Chiave(cboMisura), Short?)
                p.misura = If(p.idMisura.HasValue, cboMisura.Text, Nothing)
                p.prezzo = Utility.tryparseDecimal(txtPrezzo.Text, 0)
                p.sconto = Utility.tryparseDecimal(txtSconto.Text, 0)
                p.idIva = Utility.TryParse(cboIva.SelectedValue, 0)
                p.raee = Utility.tryparseDecimal(txtRaee.Text, 0)
                p.CostoAcquisto = Utility.tryparseDecimal(txtCostoAcquisto.Text, 0)
                p.IdIvaAcquisto = CType(Chiave(cboIvaAcquisto), Integer?)
                p.idProduttore = CType(Chiave(cboProduttore), Integer?)
                p.idFornitore = CType(Chiave(cboFornitore), Integer?)
                p.CodRifFornitore = txtCodRifFornitore.Text.Trim
                ' A blank box saves Nothing, while non-blank text that does not parse saves 0.
                p.ScortaMinima = If(txtScortaMinima.Text.Trim = "", CType(Nothing, Integer?), Utility.TryParse(txtScortaMinima.Text, 0))
                p.peso = Utility.tryparseDecimal(txtPeso.Text, 0)
                p.l = Utility.tryparseDecimal(txtL.Text, 0)
                p.w = Utility.tryparseDecimal(txtW.Text, 0)
                p.h = Utility.tryparseDecimal(txtH.Text, 0)
                p.attivo = chkAttivo.Checked
                ' This first save assigns a new product its id, which the lang row needs as
                ' id_product; that is why there are two saves.
                gs.SaveChanges()
                IdProdotto = CInt(p.idProdotto)

                ' An existing lang row is reused and a missing one is created. Either way its name
                ' is overwritten with the trimmed nome.
                Dim lang = NomeInLingua(gs)
                If lang Is Nothing Then
                    lang = New WPS_product_lang With {.id_product = p.idProdotto, .id_lang = CByte(Utility.LinguadiRiferimento), .id_shop = Utility.ShopdiRiferimento}
                    gs.WPS_product_lang.Add(lang)
                End If
                lang.name = p.nome
                gs.SaveChanges()
            End Using
            ' The product lists are refreshed only after both saves succeed. An exception skips
            ' the refresh and leaves the form open.
            Utility.RefreshProdotti()
            Me.Close()
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    ''' <summary>The combo's key, or Nothing for the blank item (Key 0).</summary>
    Private Function Chiave(cbo As ComboBox) As Long?
        ' A SelectedValue of Nothing or 0 gives Nothing, and 5 gives 5. The callers then narrow
        ' the result to Short? or Integer?.
        Dim v As Long = Utility.TryParse(cbo.SelectedValue, 0L)
        If v = 0 Then Return Nothing
        Return v
    End Function

    Private Sub cmdChiudi_Click(sender As Object, e As EventArgs) Handles cmdChiudi.Click
        Me.Close()
    End Sub

End Class
