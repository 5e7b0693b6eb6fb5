Partial Class FrmProsLiqIVA
    Inherits DevComponents.DotNetBar.Office2007Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.lblDataFattura = New System.Windows.Forms.Label()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cboPartizione = New System.Windows.Forms.ComboBox()
        Me.cboAnno = New System.Windows.Forms.ComboBox()
        Me.chkgroupbyNumerazione = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lblimpdaversare = New System.Windows.Forms.Label()
        Me.lblMaggio = New System.Windows.Forms.Label()
        Me.lblTotIVA = New System.Windows.Forms.Label()
        Me.lbldesimpdaversare = New System.Windows.Forms.Label()
        Me.lnk_Magg = New System.Windows.Forms.LinkLabel()
        Me.lblDesTotIVA = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lblSaldoPrec = New System.Windows.Forms.Label()
        Me.lblAcconto = New System.Windows.Forms.Label()
        Me.lblproRata = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lnkSaldoPrecedente = New System.Windows.Forms.LinkLabel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lnkAcconto = New System.Windows.Forms.LinkLabel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lnkProrata = New System.Windows.Forms.LinkLabel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblTotIVAcredito = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblTotIVAdebito = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblTotDocVendite = New System.Windows.Forms.Label()
        Me.lblTotDocAcquisti = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.StampaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DocumentiPerCommercialistaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProspettoLiquidazioneToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegistroIVAAcquistiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegistroIvaAnaliticoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SinteticoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegistroIVAVenditeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegistroIvaVenditeAnaliticoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegistroIvaVenditeSinteticoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSM_ExportFattureZucchetti = New System.Windows.Forms.ToolStripMenuItem()
        Me.cboSegnoImporto = New System.Windows.Forms.ComboBox()
        Me.txt_Importo = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ckbSelezionaDate = New System.Windows.Forms.CheckBox()
        Me.pnlDate = New System.Windows.Forms.Panel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.dtpDataAl = New System.Windows.Forms.DateTimePicker()
        Me.dtpDataDal = New System.Windows.Forms.DateTimePicker()
        Me.ckbRiesporta = New System.Windows.Forms.CheckBox()
        Me.ckb_ProgressivoManuale = New System.Windows.Forms.CheckBox()
        Me.txt_ProgressivoManuale = New System.Windows.Forms.TextBox()
        Me.txt_Ultimoexport = New System.Windows.Forms.TextBox()
        Me.lbl_UtlimoExport = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.lblAliva = New System.Windows.Forms.Label()
        Me.lblIvaCred = New System.Windows.Forms.Label()
        Me.lblIvaDeb = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.btn_cerca = New System.Windows.Forms.Button()
        Me.chkNote = New System.Windows.Forms.CheckBox()
        Me.chkFatture = New System.Windows.Forms.CheckBox()
        Me.cboNumerazione = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.dgrAcquisti = New GridViewStandard()
        Me.dgrVendite = New GridViewStandard()
        Me.chk_RicFisc = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.pnlDate.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.dgrAcquisti, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgrVendite, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblDataFattura
        '
        Me.lblDataFattura.AutoSize = True
        Me.lblDataFattura.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDataFattura.Location = New System.Drawing.Point(1, 30)
        Me.lblDataFattura.Name = "lblDataFattura"
        Me.lblDataFattura.Size = New System.Drawing.Size(64, 17)
        Me.lblDataFattura.TabIndex = 9
        Me.lblDataFattura.Text = "Periodo"
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        '
        'DataGridViewTextBoxColumn7
        '
        Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
        '
        'cboPartizione
        '
        Me.cboPartizione.BackColor = System.Drawing.Color.White
        Me.cboPartizione.DisplayMember = "idIndirizzoCliente"
        Me.cboPartizione.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPartizione.FormattingEnabled = True
        Me.cboPartizione.Location = New System.Drawing.Point(71, 28)
        Me.cboPartizione.Name = "cboPartizione"
        Me.cboPartizione.Size = New System.Drawing.Size(169, 21)
        Me.cboPartizione.TabIndex = 95
        Me.cboPartizione.ValueMember = "idIndirizzoCliente"
        '
        'cboAnno
        '
        Me.cboAnno.BackColor = System.Drawing.Color.White
        Me.cboAnno.DisplayMember = "idIndirizzoCliente"
        Me.cboAnno.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAnno.FormattingEnabled = True
        Me.cboAnno.Location = New System.Drawing.Point(246, 28)
        Me.cboAnno.Name = "cboAnno"
        Me.cboAnno.Size = New System.Drawing.Size(68, 21)
        Me.cboAnno.TabIndex = 96
        Me.cboAnno.ValueMember = "idIndirizzoCliente"
        '
        'chkgroupbyNumerazione
        '
        Me.chkgroupbyNumerazione.AutoSize = True
        Me.chkgroupbyNumerazione.Location = New System.Drawing.Point(534, 31)
        Me.chkgroupbyNumerazione.Name = "chkgroupbyNumerazione"
        Me.chkgroupbyNumerazione.Size = New System.Drawing.Size(160, 17)
        Me.chkgroupbyNumerazione.TabIndex = 118
        Me.chkgroupbyNumerazione.Text = "Raggruppa per numerazione"
        Me.chkgroupbyNumerazione.UseVisualStyleBackColor = True
        Me.chkgroupbyNumerazione.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblimpdaversare)
        Me.GroupBox1.Controls.Add(Me.lblMaggio)
        Me.GroupBox1.Controls.Add(Me.lblTotIVA)
        Me.GroupBox1.Controls.Add(Me.lbldesimpdaversare)
        Me.GroupBox1.Controls.Add(Me.lnk_Magg)
        Me.GroupBox1.Controls.Add(Me.lblDesTotIVA)
        Me.GroupBox1.Location = New System.Drawing.Point(546, 577)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(307, 62)
        Me.GroupBox1.TabIndex = 129
        Me.GroupBox1.TabStop = False
        '
        'lblimpdaversare
        '
        Me.lblimpdaversare.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblimpdaversare.Location = New System.Drawing.Point(128, 42)
        Me.lblimpdaversare.Name = "lblimpdaversare"
        Me.lblimpdaversare.Size = New System.Drawing.Size(70, 14)
        Me.lblimpdaversare.TabIndex = 144
        Me.lblimpdaversare.Text = "-"
        Me.lblimpdaversare.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblMaggio
        '
        Me.lblMaggio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMaggio.Location = New System.Drawing.Point(128, 28)
        Me.lblMaggio.Name = "lblMaggio"
        Me.lblMaggio.Size = New System.Drawing.Size(70, 14)
        Me.lblMaggio.TabIndex = 143
        Me.lblMaggio.Text = "-"
        Me.lblMaggio.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTotIVA
        '
        Me.lblTotIVA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotIVA.Location = New System.Drawing.Point(128, 14)
        Me.lblTotIVA.Name = "lblTotIVA"
        Me.lblTotIVA.Size = New System.Drawing.Size(70, 14)
        Me.lblTotIVA.TabIndex = 142
        Me.lblTotIVA.Text = "-"
        Me.lblTotIVA.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbldesimpdaversare
        '
        Me.lbldesimpdaversare.AutoSize = True
        Me.lbldesimpdaversare.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldesimpdaversare.Location = New System.Drawing.Point(6, 41)
        Me.lbldesimpdaversare.Name = "lbldesimpdaversare"
        Me.lbldesimpdaversare.Size = New System.Drawing.Size(116, 13)
        Me.lbldesimpdaversare.TabIndex = 141
        Me.lbldesimpdaversare.Text = "Imposta da Versare"
        '
        'lnk_Magg
        '
        Me.lnk_Magg.AutoSize = True
        Me.lnk_Magg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnk_Magg.Location = New System.Drawing.Point(6, 25)
        Me.lnk_Magg.Name = "lnk_Magg"
        Me.lnk_Magg.Size = New System.Drawing.Size(102, 13)
        Me.lnk_Magg.TabIndex = 140
        Me.lnk_Magg.TabStop = True
        Me.lnk_Magg.Text = "Maggiorazione (0 %)"
        '
        'lblDesTotIVA
        '
        Me.lblDesTotIVA.AutoSize = True
        Me.lblDesTotIVA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDesTotIVA.Location = New System.Drawing.Point(6, 12)
        Me.lblDesTotIVA.Name = "lblDesTotIVA"
        Me.lblDesTotIVA.Size = New System.Drawing.Size(79, 13)
        Me.lblDesTotIVA.TabIndex = 133
        Me.lblDesTotIVA.Text = "Iva a credito"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lblSaldoPrec)
        Me.GroupBox2.Controls.Add(Me.lblAcconto)
        Me.GroupBox2.Controls.Add(Me.lblproRata)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.lnkSaldoPrecedente)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.lnkAcconto)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.lnkProrata)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.lblTotIVAcredito)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.lblTotIVAdebito)
        Me.GroupBox2.Location = New System.Drawing.Point(546, 473)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(307, 111)
        Me.GroupBox2.TabIndex = 130
        Me.GroupBox2.TabStop = False
        '
        'lblSaldoPrec
        '
        Me.lblSaldoPrec.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSaldoPrec.Location = New System.Drawing.Point(226, 95)
        Me.lblSaldoPrec.Name = "lblSaldoPrec"
        Me.lblSaldoPrec.Size = New System.Drawing.Size(70, 14)
        Me.lblSaldoPrec.TabIndex = 144
        Me.lblSaldoPrec.Text = "-"
        Me.lblSaldoPrec.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAcconto
        '
        Me.lblAcconto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAcconto.Location = New System.Drawing.Point(226, 81)
        Me.lblAcconto.Name = "lblAcconto"
        Me.lblAcconto.Size = New System.Drawing.Size(70, 14)
        Me.lblAcconto.TabIndex = 143
        Me.lblAcconto.Text = "-"
        Me.lblAcconto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblproRata
        '
        Me.lblproRata.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblproRata.Location = New System.Drawing.Point(226, 65)
        Me.lblproRata.Name = "lblproRata"
        Me.lblproRata.Size = New System.Drawing.Size(70, 14)
        Me.lblproRata.TabIndex = 142
        Me.lblproRata.Text = "-"
        Me.lblproRata.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(6, 49)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(83, 13)
        Me.Label6.TabIndex = 137
        Me.Label6.Text = "Tot. Iva acquisti"
        '
        'lnkSaldoPrecedente
        '
        Me.lnkSaldoPrecedente.AutoSize = True
        Me.lnkSaldoPrecedente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkSaldoPrecedente.Location = New System.Drawing.Point(6, 95)
        Me.lnkSaldoPrecedente.Name = "lnkSaldoPrecedente"
        Me.lnkSaldoPrecedente.Size = New System.Drawing.Size(92, 13)
        Me.lnkSaldoPrecedente.TabIndex = 141
        Me.lnkSaldoPrecedente.TabStop = True
        Me.lnkSaldoPrecedente.Text = "Saldo Precedente"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(6, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(78, 13)
        Me.Label1.TabIndex = 132
        Me.Label1.Text = "Liquidazione"
        '
        'lnkAcconto
        '
        Me.lnkAcconto.AutoSize = True
        Me.lnkAcconto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkAcconto.Location = New System.Drawing.Point(6, 80)
        Me.lnkAcconto.Name = "lnkAcconto"
        Me.lnkAcconto.Size = New System.Drawing.Size(47, 13)
        Me.lnkAcconto.TabIndex = 140
        Me.lnkAcconto.TabStop = True
        Me.lnkAcconto.Text = "Acconto"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(144, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(54, 13)
        Me.Label2.TabIndex = 133
        Me.Label2.Text = "A debito"
        '
        'lnkProrata
        '
        Me.lnkProrata.AutoSize = True
        Me.lnkProrata.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnkProrata.Location = New System.Drawing.Point(6, 64)
        Me.lnkProrata.Name = "lnkProrata"
        Me.lnkProrata.Size = New System.Drawing.Size(67, 13)
        Me.lnkProrata.TabIndex = 139
        Me.lnkProrata.TabStop = True
        Me.lnkProrata.Text = "Pro rata (0%)"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(242, 13)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(58, 13)
        Me.Label3.TabIndex = 134
        Me.Label3.Text = "A credito"
        '
        'lblTotIVAcredito
        '
        Me.lblTotIVAcredito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotIVAcredito.Location = New System.Drawing.Point(226, 49)
        Me.lblTotIVAcredito.Name = "lblTotIVAcredito"
        Me.lblTotIVAcredito.Size = New System.Drawing.Size(70, 14)
        Me.lblTotIVAcredito.TabIndex = 138
        Me.lblTotIVAcredito.Text = "-"
        Me.lblTotIVAcredito.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(6, 32)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(82, 13)
        Me.Label4.TabIndex = 135
        Me.Label4.Text = "Tot. Iva vendite"
        '
        'lblTotIVAdebito
        '
        Me.lblTotIVAdebito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotIVAdebito.Location = New System.Drawing.Point(128, 32)
        Me.lblTotIVAdebito.Name = "lblTotIVAdebito"
        Me.lblTotIVAdebito.Size = New System.Drawing.Size(70, 14)
        Me.lblTotIVAdebito.TabIndex = 136
        Me.lblTotIVAdebito.Text = "-"
        Me.lblTotIVAdebito.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(5, 278)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(144, 13)
        Me.Label8.TabIndex = 133
        Me.Label8.Text = "Totale Documenti Attivi:"
        '
        'lblTotDocVendite
        '
        Me.lblTotDocVendite.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotDocVendite.Location = New System.Drawing.Point(162, 278)
        Me.lblTotDocVendite.Name = "lblTotDocVendite"
        Me.lblTotDocVendite.Size = New System.Drawing.Size(60, 13)
        Me.lblTotDocVendite.TabIndex = 134
        Me.lblTotDocVendite.Text = "0"
        Me.lblTotDocVendite.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTotDocAcquisti
        '
        Me.lblTotDocAcquisti.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotDocAcquisti.Location = New System.Drawing.Point(162, 476)
        Me.lblTotDocAcquisti.Name = "lblTotDocAcquisti"
        Me.lblTotDocAcquisti.Size = New System.Drawing.Size(60, 13)
        Me.lblTotDocAcquisti.TabIndex = 136
        Me.lblTotDocAcquisti.Text = "0"
        Me.lblTotDocAcquisti.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(1, 476)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(155, 13)
        Me.Label10.TabIndex = 135
        Me.Label10.Text = "Totale Documenti Passivi:"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StampaToolStripMenuItem, Me.TSM_ExportFattureZucchetti})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(857, 24)
        Me.MenuStrip1.TabIndex = 137
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'StampaToolStripMenuItem
        '
        Me.StampaToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DocumentiPerCommercialistaToolStripMenuItem, Me.ProspettoLiquidazioneToolStripMenuItem, Me.RegistroIVAAcquistiToolStripMenuItem, Me.RegistroIVAVenditeToolStripMenuItem})
        Me.StampaToolStripMenuItem.Name = "StampaToolStripMenuItem"
        Me.StampaToolStripMenuItem.Size = New System.Drawing.Size(59, 20)
        Me.StampaToolStripMenuItem.Text = "Stampa"
        '
        'DocumentiPerCommercialistaToolStripMenuItem
        '
        Me.DocumentiPerCommercialistaToolStripMenuItem.Name = "DocumentiPerCommercialistaToolStripMenuItem"
        Me.DocumentiPerCommercialistaToolStripMenuItem.Size = New System.Drawing.Size(239, 22)
        Me.DocumentiPerCommercialistaToolStripMenuItem.Text = "Documenti per Commercialista"
        '
        'ProspettoLiquidazioneToolStripMenuItem
        '
        Me.ProspettoLiquidazioneToolStripMenuItem.Name = "ProspettoLiquidazioneToolStripMenuItem"
        Me.ProspettoLiquidazioneToolStripMenuItem.Size = New System.Drawing.Size(239, 22)
        Me.ProspettoLiquidazioneToolStripMenuItem.Text = "Prospetto Liquidazione"
        '
        'RegistroIVAAcquistiToolStripMenuItem
        '
        Me.RegistroIVAAcquistiToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RegistroIvaAnaliticoToolStripMenuItem, Me.SinteticoToolStripMenuItem})
        Me.RegistroIVAAcquistiToolStripMenuItem.Name = "RegistroIVAAcquistiToolStripMenuItem"
        Me.RegistroIVAAcquistiToolStripMenuItem.Size = New System.Drawing.Size(239, 22)
        Me.RegistroIVAAcquistiToolStripMenuItem.Text = "Registro IVA Acquisti"
        '
        'RegistroIvaAnaliticoToolStripMenuItem
        '
        Me.RegistroIvaAnaliticoToolStripMenuItem.Name = "RegistroIvaAnaliticoToolStripMenuItem"
        Me.RegistroIvaAnaliticoToolStripMenuItem.Size = New System.Drawing.Size(121, 22)
        Me.RegistroIvaAnaliticoToolStripMenuItem.Text = "Analitico"
        '
        'SinteticoToolStripMenuItem
        '
        Me.SinteticoToolStripMenuItem.Name = "SinteticoToolStripMenuItem"
        Me.SinteticoToolStripMenuItem.Size = New System.Drawing.Size(121, 22)
        Me.SinteticoToolStripMenuItem.Text = "Sintetico"
        '
        'RegistroIVAVenditeToolStripMenuItem
        '
        Me.RegistroIVAVenditeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RegistroIvaVenditeAnaliticoToolStripMenuItem, Me.RegistroIvaVenditeSinteticoToolStripMenuItem})
        Me.RegistroIVAVenditeToolStripMenuItem.Name = "RegistroIVAVenditeToolStripMenuItem"
        Me.RegistroIVAVenditeToolStripMenuItem.Size = New System.Drawing.Size(239, 22)
        Me.RegistroIVAVenditeToolStripMenuItem.Text = "Registro IVA Vendite"
        '
        'RegistroIvaVenditeAnaliticoToolStripMenuItem
        '
        Me.RegistroIvaVenditeAnaliticoToolStripMenuItem.Name = "RegistroIvaVenditeAnaliticoToolStripMenuItem"
        Me.RegistroIvaVenditeAnaliticoToolStripMenuItem.Size = New System.Drawing.Size(121, 22)
        Me.RegistroIvaVenditeAnaliticoToolStripMenuItem.Text = "Analitico"
        '
        'RegistroIvaVenditeSinteticoToolStripMenuItem
        '
        Me.RegistroIvaVenditeSinteticoToolStripMenuItem.Name = "RegistroIvaVenditeSinteticoToolStripMenuItem"
        Me.RegistroIvaVenditeSinteticoToolStripMenuItem.Size = New System.Drawing.Size(121, 22)
        Me.RegistroIvaVenditeSinteticoToolStripMenuItem.Text = "Sintetico"
        '
        'TSM_ExportFattureZucchetti
        '
        Me.TSM_ExportFattureZucchetti.Name = "TSM_ExportFattureZucchetti"
        Me.TSM_ExportFattureZucchetti.Size = New System.Drawing.Size(145, 20)
        Me.TSM_ExportFattureZucchetti.Text = "Export Fatture Zucchetti"
        Me.TSM_ExportFattureZucchetti.Visible = False
        '
        'cboSegnoImporto
        '
        Me.cboSegnoImporto.BackColor = System.Drawing.Color.White
        Me.cboSegnoImporto.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSegnoImporto.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSegnoImporto.FormattingEnabled = True
        Me.cboSegnoImporto.Items.AddRange(New Object() {">", ">=", "=", "<", "<="})
        Me.cboSegnoImporto.Location = New System.Drawing.Point(370, 28)
        Me.cboSegnoImporto.Name = "cboSegnoImporto"
        Me.cboSegnoImporto.Size = New System.Drawing.Size(35, 21)
        Me.cboSegnoImporto.TabIndex = 140
        '
        'txt_Importo
        '
        Me.txt_Importo.Location = New System.Drawing.Point(411, 28)
        Me.txt_Importo.MaxLength = 50
        Me.txt_Importo.Name = "txt_Importo"
        Me.txt_Importo.Size = New System.Drawing.Size(112, 20)
        Me.txt_Importo.TabIndex = 138
        Me.txt_Importo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(320, 32)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(49, 13)
        Me.Label5.TabIndex = 139
        Me.Label5.Text = "Importo:"
        '
        'ckbSelezionaDate
        '
        Me.ckbSelezionaDate.AutoSize = True
        Me.ckbSelezionaDate.Location = New System.Drawing.Point(7, 60)
        Me.ckbSelezionaDate.Name = "ckbSelezionaDate"
        Me.ckbSelezionaDate.Size = New System.Drawing.Size(98, 17)
        Me.ckbSelezionaDate.TabIndex = 141
        Me.ckbSelezionaDate.Text = "Seleziona Date"
        Me.ckbSelezionaDate.UseVisualStyleBackColor = True
        '
        'pnlDate
        '
        Me.pnlDate.Controls.Add(Me.Label9)
        Me.pnlDate.Controls.Add(Me.Label7)
        Me.pnlDate.Controls.Add(Me.dtpDataAl)
        Me.pnlDate.Controls.Add(Me.dtpDataDal)
        Me.pnlDate.Location = New System.Drawing.Point(100, 54)
        Me.pnlDate.Name = "pnlDate"
        Me.pnlDate.Size = New System.Drawing.Size(327, 26)
        Me.pnlDate.TabIndex = 142
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(5, 7)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(26, 13)
        Me.Label9.TabIndex = 141
        Me.Label9.Text = "Dal:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(184, 7)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(20, 13)
        Me.Label7.TabIndex = 140
        Me.Label7.Text = "Al:"
        '
        'dtpDataAl
        '
        Me.dtpDataAl.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDataAl.Location = New System.Drawing.Point(210, 3)
        Me.dtpDataAl.Name = "dtpDataAl"
        Me.dtpDataAl.Size = New System.Drawing.Size(113, 20)
        Me.dtpDataAl.TabIndex = 4
        Me.dtpDataAl.Value = New Date(2016, 5, 30, 0, 0, 0, 0)
        '
        'dtpDataDal
        '
        Me.dtpDataDal.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDataDal.Location = New System.Drawing.Point(37, 3)
        Me.dtpDataDal.Name = "dtpDataDal"
        Me.dtpDataDal.Size = New System.Drawing.Size(113, 20)
        Me.dtpDataDal.TabIndex = 3
        Me.dtpDataDal.Value = New Date(2016, 5, 30, 0, 0, 0, 0)
        '
        'ckbRiesporta
        '
        Me.ckbRiesporta.AutoSize = True
        Me.ckbRiesporta.Location = New System.Drawing.Point(534, 60)
        Me.ckbRiesporta.Name = "ckbRiesporta"
        Me.ckbRiesporta.Size = New System.Drawing.Size(159, 17)
        Me.ckbRiesporta.TabIndex = 143
        Me.ckbRiesporta.Text = "Esporta fatture già esportate"
        Me.ckbRiesporta.UseVisualStyleBackColor = True
        '
        'ckb_ProgressivoManuale
        '
        Me.ckb_ProgressivoManuale.AutoSize = True
        Me.ckb_ProgressivoManuale.Location = New System.Drawing.Point(704, 60)
        Me.ckb_ProgressivoManuale.Name = "ckb_ProgressivoManuale"
        Me.ckb_ProgressivoManuale.Size = New System.Drawing.Size(125, 17)
        Me.ckb_ProgressivoManuale.TabIndex = 144
        Me.ckb_ProgressivoManuale.Text = "Progressivo Manuale"
        Me.ckb_ProgressivoManuale.UseVisualStyleBackColor = True
        '
        'txt_ProgressivoManuale
        '
        Me.txt_ProgressivoManuale.Location = New System.Drawing.Point(828, 58)
        Me.txt_ProgressivoManuale.MaxLength = 2
        Me.txt_ProgressivoManuale.Name = "txt_ProgressivoManuale"
        Me.txt_ProgressivoManuale.ReadOnly = True
        Me.txt_ProgressivoManuale.Size = New System.Drawing.Size(25, 20)
        Me.txt_ProgressivoManuale.TabIndex = 145
        Me.txt_ProgressivoManuale.Tag = ""
        '
        'txt_Ultimoexport
        '
        Me.txt_Ultimoexport.Location = New System.Drawing.Point(776, 29)
        Me.txt_Ultimoexport.MaxLength = 20
        Me.txt_Ultimoexport.Name = "txt_Ultimoexport"
        Me.txt_Ultimoexport.ReadOnly = True
        Me.txt_Ultimoexport.Size = New System.Drawing.Size(77, 20)
        Me.txt_Ultimoexport.TabIndex = 147
        Me.txt_Ultimoexport.Tag = ""
        '
        'lbl_UtlimoExport
        '
        Me.lbl_UtlimoExport.AutoSize = True
        Me.lbl_UtlimoExport.Location = New System.Drawing.Point(701, 32)
        Me.lbl_UtlimoExport.Name = "lbl_UtlimoExport"
        Me.lbl_UtlimoExport.Size = New System.Drawing.Size(69, 13)
        Me.lbl_UtlimoExport.TabIndex = 146
        Me.lbl_UtlimoExport.Text = "Ultimo Export"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(174, 13)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(58, 13)
        Me.Label17.TabIndex = 134
        Me.Label17.Text = "A credito"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(6, 13)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(75, 13)
        Me.Label15.TabIndex = 132
        Me.Label15.Text = "Aliquote Iva"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.lblAliva)
        Me.GroupBox3.Controls.Add(Me.lblIvaCred)
        Me.GroupBox3.Controls.Add(Me.lblIvaDeb)
        Me.GroupBox3.Controls.Add(Me.Label15)
        Me.GroupBox3.Controls.Add(Me.Label16)
        Me.GroupBox3.Controls.Add(Me.Label17)
        Me.GroupBox3.Location = New System.Drawing.Point(302, 473)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(238, 111)
        Me.GroupBox3.TabIndex = 145
        Me.GroupBox3.TabStop = False
        '
        'lblAliva
        '
        Me.lblAliva.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAliva.Location = New System.Drawing.Point(6, 33)
        Me.lblAliva.Name = "lblAliva"
        Me.lblAliva.Size = New System.Drawing.Size(70, 74)
        Me.lblAliva.TabIndex = 139
        Me.lblAliva.Text = "-"
        Me.lblAliva.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblIvaCred
        '
        Me.lblIvaCred.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIvaCred.Location = New System.Drawing.Point(162, 33)
        Me.lblIvaCred.Name = "lblIvaCred"
        Me.lblIvaCred.Size = New System.Drawing.Size(70, 74)
        Me.lblIvaCred.TabIndex = 138
        Me.lblIvaCred.Text = "-"
        Me.lblIvaCred.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblIvaDeb
        '
        Me.lblIvaDeb.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIvaDeb.Location = New System.Drawing.Point(88, 33)
        Me.lblIvaDeb.Name = "lblIvaDeb"
        Me.lblIvaDeb.Size = New System.Drawing.Size(70, 74)
        Me.lblIvaDeb.TabIndex = 137
        Me.lblIvaDeb.Text = "-"
        Me.lblIvaDeb.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(104, 13)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(54, 13)
        Me.Label16.TabIndex = 133
        Me.Label16.Text = "A debito"
        '
        'btn_cerca
        '
        Me.btn_cerca.BackColor = System.Drawing.Color.SteelBlue
        Me.btn_cerca.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_cerca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btn_cerca.ForeColor = System.Drawing.Color.White
        Me.btn_cerca.Image = My.Resources.Resources.cerca
        Me.btn_cerca.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_cerca.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.btn_cerca.Location = New System.Drawing.Point(439, 71)
        Me.btn_cerca.Name = "btn_cerca"
        Me.btn_cerca.Size = New System.Drawing.Size(84, 30)
        Me.btn_cerca.TabIndex = 156
        Me.btn_cerca.Text = "Carica"
        Me.btn_cerca.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_cerca.UseVisualStyleBackColor = False
        '
        'chkNote
        '
        Me.chkNote.AutoSize = True
        Me.chkNote.Checked = True
        Me.chkNote.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkNote.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNote.Location = New System.Drawing.Point(75, 85)
        Me.chkNote.Name = "chkNote"
        Me.chkNote.Size = New System.Drawing.Size(87, 17)
        Me.chkNote.TabIndex = 158
        Me.chkNote.Text = "Note Credito"
        Me.chkNote.UseVisualStyleBackColor = True
        '
        'chkFatture
        '
        Me.chkFatture.AutoSize = True
        Me.chkFatture.Checked = True
        Me.chkFatture.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFatture.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFatture.Location = New System.Drawing.Point(8, 85)
        Me.chkFatture.Name = "chkFatture"
        Me.chkFatture.Size = New System.Drawing.Size(62, 17)
        Me.chkFatture.TabIndex = 157
        Me.chkFatture.Text = "Fatture"
        Me.chkFatture.UseVisualStyleBackColor = True
        '
        'cboNumerazione
        '
        Me.cboNumerazione.BackColor = System.Drawing.Color.White
        Me.cboNumerazione.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboNumerazione.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboNumerazione.FormattingEnabled = True
        Me.cboNumerazione.Location = New System.Drawing.Point(334, 81)
        Me.cboNumerazione.Name = "cboNumerazione"
        Me.cboNumerazione.Size = New System.Drawing.Size(89, 21)
        Me.cboNumerazione.TabIndex = 161
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(264, 85)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(69, 13)
        Me.Label12.TabIndex = 160
        Me.Label12.Text = "Numerazione"
        '
        'dgrAcquisti
        '
        Me.dgrAcquisti.AllowUserToAddRows = False
        Me.dgrAcquisti.AllowUserToDeleteRows = False
        Me.dgrAcquisti.AllowUserToResizeRows = False
        DataGridViewCellStyle7.BackColor = System.Drawing.Color.Beige
        Me.dgrAcquisti.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle7
        Me.dgrAcquisti.BackgroundColor = System.Drawing.Color.White
        Me.dgrAcquisti.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgrAcquisti.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgrAcquisti.DefaultCellStyle = DataGridViewCellStyle8
        Me.dgrAcquisti.Location = New System.Drawing.Point(4, 300)
        Me.dgrAcquisti.MultiSelect = False
        Me.dgrAcquisti.Name = "dgrAcquisti"
        Me.dgrAcquisti.ReadOnly = True
        Me.dgrAcquisti.RowHeadersVisible = False
        Me.dgrAcquisti.RowTemplate.Height = 15
        Me.dgrAcquisti.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgrAcquisti.Size = New System.Drawing.Size(849, 170)
        Me.dgrAcquisti.StandardTab = True
        Me.dgrAcquisti.TabIndex = 94
        '
        'dgrVendite
        '
        Me.dgrVendite.AllowUserToAddRows = False
        Me.dgrVendite.AllowUserToDeleteRows = False
        Me.dgrVendite.AllowUserToResizeRows = False
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.Beige
        Me.dgrVendite.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle5
        Me.dgrVendite.BackgroundColor = System.Drawing.Color.White
        Me.dgrVendite.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgrVendite.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgrVendite.DefaultCellStyle = DataGridViewCellStyle6
        Me.dgrVendite.Location = New System.Drawing.Point(4, 105)
        Me.dgrVendite.MultiSelect = False
        Me.dgrVendite.Name = "dgrVendite"
        Me.dgrVendite.ReadOnly = True
        Me.dgrVendite.RowHeadersVisible = False
        Me.dgrVendite.RowTemplate.Height = 15
        Me.dgrVendite.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgrVendite.Size = New System.Drawing.Size(849, 170)
        Me.dgrVendite.StandardTab = True
        Me.dgrVendite.TabIndex = 93
        '
        'chk_RicFisc
        '
        Me.chk_RicFisc.AutoSize = True
        Me.chk_RicFisc.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_RicFisc.Location = New System.Drawing.Point(162, 85)
        Me.chk_RicFisc.Name = "chk_RicFisc"
        Me.chk_RicFisc.Size = New System.Drawing.Size(99, 17)
        Me.chk_RicFisc.TabIndex = 162
        Me.chk_RicFisc.Text = "Ricevute Fiscali"
        Me.chk_RicFisc.UseVisualStyleBackColor = True
        '
        'FrmProsLiqIVA
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(857, 645)
        Me.Controls.Add(Me.chk_RicFisc)
        Me.Controls.Add(Me.cboNumerazione)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.chkNote)
        Me.Controls.Add(Me.chkFatture)
        Me.Controls.Add(Me.btn_cerca)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.txt_Ultimoexport)
        Me.Controls.Add(Me.lbl_UtlimoExport)
        Me.Controls.Add(Me.txt_ProgressivoManuale)
        Me.Controls.Add(Me.ckb_ProgressivoManuale)
        Me.Controls.Add(Me.ckbRiesporta)
        Me.Controls.Add(Me.pnlDate)
        Me.Controls.Add(Me.ckbSelezionaDate)
        Me.Controls.Add(Me.cboSegnoImporto)
        Me.Controls.Add(Me.txt_Importo)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblTotDocAcquisti)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.lblTotDocVendite)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.chkgroupbyNumerazione)
        Me.Controls.Add(Me.cboAnno)
        Me.Controls.Add(Me.cboPartizione)
        Me.Controls.Add(Me.dgrAcquisti)
        Me.Controls.Add(Me.dgrVendite)
        Me.Controls.Add(Me.lblDataFattura)
        Me.Controls.Add(Me.MenuStrip1)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmProsLiqIVA"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Registri e Liquidazione IVA"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.pnlDate.ResumeLayout(False)
        Me.pnlDate.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.dgrAcquisti, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgrVendite, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
