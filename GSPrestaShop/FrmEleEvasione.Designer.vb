<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEleEvasione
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.pnlSearchOrder = New System.Windows.Forms.Panel()
        Me.txtCliente = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtCodRifForn = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtNumRighe = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cboCon = New System.Windows.Forms.ComboBox()
        Me.txtGgSca = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtOrdine = New System.Windows.Forms.TextBox()
        Me.cboProvenienzaFornitore = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboRit = New System.Windows.Forms.ComboBox()
        Me.cboDis = New System.Windows.Forms.ComboBox()
        Me.cboEva = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.dtDal = New System.Windows.Forms.DateTimePicker()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.DtAl = New System.Windows.Forms.DateTimePicker()
        Me.lblNumDocumenti = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblCercaDocumento = New System.Windows.Forms.Label()
        Me.grp_paging = New System.Windows.Forms.GroupBox()
        Me.btnSelezione = New System.Windows.Forms.Button()
        Me.cmdEvadi = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Btn_PagePrev = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Btn_PageNext = New System.Windows.Forms.Button()
        Me.txt_pagTot = New System.Windows.Forms.TextBox()
        Me.Txt_NPage = New System.Windows.Forms.TextBox()
        Me.dgLista = New GSPrestaShop.GridViewStandard()
        Me.pnlSearchOrder.SuspendLayout()
        Me.grp_paging.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.dgLista, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlSearchOrder
        '
        Me.pnlSearchOrder.Controls.Add(Me.txtCliente)
        Me.pnlSearchOrder.Controls.Add(Me.Label13)
        Me.pnlSearchOrder.Controls.Add(Me.txtCodRifForn)
        Me.pnlSearchOrder.Controls.Add(Me.Label11)
        Me.pnlSearchOrder.Controls.Add(Me.Label10)
        Me.pnlSearchOrder.Controls.Add(Me.txtNumRighe)
        Me.pnlSearchOrder.Controls.Add(Me.Label9)
        Me.pnlSearchOrder.Controls.Add(Me.cboCon)
        Me.pnlSearchOrder.Controls.Add(Me.txtGgSca)
        Me.pnlSearchOrder.Controls.Add(Me.Label7)
        Me.pnlSearchOrder.Controls.Add(Me.txtOrdine)
        Me.pnlSearchOrder.Controls.Add(Me.cboProvenienzaFornitore)
        Me.pnlSearchOrder.Controls.Add(Me.Label8)
        Me.pnlSearchOrder.Controls.Add(Me.Label2)
        Me.pnlSearchOrder.Controls.Add(Me.Label1)
        Me.pnlSearchOrder.Controls.Add(Me.cboRit)
        Me.pnlSearchOrder.Controls.Add(Me.cboDis)
        Me.pnlSearchOrder.Controls.Add(Me.cboEva)
        Me.pnlSearchOrder.Controls.Add(Me.Label6)
        Me.pnlSearchOrder.Controls.Add(Me.Label5)
        Me.pnlSearchOrder.Controls.Add(Me.dtDal)
        Me.pnlSearchOrder.Controls.Add(Me.Label3)
        Me.pnlSearchOrder.Controls.Add(Me.DtAl)
        Me.pnlSearchOrder.Controls.Add(Me.lblNumDocumenti)
        Me.pnlSearchOrder.Controls.Add(Me.Label4)
        Me.pnlSearchOrder.Controls.Add(Me.lblCercaDocumento)
        Me.pnlSearchOrder.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSearchOrder.Location = New System.Drawing.Point(0, 0)
        Me.pnlSearchOrder.Name = "pnlSearchOrder"
        Me.pnlSearchOrder.Size = New System.Drawing.Size(1197, 88)
        Me.pnlSearchOrder.TabIndex = 0
        '
        'txtCliente
        '
        Me.txtCliente.Location = New System.Drawing.Point(570, 34)
        Me.txtCliente.MaxLength = 200
        Me.txtCliente.Name = "txtCliente"
        Me.txtCliente.Size = New System.Drawing.Size(167, 22)
        Me.txtCliente.TabIndex = 151
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(498, 40)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(66, 13)
        Me.Label13.TabIndex = 150
        Me.Label13.Text = "Cog. Cliente"
        '
        'txtCodRifForn
        '
        Me.txtCodRifForn.Location = New System.Drawing.Point(620, 62)
        Me.txtCodRifForn.MaxLength = 100
        Me.txtCodRifForn.Name = "txtCodRifForn"
        Me.txtCodRifForn.Size = New System.Drawing.Size(117, 22)
        Me.txtCodRifForn.TabIndex = 149
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(567, 66)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(47, 13)
        Me.Label11.TabIndex = 148
        Me.Label11.Text = "Cod.Rif."
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(12, 65)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(92, 13)
        Me.Label10.TabIndex = 147
        Me.Label10.Text = "Righe per pagina:"
        '
        'txtNumRighe
        '
        Me.txtNumRighe.Location = New System.Drawing.Point(110, 62)
        Me.txtNumRighe.MaxLength = 3
        Me.txtNumRighe.Name = "txtNumRighe"
        Me.txtNumRighe.Size = New System.Drawing.Size(42, 22)
        Me.txtNumRighe.TabIndex = 146
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(860, 47)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(58, 13)
        Me.Label9.TabIndex = 145
        Me.Label9.Text = "Conferma:"
        '
        'cboCon
        '
        Me.cboCon.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCon.FormattingEnabled = True
        Me.cboCon.Items.AddRange(New Object() {"", "Evasi", "Non Evasi"})
        Me.cboCon.Location = New System.Drawing.Point(860, 63)
        Me.cboCon.Name = "cboCon"
        Me.cboCon.Size = New System.Drawing.Size(94, 21)
        Me.cboCon.TabIndex = 144
        '
        'txtGgSca
        '
        Me.txtGgSca.Location = New System.Drawing.Point(878, 9)
        Me.txtGgSca.MaxLength = 1
        Me.txtGgSca.Name = "txtGgSca"
        Me.txtGgSca.Size = New System.Drawing.Size(21, 22)
        Me.txtGgSca.TabIndex = 143
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(757, 12)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(115, 13)
        Me.Label7.TabIndex = 142
        Me.Label7.Text = "In scadenza tra giorni:"
        '
        'txtOrdine
        '
        Me.txtOrdine.Location = New System.Drawing.Point(369, 37)
        Me.txtOrdine.MaxLength = 50
        Me.txtOrdine.Name = "txtOrdine"
        Me.txtOrdine.Size = New System.Drawing.Size(117, 22)
        Me.txtOrdine.TabIndex = 141
        '
        'cboProvenienzaFornitore
        '
        Me.cboProvenienzaFornitore.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboProvenienzaFornitore.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboProvenienzaFornitore.BackColor = System.Drawing.Color.White
        Me.cboProvenienzaFornitore.FormattingEnabled = True
        Me.cboProvenienzaFornitore.Location = New System.Drawing.Point(369, 63)
        Me.cboProvenienzaFornitore.Name = "cboProvenienzaFornitore"
        Me.cboProvenienzaFornitore.Size = New System.Drawing.Size(189, 21)
        Me.cboProvenienzaFornitore.TabIndex = 140
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(1060, 47)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(36, 13)
        Me.Label8.TabIndex = 139
        Me.Label8.Text = "Ritiro:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(960, 47)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(67, 13)
        Me.Label2.TabIndex = 138
        Me.Label2.Text = "Disponibilità:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(757, 47)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(54, 13)
        Me.Label1.TabIndex = 137
        Me.Label1.Text = "Evasione:"
        '
        'cboRit
        '
        Me.cboRit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRit.DropDownWidth = 94
        Me.cboRit.FormattingEnabled = True
        Me.cboRit.Items.AddRange(New Object() {"", "Evasi", "Non Evasi"})
        Me.cboRit.Location = New System.Drawing.Point(1060, 63)
        Me.cboRit.Name = "cboRit"
        Me.cboRit.Size = New System.Drawing.Size(88, 21)
        Me.cboRit.TabIndex = 136
        '
        'cboDis
        '
        Me.cboDis.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDis.FormattingEnabled = True
        Me.cboDis.Location = New System.Drawing.Point(960, 63)
        Me.cboDis.Name = "cboDis"
        Me.cboDis.Size = New System.Drawing.Size(94, 21)
        Me.cboDis.TabIndex = 135
        '
        'cboEva
        '
        Me.cboEva.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEva.FormattingEnabled = True
        Me.cboEva.Location = New System.Drawing.Point(760, 63)
        Me.cboEva.Name = "cboEva"
        Me.cboEva.Size = New System.Drawing.Size(94, 21)
        Me.cboEva.TabIndex = 134
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(280, 40)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(83, 13)
        Me.Label6.TabIndex = 133
        Me.Label6.Text = "Numero Ordine:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(310, 12)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 13)
        Me.Label5.TabIndex = 130
        Me.Label5.Text = "Evasi dal:"
        '
        'dtDal
        '
        Me.dtDal.Checked = False
        Me.dtDal.Location = New System.Drawing.Point(369, 8)
        Me.dtDal.Name = "dtDal"
        Me.dtDal.ShowCheckBox = True
        Me.dtDal.Size = New System.Drawing.Size(168, 22)
        Me.dtDal.TabIndex = 10
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(543, 12)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(20, 13)
        Me.Label3.TabIndex = 128
        Me.Label3.Text = "Al:"
        '
        'DtAl
        '
        Me.DtAl.Checked = False
        Me.DtAl.Location = New System.Drawing.Point(569, 8)
        Me.DtAl.Name = "DtAl"
        Me.DtAl.ShowCheckBox = True
        Me.DtAl.Size = New System.Drawing.Size(168, 22)
        Me.DtAl.TabIndex = 11
        '
        'lblNumDocumenti
        '
        Me.lblNumDocumenti.BackColor = System.Drawing.Color.Transparent
        Me.lblNumDocumenti.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNumDocumenti.ForeColor = System.Drawing.Color.Maroon
        Me.lblNumDocumenti.Location = New System.Drawing.Point(116, 8)
        Me.lblNumDocumenti.Name = "lblNumDocumenti"
        Me.lblNumDocumenti.Size = New System.Drawing.Size(112, 21)
        Me.lblNumDocumenti.TabIndex = 125
        Me.lblNumDocumenti.Text = "0000"
        Me.lblNumDocumenti.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblNumDocumenti.UseCompatibleTextRendering = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Maroon
        Me.Label4.Location = New System.Drawing.Point(10, 8)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(106, 21)
        Me.Label4.TabIndex = 124
        Me.Label4.Text = "Numero Prodotti:"
        Me.Label4.UseCompatibleTextRendering = True
        '
        'lblCercaDocumento
        '
        Me.lblCercaDocumento.AutoSize = True
        Me.lblCercaDocumento.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCercaDocumento.Location = New System.Drawing.Point(308, 65)
        Me.lblCercaDocumento.Name = "lblCercaDocumento"
        Me.lblCercaDocumento.Size = New System.Drawing.Size(55, 13)
        Me.lblCercaDocumento.TabIndex = 0
        Me.lblCercaDocumento.Text = "Fornitore:"
        '
        'grp_paging
        '
        Me.grp_paging.Controls.Add(Me.btnSelezione)
        Me.grp_paging.Controls.Add(Me.cmdEvadi)
        Me.grp_paging.Controls.Add(Me.Panel1)
        Me.grp_paging.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.grp_paging.Location = New System.Drawing.Point(0, 369)
        Me.grp_paging.Name = "grp_paging"
        Me.grp_paging.Size = New System.Drawing.Size(1197, 45)
        Me.grp_paging.TabIndex = 82
        Me.grp_paging.TabStop = False
        '
        'btnSelezione
        '
        Me.btnSelezione.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSelezione.ForeColor = System.Drawing.Color.Black
        Me.btnSelezione.Location = New System.Drawing.Point(122, 14)
        Me.btnSelezione.Name = "btnSelezione"
        Me.btnSelezione.Size = New System.Drawing.Size(124, 24)
        Me.btnSelezione.TabIndex = 5
        Me.btnSelezione.Text = "Aggiorna Selezione"
        Me.btnSelezione.UseVisualStyleBackColor = True
        '
        'cmdEvadi
        '
        Me.cmdEvadi.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmdEvadi.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdEvadi.ForeColor = System.Drawing.Color.Black
        Me.cmdEvadi.Image = Global.GSPrestaShop.My.Resources.Resources.EVASIONE
        Me.cmdEvadi.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdEvadi.Location = New System.Drawing.Point(12, 14)
        Me.cmdEvadi.Name = "cmdEvadi"
        Me.cmdEvadi.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.cmdEvadi.Size = New System.Drawing.Size(104, 24)
        Me.cmdEvadi.TabIndex = 9
        Me.cmdEvadi.Text = "Evasione"
        Me.cmdEvadi.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdEvadi.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Panel1.Controls.Add(Me.Btn_PagePrev)
        Me.Panel1.Controls.Add(Me.Label12)
        Me.Panel1.Controls.Add(Me.Btn_PageNext)
        Me.Panel1.Controls.Add(Me.txt_pagTot)
        Me.Panel1.Controls.Add(Me.Txt_NPage)
        Me.Panel1.Location = New System.Drawing.Point(479, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(238, 28)
        Me.Panel1.TabIndex = 7
        '
        'Btn_PagePrev
        '
        Me.Btn_PagePrev.Location = New System.Drawing.Point(33, 3)
        Me.Btn_PagePrev.Name = "Btn_PagePrev"
        Me.Btn_PagePrev.Size = New System.Drawing.Size(38, 24)
        Me.Btn_PagePrev.TabIndex = 0
        Me.Btn_PagePrev.Text = "<"
        Me.Btn_PagePrev.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(110, 8)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(17, 13)
        Me.Label12.TabIndex = 4
        Me.Label12.Text = "di"
        '
        'Btn_PageNext
        '
        Me.Btn_PageNext.Location = New System.Drawing.Point(173, 3)
        Me.Btn_PageNext.Name = "Btn_PageNext"
        Me.Btn_PageNext.Size = New System.Drawing.Size(38, 24)
        Me.Btn_PageNext.TabIndex = 1
        Me.Btn_PageNext.Text = ">"
        Me.Btn_PageNext.UseVisualStyleBackColor = True
        '
        'txt_pagTot
        '
        Me.txt_pagTot.Location = New System.Drawing.Point(130, 4)
        Me.txt_pagTot.Name = "txt_pagTot"
        Me.txt_pagTot.ReadOnly = True
        Me.txt_pagTot.Size = New System.Drawing.Size(37, 22)
        Me.txt_pagTot.TabIndex = 3
        Me.txt_pagTot.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Txt_NPage
        '
        Me.Txt_NPage.Location = New System.Drawing.Point(73, 4)
        Me.Txt_NPage.Name = "Txt_NPage"
        Me.Txt_NPage.ReadOnly = True
        Me.Txt_NPage.Size = New System.Drawing.Size(37, 22)
        Me.Txt_NPage.TabIndex = 2
        Me.Txt_NPage.Text = "1"
        Me.Txt_NPage.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'dgLista
        '
        Me.dgLista.AllowUserToAddRows = False
        Me.dgLista.AllowUserToDeleteRows = False
        Me.dgLista.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.White
        Me.dgLista.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgLista.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgLista.BackgroundColor = System.Drawing.Color.White
        Me.dgLista.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgLista.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgLista.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgLista.Location = New System.Drawing.Point(5, 94)
        Me.dgLista.MultiSelect = False
        Me.dgLista.Name = "dgLista"
        Me.dgLista.ReadOnly = True
        Me.dgLista.RowHeadersVisible = False
        Me.dgLista.RowTemplate.Height = 15
        Me.dgLista.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgLista.Size = New System.Drawing.Size(1191, 277)
        Me.dgLista.StandardTab = True
        Me.dgLista.TabIndex = 83
        '
        'FrmEleEvasione
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(1197, 414)
        Me.ControlBox = False
        Me.Controls.Add(Me.grp_paging)
        Me.Controls.Add(Me.dgLista)
        Me.Controls.Add(Me.pnlSearchOrder)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.Name = "FrmEleEvasione"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Riepilogo Evasione Prodotti vs Fornitore"
        Me.TopMost = True
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.pnlSearchOrder.ResumeLayout(False)
        Me.pnlSearchOrder.PerformLayout()
        Me.grp_paging.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.dgLista, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlSearchOrder As System.Windows.Forms.Panel
    Friend WithEvents lblCercaDocumento As System.Windows.Forms.Label
    Friend WithEvents grp_paging As System.Windows.Forms.GroupBox
    Friend WithEvents lblNumDocumenti As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents dtDal As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents DtAl As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Btn_PagePrev As System.Windows.Forms.Button
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Btn_PageNext As System.Windows.Forms.Button
    Friend WithEvents txt_pagTot As System.Windows.Forms.TextBox
    Friend WithEvents Txt_NPage As System.Windows.Forms.TextBox
    Friend WithEvents dgLista As GSPrestaShop.GridViewStandard
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboRit As ComboBox
    Friend WithEvents cboDis As ComboBox
    Friend WithEvents cboEva As ComboBox
    Friend WithEvents cboProvenienzaFornitore As ComboBox
    Friend WithEvents txtOrdine As System.Windows.Forms.TextBox
    Friend WithEvents txtGgSca As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents cboCon As ComboBox
    Friend WithEvents cmdEvadi As Button
    Friend WithEvents Label10 As Label
    Friend WithEvents txtNumRighe As TextBox
    Friend WithEvents txtCodRifForn As TextBox
    Friend WithEvents Label11 As Label
    Friend WithEvents txtCliente As TextBox
    Friend WithEvents Label13 As Label
    Friend WithEvents btnSelezione As Button
End Class
