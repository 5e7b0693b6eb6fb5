Partial Class FrmRecesso
    Inherits DevComponents.DotNetBar.Office2007Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.picCliente = New System.Windows.Forms.PictureBox()
        Me.cboCliente = New System.Windows.Forms.ComboBox()
        Me.lblDataFattura = New System.Windows.Forms.Label()
        Me.dtpData = New System.Windows.Forms.DateTimePicker()
        Me.lblNumero = New System.Windows.Forms.Label()
        Me.txtNumeroFattura = New System.Windows.Forms.TextBox()
        Me.cboNumerazione = New System.Windows.Forms.ComboBox()
        Me.picgestnumerazione = New System.Windows.Forms.PictureBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cboIndirizzoFatturazione = New System.Windows.Forms.ComboBox()
        Me.txtIndirizzoFatturazione = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cboIndirizzoDestinazione = New System.Windows.Forms.ComboBox()
        Me.chk_Destinazione = New System.Windows.Forms.CheckBox()
        Me.txtIndirizzoDestinazione = New System.Windows.Forms.TextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.rdbInValutazione = New System.Windows.Forms.RadioButton()
        Me.rdbAccettato = New System.Windows.Forms.RadioButton()
        Me.rdbRifiutato = New System.Windows.Forms.RadioButton()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txt_FattRif = New System.Windows.Forms.TextBox()
        Me.lbl_desmovmaga = New System.Windows.Forms.Label()
        Me.CboCausale = New System.Windows.Forms.ComboBox()
        Me.tabExtras = New System.Windows.Forms.TabControl()
        Me.TabDettagli = New System.Windows.Forms.TabPage()
        Me.lbl_DocCliente = New System.Windows.Forms.Label()
        Me.CboDocCliente = New System.Windows.Forms.ComboBox()
        Me.cboConformita = New System.Windows.Forms.ComboBox()
        Me.btnCercaProdotti = New System.Windows.Forms.Button()
        Me.txt_prodotto = New System.Windows.Forms.TextBox()
        Me.txtQta = New System.Windows.Forms.TextBox()
        Me.txtPrezzo = New System.Windows.Forms.TextBox()
        Me.txtSconto = New System.Windows.Forms.TextBox()
        Me.CboIva = New System.Windows.Forms.ComboBox()
        Me.txt_Imponibile = New System.Windows.Forms.TextBox()
        Me.txtLordo = New System.Windows.Forms.TextBox()
        Me.cmdSaveProdotti = New System.Windows.Forms.Button()
        Me.dgrProdotti = New GSPrestaShop.GridViewStandard()
        Me.tabPagamenti = New System.Windows.Forms.TabPage()
        Me.dtScadenzaPagamento = New System.Windows.Forms.DateTimePicker()
        Me.txtImportoPagamento = New System.Windows.Forms.TextBox()
        Me.cboTipologiaPagamento = New System.Windows.Forms.ComboBox()
        Me.txtNotePagamento = New System.Windows.Forms.TextBox()
        Me.chkSaldato = New System.Windows.Forms.CheckBox()
        Me.cmdSavePagamento = New System.Windows.Forms.Button()
        Me.dgrPagamenti = New GSPrestaShop.GridViewStandard()
        Me.tabSpedizione = New System.Windows.Forms.TabPage()
        Me.lblDataOraSpedizione = New System.Windows.Forms.Label()
        Me.dtSpedizione = New System.Windows.Forms.DateTimePicker()
        Me.pnlTracking = New System.Windows.Forms.Panel()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtTracking = New System.Windows.Forms.TextBox()
        Me.pnlDataArrivo = New System.Windows.Forms.Panel()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.dtDataArrivo = New System.Windows.Forms.DateTimePicker()
        Me.lblVettore = New System.Windows.Forms.Label()
        Me.cboVettore = New System.Windows.Forms.ComboBox()
        Me.picAddVettore = New System.Windows.Forms.PictureBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cboCausaleTrasp = New System.Windows.Forms.ComboBox()
        Me.picAddCausale = New System.Windows.Forms.PictureBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.CboPorto = New System.Windows.Forms.ComboBox()
        Me.picAddPorto = New System.Windows.Forms.PictureBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.CboIncaricato = New System.Windows.Forms.ComboBox()
        Me.picAddIncaricato = New System.Windows.Forms.PictureBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.CboAspetto = New System.Windows.Forms.ComboBox()
        Me.picAddAspBeni = New System.Windows.Forms.PictureBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtAnnotazioni = New System.Windows.Forms.TextBox()
        Me.lbColli = New System.Windows.Forms.Label()
        Me.txtColli = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtPesoLordo = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtPesoNetto = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.tabNote = New System.Windows.Forms.TabPage()
        Me.txtNote = New System.Windows.Forms.TextBox()
        Me.tabAllegati = New System.Windows.Forms.TabPage()
        Me.txtPercorsoAllegato = New System.Windows.Forms.TextBox()
        Me.cmdInsAllegato = New System.Windows.Forms.Button()
        Me.dgrAllegati = New GSPrestaShop.GridViewStandard()
        Me.Conversazioni = New System.Windows.Forms.TabPage()
        Me.txtTestoMess = New System.Windows.Forms.TextBox()
        Me.dataMessaggio = New System.Windows.Forms.DateTimePicker()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.rdbInviato = New System.Windows.Forms.RadioButton()
        Me.rdbRicevuto = New System.Windows.Forms.RadioButton()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtMail = New System.Windows.Forms.TextBox()
        Me.btnSalvaConversazione = New System.Windows.Forms.Button()
        Me.dgrConversazioni = New GSPrestaShop.GridViewStandard()
        Me.pnl_ImportiSaldi = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblDaSaldare = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblSaldato = New System.Windows.Forms.Label()
        Me.pnl_Spese = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CboSpese = New System.Windows.Forms.ComboBox()
        Me.AddSpese = New System.Windows.Forms.PictureBox()
        Me.CboIvaSpese = New System.Windows.Forms.ComboBox()
        Me.txt_importoSpese = New System.Windows.Forms.TextBox()
        Me.Pnl_StatoRecesso = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CboStatoRecesso = New System.Windows.Forms.ComboBox()
        Me.lblImponibile = New System.Windows.Forms.Label()
        Me.txtTotaleImponibile = New System.Windows.Forms.TextBox()
        Me.lblIva = New System.Windows.Forms.Label()
        Me.txtTotaleIva = New System.Windows.Forms.TextBox()
        Me.lblTotaleFattura = New System.Windows.Forms.Label()
        Me.txtTotaleFattura = New System.Windows.Forms.TextBox()
        Me.btnNotaCredito = New System.Windows.Forms.Button()
        Me.cmdPrint = New System.Windows.Forms.Button()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.btnChiudi = New System.Windows.Forms.Button()
        Me.ofdCaricaAllegato = New System.Windows.Forms.OpenFileDialog()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.tabExtras.SuspendLayout()
        Me.TabDettagli.SuspendLayout()
        Me.tabPagamenti.SuspendLayout()
        Me.tabSpedizione.SuspendLayout()
        Me.pnlTracking.SuspendLayout()
        Me.pnlDataArrivo.SuspendLayout()
        Me.tabNote.SuspendLayout()
        Me.tabAllegati.SuspendLayout()
        Me.Conversazioni.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.pnl_ImportiSaldi.SuspendLayout()
        Me.pnl_Spese.SuspendLayout()
        Me.Pnl_StatoRecesso.SuspendLayout()
        CType(Me.picCliente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picgestnumerazione, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgrProdotti, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgrPagamenti, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picAddVettore, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picAddCausale, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picAddPorto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picAddIncaricato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picAddAspBeni, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgrAllegati, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgrConversazioni, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AddSpese, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picCliente
        '
        Me.picCliente.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picCliente.Image = My.Resources.Resources.mnuCLIENTI
        Me.picCliente.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picCliente.Location = New System.Drawing.Point(10, 10)
        Me.picCliente.Name = "picCliente"
        Me.picCliente.Size = New System.Drawing.Size(22, 20)
        Me.picCliente.TabIndex = 0
        '
        'cboCliente
        '
        Me.cboCliente.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboCliente.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboCliente.Location = New System.Drawing.Point(34, 10)
        Me.cboCliente.Name = "cboCliente"
        Me.cboCliente.Size = New System.Drawing.Size(262, 21)
        Me.cboCliente.TabIndex = 1
        '
        'lblDataFattura
        '
        Me.lblDataFattura.AutoSize = True
        Me.lblDataFattura.Location = New System.Drawing.Point(447, 14)
        Me.lblDataFattura.Name = "lblDataFattura"
        Me.lblDataFattura.Size = New System.Drawing.Size(30, 13)
        Me.lblDataFattura.TabIndex = 2
        Me.lblDataFattura.Text = "Data"
        '
        'dtpData
        '
        Me.dtpData.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpData.Location = New System.Drawing.Point(484, 11)
        Me.dtpData.Name = "dtpData"
        Me.dtpData.Size = New System.Drawing.Size(113, 20)
        Me.dtpData.TabIndex = 3
        '
        'lblNumero
        '
        Me.lblNumero.AutoSize = True
        Me.lblNumero.Location = New System.Drawing.Point(609, 14)
        Me.lblNumero.Name = "lblNumero"
        Me.lblNumero.Size = New System.Drawing.Size(44, 13)
        Me.lblNumero.TabIndex = 4
        Me.lblNumero.Text = "Numero"
        '
        'txtNumeroFattura
        '
        Me.txtNumeroFattura.Location = New System.Drawing.Point(662, 11)
        Me.txtNumeroFattura.Name = "txtNumeroFattura"
        Me.txtNumeroFattura.Size = New System.Drawing.Size(72, 20)
        Me.txtNumeroFattura.TabIndex = 5
        '
        'cboNumerazione
        '
        Me.cboNumerazione.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboNumerazione.Location = New System.Drawing.Point(739, 11)
        Me.cboNumerazione.Name = "cboNumerazione"
        Me.cboNumerazione.Size = New System.Drawing.Size(84, 21)
        Me.cboNumerazione.TabIndex = 6
        '
        'picgestnumerazione
        '
        Me.picgestnumerazione.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picgestnumerazione.Image = My.Resources.Resources.piu
        Me.picgestnumerazione.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picgestnumerazione.Location = New System.Drawing.Point(827, 9)
        Me.picgestnumerazione.Name = "picgestnumerazione"
        Me.picgestnumerazione.Size = New System.Drawing.Size(24, 24)
        Me.picgestnumerazione.TabIndex = 7
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cboIndirizzoFatturazione)
        Me.GroupBox1.Controls.Add(Me.txtIndirizzoFatturazione)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 40)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(290, 112)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.Text = "Fatturazione"
        '
        'cboIndirizzoFatturazione
        '
        Me.cboIndirizzoFatturazione.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIndirizzoFatturazione.Location = New System.Drawing.Point(7, 17)
        Me.cboIndirizzoFatturazione.Name = "cboIndirizzoFatturazione"
        Me.cboIndirizzoFatturazione.Size = New System.Drawing.Size(277, 21)
        Me.cboIndirizzoFatturazione.TabIndex = 9
        '
        'txtIndirizzoFatturazione
        '
        Me.txtIndirizzoFatturazione.Multiline = True
        Me.txtIndirizzoFatturazione.ReadOnly = True
        Me.txtIndirizzoFatturazione.Location = New System.Drawing.Point(7, 42)
        Me.txtIndirizzoFatturazione.Name = "txtIndirizzoFatturazione"
        Me.txtIndirizzoFatturazione.Size = New System.Drawing.Size(277, 62)
        Me.txtIndirizzoFatturazione.TabIndex = 10
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cboIndirizzoDestinazione)
        Me.GroupBox2.Controls.Add(Me.chk_Destinazione)
        Me.GroupBox2.Controls.Add(Me.txtIndirizzoDestinazione)
        Me.GroupBox2.Location = New System.Drawing.Point(306, 40)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(294, 112)
        Me.GroupBox2.TabIndex = 11
        Me.GroupBox2.Text = "Destinazione"
        '
        'cboIndirizzoDestinazione
        '
        Me.cboIndirizzoDestinazione.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIndirizzoDestinazione.Location = New System.Drawing.Point(7, 17)
        Me.cboIndirizzoDestinazione.Name = "cboIndirizzoDestinazione"
        Me.cboIndirizzoDestinazione.Size = New System.Drawing.Size(190, 21)
        Me.cboIndirizzoDestinazione.TabIndex = 12
        '
        'chk_Destinazione
        '
        Me.chk_Destinazione.AutoSize = True
        Me.chk_Destinazione.Location = New System.Drawing.Point(203, 19)
        Me.chk_Destinazione.Name = "chk_Destinazione"
        Me.chk_Destinazione.Size = New System.Drawing.Size(88, 17)
        Me.chk_Destinazione.TabIndex = 13
        Me.chk_Destinazione.Text = "Come fattur."
        '
        'txtIndirizzoDestinazione
        '
        Me.txtIndirizzoDestinazione.Multiline = True
        Me.txtIndirizzoDestinazione.ReadOnly = True
        Me.txtIndirizzoDestinazione.Location = New System.Drawing.Point(7, 42)
        Me.txtIndirizzoDestinazione.Name = "txtIndirizzoDestinazione"
        Me.txtIndirizzoDestinazione.Size = New System.Drawing.Size(280, 62)
        Me.txtIndirizzoDestinazione.TabIndex = 14
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.rdbInValutazione)
        Me.GroupBox3.Controls.Add(Me.rdbAccettato)
        Me.GroupBox3.Controls.Add(Me.rdbRifiutato)
        Me.GroupBox3.Location = New System.Drawing.Point(608, 40)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(270, 44)
        Me.GroupBox3.TabIndex = 15
        Me.GroupBox3.Text = "Esito Recesso"
        '
        'rdbInValutazione
        '
        Me.rdbInValutazione.AutoSize = True
        Me.rdbInValutazione.Location = New System.Drawing.Point(8, 18)
        Me.rdbInValutazione.Name = "rdbInValutazione"
        Me.rdbInValutazione.Size = New System.Drawing.Size(95, 17)
        Me.rdbInValutazione.TabIndex = 16
        Me.rdbInValutazione.Text = "In valutazione"
        '
        'rdbAccettato
        '
        Me.rdbAccettato.AutoSize = True
        Me.rdbAccettato.Location = New System.Drawing.Point(108, 18)
        Me.rdbAccettato.Name = "rdbAccettato"
        Me.rdbAccettato.Size = New System.Drawing.Size(75, 17)
        Me.rdbAccettato.TabIndex = 17
        Me.rdbAccettato.Text = "Accettato"
        '
        'rdbRifiutato
        '
        Me.rdbRifiutato.AutoSize = True
        Me.rdbRifiutato.Location = New System.Drawing.Point(188, 18)
        Me.rdbRifiutato.Name = "rdbRifiutato"
        Me.rdbRifiutato.Size = New System.Drawing.Size(75, 17)
        Me.rdbRifiutato.TabIndex = 18
        Me.rdbRifiutato.Text = "Respinto"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(610, 95)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(64, 13)
        Me.Label15.TabIndex = 19
        Me.Label15.Text = "Rif. Fattura"
        '
        'txt_FattRif
        '
        Me.txt_FattRif.Location = New System.Drawing.Point(680, 92)
        Me.txt_FattRif.Name = "txt_FattRif"
        Me.txt_FattRif.Size = New System.Drawing.Size(198, 20)
        Me.txt_FattRif.TabIndex = 20
        '
        'lbl_desmovmaga
        '
        Me.lbl_desmovmaga.AutoSize = True
        Me.lbl_desmovmaga.Visible = False
        Me.lbl_desmovmaga.Location = New System.Drawing.Point(610, 124)
        Me.lbl_desmovmaga.Name = "lbl_desmovmaga"
        Me.lbl_desmovmaga.Size = New System.Drawing.Size(64, 13)
        Me.lbl_desmovmaga.TabIndex = 21
        Me.lbl_desmovmaga.Text = "Causale mag."
        '
        'CboCausale
        '
        Me.CboCausale.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboCausale.Visible = False
        Me.CboCausale.Location = New System.Drawing.Point(680, 120)
        Me.CboCausale.Name = "CboCausale"
        Me.CboCausale.Size = New System.Drawing.Size(198, 21)
        Me.CboCausale.TabIndex = 22
        '
        'tabExtras
        '
        Me.tabExtras.Controls.Add(Me.TabDettagli)
        Me.tabExtras.Controls.Add(Me.tabPagamenti)
        Me.tabExtras.Controls.Add(Me.tabSpedizione)
        Me.tabExtras.Controls.Add(Me.tabNote)
        Me.tabExtras.Controls.Add(Me.tabAllegati)
        Me.tabExtras.Controls.Add(Me.Conversazioni)
        Me.tabExtras.Location = New System.Drawing.Point(8, 158)
        Me.tabExtras.Name = "tabExtras"
        Me.tabExtras.Size = New System.Drawing.Size(870, 305)
        Me.tabExtras.TabIndex = 23
        '
        'TabDettagli
        '
        Me.TabDettagli.Controls.Add(Me.lbl_DocCliente)
        Me.TabDettagli.Controls.Add(Me.CboDocCliente)
        Me.TabDettagli.Controls.Add(Me.cboConformita)
        Me.TabDettagli.Controls.Add(Me.btnCercaProdotti)
        Me.TabDettagli.Controls.Add(Me.txt_prodotto)
        Me.TabDettagli.Controls.Add(Me.txtQta)
        Me.TabDettagli.Controls.Add(Me.txtPrezzo)
        Me.TabDettagli.Controls.Add(Me.txtSconto)
        Me.TabDettagli.Controls.Add(Me.CboIva)
        Me.TabDettagli.Controls.Add(Me.txt_Imponibile)
        Me.TabDettagli.Controls.Add(Me.txtLordo)
        Me.TabDettagli.Controls.Add(Me.cmdSaveProdotti)
        Me.TabDettagli.Controls.Add(Me.dgrProdotti)
        Me.TabDettagli.Location = New System.Drawing.Point(4, 22)
        Me.TabDettagli.Name = "TabDettagli"
        Me.TabDettagli.Size = New System.Drawing.Size(862, 279)
        Me.TabDettagli.TabIndex = 24
        Me.TabDettagli.Text = "Dettagli"
        '
        'lbl_DocCliente
        '
        Me.lbl_DocCliente.AutoSize = True
        Me.lbl_DocCliente.Location = New System.Drawing.Point(5, 9)
        Me.lbl_DocCliente.Name = "lbl_DocCliente"
        Me.lbl_DocCliente.Size = New System.Drawing.Size(100, 13)
        Me.lbl_DocCliente.TabIndex = 25
        Me.lbl_DocCliente.Text = "Documenti Cliente:"
        '
        'CboDocCliente
        '
        Me.CboDocCliente.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboDocCliente.Location = New System.Drawing.Point(110, 5)
        Me.CboDocCliente.Name = "CboDocCliente"
        Me.CboDocCliente.Size = New System.Drawing.Size(300, 21)
        Me.CboDocCliente.TabIndex = 26
        '
        'cboConformita
        '
        Me.cboConformita.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboConformita.Location = New System.Drawing.Point(430, 5)
        Me.cboConformita.Name = "cboConformita"
        Me.cboConformita.Size = New System.Drawing.Size(130, 21)
        Me.cboConformita.TabIndex = 27
        '
        'btnCercaProdotti
        '
        Me.btnCercaProdotti.Location = New System.Drawing.Point(3, 53)
        Me.btnCercaProdotti.Name = "btnCercaProdotti"
        Me.btnCercaProdotti.Size = New System.Drawing.Size(25, 21)
        Me.btnCercaProdotti.TabIndex = 28
        Me.btnCercaProdotti.Text = "..."
        '
        'txt_prodotto
        '
        Me.txt_prodotto.ReadOnly = True
        Me.txt_prodotto.Location = New System.Drawing.Point(29, 54)
        Me.txt_prodotto.Name = "txt_prodotto"
        Me.txt_prodotto.Size = New System.Drawing.Size(247, 20)
        Me.txt_prodotto.TabIndex = 29
        '
        'txtQta
        '
        Me.txtQta.Location = New System.Drawing.Point(278, 54)
        Me.txtQta.Name = "txtQta"
        Me.txtQta.Size = New System.Drawing.Size(50, 20)
        Me.txtQta.TabIndex = 30
        '
        'txtPrezzo
        '
        Me.txtPrezzo.Location = New System.Drawing.Point(330, 54)
        Me.txtPrezzo.Name = "txtPrezzo"
        Me.txtPrezzo.Size = New System.Drawing.Size(85, 20)
        Me.txtPrezzo.TabIndex = 31
        '
        'txtSconto
        '
        Me.txtSconto.Location = New System.Drawing.Point(418, 54)
        Me.txtSconto.Name = "txtSconto"
        Me.txtSconto.Size = New System.Drawing.Size(66, 20)
        Me.txtSconto.TabIndex = 32
        '
        'CboIva
        '
        Me.CboIva.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboIva.Location = New System.Drawing.Point(490, 53)
        Me.CboIva.Name = "CboIva"
        Me.CboIva.Size = New System.Drawing.Size(93, 21)
        Me.CboIva.TabIndex = 33
        '
        'txt_Imponibile
        '
        Me.txt_Imponibile.ReadOnly = True
        Me.txt_Imponibile.Location = New System.Drawing.Point(588, 54)
        Me.txt_Imponibile.Name = "txt_Imponibile"
        Me.txt_Imponibile.Size = New System.Drawing.Size(76, 20)
        Me.txt_Imponibile.TabIndex = 34
        '
        'txtLordo
        '
        Me.txtLordo.Location = New System.Drawing.Point(668, 54)
        Me.txtLordo.Name = "txtLordo"
        Me.txtLordo.Size = New System.Drawing.Size(73, 20)
        Me.txtLordo.TabIndex = 35
        '
        'cmdSaveProdotti
        '
        Me.cmdSaveProdotti.Location = New System.Drawing.Point(745, 50)
        Me.cmdSaveProdotti.Name = "cmdSaveProdotti"
        Me.cmdSaveProdotti.Size = New System.Drawing.Size(91, 25)
        Me.cmdSaveProdotti.TabIndex = 36
        Me.cmdSaveProdotti.Text = "Aggiungi"
        '
        'dgrProdotti
        '
        Me.dgrProdotti.Location = New System.Drawing.Point(2, 82)
        Me.dgrProdotti.Name = "dgrProdotti"
        Me.dgrProdotti.Size = New System.Drawing.Size(856, 192)
        Me.dgrProdotti.TabIndex = 37
        '
        'tabPagamenti
        '
        Me.tabPagamenti.Controls.Add(Me.dtScadenzaPagamento)
        Me.tabPagamenti.Controls.Add(Me.txtImportoPagamento)
        Me.tabPagamenti.Controls.Add(Me.cboTipologiaPagamento)
        Me.tabPagamenti.Controls.Add(Me.txtNotePagamento)
        Me.tabPagamenti.Controls.Add(Me.chkSaldato)
        Me.tabPagamenti.Controls.Add(Me.cmdSavePagamento)
        Me.tabPagamenti.Controls.Add(Me.dgrPagamenti)
        Me.tabPagamenti.Location = New System.Drawing.Point(4, 22)
        Me.tabPagamenti.Name = "tabPagamenti"
        Me.tabPagamenti.Size = New System.Drawing.Size(862, 279)
        Me.tabPagamenti.TabIndex = 38
        Me.tabPagamenti.Text = "Pagamenti"
        '
        'dtScadenzaPagamento
        '
        Me.dtScadenzaPagamento.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtScadenzaPagamento.Location = New System.Drawing.Point(6, 36)
        Me.dtScadenzaPagamento.Name = "dtScadenzaPagamento"
        Me.dtScadenzaPagamento.Size = New System.Drawing.Size(141, 20)
        Me.dtScadenzaPagamento.TabIndex = 39
        '
        'txtImportoPagamento
        '
        Me.txtImportoPagamento.Location = New System.Drawing.Point(153, 36)
        Me.txtImportoPagamento.Name = "txtImportoPagamento"
        Me.txtImportoPagamento.Size = New System.Drawing.Size(85, 20)
        Me.txtImportoPagamento.TabIndex = 40
        '
        'cboTipologiaPagamento
        '
        Me.cboTipologiaPagamento.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipologiaPagamento.Location = New System.Drawing.Point(244, 36)
        Me.cboTipologiaPagamento.Name = "cboTipologiaPagamento"
        Me.cboTipologiaPagamento.Size = New System.Drawing.Size(231, 21)
        Me.cboTipologiaPagamento.TabIndex = 41
        '
        'txtNotePagamento
        '
        Me.txtNotePagamento.Multiline = True
        Me.txtNotePagamento.Location = New System.Drawing.Point(481, 31)
        Me.txtNotePagamento.Name = "txtNotePagamento"
        Me.txtNotePagamento.Size = New System.Drawing.Size(165, 26)
        Me.txtNotePagamento.TabIndex = 42
        '
        'chkSaldato
        '
        Me.chkSaldato.AutoSize = True
        Me.chkSaldato.Location = New System.Drawing.Point(652, 38)
        Me.chkSaldato.Name = "chkSaldato"
        Me.chkSaldato.Size = New System.Drawing.Size(62, 17)
        Me.chkSaldato.TabIndex = 43
        Me.chkSaldato.Text = "Saldato"
        '
        'cmdSavePagamento
        '
        Me.cmdSavePagamento.Location = New System.Drawing.Point(719, 31)
        Me.cmdSavePagamento.Name = "cmdSavePagamento"
        Me.cmdSavePagamento.Size = New System.Drawing.Size(114, 25)
        Me.cmdSavePagamento.TabIndex = 44
        Me.cmdSavePagamento.Text = "Aggiungi"
        '
        'dgrPagamenti
        '
        Me.dgrPagamenti.Location = New System.Drawing.Point(6, 64)
        Me.dgrPagamenti.Name = "dgrPagamenti"
        Me.dgrPagamenti.Size = New System.Drawing.Size(850, 205)
        Me.dgrPagamenti.TabIndex = 45
        '
        'tabSpedizione
        '
        Me.tabSpedizione.Controls.Add(Me.lblDataOraSpedizione)
        Me.tabSpedizione.Controls.Add(Me.dtSpedizione)
        Me.tabSpedizione.Controls.Add(Me.pnlTracking)
        Me.tabSpedizione.Controls.Add(Me.pnlDataArrivo)
        Me.tabSpedizione.Controls.Add(Me.lblVettore)
        Me.tabSpedizione.Controls.Add(Me.cboVettore)
        Me.tabSpedizione.Controls.Add(Me.picAddVettore)
        Me.tabSpedizione.Controls.Add(Me.Label7)
        Me.tabSpedizione.Controls.Add(Me.cboCausaleTrasp)
        Me.tabSpedizione.Controls.Add(Me.picAddCausale)
        Me.tabSpedizione.Controls.Add(Me.Label8)
        Me.tabSpedizione.Controls.Add(Me.CboPorto)
        Me.tabSpedizione.Controls.Add(Me.picAddPorto)
        Me.tabSpedizione.Controls.Add(Me.Label9)
        Me.tabSpedizione.Controls.Add(Me.CboIncaricato)
        Me.tabSpedizione.Controls.Add(Me.picAddIncaricato)
        Me.tabSpedizione.Controls.Add(Me.Label10)
        Me.tabSpedizione.Controls.Add(Me.CboAspetto)
        Me.tabSpedizione.Controls.Add(Me.picAddAspBeni)
        Me.tabSpedizione.Controls.Add(Me.Label14)
        Me.tabSpedizione.Controls.Add(Me.txtAnnotazioni)
        Me.tabSpedizione.Controls.Add(Me.lbColli)
        Me.tabSpedizione.Controls.Add(Me.txtColli)
        Me.tabSpedizione.Controls.Add(Me.Label3)
        Me.tabSpedizione.Controls.Add(Me.txtPesoLordo)
        Me.tabSpedizione.Controls.Add(Me.Label4)
        Me.tabSpedizione.Controls.Add(Me.Label13)
        Me.tabSpedizione.Controls.Add(Me.txtPesoNetto)
        Me.tabSpedizione.Controls.Add(Me.Label12)
        Me.tabSpedizione.Location = New System.Drawing.Point(4, 22)
        Me.tabSpedizione.Name = "tabSpedizione"
        Me.tabSpedizione.Size = New System.Drawing.Size(862, 279)
        Me.tabSpedizione.TabIndex = 46
        Me.tabSpedizione.Text = "Spedizione"
        '
        'lblDataOraSpedizione
        '
        Me.lblDataOraSpedizione.AutoSize = True
        Me.lblDataOraSpedizione.Location = New System.Drawing.Point(11, 15)
        Me.lblDataOraSpedizione.Name = "lblDataOraSpedizione"
        Me.lblDataOraSpedizione.Size = New System.Drawing.Size(110, 13)
        Me.lblDataOraSpedizione.TabIndex = 47
        Me.lblDataOraSpedizione.Text = "Data e ora spedizione"
        '
        'dtSpedizione
        '
        Me.dtSpedizione.Checked = False
        Me.dtSpedizione.CustomFormat = "dd/MM/yyyy HH:mm"
        Me.dtSpedizione.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtSpedizione.ShowCheckBox = True
        Me.dtSpedizione.Location = New System.Drawing.Point(140, 12)
        Me.dtSpedizione.Name = "dtSpedizione"
        Me.dtSpedizione.Size = New System.Drawing.Size(174, 20)
        Me.dtSpedizione.TabIndex = 48
        '
        'pnlTracking
        '
        Me.pnlTracking.Controls.Add(Me.Label11)
        Me.pnlTracking.Controls.Add(Me.txtTracking)
        Me.pnlTracking.Location = New System.Drawing.Point(323, 6)
        Me.pnlTracking.Name = "pnlTracking"
        Me.pnlTracking.Size = New System.Drawing.Size(315, 32)
        Me.pnlTracking.TabIndex = 49
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(3, 9)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(101, 13)
        Me.Label11.TabIndex = 50
        Me.Label11.Text = "Tracking Spedizione"
        '
        'txtTracking
        '
        Me.txtTracking.Location = New System.Drawing.Point(110, 6)
        Me.txtTracking.Name = "txtTracking"
        Me.txtTracking.Size = New System.Drawing.Size(202, 20)
        Me.txtTracking.TabIndex = 51
        '
        'pnlDataArrivo
        '
        Me.pnlDataArrivo.Controls.Add(Me.Label16)
        Me.pnlDataArrivo.Controls.Add(Me.dtDataArrivo)
        Me.pnlDataArrivo.Location = New System.Drawing.Point(644, 6)
        Me.pnlDataArrivo.Name = "pnlDataArrivo"
        Me.pnlDataArrivo.Size = New System.Drawing.Size(212, 32)
        Me.pnlDataArrivo.TabIndex = 52
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(5, 9)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(60, 13)
        Me.Label16.TabIndex = 53
        Me.Label16.Text = "Data Arrivo"
        '
        'dtDataArrivo
        '
        Me.dtDataArrivo.Checked = False
        Me.dtDataArrivo.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtDataArrivo.ShowCheckBox = True
        Me.dtDataArrivo.Location = New System.Drawing.Point(71, 6)
        Me.dtDataArrivo.Name = "dtDataArrivo"
        Me.dtDataArrivo.Size = New System.Drawing.Size(130, 20)
        Me.dtDataArrivo.TabIndex = 54
        '
        'lblVettore
        '
        Me.lblVettore.AutoSize = True
        Me.lblVettore.Location = New System.Drawing.Point(51, 52)
        Me.lblVettore.Name = "lblVettore"
        Me.lblVettore.Size = New System.Drawing.Size(41, 13)
        Me.lblVettore.TabIndex = 55
        Me.lblVettore.Text = "Vettore"
        '
        'cboVettore
        '
        Me.cboVettore.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboVettore.Location = New System.Drawing.Point(140, 49)
        Me.cboVettore.Name = "cboVettore"
        Me.cboVettore.Size = New System.Drawing.Size(340, 21)
        Me.cboVettore.TabIndex = 56
        '
        'picAddVettore
        '
        Me.picAddVettore.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picAddVettore.Image = My.Resources.Resources.nuovo
        Me.picAddVettore.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picAddVettore.Location = New System.Drawing.Point(486, 47)
        Me.picAddVettore.Name = "picAddVettore"
        Me.picAddVettore.Size = New System.Drawing.Size(24, 24)
        Me.picAddVettore.TabIndex = 57
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(51, 79)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(45, 13)
        Me.Label7.TabIndex = 58
        Me.Label7.Text = "Causale"
        '
        'cboCausaleTrasp
        '
        Me.cboCausaleTrasp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCausaleTrasp.Location = New System.Drawing.Point(140, 76)
        Me.cboCausaleTrasp.Name = "cboCausaleTrasp"
        Me.cboCausaleTrasp.Size = New System.Drawing.Size(340, 21)
        Me.cboCausaleTrasp.TabIndex = 59
        '
        'picAddCausale
        '
        Me.picAddCausale.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picAddCausale.Image = My.Resources.Resources.nuovo
        Me.picAddCausale.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picAddCausale.Location = New System.Drawing.Point(486, 74)
        Me.picAddCausale.Name = "picAddCausale"
        Me.picAddCausale.Size = New System.Drawing.Size(24, 24)
        Me.picAddCausale.TabIndex = 60
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(51, 106)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(32, 13)
        Me.Label8.TabIndex = 61
        Me.Label8.Text = "Porto"
        '
        'CboPorto
        '
        Me.CboPorto.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboPorto.Location = New System.Drawing.Point(140, 103)
        Me.CboPorto.Name = "CboPorto"
        Me.CboPorto.Size = New System.Drawing.Size(340, 21)
        Me.CboPorto.TabIndex = 62
        '
        'picAddPorto
        '
        Me.picAddPorto.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picAddPorto.Image = My.Resources.Resources.nuovo
        Me.picAddPorto.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picAddPorto.Location = New System.Drawing.Point(486, 101)
        Me.picAddPorto.Name = "picAddPorto"
        Me.picAddPorto.Size = New System.Drawing.Size(24, 24)
        Me.picAddPorto.TabIndex = 63
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(51, 133)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(54, 13)
        Me.Label9.TabIndex = 64
        Me.Label9.Text = "Incaricato"
        '
        'CboIncaricato
        '
        Me.CboIncaricato.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboIncaricato.Location = New System.Drawing.Point(140, 130)
        Me.CboIncaricato.Name = "CboIncaricato"
        Me.CboIncaricato.Size = New System.Drawing.Size(340, 21)
        Me.CboIncaricato.TabIndex = 65
        '
        'picAddIncaricato
        '
        Me.picAddIncaricato.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picAddIncaricato.Image = My.Resources.Resources.nuovo
        Me.picAddIncaricato.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picAddIncaricato.Location = New System.Drawing.Point(486, 128)
        Me.picAddIncaricato.Name = "picAddIncaricato"
        Me.picAddIncaricato.Size = New System.Drawing.Size(24, 24)
        Me.picAddIncaricato.TabIndex = 66
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(44, 160)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(83, 13)
        Me.Label10.TabIndex = 67
        Me.Label10.Text = "Aspetto dei beni"
        '
        'CboAspetto
        '
        Me.CboAspetto.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboAspetto.Location = New System.Drawing.Point(140, 157)
        Me.CboAspetto.Name = "CboAspetto"
        Me.CboAspetto.Size = New System.Drawing.Size(340, 21)
        Me.CboAspetto.TabIndex = 68
        '
        'picAddAspBeni
        '
        Me.picAddAspBeni.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picAddAspBeni.Image = My.Resources.Resources.nuovo
        Me.picAddAspBeni.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picAddAspBeni.Location = New System.Drawing.Point(486, 155)
        Me.picAddAspBeni.Name = "picAddAspBeni"
        Me.picAddAspBeni.Size = New System.Drawing.Size(24, 24)
        Me.picAddAspBeni.TabIndex = 69
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(51, 196)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(62, 13)
        Me.Label14.TabIndex = 70
        Me.Label14.Text = "Annotazioni"
        '
        'txtAnnotazioni
        '
        Me.txtAnnotazioni.Multiline = True
        Me.txtAnnotazioni.Location = New System.Drawing.Point(140, 184)
        Me.txtAnnotazioni.Name = "txtAnnotazioni"
        Me.txtAnnotazioni.Size = New System.Drawing.Size(427, 36)
        Me.txtAnnotazioni.TabIndex = 71
        '
        'lbColli
        '
        Me.lbColli.AutoSize = True
        Me.lbColli.Location = New System.Drawing.Point(611, 52)
        Me.lbColli.Name = "lbColli"
        Me.lbColli.Size = New System.Drawing.Size(26, 13)
        Me.lbColli.TabIndex = 72
        Me.lbColli.Text = "Colli"
        '
        'txtColli
        '
        Me.txtColli.Location = New System.Drawing.Point(643, 49)
        Me.txtColli.Name = "txtColli"
        Me.txtColli.Size = New System.Drawing.Size(52, 20)
        Me.txtColli.TabIndex = 73
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(577, 75)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(61, 13)
        Me.Label3.TabIndex = 74
        Me.Label3.Text = "Peso Lordo"
        '
        'txtPesoLordo
        '
        Me.txtPesoLordo.Location = New System.Drawing.Point(643, 72)
        Me.txtPesoLordo.Name = "txtPesoLordo"
        Me.txtPesoLordo.Size = New System.Drawing.Size(54, 20)
        Me.txtPesoLordo.TabIndex = 75
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(703, 75)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(20, 13)
        Me.Label4.TabIndex = 76
        Me.Label4.Text = "Kg"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(577, 101)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(60, 13)
        Me.Label13.TabIndex = 77
        Me.Label13.Text = "Peso Netto"
        '
        'txtPesoNetto
        '
        Me.txtPesoNetto.Location = New System.Drawing.Point(643, 98)
        Me.txtPesoNetto.Name = "txtPesoNetto"
        Me.txtPesoNetto.Size = New System.Drawing.Size(54, 20)
        Me.txtPesoNetto.TabIndex = 78
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(703, 101)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(20, 13)
        Me.Label12.TabIndex = 79
        Me.Label12.Text = "Kg"
        '
        'tabNote
        '
        Me.tabNote.Controls.Add(Me.txtNote)
        Me.tabNote.Location = New System.Drawing.Point(4, 22)
        Me.tabNote.Name = "tabNote"
        Me.tabNote.Size = New System.Drawing.Size(862, 279)
        Me.tabNote.TabIndex = 80
        Me.tabNote.Text = "Note"
        '
        'txtNote
        '
        Me.txtNote.Multiline = True
        Me.txtNote.Location = New System.Drawing.Point(16, 18)
        Me.txtNote.Name = "txtNote"
        Me.txtNote.Size = New System.Drawing.Size(813, 224)
        Me.txtNote.TabIndex = 81
        '
        'tabAllegati
        '
        Me.tabAllegati.Controls.Add(Me.txtPercorsoAllegato)
        Me.tabAllegati.Controls.Add(Me.cmdInsAllegato)
        Me.tabAllegati.Controls.Add(Me.dgrAllegati)
        Me.tabAllegati.Location = New System.Drawing.Point(4, 22)
        Me.tabAllegati.Name = "tabAllegati"
        Me.tabAllegati.Size = New System.Drawing.Size(862, 279)
        Me.tabAllegati.TabIndex = 82
        Me.tabAllegati.Text = "Allegati"
        '
        'txtPercorsoAllegato
        '
        Me.txtPercorsoAllegato.ReadOnly = True
        Me.txtPercorsoAllegato.Location = New System.Drawing.Point(6, 9)
        Me.txtPercorsoAllegato.Name = "txtPercorsoAllegato"
        Me.txtPercorsoAllegato.Size = New System.Drawing.Size(600, 20)
        Me.txtPercorsoAllegato.TabIndex = 83
        '
        'cmdInsAllegato
        '
        Me.cmdInsAllegato.Location = New System.Drawing.Point(612, 6)
        Me.cmdInsAllegato.Name = "cmdInsAllegato"
        Me.cmdInsAllegato.Size = New System.Drawing.Size(130, 25)
        Me.cmdInsAllegato.TabIndex = 84
        Me.cmdInsAllegato.Text = "Inserisci allegato"
        '
        'dgrAllegati
        '
        Me.dgrAllegati.Location = New System.Drawing.Point(6, 38)
        Me.dgrAllegati.Name = "dgrAllegati"
        Me.dgrAllegati.Size = New System.Drawing.Size(850, 235)
        Me.dgrAllegati.TabIndex = 85
        '
        'Conversazioni
        '
        Me.Conversazioni.Controls.Add(Me.txtTestoMess)
        Me.Conversazioni.Controls.Add(Me.dataMessaggio)
        Me.Conversazioni.Controls.Add(Me.GroupBox4)
        Me.Conversazioni.Controls.Add(Me.Label17)
        Me.Conversazioni.Controls.Add(Me.txtMail)
        Me.Conversazioni.Controls.Add(Me.btnSalvaConversazione)
        Me.Conversazioni.Controls.Add(Me.dgrConversazioni)
        Me.Conversazioni.Location = New System.Drawing.Point(4, 22)
        Me.Conversazioni.Name = "Conversazioni"
        Me.Conversazioni.Size = New System.Drawing.Size(862, 279)
        Me.Conversazioni.TabIndex = 86
        Me.Conversazioni.Text = "Messaggi"
        '
        'txtTestoMess
        '
        Me.txtTestoMess.Multiline = True
        Me.txtTestoMess.Location = New System.Drawing.Point(6, 6)
        Me.txtTestoMess.Name = "txtTestoMess"
        Me.txtTestoMess.Size = New System.Drawing.Size(420, 60)
        Me.txtTestoMess.TabIndex = 87
        '
        'dataMessaggio
        '
        Me.dataMessaggio.CustomFormat = "dd/MM/yyyy HH:mm"
        Me.dataMessaggio.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dataMessaggio.Location = New System.Drawing.Point(432, 6)
        Me.dataMessaggio.Name = "dataMessaggio"
        Me.dataMessaggio.Size = New System.Drawing.Size(150, 20)
        Me.dataMessaggio.TabIndex = 88
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.rdbInviato)
        Me.GroupBox4.Controls.Add(Me.rdbRicevuto)
        Me.GroupBox4.Location = New System.Drawing.Point(432, 28)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(180, 38)
        Me.GroupBox4.TabIndex = 89
        '
        'rdbInviato
        '
        Me.rdbInviato.AutoSize = True
        Me.rdbInviato.Location = New System.Drawing.Point(8, 14)
        Me.rdbInviato.Name = "rdbInviato"
        Me.rdbInviato.Size = New System.Drawing.Size(70, 17)
        Me.rdbInviato.TabIndex = 90
        Me.rdbInviato.Text = "Inviato"
        '
        'rdbRicevuto
        '
        Me.rdbRicevuto.AutoSize = True
        Me.rdbRicevuto.Location = New System.Drawing.Point(90, 14)
        Me.rdbRicevuto.Name = "rdbRicevuto"
        Me.rdbRicevuto.Size = New System.Drawing.Size(80, 17)
        Me.rdbRicevuto.TabIndex = 91
        Me.rdbRicevuto.Text = "Ricevuto"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(620, 9)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(38, 13)
        Me.Label17.TabIndex = 92
        Me.Label17.Text = "E-mail"
        '
        'txtMail
        '
        Me.txtMail.Location = New System.Drawing.Point(664, 6)
        Me.txtMail.Name = "txtMail"
        Me.txtMail.Size = New System.Drawing.Size(192, 20)
        Me.txtMail.TabIndex = 93
        '
        'btnSalvaConversazione
        '
        Me.btnSalvaConversazione.Location = New System.Drawing.Point(741, 38)
        Me.btnSalvaConversazione.Name = "btnSalvaConversazione"
        Me.btnSalvaConversazione.Size = New System.Drawing.Size(115, 25)
        Me.btnSalvaConversazione.TabIndex = 94
        Me.btnSalvaConversazione.Text = "Aggiungi"
        '
        'dgrConversazioni
        '
        Me.dgrConversazioni.Location = New System.Drawing.Point(6, 72)
        Me.dgrConversazioni.Name = "dgrConversazioni"
        Me.dgrConversazioni.Size = New System.Drawing.Size(850, 201)
        Me.dgrConversazioni.TabIndex = 95
        '
        'pnl_ImportiSaldi
        '
        Me.pnl_ImportiSaldi.Controls.Add(Me.Label5)
        Me.pnl_ImportiSaldi.Controls.Add(Me.lblDaSaldare)
        Me.pnl_ImportiSaldi.Controls.Add(Me.Label6)
        Me.pnl_ImportiSaldi.Controls.Add(Me.lblSaldato)
        Me.pnl_ImportiSaldi.Location = New System.Drawing.Point(63, 464)
        Me.pnl_ImportiSaldi.Name = "pnl_ImportiSaldi"
        Me.pnl_ImportiSaldi.Size = New System.Drawing.Size(543, 23)
        Me.pnl_ImportiSaldi.TabIndex = 96
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(54, 5)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(94, 13)
        Me.Label5.TabIndex = 97
        Me.Label5.Text = "Importo da saldare"
        '
        'lblDaSaldare
        '
        Me.lblDaSaldare.Location = New System.Drawing.Point(158, 5)
        Me.lblDaSaldare.Name = "lblDaSaldare"
        Me.lblDaSaldare.Size = New System.Drawing.Size(99, 13)
        Me.lblDaSaldare.TabIndex = 98
        Me.lblDaSaldare.Text = "0,00"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(291, 5)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(79, 13)
        Me.Label6.TabIndex = 99
        Me.Label6.Text = "Importo saldato"
        '
        'lblSaldato
        '
        Me.lblSaldato.Location = New System.Drawing.Point(378, 5)
        Me.lblSaldato.Name = "lblSaldato"
        Me.lblSaldato.Size = New System.Drawing.Size(99, 13)
        Me.lblSaldato.TabIndex = 100
        Me.lblSaldato.Text = "0,00"
        '
        'pnl_Spese
        '
        Me.pnl_Spese.Controls.Add(Me.Label2)
        Me.pnl_Spese.Controls.Add(Me.CboSpese)
        Me.pnl_Spese.Controls.Add(Me.AddSpese)
        Me.pnl_Spese.Controls.Add(Me.CboIvaSpese)
        Me.pnl_Spese.Controls.Add(Me.txt_importoSpese)
        Me.pnl_Spese.Location = New System.Drawing.Point(300, 486)
        Me.pnl_Spese.Name = "pnl_Spese"
        Me.pnl_Spese.Size = New System.Drawing.Size(578, 27)
        Me.pnl_Spese.TabIndex = 101
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(50, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(37, 13)
        Me.Label2.TabIndex = 102
        Me.Label2.Text = "Spese"
        '
        'CboSpese
        '
        Me.CboSpese.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboSpese.Location = New System.Drawing.Point(93, 4)
        Me.CboSpese.Name = "CboSpese"
        Me.CboSpese.Size = New System.Drawing.Size(226, 21)
        Me.CboSpese.TabIndex = 103
        '
        'AddSpese
        '
        Me.AddSpese.Cursor = System.Windows.Forms.Cursors.Hand
        Me.AddSpese.Image = My.Resources.Resources.nuovo
        Me.AddSpese.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.AddSpese.Location = New System.Drawing.Point(321, 2)
        Me.AddSpese.Name = "AddSpese"
        Me.AddSpese.Size = New System.Drawing.Size(24, 24)
        Me.AddSpese.TabIndex = 104
        '
        'CboIvaSpese
        '
        Me.CboIvaSpese.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboIvaSpese.Location = New System.Drawing.Point(359, 4)
        Me.CboIvaSpese.Name = "CboIvaSpese"
        Me.CboIvaSpese.Size = New System.Drawing.Size(91, 21)
        Me.CboIvaSpese.TabIndex = 105
        '
        'txt_importoSpese
        '
        Me.txt_importoSpese.Location = New System.Drawing.Point(463, 4)
        Me.txt_importoSpese.Name = "txt_importoSpese"
        Me.txt_importoSpese.Size = New System.Drawing.Size(110, 20)
        Me.txt_importoSpese.TabIndex = 106
        '
        'Pnl_StatoRecesso
        '
        Me.Pnl_StatoRecesso.Controls.Add(Me.Label1)
        Me.Pnl_StatoRecesso.Controls.Add(Me.CboStatoRecesso)
        Me.Pnl_StatoRecesso.Visible = False
        Me.Pnl_StatoRecesso.Location = New System.Drawing.Point(2, 520)
        Me.Pnl_StatoRecesso.Name = "Pnl_StatoRecesso"
        Me.Pnl_StatoRecesso.Size = New System.Drawing.Size(437, 46)
        Me.Pnl_StatoRecesso.TabIndex = 107
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(5, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(66, 13)
        Me.Label1.TabIndex = 108
        Me.Label1.Text = "Stato Recesso"
        '
        'CboStatoRecesso
        '
        Me.CboStatoRecesso.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboStatoRecesso.Location = New System.Drawing.Point(77, 13)
        Me.CboStatoRecesso.Name = "CboStatoRecesso"
        Me.CboStatoRecesso.Size = New System.Drawing.Size(226, 21)
        Me.CboStatoRecesso.TabIndex = 109
        '
        'lblImponibile
        '
        Me.lblImponibile.AutoSize = True
        Me.lblImponibile.Location = New System.Drawing.Point(686, 518)
        Me.lblImponibile.Name = "lblImponibile"
        Me.lblImponibile.Size = New System.Drawing.Size(54, 13)
        Me.lblImponibile.TabIndex = 110
        Me.lblImponibile.Text = "Imponibile"
        '
        'txtTotaleImponibile
        '
        Me.txtTotaleImponibile.ReadOnly = True
        Me.txtTotaleImponibile.Location = New System.Drawing.Point(764, 514)
        Me.txtTotaleImponibile.Name = "txtTotaleImponibile"
        Me.txtTotaleImponibile.Size = New System.Drawing.Size(110, 20)
        Me.txtTotaleImponibile.TabIndex = 111
        '
        'lblIva
        '
        Me.lblIva.AutoSize = True
        Me.lblIva.Location = New System.Drawing.Point(716, 540)
        Me.lblIva.Name = "lblIva"
        Me.lblIva.Size = New System.Drawing.Size(24, 13)
        Me.lblIva.TabIndex = 112
        Me.lblIva.Text = "IVA"
        '
        'txtTotaleIva
        '
        Me.txtTotaleIva.ReadOnly = True
        Me.txtTotaleIva.Location = New System.Drawing.Point(764, 537)
        Me.txtTotaleIva.Name = "txtTotaleIva"
        Me.txtTotaleIva.Size = New System.Drawing.Size(110, 20)
        Me.txtTotaleIva.TabIndex = 113
        '
        'lblTotaleFattura
        '
        Me.lblTotaleFattura.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblTotaleFattura.Location = New System.Drawing.Point(531, 561)
        Me.lblTotaleFattura.Name = "lblTotaleFattura"
        Me.lblTotaleFattura.Size = New System.Drawing.Size(209, 19)
        Me.lblTotaleFattura.TabIndex = 114
        Me.lblTotaleFattura.Text = "Totale Recesso"
        '
        'txtTotaleFattura
        '
        Me.txtTotaleFattura.ReadOnly = True
        Me.txtTotaleFattura.Location = New System.Drawing.Point(764, 560)
        Me.txtTotaleFattura.Name = "txtTotaleFattura"
        Me.txtTotaleFattura.Size = New System.Drawing.Size(110, 20)
        Me.txtTotaleFattura.TabIndex = 115
        '
        'btnNotaCredito
        '
        Me.btnNotaCredito.Location = New System.Drawing.Point(372, 592)
        Me.btnNotaCredito.Name = "btnNotaCredito"
        Me.btnNotaCredito.Size = New System.Drawing.Size(120, 31)
        Me.btnNotaCredito.TabIndex = 116
        Me.btnNotaCredito.Text = "Nota di Credito"
        '
        'cmdPrint
        '
        Me.cmdPrint.Location = New System.Drawing.Point(500, 592)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(85, 31)
        Me.cmdPrint.TabIndex = 117
        Me.cmdPrint.Text = "Stampa"
        '
        'cmdSave
        '
        Me.cmdSave.Location = New System.Drawing.Point(593, 592)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(85, 31)
        Me.cmdSave.TabIndex = 118
        Me.cmdSave.Text = "Salva"
        '
        'btnChiudi
        '
        Me.btnChiudi.Location = New System.Drawing.Point(686, 592)
        Me.btnChiudi.Name = "btnChiudi"
        Me.btnChiudi.Size = New System.Drawing.Size(85, 31)
        Me.btnChiudi.TabIndex = 119
        Me.btnChiudi.Text = "Chiudi"
        '
        'ofdCaricaAllegato
        '
        Me.ofdCaricaAllegato.Title = "Inserisci allegato"
        '
        'FrmRecesso
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(886, 630)
        Me.Controls.Add(Me.picCliente)
        Me.Controls.Add(Me.cboCliente)
        Me.Controls.Add(Me.lblDataFattura)
        Me.Controls.Add(Me.dtpData)
        Me.Controls.Add(Me.lblNumero)
        Me.Controls.Add(Me.txtNumeroFattura)
        Me.Controls.Add(Me.cboNumerazione)
        Me.Controls.Add(Me.picgestnumerazione)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.txt_FattRif)
        Me.Controls.Add(Me.lbl_desmovmaga)
        Me.Controls.Add(Me.CboCausale)
        Me.Controls.Add(Me.tabExtras)
        Me.Controls.Add(Me.pnl_ImportiSaldi)
        Me.Controls.Add(Me.pnl_Spese)
        Me.Controls.Add(Me.Pnl_StatoRecesso)
        Me.Controls.Add(Me.lblImponibile)
        Me.Controls.Add(Me.txtTotaleImponibile)
        Me.Controls.Add(Me.lblIva)
        Me.Controls.Add(Me.txtTotaleIva)
        Me.Controls.Add(Me.lblTotaleFattura)
        Me.Controls.Add(Me.txtTotaleFattura)
        Me.Controls.Add(Me.btnNotaCredito)
        Me.Controls.Add(Me.cmdPrint)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.btnChiudi)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmRecesso"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Recesso"
        CType(Me.picCliente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picgestnumerazione, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgrProdotti, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgrPagamenti, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picAddVettore, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picAddCausale, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picAddPorto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picAddIncaricato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picAddAspBeni, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgrAllegati, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgrConversazioni, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AddSpese, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Pnl_StatoRecesso.ResumeLayout(False)
        Me.Pnl_StatoRecesso.PerformLayout()
        Me.pnl_Spese.ResumeLayout(False)
        Me.pnl_Spese.PerformLayout()
        Me.pnl_ImportiSaldi.ResumeLayout(False)
        Me.pnl_ImportiSaldi.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.Conversazioni.ResumeLayout(False)
        Me.Conversazioni.PerformLayout()
        Me.tabAllegati.ResumeLayout(False)
        Me.tabAllegati.PerformLayout()
        Me.tabNote.ResumeLayout(False)
        Me.tabNote.PerformLayout()
        Me.pnlDataArrivo.ResumeLayout(False)
        Me.pnlDataArrivo.PerformLayout()
        Me.pnlTracking.ResumeLayout(False)
        Me.pnlTracking.PerformLayout()
        Me.tabSpedizione.ResumeLayout(False)
        Me.tabSpedizione.PerformLayout()
        Me.tabPagamenti.ResumeLayout(False)
        Me.tabPagamenti.PerformLayout()
        Me.TabDettagli.ResumeLayout(False)
        Me.TabDettagli.PerformLayout()
        Me.tabExtras.ResumeLayout(False)
        Me.tabExtras.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
