<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEleOrdini

    'The shop's orders and catalogue: import from a date, catalogue sync (all or only the new records),
    'stop, the plug-in's status text and the orders it reports, under the list.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmdImporta = New System.Windows.Forms.Button()
        Me.lblDal = New System.Windows.Forms.Label()
        Me.dtpDal = New System.Windows.Forms.DateTimePicker()
        Me.cmdSincronizza = New System.Windows.Forms.Button()
        Me.chkSoloNuovi = New System.Windows.Forms.CheckBox()
        Me.cmdStop = New System.Windows.Forms.Button()
        Me.lbl_import = New System.Windows.Forms.Label()
        Me.dgStorico = New GSPrestaShop.GridViewStandard()
        CType(Me.dgStorico, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdImporta
        '
        Me.cmdImporta.Location = New System.Drawing.Point(112, 10)
        Me.cmdImporta.Name = "cmdImporta"
        Me.cmdImporta.Size = New System.Drawing.Size(110, 26)
        Me.cmdImporta.TabIndex = 2
        Me.cmdImporta.Text = "Importa ordini"
        '
        'lblDal
        '
        Me.lblDal.AutoSize = True
        Me.lblDal.Location = New System.Drawing.Point(228, 16)
        Me.lblDal.Name = "lblDal"
        Me.lblDal.Text = "dal"
        '
        'dtpDal
        '
        Me.dtpDal.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtpDal.Location = New System.Drawing.Point(254, 12)
        Me.dtpDal.Name = "dtpDal"
        Me.dtpDal.Size = New System.Drawing.Size(100, 20)
        Me.dtpDal.TabIndex = 3
        '
        'cmdSincronizza
        '
        Me.cmdSincronizza.Location = New System.Drawing.Point(366, 10)
        Me.cmdSincronizza.Name = "cmdSincronizza"
        Me.cmdSincronizza.Size = New System.Drawing.Size(140, 26)
        Me.cmdSincronizza.TabIndex = 4
        Me.cmdSincronizza.Text = "Sincronizza catalogo"
        '
        'chkSoloNuovi
        '
        Me.chkSoloNuovi.AutoSize = True
        Me.chkSoloNuovi.Location = New System.Drawing.Point(512, 15)
        Me.chkSoloNuovi.Name = "chkSoloNuovi"
        Me.chkSoloNuovi.TabIndex = 5
        Me.chkSoloNuovi.Text = "solo i nuovi"
        '
        'cmdStop
        '
        Me.cmdStop.Enabled = False
        Me.cmdStop.Location = New System.Drawing.Point(610, 10)
        Me.cmdStop.Name = "cmdStop"
        Me.cmdStop.Size = New System.Drawing.Size(60, 26)
        Me.cmdStop.TabIndex = 6
        Me.cmdStop.Text = "Stop"
        '
        'lbl_import
        '
        Me.lbl_import.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_import.Location = New System.Drawing.Point(680, 16)
        Me.lbl_import.Name = "lbl_import"
        Me.lbl_import.Size = New System.Drawing.Size(168, 16)
        '
        'dgLista
        '
        Me.dgLista.Size = New System.Drawing.Size(836, 280)
        '
        'dgStorico
        '
        Me.dgStorico.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgStorico.Location = New System.Drawing.Point(12, 332)
        Me.dgStorico.Name = "dgStorico"
        Me.dgStorico.RowTemplate.Height = 20
        Me.dgStorico.Size = New System.Drawing.Size(836, 112)
        Me.dgStorico.TabIndex = 7
        '
        'FrmEleOrdini
        '
        Me.Controls.Add(Me.dgStorico)
        Me.Controls.Add(Me.lbl_import)
        Me.Controls.Add(Me.cmdStop)
        Me.Controls.Add(Me.chkSoloNuovi)
        Me.Controls.Add(Me.cmdSincronizza)
        Me.Controls.Add(Me.dtpDal)
        Me.Controls.Add(Me.lblDal)
        Me.Controls.Add(Me.cmdImporta)
        Me.Name = "FrmEleOrdini"
        CType(Me.dgStorico, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents cmdImporta As System.Windows.Forms.Button
    Friend WithEvents lblDal As System.Windows.Forms.Label
    Friend WithEvents dtpDal As System.Windows.Forms.DateTimePicker
    Friend WithEvents cmdSincronizza As System.Windows.Forms.Button
    Friend WithEvents chkSoloNuovi As System.Windows.Forms.CheckBox
    Friend WithEvents cmdStop As System.Windows.Forms.Button
    Friend WithEvents lbl_import As System.Windows.Forms.Label
    Friend WithEvents dgStorico As GSPrestaShop.GridViewStandard
End Class
