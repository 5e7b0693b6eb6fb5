<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmElePagamenti
    Inherits DevComponents.DotNetBar.Office2007Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlSearchOrder = New System.Windows.Forms.Panel()
        Me.btn_cerca = New System.Windows.Forms.Button()
        Me.lblSaldo = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lbl_TotaleUscite = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lbl_TotaleEntrate = New System.Windows.Forms.Label()
        Me.lblEntrate = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.dtDal = New System.Windows.Forms.DateTimePicker()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.DtAl = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.optDaSaldare = New System.Windows.Forms.RadioButton()
        Me.OptSaldato = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkUscita = New System.Windows.Forms.CheckBox()
        Me.chkEntrata = New System.Windows.Forms.CheckBox()
        Me.txtdestinatario = New System.Windows.Forms.TextBox()
        Me.lblCercaDocumento = New System.Windows.Forms.Label()
        Me.GsGrid = New ZalmeLia.ZalmeLia()
        Me.pnlSearchOrder.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlSearchOrder
        '
        Me.pnlSearchOrder.Controls.Add(Me.btn_cerca)
        Me.pnlSearchOrder.Controls.Add(Me.lblSaldo)
        Me.pnlSearchOrder.Controls.Add(Me.Label8)
        Me.pnlSearchOrder.Controls.Add(Me.lbl_TotaleUscite)
        Me.pnlSearchOrder.Controls.Add(Me.Label7)
        Me.pnlSearchOrder.Controls.Add(Me.lbl_TotaleEntrate)
        Me.pnlSearchOrder.Controls.Add(Me.lblEntrate)
        Me.pnlSearchOrder.Controls.Add(Me.Label5)
        Me.pnlSearchOrder.Controls.Add(Me.dtDal)
        Me.pnlSearchOrder.Controls.Add(Me.Label3)
        Me.pnlSearchOrder.Controls.Add(Me.DtAl)
        Me.pnlSearchOrder.Controls.Add(Me.Label2)
        Me.pnlSearchOrder.Controls.Add(Me.RadioButton1)
        Me.pnlSearchOrder.Controls.Add(Me.optDaSaldare)
        Me.pnlSearchOrder.Controls.Add(Me.OptSaldato)
        Me.pnlSearchOrder.Controls.Add(Me.Label1)
        Me.pnlSearchOrder.Controls.Add(Me.chkUscita)
        Me.pnlSearchOrder.Controls.Add(Me.chkEntrata)
        Me.pnlSearchOrder.Controls.Add(Me.txtdestinatario)
        Me.pnlSearchOrder.Controls.Add(Me.lblCercaDocumento)
        Me.pnlSearchOrder.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSearchOrder.Location = New System.Drawing.Point(0, 0)
        Me.pnlSearchOrder.Name = "pnlSearchOrder"
        Me.pnlSearchOrder.Size = New System.Drawing.Size(1082, 93)
        Me.pnlSearchOrder.TabIndex = 0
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
        Me.btn_cerca.Location = New System.Drawing.Point(744, 59)
        Me.btn_cerca.Name = "btn_cerca"
        Me.btn_cerca.Size = New System.Drawing.Size(85, 31)
        Me.btn_cerca.TabIndex = 146
        Me.btn_cerca.Text = "Cerca"
        Me.btn_cerca.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_cerca.UseVisualStyleBackColor = False
        '
        'lblSaldo
        '
        Me.lblSaldo.BackColor = System.Drawing.Color.Transparent
        Me.lblSaldo.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSaldo.ForeColor = System.Drawing.Color.Maroon
        Me.lblSaldo.Location = New System.Drawing.Point(94, 47)
        Me.lblSaldo.Name = "lblSaldo"
        Me.lblSaldo.Size = New System.Drawing.Size(149, 21)
        Me.lblSaldo.TabIndex = 136
        Me.lblSaldo.Text = "0000"
        Me.lblSaldo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblSaldo.UseCompatibleTextRendering = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Maroon
        Me.Label8.Location = New System.Drawing.Point(53, 48)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(40, 21)
        Me.Label8.TabIndex = 135
        Me.Label8.Text = "Saldo:"
        Me.Label8.UseCompatibleTextRendering = True
        '
        'lbl_TotaleUscite
        '
        Me.lbl_TotaleUscite.BackColor = System.Drawing.Color.Transparent
        Me.lbl_TotaleUscite.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_TotaleUscite.ForeColor = System.Drawing.Color.Maroon
        Me.lbl_TotaleUscite.Location = New System.Drawing.Point(94, 29)
        Me.lbl_TotaleUscite.Name = "lbl_TotaleUscite"
        Me.lbl_TotaleUscite.Size = New System.Drawing.Size(149, 21)
        Me.lbl_TotaleUscite.TabIndex = 134
        Me.lbl_TotaleUscite.Text = "0000"
        Me.lbl_TotaleUscite.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl_TotaleUscite.UseCompatibleTextRendering = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Maroon
        Me.Label7.Location = New System.Drawing.Point(12, 29)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(83, 21)
        Me.Label7.TabIndex = 133
        Me.Label7.Text = "Totale Uscite:"
        Me.Label7.UseCompatibleTextRendering = True
        '
        'lbl_TotaleEntrate
        '
        Me.lbl_TotaleEntrate.BackColor = System.Drawing.Color.Transparent
        Me.lbl_TotaleEntrate.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_TotaleEntrate.ForeColor = System.Drawing.Color.Maroon
        Me.lbl_TotaleEntrate.Location = New System.Drawing.Point(94, 8)
        Me.lbl_TotaleEntrate.Name = "lbl_TotaleEntrate"
        Me.lbl_TotaleEntrate.Size = New System.Drawing.Size(149, 21)
        Me.lbl_TotaleEntrate.TabIndex = 132
        Me.lbl_TotaleEntrate.Text = "0000"
        Me.lbl_TotaleEntrate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl_TotaleEntrate.UseCompatibleTextRendering = True
        '
        'lblEntrate
        '
        Me.lblEntrate.AutoSize = True
        Me.lblEntrate.BackColor = System.Drawing.Color.Transparent
        Me.lblEntrate.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntrate.ForeColor = System.Drawing.Color.Maroon
        Me.lblEntrate.Location = New System.Drawing.Point(5, 8)
        Me.lblEntrate.Name = "lblEntrate"
        Me.lblEntrate.Size = New System.Drawing.Size(90, 21)
        Me.lblEntrate.TabIndex = 131
        Me.lblEntrate.Text = "Totale Entrate:"
        Me.lblEntrate.UseCompatibleTextRendering = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(255, 19)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(108, 13)
        Me.Label5.TabIndex = 130
        Me.Label5.Text = "Data pagamento dal:"
        '
        'dtDal
        '
        Me.dtDal.Checked = False
        Me.dtDal.Location = New System.Drawing.Point(369, 12)
        Me.dtDal.Name = "dtDal"
        Me.dtDal.ShowCheckBox = True
        Me.dtDal.Size = New System.Drawing.Size(168, 22)
        Me.dtDal.TabIndex = 10
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(543, 19)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(20, 13)
        Me.Label3.TabIndex = 128
        Me.Label3.Text = "Al:"
        '
        'DtAl
        '
        Me.DtAl.Checked = False
        Me.DtAl.Location = New System.Drawing.Point(569, 12)
        Me.DtAl.Name = "DtAl"
        Me.DtAl.ShowCheckBox = True
        Me.DtAl.Size = New System.Drawing.Size(168, 22)
        Me.DtAl.TabIndex = 11
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(774, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(88, 13)
        Me.Label2.TabIndex = 126
        Me.Label2.Text = "Tipo pagamento:"
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton1.Location = New System.Drawing.Point(875, 37)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(47, 17)
        Me.RadioButton1.TabIndex = 17
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "Tutti"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'optDaSaldare
        '
        Me.optDaSaldare.AutoSize = True
        Me.optDaSaldare.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDaSaldare.Location = New System.Drawing.Point(1025, 37)
        Me.optDaSaldare.Name = "optDaSaldare"
        Me.optDaSaldare.Size = New System.Drawing.Size(76, 17)
        Me.optDaSaldare.TabIndex = 19
        Me.optDaSaldare.Text = "Da saldare"
        Me.optDaSaldare.UseVisualStyleBackColor = True
        '
        'OptSaldato
        '
        Me.OptSaldato.AutoSize = True
        Me.OptSaldato.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptSaldato.Location = New System.Drawing.Point(941, 37)
        Me.OptSaldato.Name = "OptSaldato"
        Me.OptSaldato.Size = New System.Drawing.Size(61, 17)
        Me.OptSaldato.TabIndex = 18
        Me.OptSaldato.Text = "Saldato"
        Me.OptSaldato.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(801, 39)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 13)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Pagamento:"
        '
        'chkUscita
        '
        Me.chkUscita.AutoSize = True
        Me.chkUscita.Checked = True
        Me.chkUscita.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkUscita.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUscita.Location = New System.Drawing.Point(943, 13)
        Me.chkUscita.Name = "chkUscita"
        Me.chkUscita.Size = New System.Drawing.Size(55, 17)
        Me.chkUscita.TabIndex = 15
        Me.chkUscita.Text = "Uscita"
        Me.chkUscita.UseVisualStyleBackColor = True
        '
        'chkEntrata
        '
        Me.chkEntrata.AutoSize = True
        Me.chkEntrata.Checked = True
        Me.chkEntrata.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEntrata.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEntrata.Location = New System.Drawing.Point(874, 13)
        Me.chkEntrata.Name = "chkEntrata"
        Me.chkEntrata.Size = New System.Drawing.Size(62, 17)
        Me.chkEntrata.TabIndex = 14
        Me.chkEntrata.Text = "Entrata"
        Me.chkEntrata.UseVisualStyleBackColor = True
        '
        'txtdestinatario
        '
        Me.txtdestinatario.Location = New System.Drawing.Point(369, 66)
        Me.txtdestinatario.Name = "txtdestinatario"
        Me.txtdestinatario.Size = New System.Drawing.Size(368, 22)
        Me.txtdestinatario.TabIndex = 13
        '
        'lblCercaDocumento
        '
        Me.lblCercaDocumento.AutoSize = True
        Me.lblCercaDocumento.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCercaDocumento.Location = New System.Drawing.Point(293, 72)
        Me.lblCercaDocumento.Name = "lblCercaDocumento"
        Me.lblCercaDocumento.Size = New System.Drawing.Size(70, 13)
        Me.lblCercaDocumento.TabIndex = 0
        Me.lblCercaDocumento.Text = "Controparte:"
        '
        'GsGrid
        '
        Me.GsGrid.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GsGrid.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.GsGrid.CmdAzioneVisibile = False
        Me.GsGrid.CmdEsportaVisibile = False
        Me.GsGrid.CmdNuovoVisibile = False
        Me.GsGrid.CmdStopVisibile = False
        Me.GsGrid.Cursor = System.Windows.Forms.Cursors.Default
        Me.GsGrid.DataSource = Nothing
        Me.GsGrid.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GsGrid.Loading = False
        Me.GsGrid.Location = New System.Drawing.Point(0, 99)
        Me.GsGrid.Name = "GsGrid"
        Me.GsGrid.NumeroPagina = 1
        Me.GsGrid.PaginazioneVisibile = True
        Me.GsGrid.ProjectName = Nothing
        Me.GsGrid.RecordPerPagina = 50
        Me.GsGrid.RecordTotali = CType(0, Long)
        Me.GsGrid.SetMaxProgressBar = 100
        Me.GsGrid.Size = New System.Drawing.Size(1082, 444)
        Me.GsGrid.TabIndex = 84
        Me.GsGrid.TotalePagine = 0
        Me.GsGrid.ValueProgressBar = 0
        '
        'FrmElePagamenti
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(1082, 544)
        Me.ControlBox = False
        Me.Controls.Add(Me.GsGrid)
        Me.Controls.Add(Me.pnlSearchOrder)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.Name = "FrmElePagamenti"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Pagamenti"
        Me.TopMost = True
        Me.pnlSearchOrder.ResumeLayout(False)
        Me.pnlSearchOrder.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlSearchOrder As Panel
    Friend WithEvents lblCercaDocumento As Label
    Friend WithEvents txtdestinatario As TextBox
    Friend WithEvents chkEntrata As CheckBox
    Friend WithEvents chkUscita As CheckBox
    Friend WithEvents RadioButton1 As RadioButton
    Friend WithEvents optDaSaldare As RadioButton
    Friend WithEvents OptSaldato As RadioButton
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents dtDal As DateTimePicker
    Friend WithEvents Label3 As Label
    Friend WithEvents DtAl As DateTimePicker
    Friend WithEvents lbl_TotaleEntrate As Label
    Friend WithEvents lblEntrate As Label
    Friend WithEvents lbl_TotaleUscite As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents lblSaldo As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents btn_cerca As Button
    Friend WithEvents GsGrid As ZalmeLia.ZalmeLia
End Class
