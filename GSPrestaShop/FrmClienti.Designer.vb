Partial Class FrmClienti
    Inherits DevComponents.DotNetBar.Office2007Form

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim dgrIndirizzi_AlternatingRowsDefaultCellStyle As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim dgLista_AlternatingRowsDefaultCellStyle As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.pnl_paging = New System.Windows.Forms.Panel()
        Me.lbl_totpage = New System.Windows.Forms.Label()
        Me.lbl_npage = New System.Windows.Forms.Label()
        Me.lbl_pagDi = New System.Windows.Forms.Label()
        Me.Btn_PagePrev = New System.Windows.Forms.Button()
        Me.Btn_PageNext = New System.Windows.Forms.Button()
        Me.pnl_pulsanti = New System.Windows.Forms.Panel()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cmdNuovo = New System.Windows.Forms.Button()
        Me.grmpDettagli = New System.Windows.Forms.GroupBox()
        Me.pnlDettagli = New System.Windows.Forms.Panel()
        Me.tbcControl = New System.Windows.Forms.TabControl()
        Me.TabAnagrafica = New System.Windows.Forms.TabPage()
        Me.Chk_FEsuPec = New System.Windows.Forms.CheckBox()
        Me.txt_IDestinatario = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.txtNote = New System.Windows.Forms.TextBox()
        Me.lblNote = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txt_CodiceCliente = New System.Windows.Forms.TextBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.cboListino = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtTelefono = New System.Windows.Forms.TextBox()
        Me.txtfax = New System.Windows.Forms.TextBox()
        Me.txtCell = New System.Windows.Forms.TextBox()
        Me.txtPec = New System.Windows.Forms.TextBox()
        Me.txtEmail = New System.Windows.Forms.TextBox()
        Me.txtSito = New System.Windows.Forms.TextBox()
        Me.lblTelefono = New System.Windows.Forms.Label()
        Me.lblFax = New System.Windows.Forms.Label()
        Me.lblCell = New System.Windows.Forms.Label()
        Me.lblPec = New System.Windows.Forms.Label()
        Me.lblMail = New System.Windows.Forms.Label()
        Me.lblWebsite = New System.Windows.Forms.Label()
        Me.pnlTitoloGenere = New System.Windows.Forms.Panel()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.radFemale = New System.Windows.Forms.RadioButton()
        Me.radMale = New System.Windows.Forms.RadioButton()
        Me.lblGenere = New System.Windows.Forms.Label()
        Me.cboTitolo = New System.Windows.Forms.ComboBox()
        Me.lblTitolo = New System.Windows.Forms.Label()
        Me.lblDenominazione = New System.Windows.Forms.Label()
        Me.pnlNomeCognome = New System.Windows.Forms.Panel()
        Me.txtCognome = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtNome = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.pnlDataNascita = New System.Windows.Forms.Panel()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cboComuneNascita = New System.Windows.Forms.ComboBox()
        Me.Nascita = New System.Windows.Forms.DateTimePicker()
        Me.lblNascita = New System.Windows.Forms.Label()
        Me.pnlDitta = New System.Windows.Forms.Panel()
        Me.lblRagSoc = New System.Windows.Forms.Label()
        Me.txtRagioneSociale = New System.Windows.Forms.TextBox()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.FlowLayoutPanel2 = New System.Windows.Forms.FlowLayoutPanel()
        Me.pnlIva = New System.Windows.Forms.Panel()
        Me.txtPiva = New System.Windows.Forms.TextBox()
        Me.lblPiva = New System.Windows.Forms.Label()
        Me.pnlCf = New System.Windows.Forms.Panel()
        Me.txtCodiceFiscale = New System.Windows.Forms.TextBox()
        Me.lblCF = New System.Windows.Forms.Label()
        Me.cboTipologia = New System.Windows.Forms.ComboBox()
        Me.lblTipologia = New System.Windows.Forms.Label()
        Me.TabIndirizzi = New System.Windows.Forms.TabPage()
        Me.groupIndirizzi = New System.Windows.Forms.GroupBox()
        Me.CboNazione = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtIndirizzo2 = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txtTelAdd = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txtCellAdd = New System.Windows.Forms.TextBox()
        Me.txtCognomeAdd = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtNomeAdd = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtRagSocAdd = New System.Windows.Forms.TextBox()
        Me.txtCodFiscAdd = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtPivaAdd = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnAnnulla = New System.Windows.Forms.Button()
        Me.dgrIndirizzi = New GSPrestaShop.GridViewStandard()
        Me.CboComRes = New System.Windows.Forms.ComboBox()
        Me.cmdSaveIndirizzi = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtNoteIndirizzoIndirizzi = New System.Windows.Forms.TextBox()
        Me.txtIndirizzo1 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtProvIndirizzi = New System.Windows.Forms.TextBox()
        Me.txtCapIndirizzi = New System.Windows.Forms.TextBox()
        Me.chkIndirizzoPredefinito = New System.Windows.Forms.CheckBox()
        Me.PnlLista = New System.Windows.Forms.Panel()
        Me.cbo_Cercatipo = New System.Windows.Forms.ComboBox()
        Me.cbo_CercaPer = New System.Windows.Forms.ComboBox()
        Me.lblFiltro = New System.Windows.Forms.Label()
        Me.dgLista = New GSPrestaShop.GridViewStandard()
        Me.txtCerca = New System.Windows.Forms.TextBox()
        Me.lblRicerca = New System.Windows.Forms.Label()
        Me.pnl_paging.SuspendLayout()
        Me.pnl_pulsanti.SuspendLayout()
        Me.grmpDettagli.SuspendLayout()
        Me.pnlDettagli.SuspendLayout()
        Me.tbcControl.SuspendLayout()
        Me.TabAnagrafica.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.pnlTitoloGenere.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlNomeCognome.SuspendLayout()
        Me.pnlDataNascita.SuspendLayout()
        Me.pnlDitta.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.FlowLayoutPanel2.SuspendLayout()
        Me.pnlIva.SuspendLayout()
        Me.pnlCf.SuspendLayout()
        Me.TabIndirizzi.SuspendLayout()
        Me.groupIndirizzi.SuspendLayout()
        CType(Me.dgrIndirizzi, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlLista.SuspendLayout()
        CType(Me.dgLista, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnl_paging
        '
        Me.pnl_paging.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnl_paging.Controls.Add(Me.lbl_totpage)
        Me.pnl_paging.Controls.Add(Me.lbl_npage)
        Me.pnl_paging.Controls.Add(Me.lbl_pagDi)
        Me.pnl_paging.Controls.Add(Me.Btn_PagePrev)
        Me.pnl_paging.Controls.Add(Me.Btn_PageNext)
        Me.pnl_paging.Location = New System.Drawing.Point(520, 650)
        Me.pnl_paging.Name = "pnl_paging"
        Me.pnl_paging.Size = New System.Drawing.Size(0, 30)
        Me.pnl_paging.TabIndex = 77
        '
        'lbl_totpage
        '
        Me.lbl_totpage.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_totpage.Location = New System.Drawing.Point(267, 7)
        Me.lbl_totpage.Name = "lbl_totpage"
        Me.lbl_totpage.Size = New System.Drawing.Size(34, 14)
        Me.lbl_totpage.TabIndex = 6
        Me.lbl_totpage.Text = "0"
        Me.lbl_totpage.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_npage
        '
        Me.lbl_npage.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_npage.Location = New System.Drawing.Point(213, 7)
        Me.lbl_npage.Name = "lbl_npage"
        Me.lbl_npage.Size = New System.Drawing.Size(34, 14)
        Me.lbl_npage.TabIndex = 5
        Me.lbl_npage.Text = "1"
        Me.lbl_npage.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_pagDi
        '
        Me.lbl_pagDi.AutoSize = True
        Me.lbl_pagDi.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_pagDi.Location = New System.Drawing.Point(246, 8)
        Me.lbl_pagDi.Name = "lbl_pagDi"
        Me.lbl_pagDi.Size = New System.Drawing.Size(17, 13)
        Me.lbl_pagDi.TabIndex = 4
        Me.lbl_pagDi.Text = "di"
        '
        'Btn_PagePrev
        '
        Me.Btn_PagePrev.Location = New System.Drawing.Point(169, 1)
        Me.Btn_PagePrev.Name = "Btn_PagePrev"
        Me.Btn_PagePrev.Size = New System.Drawing.Size(38, 25)
        Me.Btn_PagePrev.TabIndex = 0
        Me.Btn_PagePrev.Text = "<"
        Me.Btn_PagePrev.UseVisualStyleBackColor = True
        '
        'Btn_PageNext
        '
        Me.Btn_PageNext.Location = New System.Drawing.Point(309, 1)
        Me.Btn_PageNext.Name = "Btn_PageNext"
        Me.Btn_PageNext.Size = New System.Drawing.Size(38, 25)
        Me.Btn_PageNext.TabIndex = 1
        Me.Btn_PageNext.Text = ">"
        Me.Btn_PageNext.UseVisualStyleBackColor = True
        '
        'pnl_pulsanti
        '
        Me.pnl_pulsanti.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pnl_pulsanti.Controls.Add(Me.cmdDelete)
        Me.pnl_pulsanti.Controls.Add(Me.cmdSave)
        Me.pnl_pulsanti.Controls.Add(Me.cmdNuovo)
        Me.pnl_pulsanti.Location = New System.Drawing.Point(12, 650)
        Me.pnl_pulsanti.Name = "pnl_pulsanti"
        Me.pnl_pulsanti.Size = New System.Drawing.Size(498, 30)
        Me.pnl_pulsanti.TabIndex = 2
        '
        'cmdDelete
        '
        Me.cmdDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDelete.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDelete.Image = My.Resources.Resources.cancella
        Me.cmdDelete.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdDelete.Location = New System.Drawing.Point(203, 2)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.cmdDelete.Size = New System.Drawing.Size(144, 25)
        Me.cmdDelete.TabIndex = 1
        Me.cmdDelete.Text = "Elimina"
        Me.cmdDelete.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSave.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSave.Image = My.Resources.Resources.salva2
        Me.cmdSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSave.Location = New System.Drawing.Point(350, 2)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.cmdSave.Size = New System.Drawing.Size(144, 25)
        Me.cmdSave.TabIndex = 0
        Me.cmdSave.Text = "Salva"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'cmdNuovo
        '
        Me.cmdNuovo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmdNuovo.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNuovo.Image = My.Resources.Resources.AddBlue
        Me.cmdNuovo.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdNuovo.Location = New System.Drawing.Point(3, 3)
        Me.cmdNuovo.Name = "cmdNuovo"
        Me.cmdNuovo.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.cmdNuovo.Size = New System.Drawing.Size(124, 24)
        Me.cmdNuovo.TabIndex = 90
        Me.cmdNuovo.Text = "Nuovo"
        Me.cmdNuovo.UseVisualStyleBackColor = True
        '
        'grmpDettagli
        '
        Me.grmpDettagli.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grmpDettagli.Controls.Add(Me.pnlDettagli)
        Me.grmpDettagli.Controls.Add(Me.PnlLista)
        Me.grmpDettagli.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grmpDettagli.ForeColor = System.Drawing.Color.Black
        Me.grmpDettagli.Location = New System.Drawing.Point(5, 15)
        Me.grmpDettagli.Name = "grmpDettagli"
        Me.grmpDettagli.Size = New System.Drawing.Size(514, 635)
        Me.grmpDettagli.TabIndex = 0
        Me.grmpDettagli.TabStop = False
        Me.grmpDettagli.Text = "Gestione Clienti"
        '
        'pnlDettagli
        '
        Me.pnlDettagli.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pnlDettagli.Controls.Add(Me.tbcControl)
        Me.pnlDettagli.Location = New System.Drawing.Point(6, 19)
        Me.pnlDettagli.Name = "pnlDettagli"
        Me.pnlDettagli.Size = New System.Drawing.Size(500, 609)
        Me.pnlDettagli.TabIndex = 3
        '
        'tbcControl
        '
        Me.tbcControl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbcControl.Controls.Add(Me.TabAnagrafica)
        Me.tbcControl.Controls.Add(Me.TabIndirizzi)
        Me.tbcControl.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbcControl.Location = New System.Drawing.Point(3, 1)
        Me.tbcControl.Name = "tbcControl"
        Me.tbcControl.SelectedIndex = 0
        Me.tbcControl.Size = New System.Drawing.Size(492, 604)
        Me.tbcControl.TabIndex = 0
        '
        'TabAnagrafica
        '
        Me.TabAnagrafica.AutoScroll = True
        Me.TabAnagrafica.Controls.Add(Me.Chk_FEsuPec)
        Me.TabAnagrafica.Controls.Add(Me.txt_IDestinatario)
        Me.TabAnagrafica.Controls.Add(Me.Label21)
        Me.TabAnagrafica.Controls.Add(Me.txtNote)
        Me.TabAnagrafica.Controls.Add(Me.lblNote)
        Me.TabAnagrafica.Controls.Add(Me.Label20)
        Me.TabAnagrafica.Controls.Add(Me.txt_CodiceCliente)
        Me.TabAnagrafica.Controls.Add(Me.Panel2)
        Me.TabAnagrafica.Controls.Add(Me.txtTelefono)
        Me.TabAnagrafica.Controls.Add(Me.txtfax)
        Me.TabAnagrafica.Controls.Add(Me.txtCell)
        Me.TabAnagrafica.Controls.Add(Me.txtPec)
        Me.TabAnagrafica.Controls.Add(Me.txtEmail)
        Me.TabAnagrafica.Controls.Add(Me.txtSito)
        Me.TabAnagrafica.Controls.Add(Me.lblTelefono)
        Me.TabAnagrafica.Controls.Add(Me.lblFax)
        Me.TabAnagrafica.Controls.Add(Me.lblCell)
        Me.TabAnagrafica.Controls.Add(Me.lblPec)
        Me.TabAnagrafica.Controls.Add(Me.lblMail)
        Me.TabAnagrafica.Controls.Add(Me.lblWebsite)
        Me.TabAnagrafica.Controls.Add(Me.pnlTitoloGenere)
        Me.TabAnagrafica.Controls.Add(Me.pnlNomeCognome)
        Me.TabAnagrafica.Controls.Add(Me.pnlDataNascita)
        Me.TabAnagrafica.Controls.Add(Me.pnlDitta)
        Me.TabAnagrafica.Controls.Add(Me.Panel6)
        Me.TabAnagrafica.Controls.Add(Me.cboTipologia)
        Me.TabAnagrafica.Controls.Add(Me.lblTipologia)
        Me.TabAnagrafica.Location = New System.Drawing.Point(4, 22)
        Me.TabAnagrafica.Name = "TabAnagrafica"
        Me.TabAnagrafica.Padding = New System.Windows.Forms.Padding(3)
        Me.TabAnagrafica.Size = New System.Drawing.Size(484, 578)
        Me.TabAnagrafica.TabIndex = 0
        Me.TabAnagrafica.Text = "Anagrafica"
        Me.TabAnagrafica.UseVisualStyleBackColor = True
        '
        'Chk_FEsuPec
        '
        Me.Chk_FEsuPec.AutoSize = True
        Me.Chk_FEsuPec.Location = New System.Drawing.Point(71, 208)
        Me.Chk_FEsuPec.Name = "Chk_FEsuPec"
        Me.Chk_FEsuPec.Size = New System.Drawing.Size(150, 17)
        Me.Chk_FEsuPec.TabIndex = 0
        Me.Chk_FEsuPec.Text = "Fattura Elettronica su Pec"
        Me.Chk_FEsuPec.UseVisualStyleBackColor = True
        '
        'txt_IDestinatario
        '
        Me.txt_IDestinatario.BackColor = System.Drawing.Color.Yellow
        Me.txt_IDestinatario.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_IDestinatario.Location = New System.Drawing.Point(420, 203)
        Me.txt_IDestinatario.MaxLength = 7
        Me.txt_IDestinatario.Name = "txt_IDestinatario"
        Me.txt_IDestinatario.Size = New System.Drawing.Size(56, 21)
        Me.txt_IDestinatario.TabIndex = 107
        Me.txt_IDestinatario.Text = "0000000"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(285, 209)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(131, 13)
        Me.Label21.TabIndex = 1
        Me.Label21.Text = "Identificativo Destinatario"
        '
        'txtNote
        '
        Me.txtNote.Location = New System.Drawing.Point(70, 310)
        Me.txtNote.MaxLength = 512
        Me.txtNote.Multiline = True
        Me.txtNote.Name = "txtNote"
        Me.txtNote.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNote.Size = New System.Drawing.Size(406, 45)
        Me.txtNote.TabIndex = 8
        '
        'lblNote
        '
        Me.lblNote.AutoSize = True
        Me.lblNote.Location = New System.Drawing.Point(25, 310)
        Me.lblNote.Name = "lblNote"
        Me.lblNote.Size = New System.Drawing.Size(30, 13)
        Me.lblNote.TabIndex = 61
        Me.lblNote.Text = "Note"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.Color.Maroon
        Me.Label20.Location = New System.Drawing.Point(262, 10)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(44, 13)
        Me.Label20.TabIndex = 105
        Me.Label20.Text = "Codice"
        '
        'txt_CodiceCliente
        '
        Me.txt_CodiceCliente.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txt_CodiceCliente.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.HistoryList
        Me.txt_CodiceCliente.BackColor = System.Drawing.Color.White
        Me.txt_CodiceCliente.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_CodiceCliente.Location = New System.Drawing.Point(308, 5)
        Me.txt_CodiceCliente.MaxLength = 50
        Me.txt_CodiceCliente.Name = "txt_CodiceCliente"
        Me.txt_CodiceCliente.Size = New System.Drawing.Size(163, 21)
        Me.txt_CodiceCliente.TabIndex = 104
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.cboListino)
        Me.Panel2.Controls.Add(Me.Label12)
        Me.Panel2.Controls.Add(Me.Label13)
        Me.Panel2.Location = New System.Drawing.Point(9, 171)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(468, 26)
        Me.Panel2.TabIndex = 103
        '
        'cboListino
        '
        Me.cboListino.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboListino.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboListino.BackColor = System.Drawing.Color.White
        Me.cboListino.FormattingEnabled = True
        Me.cboListino.Location = New System.Drawing.Point(61, 3)
        Me.cboListino.Name = "cboListino"
        Me.cboListino.Size = New System.Drawing.Size(236, 21)
        Me.cboListino.TabIndex = 150
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(10, 5)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(45, 13)
        Me.Label12.TabIndex = 5
        Me.Label12.Text = "Listino"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(9, 26)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(0, 13)
        Me.Label13.TabIndex = 4
        '
        'txtTelefono
        '
        Me.txtTelefono.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTelefono.Location = New System.Drawing.Point(71, 283)
        Me.txtTelefono.MaxLength = 31
        Me.txtTelefono.Name = "txtTelefono"
        Me.txtTelefono.Size = New System.Drawing.Size(173, 21)
        Me.txtTelefono.TabIndex = 6
        Me.txtTelefono.Visible = False
        '
        'txtfax
        '
        Me.txtfax.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtfax.Location = New System.Drawing.Point(71, 229)
        Me.txtfax.MaxLength = 31
        Me.txtfax.Name = "txtfax"
        Me.txtfax.Size = New System.Drawing.Size(172, 21)
        Me.txtfax.TabIndex = 2
        '
        'txtCell
        '
        Me.txtCell.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCell.Location = New System.Drawing.Point(285, 283)
        Me.txtCell.MaxLength = 31
        Me.txtCell.Name = "txtCell"
        Me.txtCell.Size = New System.Drawing.Size(191, 21)
        Me.txtCell.TabIndex = 7
        Me.txtCell.Visible = False
        '
        'txtPec
        '
        Me.txtPec.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPec.Location = New System.Drawing.Point(284, 229)
        Me.txtPec.MaxLength = 128
        Me.txtPec.Name = "txtPec"
        Me.txtPec.Size = New System.Drawing.Size(192, 21)
        Me.txtPec.TabIndex = 3
        '
        'txtEmail
        '
        Me.txtEmail.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEmail.Location = New System.Drawing.Point(71, 256)
        Me.txtEmail.MaxLength = 128
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(172, 21)
        Me.txtEmail.TabIndex = 4
        '
        'txtSito
        '
        Me.txtSito.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSito.Location = New System.Drawing.Point(284, 256)
        Me.txtSito.MaxLength = 128
        Me.txtSito.Name = "txtSito"
        Me.txtSito.Size = New System.Drawing.Size(192, 21)
        Me.txtSito.TabIndex = 5
        '
        'lblTelefono
        '
        Me.lblTelefono.AutoSize = True
        Me.lblTelefono.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTelefono.Location = New System.Drawing.Point(32, 286)
        Me.lblTelefono.Name = "lblTelefono"
        Me.lblTelefono.Size = New System.Drawing.Size(25, 13)
        Me.lblTelefono.TabIndex = 99
        Me.lblTelefono.Text = "Tel."
        Me.lblTelefono.Visible = False
        '
        'lblFax
        '
        Me.lblFax.AutoSize = True
        Me.lblFax.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFax.Location = New System.Drawing.Point(30, 232)
        Me.lblFax.Name = "lblFax"
        Me.lblFax.Size = New System.Drawing.Size(25, 13)
        Me.lblFax.TabIndex = 98
        Me.lblFax.Text = "Fax"
        '
        'lblCell
        '
        Me.lblCell.AutoSize = True
        Me.lblCell.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCell.Location = New System.Drawing.Point(256, 287)
        Me.lblCell.Name = "lblCell"
        Me.lblCell.Size = New System.Drawing.Size(28, 13)
        Me.lblCell.TabIndex = 96
        Me.lblCell.Text = "Cell."
        Me.lblCell.Visible = False
        '
        'lblPec
        '
        Me.lblPec.AutoSize = True
        Me.lblPec.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPec.Location = New System.Drawing.Point(255, 232)
        Me.lblPec.Name = "lblPec"
        Me.lblPec.Size = New System.Drawing.Size(26, 13)
        Me.lblPec.TabIndex = 94
        Me.lblPec.Text = "PEC"
        '
        'lblMail
        '
        Me.lblMail.AutoSize = True
        Me.lblMail.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMail.Location = New System.Drawing.Point(29, 259)
        Me.lblMail.Name = "lblMail"
        Me.lblMail.Size = New System.Drawing.Size(31, 13)
        Me.lblMail.TabIndex = 92
        Me.lblMail.Text = "email"
        '
        'lblWebsite
        '
        Me.lblWebsite.AutoSize = True
        Me.lblWebsite.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWebsite.Location = New System.Drawing.Point(253, 259)
        Me.lblWebsite.Name = "lblWebsite"
        Me.lblWebsite.Size = New System.Drawing.Size(25, 13)
        Me.lblWebsite.TabIndex = 90
        Me.lblWebsite.Text = "Sito"
        '
        'pnlTitoloGenere
        '
        Me.pnlTitoloGenere.Controls.Add(Me.PictureBox3)
        Me.pnlTitoloGenere.Controls.Add(Me.PictureBox2)
        Me.pnlTitoloGenere.Controls.Add(Me.radFemale)
        Me.pnlTitoloGenere.Controls.Add(Me.radMale)
        Me.pnlTitoloGenere.Controls.Add(Me.lblGenere)
        Me.pnlTitoloGenere.Controls.Add(Me.cboTitolo)
        Me.pnlTitoloGenere.Controls.Add(Me.lblTitolo)
        Me.pnlTitoloGenere.Controls.Add(Me.lblDenominazione)
        Me.pnlTitoloGenere.Location = New System.Drawing.Point(10, 29)
        Me.pnlTitoloGenere.Name = "pnlTitoloGenere"
        Me.pnlTitoloGenere.Size = New System.Drawing.Size(468, 26)
        Me.pnlTitoloGenere.TabIndex = 1
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = My.Resources.Resources.female
        Me.PictureBox3.Location = New System.Drawing.Point(374, 2)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(22, 22)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox3.TabIndex = 11
        Me.PictureBox3.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = My.Resources.Resources.male
        Me.PictureBox2.Location = New System.Drawing.Point(313, 1)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(22, 22)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 10
        Me.PictureBox2.TabStop = False
        '
        'radFemale
        '
        Me.radFemale.AutoSize = True
        Me.radFemale.Location = New System.Drawing.Point(358, 5)
        Me.radFemale.Name = "radFemale"
        Me.radFemale.Size = New System.Drawing.Size(14, 13)
        Me.radFemale.TabIndex = 3
        Me.radFemale.TabStop = True
        Me.radFemale.UseVisualStyleBackColor = True
        '
        'radMale
        '
        Me.radMale.AutoSize = True
        Me.radMale.Location = New System.Drawing.Point(297, 5)
        Me.radMale.Name = "radMale"
        Me.radMale.Size = New System.Drawing.Size(14, 13)
        Me.radMale.TabIndex = 3
        Me.radMale.TabStop = True
        Me.radMale.UseVisualStyleBackColor = True
        '
        'lblGenere
        '
        Me.lblGenere.AutoSize = True
        Me.lblGenere.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGenere.Location = New System.Drawing.Point(240, 5)
        Me.lblGenere.Name = "lblGenere"
        Me.lblGenere.Size = New System.Drawing.Size(42, 13)
        Me.lblGenere.TabIndex = 2
        Me.lblGenere.Text = "Genere"
        '
        'cboTitolo
        '
        Me.cboTitolo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTitolo.FormattingEnabled = True
        Me.cboTitolo.Items.AddRange(New Object() {"Sig.", "Sig.ra", "Dott.", "Dott.ssa", "Ing.", "Rag.", "Geom.", "Avv."})
        Me.cboTitolo.Location = New System.Drawing.Point(61, 2)
        Me.cboTitolo.MaxLength = 10
        Me.cboTitolo.Name = "cboTitolo"
        Me.cboTitolo.Size = New System.Drawing.Size(128, 21)
        Me.cboTitolo.TabIndex = 1
        '
        'lblTitolo
        '
        Me.lblTitolo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitolo.Location = New System.Drawing.Point(13, 5)
        Me.lblTitolo.Name = "lblTitolo"
        Me.lblTitolo.Size = New System.Drawing.Size(33, 13)
        Me.lblTitolo.TabIndex = 5
        Me.lblTitolo.Text = "Titolo"
        '
        'lblDenominazione
        '
        Me.lblDenominazione.AutoSize = True
        Me.lblDenominazione.Location = New System.Drawing.Point(9, 26)
        Me.lblDenominazione.Name = "lblDenominazione"
        Me.lblDenominazione.Size = New System.Drawing.Size(0, 13)
        Me.lblDenominazione.TabIndex = 4
        '
        'pnlNomeCognome
        '
        Me.pnlNomeCognome.Controls.Add(Me.txtCognome)
        Me.pnlNomeCognome.Controls.Add(Me.Label1)
        Me.pnlNomeCognome.Controls.Add(Me.txtNome)
        Me.pnlNomeCognome.Controls.Add(Me.Label2)
        Me.pnlNomeCognome.Location = New System.Drawing.Point(10, 54)
        Me.pnlNomeCognome.Name = "pnlNomeCognome"
        Me.pnlNomeCognome.Size = New System.Drawing.Size(468, 27)
        Me.pnlNomeCognome.TabIndex = 2
        '
        'txtCognome
        '
        Me.txtCognome.BackColor = System.Drawing.Color.Yellow
        Me.txtCognome.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCognome.Location = New System.Drawing.Point(295, 3)
        Me.txtCognome.MaxLength = 200
        Me.txtCognome.Name = "txtCognome"
        Me.txtCognome.Size = New System.Drawing.Size(167, 21)
        Me.txtCognome.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(34, 13)
        Me.Label1.TabIndex = 41
        Me.Label1.Text = "Nome"
        '
        'txtNome
        '
        Me.txtNome.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtNome.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.HistoryList
        Me.txtNome.BackColor = System.Drawing.Color.Yellow
        Me.txtNome.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNome.Location = New System.Drawing.Point(62, 3)
        Me.txtNome.MaxLength = 200
        Me.txtNome.Name = "txtNome"
        Me.txtNome.Size = New System.Drawing.Size(159, 21)
        Me.txtNome.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(228, 7)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(52, 13)
        Me.Label2.TabIndex = 43
        Me.Label2.Text = "Cognome"
        '
        'pnlDataNascita
        '
        Me.pnlDataNascita.Controls.Add(Me.Label11)
        Me.pnlDataNascita.Controls.Add(Me.cboComuneNascita)
        Me.pnlDataNascita.Controls.Add(Me.Nascita)
        Me.pnlDataNascita.Controls.Add(Me.lblNascita)
        Me.pnlDataNascita.Location = New System.Drawing.Point(10, 80)
        Me.pnlDataNascita.Name = "pnlDataNascita"
        Me.pnlDataNascita.Size = New System.Drawing.Size(468, 28)
        Me.pnlDataNascita.TabIndex = 3
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(275, 9)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(13, 13)
        Me.Label11.TabIndex = 50
        Me.Label11.Text = "a"
        '
        'cboComuneNascita
        '
        Me.cboComuneNascita.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboComuneNascita.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboComuneNascita.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboComuneNascita.FormattingEnabled = True
        Me.cboComuneNascita.Location = New System.Drawing.Point(295, 3)
        Me.cboComuneNascita.Name = "cboComuneNascita"
        Me.cboComuneNascita.Size = New System.Drawing.Size(167, 21)
        Me.cboComuneNascita.TabIndex = 1
        '
        'Nascita
        '
        Me.Nascita.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Nascita.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Nascita.Location = New System.Drawing.Point(61, 3)
        Me.Nascita.MinDate = New Date(1900, 12, 1, 0, 0, 0, 0)
        Me.Nascita.Name = "Nascita"
        Me.Nascita.Size = New System.Drawing.Size(160, 21)
        Me.Nascita.TabIndex = 1
        Me.Nascita.Value = New Date(1920, 1, 1, 0, 0, 0, 0)
        '
        'lblNascita
        '
        Me.lblNascita.AutoSize = True
        Me.lblNascita.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNascita.Location = New System.Drawing.Point(8, 9)
        Me.lblNascita.Name = "lblNascita"
        Me.lblNascita.Size = New System.Drawing.Size(37, 13)
        Me.lblNascita.TabIndex = 0
        Me.lblNascita.Text = "Nato il"
        '
        'pnlDitta
        '
        Me.pnlDitta.Controls.Add(Me.lblRagSoc)
        Me.pnlDitta.Controls.Add(Me.txtRagioneSociale)
        Me.pnlDitta.Location = New System.Drawing.Point(10, 110)
        Me.pnlDitta.Name = "pnlDitta"
        Me.pnlDitta.Size = New System.Drawing.Size(468, 27)
        Me.pnlDitta.TabIndex = 4
        '
        'lblRagSoc
        '
        Me.lblRagSoc.AutoSize = True
        Me.lblRagSoc.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRagSoc.Location = New System.Drawing.Point(3, 3)
        Me.lblRagSoc.Name = "lblRagSoc"
        Me.lblRagSoc.Size = New System.Drawing.Size(54, 13)
        Me.lblRagSoc.TabIndex = 0
        Me.lblRagSoc.Text = "Rag. Soc."
        '
        'txtRagioneSociale
        '
        Me.txtRagioneSociale.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtRagioneSociale.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.HistoryList
        Me.txtRagioneSociale.BackColor = System.Drawing.Color.Yellow
        Me.txtRagioneSociale.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRagioneSociale.Location = New System.Drawing.Point(62, 3)
        Me.txtRagioneSociale.MaxLength = 200
        Me.txtRagioneSociale.Name = "txtRagioneSociale"
        Me.txtRagioneSociale.Size = New System.Drawing.Size(400, 21)
        Me.txtRagioneSociale.TabIndex = 1
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.FlowLayoutPanel2)
        Me.Panel6.Location = New System.Drawing.Point(10, 129)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(468, 39)
        Me.Panel6.TabIndex = 5
        '
        'FlowLayoutPanel2
        '
        Me.FlowLayoutPanel2.Controls.Add(Me.pnlIva)
        Me.FlowLayoutPanel2.Controls.Add(Me.pnlCf)
        Me.FlowLayoutPanel2.Location = New System.Drawing.Point(5, 3)
        Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
        Me.FlowLayoutPanel2.Size = New System.Drawing.Size(460, 36)
        Me.FlowLayoutPanel2.TabIndex = 44
        '
        'pnlIva
        '
        Me.pnlIva.Controls.Add(Me.txtPiva)
        Me.pnlIva.Controls.Add(Me.lblPiva)
        Me.pnlIva.Location = New System.Drawing.Point(3, 3)
        Me.pnlIva.Name = "pnlIva"
        Me.pnlIva.Size = New System.Drawing.Size(226, 29)
        Me.pnlIva.TabIndex = 45
        '
        'txtPiva
        '
        Me.txtPiva.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtPiva.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.HistoryList
        Me.txtPiva.BackColor = System.Drawing.Color.Yellow
        Me.txtPiva.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPiva.Location = New System.Drawing.Point(54, 3)
        Me.txtPiva.MaxLength = 11
        Me.txtPiva.Name = "txtPiva"
        Me.txtPiva.Size = New System.Drawing.Size(159, 21)
        Me.txtPiva.TabIndex = 1
        Me.txtPiva.Visible = False
        '
        'lblPiva
        '
        Me.lblPiva.AutoSize = True
        Me.lblPiva.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPiva.Location = New System.Drawing.Point(0, 6)
        Me.lblPiva.Name = "lblPiva"
        Me.lblPiva.Size = New System.Drawing.Size(37, 13)
        Me.lblPiva.TabIndex = 0
        Me.lblPiva.Text = "P. IVA"
        Me.lblPiva.Visible = False
        '
        'pnlCf
        '
        Me.pnlCf.Controls.Add(Me.txtCodiceFiscale)
        Me.pnlCf.Controls.Add(Me.lblCF)
        Me.pnlCf.Location = New System.Drawing.Point(235, 3)
        Me.pnlCf.Name = "pnlCf"
        Me.pnlCf.Size = New System.Drawing.Size(222, 31)
        Me.pnlCf.TabIndex = 46
        '
        'txtCodiceFiscale
        '
        Me.txtCodiceFiscale.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCodiceFiscale.Location = New System.Drawing.Point(55, 3)
        Me.txtCodiceFiscale.MaxLength = 16
        Me.txtCodiceFiscale.Name = "txtCodiceFiscale"
        Me.txtCodiceFiscale.Size = New System.Drawing.Size(167, 21)
        Me.txtCodiceFiscale.TabIndex = 10
        Me.txtCodiceFiscale.Visible = False
        '
        'lblCF
        '
        Me.lblCF.AutoSize = True
        Me.lblCF.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCF.Location = New System.Drawing.Point(25, 6)
        Me.lblCF.Name = "lblCF"
        Me.lblCF.Size = New System.Drawing.Size(20, 13)
        Me.lblCF.TabIndex = 43
        Me.lblCF.Text = "CF"
        Me.lblCF.Visible = False
        '
        'cboTipologia
        '
        Me.cboTipologia.BackColor = System.Drawing.Color.Yellow
        Me.cboTipologia.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipologia.FormattingEnabled = True
        Me.cboTipologia.Items.AddRange(New Object() {"Privato", "Ditta Individuale", "Società"})
        Me.cboTipologia.Location = New System.Drawing.Point(70, 5)
        Me.cboTipologia.Name = "cboTipologia"
        Me.cboTipologia.Size = New System.Drawing.Size(159, 21)
        Me.cboTipologia.TabIndex = 0
        '
        'lblTipologia
        '
        Me.lblTipologia.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipologia.Location = New System.Drawing.Point(7, 8)
        Me.lblTipologia.Name = "lblTipologia"
        Me.lblTipologia.Size = New System.Drawing.Size(50, 13)
        Me.lblTipologia.TabIndex = 2
        Me.lblTipologia.Text = "Tipologia"
        '
        'TabIndirizzi
        '
        Me.TabIndirizzi.Controls.Add(Me.groupIndirizzi)
        Me.TabIndirizzi.Location = New System.Drawing.Point(4, 22)
        Me.TabIndirizzi.Name = "TabIndirizzi"
        Me.TabIndirizzi.Padding = New System.Windows.Forms.Padding(3)
        Me.TabIndirizzi.Size = New System.Drawing.Size(484, 578)
        Me.TabIndirizzi.TabIndex = 1
        Me.TabIndirizzi.Text = "Indirizzi"
        Me.TabIndirizzi.UseVisualStyleBackColor = True
        '
        'groupIndirizzi
        '
        Me.groupIndirizzi.Controls.Add(Me.CboNazione)
        Me.groupIndirizzi.Controls.Add(Me.Label5)
        Me.groupIndirizzi.Controls.Add(Me.txtIndirizzo2)
        Me.groupIndirizzi.Controls.Add(Me.Label19)
        Me.groupIndirizzi.Controls.Add(Me.txtTelAdd)
        Me.groupIndirizzi.Controls.Add(Me.Label17)
        Me.groupIndirizzi.Controls.Add(Me.Label18)
        Me.groupIndirizzi.Controls.Add(Me.txtCellAdd)
        Me.groupIndirizzi.Controls.Add(Me.txtCognomeAdd)
        Me.groupIndirizzi.Controls.Add(Me.Label16)
        Me.groupIndirizzi.Controls.Add(Me.Label15)
        Me.groupIndirizzi.Controls.Add(Me.txtNomeAdd)
        Me.groupIndirizzi.Controls.Add(Me.Label14)
        Me.groupIndirizzi.Controls.Add(Me.txtRagSocAdd)
        Me.groupIndirizzi.Controls.Add(Me.txtCodFiscAdd)
        Me.groupIndirizzi.Controls.Add(Me.Label4)
        Me.groupIndirizzi.Controls.Add(Me.txtPivaAdd)
        Me.groupIndirizzi.Controls.Add(Me.Label3)
        Me.groupIndirizzi.Controls.Add(Me.btnAnnulla)
        Me.groupIndirizzi.Controls.Add(Me.dgrIndirizzi)
        Me.groupIndirizzi.Controls.Add(Me.CboComRes)
        Me.groupIndirizzi.Controls.Add(Me.cmdSaveIndirizzi)
        Me.groupIndirizzi.Controls.Add(Me.Label6)
        Me.groupIndirizzi.Controls.Add(Me.txtNoteIndirizzoIndirizzi)
        Me.groupIndirizzi.Controls.Add(Me.txtIndirizzo1)
        Me.groupIndirizzi.Controls.Add(Me.Label7)
        Me.groupIndirizzi.Controls.Add(Me.Label8)
        Me.groupIndirizzi.Controls.Add(Me.Label9)
        Me.groupIndirizzi.Controls.Add(Me.Label10)
        Me.groupIndirizzi.Controls.Add(Me.txtProvIndirizzi)
        Me.groupIndirizzi.Controls.Add(Me.txtCapIndirizzi)
        Me.groupIndirizzi.Controls.Add(Me.chkIndirizzoPredefinito)
        Me.groupIndirizzi.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.groupIndirizzi.Location = New System.Drawing.Point(6, 9)
        Me.groupIndirizzi.Name = "groupIndirizzi"
        Me.groupIndirizzi.Size = New System.Drawing.Size(488, 563)
        Me.groupIndirizzi.TabIndex = 7
        Me.groupIndirizzi.TabStop = False
        Me.groupIndirizzi.Text = "Indirizzi"
        '
        'CboNazione
        '
        Me.CboNazione.BackColor = System.Drawing.Color.Yellow
        Me.CboNazione.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboNazione.FormattingEnabled = True
        Me.CboNazione.Items.AddRange(New Object() {"Sig.", "Sig.ra", "Dott.", "Dott.ssa", "Ing.", "Rag.", "Geom.", "Avv."})
        Me.CboNazione.Location = New System.Drawing.Point(70, 154)
        Me.CboNazione.MaxLength = 10
        Me.CboNazione.Name = "CboNazione"
        Me.CboNazione.Size = New System.Drawing.Size(236, 21)
        Me.CboNazione.TabIndex = 109
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(19, 157)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(45, 13)
        Me.Label5.TabIndex = 110
        Me.Label5.Text = "Nazione"
        '
        'txtIndirizzo2
        '
        Me.txtIndirizzo2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIndirizzo2.Location = New System.Drawing.Point(69, 127)
        Me.txtIndirizzo2.MaxLength = 160
        Me.txtIndirizzo2.Name = "txtIndirizzo2"
        Me.txtIndirizzo2.Size = New System.Drawing.Size(400, 21)
        Me.txtIndirizzo2.TabIndex = 107
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(7, 130)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(56, 13)
        Me.Label19.TabIndex = 108
        Me.Label19.Text = "Indirizzo 2"
        '
        'txtTelAdd
        '
        Me.txtTelAdd.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTelAdd.Location = New System.Drawing.Point(69, 208)
        Me.txtTelAdd.MaxLength = 31
        Me.txtTelAdd.Name = "txtTelAdd"
        Me.txtTelAdd.Size = New System.Drawing.Size(173, 21)
        Me.txtTelAdd.TabIndex = 103
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(37, 211)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(25, 13)
        Me.Label17.TabIndex = 106
        Me.Label17.Text = "Tel."
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(262, 211)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(28, 13)
        Me.Label18.TabIndex = 105
        Me.Label18.Text = "Cell."
        '
        'txtCellAdd
        '
        Me.txtCellAdd.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCellAdd.Location = New System.Drawing.Point(296, 208)
        Me.txtCellAdd.MaxLength = 31
        Me.txtCellAdd.Name = "txtCellAdd"
        Me.txtCellAdd.Size = New System.Drawing.Size(173, 21)
        Me.txtCellAdd.TabIndex = 104
        '
        'txtCognomeAdd
        '
        Me.txtCognomeAdd.BackColor = System.Drawing.Color.Yellow
        Me.txtCognomeAdd.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCognomeAdd.Location = New System.Drawing.Point(303, 19)
        Me.txtCognomeAdd.MaxLength = 200
        Me.txtCognomeAdd.Name = "txtCognomeAdd"
        Me.txtCognomeAdd.Size = New System.Drawing.Size(167, 21)
        Me.txtCognomeAdd.TabIndex = 101
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(245, 22)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(52, 13)
        Me.Label16.TabIndex = 102
        Me.Label16.Text = "Cognome"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(30, 23)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(34, 13)
        Me.Label15.TabIndex = 100
        Me.Label15.Text = "Nome"
        '
        'txtNomeAdd
        '
        Me.txtNomeAdd.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtNomeAdd.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.HistoryList
        Me.txtNomeAdd.BackColor = System.Drawing.Color.Yellow
        Me.txtNomeAdd.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNomeAdd.Location = New System.Drawing.Point(70, 20)
        Me.txtNomeAdd.MaxLength = 200
        Me.txtNomeAdd.Name = "txtNomeAdd"
        Me.txtNomeAdd.Size = New System.Drawing.Size(159, 21)
        Me.txtNomeAdd.TabIndex = 99
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(10, 46)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(54, 13)
        Me.Label14.TabIndex = 97
        Me.Label14.Text = "Rag. Soc."
        '
        'txtRagSocAdd
        '
        Me.txtRagSocAdd.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtRagSocAdd.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.HistoryList
        Me.txtRagSocAdd.BackColor = System.Drawing.Color.Yellow
        Me.txtRagSocAdd.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRagSocAdd.Location = New System.Drawing.Point(70, 46)
        Me.txtRagSocAdd.MaxLength = 200
        Me.txtRagSocAdd.Name = "txtRagSocAdd"
        Me.txtRagSocAdd.Size = New System.Drawing.Size(400, 21)
        Me.txtRagSocAdd.TabIndex = 98
        '
        'txtCodFiscAdd
        '
        Me.txtCodFiscAdd.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCodFiscAdd.Location = New System.Drawing.Point(303, 73)
        Me.txtCodFiscAdd.MaxLength = 16
        Me.txtCodFiscAdd.Name = "txtCodFiscAdd"
        Me.txtCodFiscAdd.Size = New System.Drawing.Size(167, 21)
        Me.txtCodFiscAdd.TabIndex = 95
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(273, 76)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(20, 13)
        Me.Label4.TabIndex = 96
        Me.Label4.Text = "CF"
        '
        'txtPivaAdd
        '
        Me.txtPivaAdd.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtPivaAdd.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.HistoryList
        Me.txtPivaAdd.BackColor = System.Drawing.Color.White
        Me.txtPivaAdd.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPivaAdd.Location = New System.Drawing.Point(69, 73)
        Me.txtPivaAdd.MaxLength = 11
        Me.txtPivaAdd.Name = "txtPivaAdd"
        Me.txtPivaAdd.Size = New System.Drawing.Size(159, 21)
        Me.txtPivaAdd.TabIndex = 94
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(26, 76)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(37, 13)
        Me.Label3.TabIndex = 93
        Me.Label3.Text = "P. IVA"
        '
        'btnAnnulla
        '
        Me.btnAnnulla.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnAnnulla.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAnnulla.Image = My.Resources.Resources.cancella
        Me.btnAnnulla.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnAnnulla.Location = New System.Drawing.Point(236, 305)
        Me.btnAnnulla.Name = "btnAnnulla"
        Me.btnAnnulla.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.btnAnnulla.Size = New System.Drawing.Size(107, 25)
        Me.btnAnnulla.TabIndex = 92
        Me.btnAnnulla.Text = "Annulla"
        Me.btnAnnulla.UseVisualStyleBackColor = True
        '
        'dgrIndirizzi
        '
        Me.dgrIndirizzi.AllowUserToAddRows = False
        Me.dgrIndirizzi.AllowUserToDeleteRows = False
        Me.dgrIndirizzi.AllowUserToResizeRows = False
        dgrIndirizzi_AlternatingRowsDefaultCellStyle.BackColor = System.Drawing.Color.Beige
        Me.dgrIndirizzi.AlternatingRowsDefaultCellStyle = dgrIndirizzi_AlternatingRowsDefaultCellStyle
        Me.dgrIndirizzi.BackgroundColor = System.Drawing.Color.WhiteSmoke
        Me.dgrIndirizzi.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgrIndirizzi.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgrIndirizzi.Location = New System.Drawing.Point(13, 336)
        Me.dgrIndirizzi.MultiSelect = False
        Me.dgrIndirizzi.Name = "dgrIndirizzi"
        Me.dgrIndirizzi.ReadOnly = True
        Me.dgrIndirizzi.RowHeadersVisible = False
        Me.dgrIndirizzi.RowTemplate.Height = 15
        Me.dgrIndirizzi.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgrIndirizzi.Size = New System.Drawing.Size(460, 213)
        Me.dgrIndirizzi.StandardTab = True
        Me.dgrIndirizzi.TabIndex = 91
        '
        'CboComRes
        '
        Me.CboComRes.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.CboComRes.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CboComRes.FormattingEnabled = True
        Me.CboComRes.Location = New System.Drawing.Point(70, 182)
        Me.CboComRes.Name = "CboComRes"
        Me.CboComRes.Size = New System.Drawing.Size(156, 21)
        Me.CboComRes.TabIndex = 12
        '
        'cmdSaveIndirizzi
        '
        Me.cmdSaveIndirizzi.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmdSaveIndirizzi.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSaveIndirizzi.Image = My.Resources.Resources.AddBlue
        Me.cmdSaveIndirizzi.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSaveIndirizzi.Location = New System.Drawing.Point(349, 305)
        Me.cmdSaveIndirizzi.Name = "cmdSaveIndirizzi"
        Me.cmdSaveIndirizzi.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.cmdSaveIndirizzi.Size = New System.Drawing.Size(124, 25)
        Me.cmdSaveIndirizzi.TabIndex = 17
        Me.cmdSaveIndirizzi.Text = "Aggiungi"
        Me.cmdSaveIndirizzi.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(33, 238)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(30, 13)
        Me.Label6.TabIndex = 87
        Me.Label6.Text = "Note"
        '
        'txtNoteIndirizzoIndirizzi
        '
        Me.txtNoteIndirizzoIndirizzi.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNoteIndirizzoIndirizzi.Location = New System.Drawing.Point(69, 235)
        Me.txtNoteIndirizzoIndirizzi.MaxLength = 255
        Me.txtNoteIndirizzoIndirizzi.Multiline = True
        Me.txtNoteIndirizzoIndirizzi.Name = "txtNoteIndirizzoIndirizzi"
        Me.txtNoteIndirizzoIndirizzi.Size = New System.Drawing.Size(296, 49)
        Me.txtNoteIndirizzoIndirizzi.TabIndex = 15
        '
        'txtIndirizzo1
        '
        Me.txtIndirizzo1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIndirizzo1.Location = New System.Drawing.Point(70, 100)
        Me.txtIndirizzo1.MaxLength = 160
        Me.txtIndirizzo1.Name = "txtIndirizzo1"
        Me.txtIndirizzo1.Size = New System.Drawing.Size(400, 21)
        Me.txtIndirizzo1.TabIndex = 11
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(8, 103)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(56, 13)
        Me.Label7.TabIndex = 78
        Me.Label7.Text = "Indirizzo 1"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(265, 185)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(27, 13)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "CAP"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(34, 185)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(30, 13)
        Me.Label9.TabIndex = 80
        Me.Label9.Text = "Città"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(395, 185)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(33, 13)
        Me.Label10.TabIndex = 3
        Me.Label10.Text = "Prov."
        '
        'txtProvIndirizzi
        '
        Me.txtProvIndirizzi.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProvIndirizzi.Location = New System.Drawing.Point(434, 182)
        Me.txtProvIndirizzi.MaxLength = 2
        Me.txtProvIndirizzi.Name = "txtProvIndirizzi"
        Me.txtProvIndirizzi.Size = New System.Drawing.Size(36, 21)
        Me.txtProvIndirizzi.TabIndex = 14
        '
        'txtCapIndirizzi
        '
        Me.txtCapIndirizzi.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCapIndirizzi.Location = New System.Drawing.Point(298, 182)
        Me.txtCapIndirizzi.MaxLength = 5
        Me.txtCapIndirizzi.Name = "txtCapIndirizzi"
        Me.txtCapIndirizzi.Size = New System.Drawing.Size(70, 21)
        Me.txtCapIndirizzi.TabIndex = 13
        '
        'chkIndirizzoPredefinito
        '
        Me.chkIndirizzoPredefinito.AutoSize = True
        Me.chkIndirizzoPredefinito.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIndirizzoPredefinito.Location = New System.Drawing.Point(378, 238)
        Me.chkIndirizzoPredefinito.Name = "chkIndirizzoPredefinito"
        Me.chkIndirizzoPredefinito.Size = New System.Drawing.Size(78, 17)
        Me.chkIndirizzoPredefinito.TabIndex = 16
        Me.chkIndirizzoPredefinito.Text = "Predefinito"
        Me.chkIndirizzoPredefinito.UseVisualStyleBackColor = True
        '
        'PnlLista
        '
        Me.PnlLista.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PnlLista.Controls.Add(Me.cbo_Cercatipo)
        Me.PnlLista.Controls.Add(Me.cbo_CercaPer)
        Me.PnlLista.Controls.Add(Me.lblFiltro)
        Me.PnlLista.Controls.Add(Me.dgLista)
        Me.PnlLista.Controls.Add(Me.txtCerca)
        Me.PnlLista.Controls.Add(Me.lblRicerca)
        Me.PnlLista.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PnlLista.Location = New System.Drawing.Point(511, 19)
        Me.PnlLista.Name = "PnlLista"
        Me.PnlLista.Size = New System.Drawing.Size(0, 608)
        Me.PnlLista.TabIndex = 2
        '
        'cbo_Cercatipo
        '
        Me.cbo_Cercatipo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_Cercatipo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_Cercatipo.FormattingEnabled = True
        Me.cbo_Cercatipo.Location = New System.Drawing.Point(199, 7)
        Me.cbo_Cercatipo.MaxLength = 10
        Me.cbo_Cercatipo.Name = "cbo_Cercatipo"
        Me.cbo_Cercatipo.Size = New System.Drawing.Size(103, 21)
        Me.cbo_Cercatipo.TabIndex = 93
        '
        'cbo_CercaPer
        '
        Me.cbo_CercaPer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_CercaPer.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_CercaPer.FormattingEnabled = True
        Me.cbo_CercaPer.Location = New System.Drawing.Point(69, 7)
        Me.cbo_CercaPer.MaxLength = 10
        Me.cbo_CercaPer.Name = "cbo_CercaPer"
        Me.cbo_CercaPer.Size = New System.Drawing.Size(128, 21)
        Me.cbo_CercaPer.TabIndex = 92
        '
        'lblFiltro
        '
        Me.lblFiltro.AutoSize = True
        Me.lblFiltro.Location = New System.Drawing.Point(512, 7)
        Me.lblFiltro.Name = "lblFiltro"
        Me.lblFiltro.Size = New System.Drawing.Size(0, 13)
        Me.lblFiltro.TabIndex = 91
        '
        'dgLista
        '
        Me.dgLista.AllowUserToAddRows = False
        Me.dgLista.AllowUserToDeleteRows = False
        Me.dgLista.AllowUserToResizeRows = False
        dgLista_AlternatingRowsDefaultCellStyle.BackColor = System.Drawing.Color.Beige
        Me.dgLista.AlternatingRowsDefaultCellStyle = dgLista_AlternatingRowsDefaultCellStyle
        Me.dgLista.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgLista.BackgroundColor = System.Drawing.Color.White
        Me.dgLista.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgLista.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLista.Location = New System.Drawing.Point(5, 32)
        Me.dgLista.MultiSelect = False
        Me.dgLista.Name = "dgLista"
        Me.dgLista.ReadOnly = True
        Me.dgLista.RowHeadersVisible = False
        Me.dgLista.RowTemplate.Height = 15
        Me.dgLista.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgLista.Size = New System.Drawing.Size(0, 571)
        Me.dgLista.StandardTab = True
        Me.dgLista.TabIndex = 81
        '
        'txtCerca
        '
        Me.txtCerca.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCerca.ForeColor = System.Drawing.SystemColors.WindowFrame
        Me.txtCerca.Location = New System.Drawing.Point(306, 6)
        Me.txtCerca.MaxLength = 200
        Me.txtCerca.Name = "txtCerca"
        Me.txtCerca.Size = New System.Drawing.Size(201, 21)
        Me.txtCerca.TabIndex = 80
        '
        'lblRicerca
        '
        Me.lblRicerca.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRicerca.Location = New System.Drawing.Point(3, 12)
        Me.lblRicerca.Name = "lblRicerca"
        Me.lblRicerca.Size = New System.Drawing.Size(75, 14)
        Me.lblRicerca.TabIndex = 79
        Me.lblRicerca.Text = "Cerca per"
        '
        'FrmClienti
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(520, 686)
        Me.ControlBox = False
        Me.Controls.Add(Me.grmpDettagli)
        Me.Controls.Add(Me.pnl_paging)
        Me.Controls.Add(Me.pnl_pulsanti)
        Me.DoubleBuffered = True
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmClienti"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TopMost = True
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.pnl_paging.ResumeLayout(False)
        Me.pnl_paging.PerformLayout()
        Me.pnl_pulsanti.ResumeLayout(False)
        Me.grmpDettagli.ResumeLayout(False)
        Me.pnlDettagli.ResumeLayout(False)
        Me.tbcControl.ResumeLayout(False)
        Me.TabAnagrafica.ResumeLayout(False)
        Me.TabAnagrafica.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.pnlTitoloGenere.ResumeLayout(False)
        Me.pnlTitoloGenere.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlNomeCognome.ResumeLayout(False)
        Me.pnlNomeCognome.PerformLayout()
        Me.pnlDataNascita.ResumeLayout(False)
        Me.pnlDataNascita.PerformLayout()
        Me.pnlDitta.ResumeLayout(False)
        Me.pnlDitta.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.FlowLayoutPanel2.ResumeLayout(False)
        Me.pnlIva.ResumeLayout(False)
        Me.pnlIva.PerformLayout()
        Me.pnlCf.ResumeLayout(False)
        Me.pnlCf.PerformLayout()
        Me.TabIndirizzi.ResumeLayout(False)
        Me.groupIndirizzi.ResumeLayout(False)
        Me.groupIndirizzi.PerformLayout()
        CType(Me.dgrIndirizzi, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlLista.ResumeLayout(False)
        Me.PnlLista.PerformLayout()
        CType(Me.dgLista, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
