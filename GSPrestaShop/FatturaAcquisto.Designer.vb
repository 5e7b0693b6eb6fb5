Partial Class FatturaAcquisto
    Inherits DevComponents.DotNetBar.Office2007Form

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FatturaAcquisto))
        Me.lblDataFattura = New System.Windows.Forms.Label()
        Me.lblNumero = New System.Windows.Forms.Label()
        Me.txtNumeroFattura = New System.Windows.Forms.TextBox()
        Me.dtpData = New System.Windows.Forms.DateTimePicker()
        Me.picFornitori = New System.Windows.Forms.PictureBox()
        Me.txtTotaleIva = New System.Windows.Forms.TextBox()
        Me.txtTotaleImponibile = New System.Windows.Forms.TextBox()
        Me.txtTotaleFattura = New System.Windows.Forms.TextBox()
        Me.lblTotaleFattura = New System.Windows.Forms.Label()
        Me.lblIva = New System.Windows.Forms.Label()
        Me.lblImponibile = New System.Windows.Forms.Label()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cboProvenienzaFornitore = New System.Windows.Forms.ComboBox()
        Me.NominativoIvaBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.NominativoProdottiBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.tabExtras = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.btnCercaProdotti = New System.Windows.Forms.Button()
        Me.txt_prodotto = New System.Windows.Forms.TextBox()
        Me.CboContoSpese = New System.Windows.Forms.ComboBox()
        Me.dgrProdotti = New GSPrestaShop.GridViewStandard()
        Me.cmdSaveIndirizzi = New System.Windows.Forms.Button()
        Me.txtQta = New System.Windows.Forms.TextBox()
        Me.cboIva = New System.Windows.Forms.ComboBox()
        Me.txtPrezzo = New System.Windows.Forms.TextBox()
        Me.txt_Imponibile = New System.Windows.Forms.TextBox()
        Me.txtLordo = New System.Windows.Forms.TextBox()
        Me.tabPagamenti = New System.Windows.Forms.TabPage()
        Me.txtNotePagamento = New System.Windows.Forms.TextBox()
        Me.cmdSavePagamento = New System.Windows.Forms.Button()
        Me.txtImportoPagamento = New System.Windows.Forms.TextBox()
        Me.dtScadenzaPagamento = New System.Windows.Forms.DateTimePicker()
        Me.chkSaldato = New System.Windows.Forms.CheckBox()
        Me.cboTipologiaPagamento = New System.Windows.Forms.ComboBox()
        Me.dgrPagamenti = New GSPrestaShop.GridViewStandard()
        Me.tabNote = New System.Windows.Forms.TabPage()
        Me.txtNote = New System.Windows.Forms.TextBox()
        Me.btnDocumentShow = New System.Windows.Forms.Button()
        Me.btnEmettiResoFornitore = New System.Windows.Forms.Button()
        Me.cmdPrint = New System.Windows.Forms.Button()
        Me.pnlDati = New System.Windows.Forms.Panel()
        Me.lblSaldato = New System.Windows.Forms.Label()
        Me.lblDaSaldare = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.pnldestinazione = New System.Windows.Forms.Panel()
        Me.cboIndirizzoDestinazione = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.txtIndirizzoDestinazione = New System.Windows.Forms.TextBox()
        Me.lblProtocollo = New System.Windows.Forms.Label()
        Me.txt_protocollo = New System.Windows.Forms.TextBox()
        Me.cboNumerazione = New System.Windows.Forms.ComboBox()
        Me.picgestnumerazione = New System.Windows.Forms.PictureBox()
        Me.txt_RSRifFattura = New System.Windows.Forms.TextBox()
        Me.chk_testolibero = New System.Windows.Forms.CheckBox()
        Me.txt_testoLibero = New System.Windows.Forms.TextBox()
        CType(Me.picFornitori, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NominativoIvaBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NominativoProdottiBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabExtras.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.dgrProdotti, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPagamenti.SuspendLayout()
        CType(Me.dgrPagamenti, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabNote.SuspendLayout()
        Me.pnlDati.SuspendLayout()
        Me.pnldestinazione.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.picgestnumerazione, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblDataFattura
        '
        Me.lblDataFattura.AutoSize = True
        Me.lblDataFattura.Location = New System.Drawing.Point(360, 16)
        Me.lblDataFattura.Name = "lblDataFattura"
        Me.lblDataFattura.Size = New System.Drawing.Size(66, 13)
        Me.lblDataFattura.TabIndex = 14
        Me.lblDataFattura.Text = "Data Fattura"
        '
        'lblNumero
        '
        Me.lblNumero.AutoSize = True
        Me.lblNumero.Location = New System.Drawing.Point(382, 45)
        Me.lblNumero.Name = "lblNumero"
        Me.lblNumero.Size = New System.Drawing.Size(44, 13)
        Me.lblNumero.TabIndex = 13
        Me.lblNumero.Text = "Numero"
        '
        'txtNumeroFattura
        '
        Me.txtNumeroFattura.BackColor = System.Drawing.Color.Yellow
        Me.txtNumeroFattura.Location = New System.Drawing.Point(433, 38)
        Me.txtNumeroFattura.MaxLength = 50
        Me.txtNumeroFattura.Name = "txtNumeroFattura"
        Me.txtNumeroFattura.Size = New System.Drawing.Size(100, 20)
        Me.txtNumeroFattura.TabIndex = 2
        '
        'dtpData
        '
        Me.dtpData.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpData.Location = New System.Drawing.Point(433, 12)
        Me.dtpData.Name = "dtpData"
        Me.dtpData.Size = New System.Drawing.Size(100, 20)
        Me.dtpData.TabIndex = 1
        '
        'picFornitori
        '
        Me.picFornitori.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picFornitori.Image = My.Resources.Resources.mnuFORNITORI
        Me.picFornitori.Location = New System.Drawing.Point(6, 8)
        Me.picFornitori.Name = "picFornitori"
        Me.picFornitori.Size = New System.Drawing.Size(24, 24)
        Me.picFornitori.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picFornitori.TabIndex = 15
        Me.picFornitori.TabStop = False
        '
        'txtTotaleIva
        '
        Me.txtTotaleIva.Enabled = False
        Me.txtTotaleIva.Location = New System.Drawing.Point(749, 351)
        Me.txtTotaleIva.Name = "txtTotaleIva"
        Me.txtTotaleIva.Size = New System.Drawing.Size(110, 20)
        Me.txtTotaleIva.TabIndex = 37
        Me.txtTotaleIva.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTotaleImponibile
        '
        Me.txtTotaleImponibile.BackColor = System.Drawing.SystemColors.Window
        Me.txtTotaleImponibile.Enabled = False
        Me.txtTotaleImponibile.Location = New System.Drawing.Point(749, 324)
        Me.txtTotaleImponibile.Name = "txtTotaleImponibile"
        Me.txtTotaleImponibile.Size = New System.Drawing.Size(110, 20)
        Me.txtTotaleImponibile.TabIndex = 36
        Me.txtTotaleImponibile.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTotaleFattura
        '
        Me.txtTotaleFattura.Enabled = False
        Me.txtTotaleFattura.Location = New System.Drawing.Point(749, 389)
        Me.txtTotaleFattura.Name = "txtTotaleFattura"
        Me.txtTotaleFattura.Size = New System.Drawing.Size(110, 20)
        Me.txtTotaleFattura.TabIndex = 14
        Me.txtTotaleFattura.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTotaleFattura
        '
        Me.lblTotaleFattura.AutoSize = True
        Me.lblTotaleFattura.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotaleFattura.Location = New System.Drawing.Point(642, 391)
        Me.lblTotaleFattura.Name = "lblTotaleFattura"
        Me.lblTotaleFattura.Size = New System.Drawing.Size(96, 15)
        Me.lblTotaleFattura.TabIndex = 34
        Me.lblTotaleFattura.Text = "Totale Fattura"
        Me.lblTotaleFattura.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblIva
        '
        Me.lblIva.AutoSize = True
        Me.lblIva.Location = New System.Drawing.Point(714, 354)
        Me.lblIva.Name = "lblIva"
        Me.lblIva.Size = New System.Drawing.Size(24, 13)
        Me.lblIva.TabIndex = 33
        Me.lblIva.Text = "IVA"
        '
        'lblImponibile
        '
        Me.lblImponibile.AutoSize = True
        Me.lblImponibile.Location = New System.Drawing.Point(684, 328)
        Me.lblImponibile.Name = "lblImponibile"
        Me.lblImponibile.Size = New System.Drawing.Size(54, 13)
        Me.lblImponibile.TabIndex = 32
        Me.lblImponibile.Text = "Imponibile"
        '
        'cmdSave
        '
        Me.cmdSave.BackColor = System.Drawing.Color.SteelBlue
        Me.cmdSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSave.ForeColor = System.Drawing.Color.White
        Me.cmdSave.Image = My.Resources.Resources.salva2
        Me.cmdSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSave.Location = New System.Drawing.Point(783, 427)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(80, 31)
        Me.cmdSave.TabIndex = 11
        Me.cmdSave.Text = "Salva"
        Me.cmdSave.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdSave.UseVisualStyleBackColor = False
        '
        'cboProvenienzaFornitore
        '
        Me.cboProvenienzaFornitore.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboProvenienzaFornitore.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboProvenienzaFornitore.BackColor = System.Drawing.Color.Yellow
        Me.cboProvenienzaFornitore.FormattingEnabled = True
        Me.cboProvenienzaFornitore.Location = New System.Drawing.Point(35, 11)
        Me.cboProvenienzaFornitore.Name = "cboProvenienzaFornitore"
        Me.cboProvenienzaFornitore.Size = New System.Drawing.Size(311, 21)
        Me.cboProvenienzaFornitore.TabIndex = 0
        '
        'NominativoIvaBindingSource
        '
        '
        'NominativoProdottiBindingSource
        '
        '
        'tabExtras
        '
        Me.tabExtras.Controls.Add(Me.TabPage1)
        Me.tabExtras.Controls.Add(Me.tabPagamenti)
        Me.tabExtras.Controls.Add(Me.tabNote)
        Me.tabExtras.Location = New System.Drawing.Point(6, 3)
        Me.tabExtras.Name = "tabExtras"
        Me.tabExtras.SelectedIndex = 0
        Me.tabExtras.Size = New System.Drawing.Size(862, 253)
        Me.tabExtras.TabIndex = 9
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.txt_testoLibero)
        Me.TabPage1.Controls.Add(Me.chk_testolibero)
        Me.TabPage1.Controls.Add(Me.btnCercaProdotti)
        Me.TabPage1.Controls.Add(Me.txt_prodotto)
        Me.TabPage1.Controls.Add(Me.CboContoSpese)
        Me.TabPage1.Controls.Add(Me.dgrProdotti)
        Me.TabPage1.Controls.Add(Me.cmdSaveIndirizzi)
        Me.TabPage1.Controls.Add(Me.txtQta)
        Me.TabPage1.Controls.Add(Me.cboIva)
        Me.TabPage1.Controls.Add(Me.txtPrezzo)
        Me.TabPage1.Controls.Add(Me.txt_Imponibile)
        Me.TabPage1.Controls.Add(Me.txtLordo)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(854, 227)
        Me.TabPage1.TabIndex = 2
        Me.TabPage1.Text = "Dettagli"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'btnCercaProdotti
        '
        Me.btnCercaProdotti.BackColor = System.Drawing.Color.SteelBlue
        Me.btnCercaProdotti.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCercaProdotti.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCercaProdotti.ForeColor = System.Drawing.Color.White
        Me.btnCercaProdotti.Location = New System.Drawing.Point(4, 27)
        Me.btnCercaProdotti.Name = "btnCercaProdotti"
        Me.btnCercaProdotti.Size = New System.Drawing.Size(25, 22)
        Me.btnCercaProdotti.TabIndex = 150
        Me.btnCercaProdotti.Text = "..."
        Me.btnCercaProdotti.UseVisualStyleBackColor = False
        '
        'txt_prodotto
        '
        Me.txt_prodotto.BackColor = System.Drawing.Color.Gray
        Me.txt_prodotto.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txt_prodotto.ForeColor = System.Drawing.Color.White
        Me.txt_prodotto.Location = New System.Drawing.Point(31, 29)
        Me.txt_prodotto.MaxLength = 1000
        Me.txt_prodotto.Multiline = True
        Me.txt_prodotto.Name = "txt_prodotto"
        Me.txt_prodotto.ReadOnly = True
        Me.txt_prodotto.Size = New System.Drawing.Size(225, 20)
        Me.txt_prodotto.TabIndex = 151
        '
        'CboContoSpese
        '
        Me.CboContoSpese.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.CboContoSpese.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CboContoSpese.BackColor = System.Drawing.Color.White
        Me.CboContoSpese.DisplayMember = "nome"
        Me.CboContoSpese.FormattingEnabled = True
        Me.CboContoSpese.Location = New System.Drawing.Point(261, 28)
        Me.CboContoSpese.Name = "CboContoSpese"
        Me.CboContoSpese.Size = New System.Drawing.Size(144, 21)
        Me.CboContoSpese.TabIndex = 1
        Me.CboContoSpese.ValueMember = "idProdotto"
        '
        'dgrProdotti
        '
        Me.dgrProdotti.AllowUserToAddRows = False
        Me.dgrProdotti.AllowUserToDeleteRows = False
        Me.dgrProdotti.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Beige
        Me.dgrProdotti.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgrProdotti.BackgroundColor = System.Drawing.Color.White
        Me.dgrProdotti.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgrProdotti.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgrProdotti.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgrProdotti.Location = New System.Drawing.Point(6, 57)
        Me.dgrProdotti.MultiSelect = False
        Me.dgrProdotti.Name = "dgrProdotti"
        Me.dgrProdotti.ReadOnly = True
        Me.dgrProdotti.RowHeadersVisible = False
        Me.dgrProdotti.RowTemplate.Height = 15
        Me.dgrProdotti.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgrProdotti.Size = New System.Drawing.Size(844, 162)
        Me.dgrProdotti.StandardTab = True
        Me.dgrProdotti.TabIndex = 7
        '
        'cmdSaveIndirizzi
        '
        Me.cmdSaveIndirizzi.BackColor = System.Drawing.Color.SteelBlue
        Me.cmdSaveIndirizzi.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmdSaveIndirizzi.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdSaveIndirizzi.ForeColor = System.Drawing.Color.White
        Me.cmdSaveIndirizzi.Image = My.Resources.Resources.AddBlue
        Me.cmdSaveIndirizzi.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSaveIndirizzi.Location = New System.Drawing.Point(750, 25)
        Me.cmdSaveIndirizzi.Name = "cmdSaveIndirizzi"
        Me.cmdSaveIndirizzi.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.cmdSaveIndirizzi.Size = New System.Drawing.Size(99, 25)
        Me.cmdSaveIndirizzi.TabIndex = 6
        Me.cmdSaveIndirizzi.Text = "Aggiungi"
        Me.cmdSaveIndirizzi.UseVisualStyleBackColor = False
        '
        'txtQta
        '
        Me.txtQta.BackColor = System.Drawing.Color.Yellow
        Me.txtQta.Location = New System.Drawing.Point(410, 29)
        Me.txtQta.Name = "txtQta"
        Me.txtQta.Size = New System.Drawing.Size(43, 20)
        Me.txtQta.TabIndex = 2
        Me.txtQta.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cboIva
        '
        Me.cboIva.BackColor = System.Drawing.Color.Yellow
        Me.cboIva.FormattingEnabled = True
        Me.cboIva.Location = New System.Drawing.Point(520, 28)
        Me.cboIva.Name = "cboIva"
        Me.cboIva.Size = New System.Drawing.Size(98, 21)
        Me.cboIva.TabIndex = 4
        '
        'txtPrezzo
        '
        Me.txtPrezzo.BackColor = System.Drawing.Color.Yellow
        Me.txtPrezzo.Location = New System.Drawing.Point(456, 29)
        Me.txtPrezzo.Name = "txtPrezzo"
        Me.txtPrezzo.Size = New System.Drawing.Size(60, 20)
        Me.txtPrezzo.TabIndex = 3
        Me.txtPrezzo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt_Imponibile
        '
        Me.txt_Imponibile.Location = New System.Drawing.Point(623, 28)
        Me.txt_Imponibile.Name = "txt_Imponibile"
        Me.txt_Imponibile.ReadOnly = True
        Me.txt_Imponibile.Size = New System.Drawing.Size(60, 20)
        Me.txt_Imponibile.TabIndex = 4
        Me.txt_Imponibile.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtLordo
        '
        Me.txtLordo.BackColor = System.Drawing.Color.Yellow
        Me.txtLordo.Location = New System.Drawing.Point(687, 28)
        Me.txtLordo.Name = "txtLordo"
        Me.txtLordo.Size = New System.Drawing.Size(60, 20)
        Me.txtLordo.TabIndex = 5
        Me.txtLordo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'tabPagamenti
        '
        Me.tabPagamenti.Controls.Add(Me.txtNotePagamento)
        Me.tabPagamenti.Controls.Add(Me.cmdSavePagamento)
        Me.tabPagamenti.Controls.Add(Me.txtImportoPagamento)
        Me.tabPagamenti.Controls.Add(Me.dtScadenzaPagamento)
        Me.tabPagamenti.Controls.Add(Me.chkSaldato)
        Me.tabPagamenti.Controls.Add(Me.cboTipologiaPagamento)
        Me.tabPagamenti.Controls.Add(Me.dgrPagamenti)
        Me.tabPagamenti.Location = New System.Drawing.Point(4, 22)
        Me.tabPagamenti.Name = "tabPagamenti"
        Me.tabPagamenti.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPagamenti.Size = New System.Drawing.Size(854, 227)
        Me.tabPagamenti.TabIndex = 0
        Me.tabPagamenti.Text = "Pagamenti"
        Me.tabPagamenti.UseVisualStyleBackColor = True
        '
        'txtNotePagamento
        '
        Me.txtNotePagamento.Location = New System.Drawing.Point(489, 29)
        Me.txtNotePagamento.MaxLength = 1000
        Me.txtNotePagamento.Multiline = True
        Me.txtNotePagamento.Name = "txtNotePagamento"
        Me.txtNotePagamento.Size = New System.Drawing.Size(165, 26)
        Me.txtNotePagamento.TabIndex = 19
        '
        'cmdSavePagamento
        '
        Me.cmdSavePagamento.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmdSavePagamento.Image = My.Resources.Resources.AddBlue
        Me.cmdSavePagamento.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSavePagamento.Location = New System.Drawing.Point(727, 29)
        Me.cmdSavePagamento.Name = "cmdSavePagamento"
        Me.cmdSavePagamento.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.cmdSavePagamento.Size = New System.Drawing.Size(114, 25)
        Me.cmdSavePagamento.TabIndex = 18
        Me.cmdSavePagamento.Text = "Aggiungi"
        Me.cmdSavePagamento.UseVisualStyleBackColor = True
        '
        'txtImportoPagamento
        '
        Me.txtImportoPagamento.BackColor = System.Drawing.Color.Yellow
        Me.txtImportoPagamento.Location = New System.Drawing.Point(161, 34)
        Me.txtImportoPagamento.Name = "txtImportoPagamento"
        Me.txtImportoPagamento.Size = New System.Drawing.Size(85, 20)
        Me.txtImportoPagamento.TabIndex = 17
        Me.txtImportoPagamento.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'dtScadenzaPagamento
        '
        Me.dtScadenzaPagamento.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtScadenzaPagamento.Location = New System.Drawing.Point(14, 34)
        Me.dtScadenzaPagamento.Name = "dtScadenzaPagamento"
        Me.dtScadenzaPagamento.Size = New System.Drawing.Size(141, 20)
        Me.dtScadenzaPagamento.TabIndex = 16
        '
        'chkSaldato
        '
        Me.chkSaldato.AutoSize = True
        Me.chkSaldato.Location = New System.Drawing.Point(660, 36)
        Me.chkSaldato.Name = "chkSaldato"
        Me.chkSaldato.Size = New System.Drawing.Size(62, 17)
        Me.chkSaldato.TabIndex = 14
        Me.chkSaldato.Text = "Saldato"
        Me.chkSaldato.UseVisualStyleBackColor = True
        '
        'cboTipologiaPagamento
        '
        Me.cboTipologiaPagamento.BackColor = System.Drawing.Color.Yellow
        Me.cboTipologiaPagamento.DisplayMember = "idTipoPagamento"
        Me.cboTipologiaPagamento.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipologiaPagamento.FormattingEnabled = True
        Me.cboTipologiaPagamento.Location = New System.Drawing.Point(252, 34)
        Me.cboTipologiaPagamento.Name = "cboTipologiaPagamento"
        Me.cboTipologiaPagamento.Size = New System.Drawing.Size(231, 21)
        Me.cboTipologiaPagamento.TabIndex = 13
        Me.cboTipologiaPagamento.ValueMember = "idTipoPagamento"
        '
        'dgrPagamenti
        '
        Me.dgrPagamenti.AllowUserToAddRows = False
        Me.dgrPagamenti.AllowUserToDeleteRows = False
        Me.dgrPagamenti.AllowUserToResizeRows = False
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.Beige
        Me.dgrPagamenti.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle3
        Me.dgrPagamenti.BackgroundColor = System.Drawing.Color.White
        Me.dgrPagamenti.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgrPagamenti.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgrPagamenti.DefaultCellStyle = DataGridViewCellStyle4
        Me.dgrPagamenti.Location = New System.Drawing.Point(14, 62)
        Me.dgrPagamenti.MultiSelect = False
        Me.dgrPagamenti.Name = "dgrPagamenti"
        Me.dgrPagamenti.ReadOnly = True
        Me.dgrPagamenti.RowHeadersVisible = False
        Me.dgrPagamenti.RowTemplate.Height = 15
        Me.dgrPagamenti.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgrPagamenti.Size = New System.Drawing.Size(823, 136)
        Me.dgrPagamenti.StandardTab = True
        Me.dgrPagamenti.TabIndex = 15
        '
        'tabNote
        '
        Me.tabNote.Controls.Add(Me.txtNote)
        Me.tabNote.Location = New System.Drawing.Point(4, 22)
        Me.tabNote.Name = "tabNote"
        Me.tabNote.Padding = New System.Windows.Forms.Padding(3)
        Me.tabNote.Size = New System.Drawing.Size(854, 227)
        Me.tabNote.TabIndex = 1
        Me.tabNote.Text = "Note"
        Me.tabNote.UseVisualStyleBackColor = True
        '
        'txtNote
        '
        Me.txtNote.Location = New System.Drawing.Point(7, 6)
        Me.txtNote.MaxLength = 4000
        Me.txtNote.Multiline = True
        Me.txtNote.Name = "txtNote"
        Me.txtNote.Size = New System.Drawing.Size(840, 215)
        Me.txtNote.TabIndex = 0
        '
        'btnDocumentShow
        '
        Me.btnDocumentShow.BackColor = System.Drawing.Color.SteelBlue
        Me.btnDocumentShow.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDocumentShow.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDocumentShow.ForeColor = System.Drawing.Color.White
        Me.btnDocumentShow.Location = New System.Drawing.Point(702, 427)
        Me.btnDocumentShow.Name = "btnDocumentShow"
        Me.btnDocumentShow.Size = New System.Drawing.Size(80, 31)
        Me.btnDocumentShow.TabIndex = 10
        Me.btnDocumentShow.Text = "Chiudi"
        Me.btnDocumentShow.UseVisualStyleBackColor = False
        '
        'btnEmettiResoFornitore
        '
        Me.btnEmettiResoFornitore.BackColor = System.Drawing.Color.SteelBlue
        Me.btnEmettiResoFornitore.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnEmettiResoFornitore.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEmettiResoFornitore.ForeColor = System.Drawing.Color.White
        Me.btnEmettiResoFornitore.Location = New System.Drawing.Point(512, 427)
        Me.btnEmettiResoFornitore.Name = "btnEmettiResoFornitore"
        Me.btnEmettiResoFornitore.Size = New System.Drawing.Size(103, 31)
        Me.btnEmettiResoFornitore.TabIndex = 13
        Me.btnEmettiResoFornitore.Text = "Bolla di reso"
        Me.btnEmettiResoFornitore.UseVisualStyleBackColor = False
        Me.btnEmettiResoFornitore.Visible = False
        '
        'cmdPrint
        '
        Me.cmdPrint.BackColor = System.Drawing.Color.SteelBlue
        Me.cmdPrint.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPrint.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrint.ForeColor = System.Drawing.Color.White
        Me.cmdPrint.Image = My.Resources.Resources.print
        Me.cmdPrint.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdPrint.Location = New System.Drawing.Point(620, 427)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(80, 31)
        Me.cmdPrint.TabIndex = 12
        Me.cmdPrint.Text = "Stampa"
        Me.cmdPrint.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdPrint.UseVisualStyleBackColor = False
        '
        'pnlDati
        '
        Me.pnlDati.Controls.Add(Me.lblSaldato)
        Me.pnlDati.Controls.Add(Me.lblDaSaldare)
        Me.pnlDati.Controls.Add(Me.Label6)
        Me.pnlDati.Controls.Add(Me.Label5)
        Me.pnlDati.Controls.Add(Me.cmdPrint)
        Me.pnlDati.Controls.Add(Me.cmdSave)
        Me.pnlDati.Controls.Add(Me.btnEmettiResoFornitore)
        Me.pnlDati.Controls.Add(Me.lblImponibile)
        Me.pnlDati.Controls.Add(Me.lblIva)
        Me.pnlDati.Controls.Add(Me.lblTotaleFattura)
        Me.pnlDati.Controls.Add(Me.txtTotaleFattura)
        Me.pnlDati.Controls.Add(Me.txtTotaleImponibile)
        Me.pnlDati.Controls.Add(Me.txtTotaleIva)
        Me.pnlDati.Controls.Add(Me.tabExtras)
        Me.pnlDati.Controls.Add(Me.btnDocumentShow)
        Me.pnlDati.Location = New System.Drawing.Point(0, 150)
        Me.pnlDati.Name = "pnlDati"
        Me.pnlDati.Size = New System.Drawing.Size(870, 461)
        Me.pnlDati.TabIndex = 117
        '
        'lblSaldato
        '
        Me.lblSaldato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSaldato.Location = New System.Drawing.Point(536, 259)
        Me.lblSaldato.Name = "lblSaldato"
        Me.lblSaldato.Size = New System.Drawing.Size(99, 13)
        Me.lblSaldato.TabIndex = 132
        Me.lblSaldato.Text = "0,00"
        Me.lblSaldato.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblDaSaldare
        '
        Me.lblDaSaldare.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDaSaldare.Location = New System.Drawing.Point(316, 259)
        Me.lblDaSaldare.Name = "lblDaSaldare"
        Me.lblDaSaldare.Size = New System.Drawing.Size(99, 13)
        Me.lblDaSaldare.TabIndex = 131
        Me.lblDaSaldare.Text = "0,00"
        Me.lblDaSaldare.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(449, 259)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(79, 13)
        Me.Label6.TabIndex = 130
        Me.Label6.Text = "Importo saldato"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(212, 259)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(94, 13)
        Me.Label5.TabIndex = 129
        Me.Label5.Text = "Importo da saldare"
        '
        'pnldestinazione
        '
        Me.pnldestinazione.Controls.Add(Me.cboIndirizzoDestinazione)
        Me.pnldestinazione.Controls.Add(Me.GroupBox2)
        Me.pnldestinazione.Location = New System.Drawing.Point(3, 38)
        Me.pnldestinazione.Name = "pnldestinazione"
        Me.pnldestinazione.Size = New System.Drawing.Size(344, 107)
        Me.pnldestinazione.TabIndex = 121
        '
        'cboIndirizzoDestinazione
        '
        Me.cboIndirizzoDestinazione.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIndirizzoDestinazione.FormattingEnabled = True
        Me.cboIndirizzoDestinazione.Location = New System.Drawing.Point(83, 7)
        Me.cboIndirizzoDestinazione.Name = "cboIndirizzoDestinazione"
        Me.cboIndirizzoDestinazione.Size = New System.Drawing.Size(243, 21)
        Me.cboIndirizzoDestinazione.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtIndirizzoDestinazione)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 10)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(324, 90)
        Me.GroupBox2.TabIndex = 14
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Destinazione"
        '
        'txtIndirizzoDestinazione
        '
        Me.txtIndirizzoDestinazione.BackColor = System.Drawing.SystemColors.Control
        Me.txtIndirizzoDestinazione.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtIndirizzoDestinazione.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIndirizzoDestinazione.Location = New System.Drawing.Point(6, 24)
        Me.txtIndirizzoDestinazione.Multiline = True
        Me.txtIndirizzoDestinazione.Name = "txtIndirizzoDestinazione"
        Me.txtIndirizzoDestinazione.ReadOnly = True
        Me.txtIndirizzoDestinazione.Size = New System.Drawing.Size(312, 54)
        Me.txtIndirizzoDestinazione.TabIndex = 1
        '
        'lblProtocollo
        '
        Me.lblProtocollo.AutoSize = True
        Me.lblProtocollo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProtocollo.Location = New System.Drawing.Point(582, 19)
        Me.lblProtocollo.Name = "lblProtocollo"
        Me.lblProtocollo.Size = New System.Drawing.Size(64, 13)
        Me.lblProtocollo.TabIndex = 123
        Me.lblProtocollo.Text = "Protocollo"
        '
        'txt_protocollo
        '
        Me.txt_protocollo.BackColor = System.Drawing.Color.Yellow
        Me.txt_protocollo.Location = New System.Drawing.Point(646, 11)
        Me.txt_protocollo.MaxLength = 5
        Me.txt_protocollo.Name = "txt_protocollo"
        Me.txt_protocollo.Size = New System.Drawing.Size(97, 20)
        Me.txt_protocollo.TabIndex = 122
        Me.txt_protocollo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cboNumerazione
        '
        Me.cboNumerazione.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboNumerazione.FormattingEnabled = True
        Me.cboNumerazione.Location = New System.Drawing.Point(745, 10)
        Me.cboNumerazione.Name = "cboNumerazione"
        Me.cboNumerazione.Size = New System.Drawing.Size(87, 21)
        Me.cboNumerazione.TabIndex = 124
        '
        'picgestnumerazione
        '
        Me.picgestnumerazione.AccessibleDescription = ""
        Me.picgestnumerazione.BackColor = System.Drawing.Color.Transparent
        Me.picgestnumerazione.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.picgestnumerazione.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picgestnumerazione.Image = My.Resources.Resources.nuovo
        Me.picgestnumerazione.Location = New System.Drawing.Point(835, 8)
        Me.picgestnumerazione.Name = "picgestnumerazione"
        Me.picgestnumerazione.Padding = New System.Windows.Forms.Padding(2, 0, 2, 4)
        Me.picgestnumerazione.Size = New System.Drawing.Size(24, 24)
        Me.picgestnumerazione.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picgestnumerazione.TabIndex = 125
        Me.picgestnumerazione.TabStop = False
        '
        'txt_RSRifFattura
        '
        Me.txt_RSRifFattura.BackColor = System.Drawing.SystemColors.Control
        Me.txt_RSRifFattura.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txt_RSRifFattura.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_RSRifFattura.Location = New System.Drawing.Point(648, 38)
        Me.txt_RSRifFattura.Multiline = True
        Me.txt_RSRifFattura.Name = "txt_RSRifFattura"
        Me.txt_RSRifFattura.ReadOnly = True
        Me.txt_RSRifFattura.Size = New System.Drawing.Size(184, 41)
        Me.txt_RSRifFattura.TabIndex = 135
        Me.txt_RSRifFattura.Visible = False
        '
        'chk_testolibero
        '
        Me.chk_testolibero.AutoSize = True
        Me.chk_testolibero.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_testolibero.Location = New System.Drawing.Point(31, 6)
        Me.chk_testolibero.Name = "chk_testolibero"
        Me.chk_testolibero.Size = New System.Drawing.Size(107, 17)
        Me.chk_testolibero.TabIndex = 152
        Me.chk_testolibero.Text = "Testo Libero"
        Me.chk_testolibero.UseVisualStyleBackColor = True
        '
        'txt_testoLibero
        '
        Me.txt_testoLibero.BackColor = System.Drawing.Color.White
        Me.txt_testoLibero.Location = New System.Drawing.Point(5, 28)
        Me.txt_testoLibero.MaxLength = 1000
        Me.txt_testoLibero.Multiline = True
        Me.txt_testoLibero.Name = "txt_testoLibero"
        Me.txt_testoLibero.Size = New System.Drawing.Size(251, 21)
        Me.txt_testoLibero.TabIndex = 153
        Me.txt_testoLibero.Visible = False
        '
        'FatturaAcquisto
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(872, 614)
        Me.Controls.Add(Me.txt_RSRifFattura)
        Me.Controls.Add(Me.picgestnumerazione)
        Me.Controls.Add(Me.cboNumerazione)
        Me.Controls.Add(Me.lblProtocollo)
        Me.Controls.Add(Me.txt_protocollo)
        Me.Controls.Add(Me.pnldestinazione)
        Me.Controls.Add(Me.pnlDati)
        Me.Controls.Add(Me.cboProvenienzaFornitore)
        Me.Controls.Add(Me.picFornitori)
        Me.Controls.Add(Me.lblDataFattura)
        Me.Controls.Add(Me.lblNumero)
        Me.Controls.Add(Me.txtNumeroFattura)
        Me.Controls.Add(Me.dtpData)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FatturaAcquisto"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FatturaAcquisto"
        CType(Me.picFornitori, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NominativoIvaBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NominativoProdottiBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabExtras.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.dgrProdotti, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPagamenti.ResumeLayout(False)
        Me.tabPagamenti.PerformLayout()
        CType(Me.dgrPagamenti, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabNote.ResumeLayout(False)
        Me.tabNote.PerformLayout()
        Me.pnlDati.ResumeLayout(False)
        Me.pnlDati.PerformLayout()
        Me.pnldestinazione.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.picgestnumerazione, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
