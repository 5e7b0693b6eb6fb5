<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEleRecesso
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
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.pnlSearchOrder = New System.Windows.Forms.Panel()
        Me.txt_numeroFattura = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.dtDal = New System.Windows.Forms.DateTimePicker()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.DtAl = New System.Windows.Forms.DateTimePicker()
        Me.lblNumDocumenti = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtdestinatario = New System.Windows.Forms.TextBox()
        Me.lblCercaDocumento = New System.Windows.Forms.Label()
        Me.grp_paging = New System.Windows.Forms.GroupBox()
        Me.cmdNuovo = New System.Windows.Forms.Button()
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
        Me.pnlSearchOrder.Controls.Add(Me.txt_numeroFattura)
        Me.pnlSearchOrder.Controls.Add(Me.Label6)
        Me.pnlSearchOrder.Controls.Add(Me.Label5)
        Me.pnlSearchOrder.Controls.Add(Me.dtDal)
        Me.pnlSearchOrder.Controls.Add(Me.Label3)
        Me.pnlSearchOrder.Controls.Add(Me.DtAl)
        Me.pnlSearchOrder.Controls.Add(Me.lblNumDocumenti)
        Me.pnlSearchOrder.Controls.Add(Me.Label4)
        Me.pnlSearchOrder.Controls.Add(Me.txtdestinatario)
        Me.pnlSearchOrder.Controls.Add(Me.lblCercaDocumento)
        Me.pnlSearchOrder.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSearchOrder.Location = New System.Drawing.Point(0, 0)
        Me.pnlSearchOrder.Name = "pnlSearchOrder"
        Me.pnlSearchOrder.Size = New System.Drawing.Size(1054, 88)
        Me.pnlSearchOrder.TabIndex = 0
        '
        'txt_numeroFattura
        '
        Me.txt_numeroFattura.Location = New System.Drawing.Point(369, 37)
        Me.txt_numeroFattura.MaxLength = 50
        Me.txt_numeroFattura.Name = "txt_numeroFattura"
        Me.txt_numeroFattura.Size = New System.Drawing.Size(95, 22)
        Me.txt_numeroFattura.TabIndex = 12
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(258, 46)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(105, 13)
        Me.Label6.TabIndex = 133
        Me.Label6.Text = "Numero Documento:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(249, 14)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(107, 13)
        Me.Label5.TabIndex = 130
        Me.Label5.Text = "Data documento dal:"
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
        Me.Label3.Location = New System.Drawing.Point(543, 15)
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
        Me.lblNumDocumenti.Location = New System.Drawing.Point(125, 8)
        Me.lblNumDocumenti.Name = "lblNumDocumenti"
        Me.lblNumDocumenti.Size = New System.Drawing.Size(117, 21)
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
        Me.Label4.Location = New System.Drawing.Point(9, 8)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(121, 21)
        Me.Label4.TabIndex = 124
        Me.Label4.Text = "Numero Documenti:"
        Me.Label4.UseCompatibleTextRendering = True
        '
        'txtdestinatario
        '
        Me.txtdestinatario.Location = New System.Drawing.Point(369, 62)
        Me.txtdestinatario.Name = "txtdestinatario"
        Me.txtdestinatario.Size = New System.Drawing.Size(369, 22)
        Me.txtdestinatario.TabIndex = 13
        Me.txtdestinatario.Text = "Cerca Cognome Nome Ragione Sociale"
        '
        'lblCercaDocumento
        '
        Me.lblCercaDocumento.AutoSize = True
        Me.lblCercaDocumento.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCercaDocumento.Location = New System.Drawing.Point(312, 70)
        Me.lblCercaDocumento.Name = "lblCercaDocumento"
        Me.lblCercaDocumento.Size = New System.Drawing.Size(44, 13)
        Me.lblCercaDocumento.TabIndex = 0
        Me.lblCercaDocumento.Text = "Cliente:"
        '
        'grp_paging
        '
        Me.grp_paging.Controls.Add(Me.cmdNuovo)
        Me.grp_paging.Controls.Add(Me.Panel1)
        Me.grp_paging.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.grp_paging.Location = New System.Drawing.Point(0, 449)
        Me.grp_paging.Name = "grp_paging"
        Me.grp_paging.Size = New System.Drawing.Size(1054, 45)
        Me.grp_paging.TabIndex = 82
        Me.grp_paging.TabStop = False
        '
        'cmdNuovo
        '
        Me.cmdNuovo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmdNuovo.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNuovo.ForeColor = System.Drawing.Color.Black
        Me.cmdNuovo.Image = My.Resources.Resources.AddBlue
        Me.cmdNuovo.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdNuovo.Location = New System.Drawing.Point(11, 15)
        Me.cmdNuovo.Name = "cmdNuovo"
        Me.cmdNuovo.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.cmdNuovo.Size = New System.Drawing.Size(88, 25)
        Me.cmdNuovo.TabIndex = 11
        Me.cmdNuovo.Text = "Nuovo"
        Me.cmdNuovo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdNuovo.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Panel1.Controls.Add(Me.Btn_PagePrev)
        Me.Panel1.Controls.Add(Me.Label12)
        Me.Panel1.Controls.Add(Me.Btn_PageNext)
        Me.Panel1.Controls.Add(Me.txt_pagTot)
        Me.Panel1.Controls.Add(Me.Txt_NPage)
        Me.Panel1.Location = New System.Drawing.Point(408, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(238, 28)
        Me.Panel1.TabIndex = 6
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
        DataGridViewCellStyle9.BackColor = System.Drawing.Color.Beige
        Me.dgLista.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle9
        Me.dgLista.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgLista.BackgroundColor = System.Drawing.Color.White
        Me.dgLista.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgLista.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgLista.DefaultCellStyle = DataGridViewCellStyle10
        Me.dgLista.Location = New System.Drawing.Point(3, 94)
        Me.dgLista.MultiSelect = False
        Me.dgLista.Name = "dgLista"
        Me.dgLista.ReadOnly = True
        Me.dgLista.RowHeadersVisible = False
        Me.dgLista.RowTemplate.Height = 15
        Me.dgLista.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgLista.Size = New System.Drawing.Size(1051, 357)
        Me.dgLista.StandardTab = True
        Me.dgLista.TabIndex = 83
        '
        'FrmEleRecesso
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(1054, 494)
        Me.ControlBox = False
        Me.Controls.Add(Me.grp_paging)
        Me.Controls.Add(Me.dgLista)
        Me.Controls.Add(Me.pnlSearchOrder)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.Name = "FrmEleRecesso"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Pratiche di Recesso"
        Me.TopMost = True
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
    Friend WithEvents txtdestinatario As System.Windows.Forms.TextBox
    Friend WithEvents grp_paging As System.Windows.Forms.GroupBox
    Friend WithEvents dgLista As GSPrestaShop.GridViewStandard
    Friend WithEvents lblNumDocumenti As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents dtDal As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents DtAl As System.Windows.Forms.DateTimePicker
    Friend WithEvents txt_numeroFattura As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Btn_PagePrev As System.Windows.Forms.Button
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Btn_PageNext As System.Windows.Forms.Button
    Friend WithEvents txt_pagTot As System.Windows.Forms.TextBox
    Friend WithEvents Txt_NPage As System.Windows.Forms.TextBox
    Friend WithEvents cmdNuovo As System.Windows.Forms.Button
End Class
