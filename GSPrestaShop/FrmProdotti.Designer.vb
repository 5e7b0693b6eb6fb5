<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmProdotti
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblNome = New System.Windows.Forms.Label()
        Me.txtNome = New System.Windows.Forms.TextBox()
        Me.lblDescrizione = New System.Windows.Forms.Label()
        Me.txtDescrizione = New System.Windows.Forms.TextBox()
        Me.lblRiferimento = New System.Windows.Forms.Label()
        Me.txtRiferimento = New System.Windows.Forms.TextBox()
        Me.lblEan = New System.Windows.Forms.Label()
        Me.txtEan = New System.Windows.Forms.TextBox()
        Me.lblTipologia = New System.Windows.Forms.Label()
        Me.cboTipologia = New System.Windows.Forms.ComboBox()
        Me.lblMisura = New System.Windows.Forms.Label()
        Me.cboMisura = New System.Windows.Forms.ComboBox()
        Me.lblPrezzo = New System.Windows.Forms.Label()
        Me.txtPrezzo = New System.Windows.Forms.TextBox()
        Me.lblSconto = New System.Windows.Forms.Label()
        Me.txtSconto = New System.Windows.Forms.TextBox()
        Me.lblIva = New System.Windows.Forms.Label()
        Me.cboIva = New System.Windows.Forms.ComboBox()
        Me.lblRaee = New System.Windows.Forms.Label()
        Me.txtRaee = New System.Windows.Forms.TextBox()
        Me.lblCostoAcquisto = New System.Windows.Forms.Label()
        Me.txtCostoAcquisto = New System.Windows.Forms.TextBox()
        Me.lblIvaAcquisto = New System.Windows.Forms.Label()
        Me.cboIvaAcquisto = New System.Windows.Forms.ComboBox()
        Me.lblProduttore = New System.Windows.Forms.Label()
        Me.cboProduttore = New System.Windows.Forms.ComboBox()
        Me.lblFornitore = New System.Windows.Forms.Label()
        Me.cboFornitore = New System.Windows.Forms.ComboBox()
        Me.lblCodRifFornitore = New System.Windows.Forms.Label()
        Me.txtCodRifFornitore = New System.Windows.Forms.TextBox()
        Me.lblScortaMinima = New System.Windows.Forms.Label()
        Me.txtScortaMinima = New System.Windows.Forms.TextBox()
        Me.lblPeso = New System.Windows.Forms.Label()
        Me.txtPeso = New System.Windows.Forms.TextBox()
        Me.lblDimensioni = New System.Windows.Forms.Label()
        Me.txtL = New System.Windows.Forms.TextBox()
        Me.txtW = New System.Windows.Forms.TextBox()
        Me.txtH = New System.Windows.Forms.TextBox()
        Me.chkAttivo = New System.Windows.Forms.CheckBox()
        Me.cmdSalva = New System.Windows.Forms.Button()
        Me.cmdChiudi = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblNome
        '
        Me.lblNome.AutoSize = True
        Me.lblNome.Location = New System.Drawing.Point(12, 15)
        Me.lblNome.Size = New System.Drawing.Size(105, 13)
        Me.lblNome.Text = "Nome *"
        Me.lblNome.Name = "lblNome"
        '
        'txtNome
        '
        Me.txtNome.Location = New System.Drawing.Point(120, 12)
        Me.txtNome.Size = New System.Drawing.Size(480, 20)
        Me.txtNome.TabIndex = 0
        Me.txtNome.MaxLength = 128
        Me.txtNome.Name = "txtNome"
        '
        'lblDescrizione
        '
        Me.lblDescrizione.AutoSize = True
        Me.lblDescrizione.Location = New System.Drawing.Point(12, 42)
        Me.lblDescrizione.Size = New System.Drawing.Size(105, 13)
        Me.lblDescrizione.Text = "Descrizione"
        Me.lblDescrizione.Name = "lblDescrizione"
        '
        'txtDescrizione
        '
        Me.txtDescrizione.Location = New System.Drawing.Point(120, 39)
        Me.txtDescrizione.TabIndex = 1
        Me.txtDescrizione.MaxLength = 255
        Me.txtDescrizione.Multiline = True
        Me.txtDescrizione.Size = New System.Drawing.Size(480, 46)
        Me.txtDescrizione.Name = "txtDescrizione"
        '
        'lblRiferimento
        '
        Me.lblRiferimento.AutoSize = True
        Me.lblRiferimento.Location = New System.Drawing.Point(12, 95)
        Me.lblRiferimento.Size = New System.Drawing.Size(105, 13)
        Me.lblRiferimento.Text = "Riferimento"
        Me.lblRiferimento.Name = "lblRiferimento"
        '
        'txtRiferimento
        '
        Me.txtRiferimento.Location = New System.Drawing.Point(120, 92)
        Me.txtRiferimento.Size = New System.Drawing.Size(180, 20)
        Me.txtRiferimento.TabIndex = 2
        Me.txtRiferimento.MaxLength = 100
        Me.txtRiferimento.Name = "txtRiferimento"
        '
        'lblEan
        '
        Me.lblEan.AutoSize = True
        Me.lblEan.Location = New System.Drawing.Point(320, 95)
        Me.lblEan.Size = New System.Drawing.Size(105, 13)
        Me.lblEan.Text = "Codice a Barre"
        Me.lblEan.Name = "lblEan"
        '
        'txtEan
        '
        Me.txtEan.Location = New System.Drawing.Point(420, 92)
        Me.txtEan.Size = New System.Drawing.Size(180, 20)
        Me.txtEan.TabIndex = 3
        Me.txtEan.MaxLength = 50
        Me.txtEan.Name = "txtEan"
        '
        'lblTipologia
        '
        Me.lblTipologia.AutoSize = True
        Me.lblTipologia.Location = New System.Drawing.Point(12, 122)
        Me.lblTipologia.Size = New System.Drawing.Size(105, 13)
        Me.lblTipologia.Text = "Tipologia"
        Me.lblTipologia.Name = "lblTipologia"
        '
        'cboTipologia
        '
        Me.cboTipologia.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipologia.FormattingEnabled = True
        Me.cboTipologia.Location = New System.Drawing.Point(120, 119)
        Me.cboTipologia.Size = New System.Drawing.Size(180, 21)
        Me.cboTipologia.TabIndex = 4
        Me.cboTipologia.Name = "cboTipologia"
        '
        'lblMisura
        '
        Me.lblMisura.AutoSize = True
        Me.lblMisura.Location = New System.Drawing.Point(320, 122)
        Me.lblMisura.Size = New System.Drawing.Size(105, 13)
        Me.lblMisura.Text = "Unità di misura"
        Me.lblMisura.Name = "lblMisura"
        '
        'cboMisura
        '
        Me.cboMisura.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMisura.FormattingEnabled = True
        Me.cboMisura.Location = New System.Drawing.Point(420, 119)
        Me.cboMisura.Size = New System.Drawing.Size(180, 21)
        Me.cboMisura.TabIndex = 5
        Me.cboMisura.Name = "cboMisura"
        '
        'lblPrezzo
        '
        Me.lblPrezzo.AutoSize = True
        Me.lblPrezzo.Location = New System.Drawing.Point(12, 149)
        Me.lblPrezzo.Size = New System.Drawing.Size(105, 13)
        Me.lblPrezzo.Text = "Prezzo (ie)"
        Me.lblPrezzo.Name = "lblPrezzo"
        '
        'txtPrezzo
        '
        Me.txtPrezzo.Location = New System.Drawing.Point(120, 146)
        Me.txtPrezzo.Size = New System.Drawing.Size(180, 20)
        Me.txtPrezzo.TabIndex = 6
        Me.txtPrezzo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtPrezzo.Name = "txtPrezzo"
        '
        'lblSconto
        '
        Me.lblSconto.AutoSize = True
        Me.lblSconto.Location = New System.Drawing.Point(320, 149)
        Me.lblSconto.Size = New System.Drawing.Size(105, 13)
        Me.lblSconto.Text = "Sconto %"
        Me.lblSconto.Name = "lblSconto"
        '
        'txtSconto
        '
        Me.txtSconto.Location = New System.Drawing.Point(420, 146)
        Me.txtSconto.Size = New System.Drawing.Size(180, 20)
        Me.txtSconto.TabIndex = 7
        Me.txtSconto.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtSconto.Name = "txtSconto"
        '
        'lblIva
        '
        Me.lblIva.AutoSize = True
        Me.lblIva.Location = New System.Drawing.Point(12, 176)
        Me.lblIva.Size = New System.Drawing.Size(105, 13)
        Me.lblIva.Text = "Iva"
        Me.lblIva.Name = "lblIva"
        '
        'cboIva
        '
        Me.cboIva.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIva.FormattingEnabled = True
        Me.cboIva.Location = New System.Drawing.Point(120, 173)
        Me.cboIva.Size = New System.Drawing.Size(180, 21)
        Me.cboIva.TabIndex = 8
        Me.cboIva.Name = "cboIva"
        '
        'lblRaee
        '
        Me.lblRaee.AutoSize = True
        Me.lblRaee.Location = New System.Drawing.Point(320, 176)
        Me.lblRaee.Size = New System.Drawing.Size(105, 13)
        Me.lblRaee.Text = "Raee"
        Me.lblRaee.Name = "lblRaee"
        '
        'txtRaee
        '
        Me.txtRaee.Location = New System.Drawing.Point(420, 173)
        Me.txtRaee.Size = New System.Drawing.Size(180, 20)
        Me.txtRaee.TabIndex = 9
        Me.txtRaee.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtRaee.Name = "txtRaee"
        '
        'lblCostoAcquisto
        '
        Me.lblCostoAcquisto.AutoSize = True
        Me.lblCostoAcquisto.Location = New System.Drawing.Point(12, 203)
        Me.lblCostoAcquisto.Size = New System.Drawing.Size(105, 13)
        Me.lblCostoAcquisto.Text = "Costo acquisto"
        Me.lblCostoAcquisto.Name = "lblCostoAcquisto"
        '
        'txtCostoAcquisto
        '
        Me.txtCostoAcquisto.Location = New System.Drawing.Point(120, 200)
        Me.txtCostoAcquisto.Size = New System.Drawing.Size(180, 20)
        Me.txtCostoAcquisto.TabIndex = 10
        Me.txtCostoAcquisto.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtCostoAcquisto.Name = "txtCostoAcquisto"
        '
        'lblIvaAcquisto
        '
        Me.lblIvaAcquisto.AutoSize = True
        Me.lblIvaAcquisto.Location = New System.Drawing.Point(320, 203)
        Me.lblIvaAcquisto.Size = New System.Drawing.Size(105, 13)
        Me.lblIvaAcquisto.Text = "Iva acquisto"
        Me.lblIvaAcquisto.Name = "lblIvaAcquisto"
        '
        'cboIvaAcquisto
        '
        Me.cboIvaAcquisto.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIvaAcquisto.FormattingEnabled = True
        Me.cboIvaAcquisto.Location = New System.Drawing.Point(420, 200)
        Me.cboIvaAcquisto.Size = New System.Drawing.Size(180, 21)
        Me.cboIvaAcquisto.TabIndex = 11
        Me.cboIvaAcquisto.Name = "cboIvaAcquisto"
        '
        'lblProduttore
        '
        Me.lblProduttore.AutoSize = True
        Me.lblProduttore.Location = New System.Drawing.Point(12, 230)
        Me.lblProduttore.Size = New System.Drawing.Size(105, 13)
        Me.lblProduttore.Text = "Produttore"
        Me.lblProduttore.Name = "lblProduttore"
        '
        'cboProduttore
        '
        Me.cboProduttore.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProduttore.FormattingEnabled = True
        Me.cboProduttore.Location = New System.Drawing.Point(120, 227)
        Me.cboProduttore.Size = New System.Drawing.Size(180, 21)
        Me.cboProduttore.TabIndex = 12
        Me.cboProduttore.Name = "cboProduttore"
        '
        'lblFornitore
        '
        Me.lblFornitore.AutoSize = True
        Me.lblFornitore.Location = New System.Drawing.Point(320, 230)
        Me.lblFornitore.Size = New System.Drawing.Size(105, 13)
        Me.lblFornitore.Text = "Fornitore"
        Me.lblFornitore.Name = "lblFornitore"
        '
        'cboFornitore
        '
        Me.cboFornitore.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFornitore.FormattingEnabled = True
        Me.cboFornitore.Location = New System.Drawing.Point(420, 227)
        Me.cboFornitore.Size = New System.Drawing.Size(180, 21)
        Me.cboFornitore.TabIndex = 13
        Me.cboFornitore.Name = "cboFornitore"
        '
        'lblCodRifFornitore
        '
        Me.lblCodRifFornitore.AutoSize = True
        Me.lblCodRifFornitore.Location = New System.Drawing.Point(12, 257)
        Me.lblCodRifFornitore.Size = New System.Drawing.Size(105, 13)
        Me.lblCodRifFornitore.Text = "Cod. fornitore"
        Me.lblCodRifFornitore.Name = "lblCodRifFornitore"
        '
        'txtCodRifFornitore
        '
        Me.txtCodRifFornitore.Location = New System.Drawing.Point(120, 254)
        Me.txtCodRifFornitore.Size = New System.Drawing.Size(180, 20)
        Me.txtCodRifFornitore.TabIndex = 14
        Me.txtCodRifFornitore.MaxLength = 100
        Me.txtCodRifFornitore.Name = "txtCodRifFornitore"
        '
        'lblScortaMinima
        '
        Me.lblScortaMinima.AutoSize = True
        Me.lblScortaMinima.Location = New System.Drawing.Point(320, 257)
        Me.lblScortaMinima.Size = New System.Drawing.Size(105, 13)
        Me.lblScortaMinima.Text = "Scorta minima"
        Me.lblScortaMinima.Name = "lblScortaMinima"
        '
        'txtScortaMinima
        '
        Me.txtScortaMinima.Location = New System.Drawing.Point(420, 254)
        Me.txtScortaMinima.Size = New System.Drawing.Size(180, 20)
        Me.txtScortaMinima.TabIndex = 15
        Me.txtScortaMinima.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtScortaMinima.Name = "txtScortaMinima"
        '
        'lblPeso
        '
        Me.lblPeso.AutoSize = True
        Me.lblPeso.Location = New System.Drawing.Point(12, 284)
        Me.lblPeso.Size = New System.Drawing.Size(105, 13)
        Me.lblPeso.Text = "Peso"
        Me.lblPeso.Name = "lblPeso"
        '
        'txtPeso
        '
        Me.txtPeso.Location = New System.Drawing.Point(120, 281)
        Me.txtPeso.Size = New System.Drawing.Size(180, 20)
        Me.txtPeso.TabIndex = 16
        Me.txtPeso.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtPeso.Name = "txtPeso"
        '
        'lblDimensioni
        '
        Me.lblDimensioni.AutoSize = True
        Me.lblDimensioni.Location = New System.Drawing.Point(320, 284)
        Me.lblDimensioni.Size = New System.Drawing.Size(105, 13)
        Me.lblDimensioni.Text = "L x W x H"
        Me.lblDimensioni.Name = "lblDimensioni"
        '
        'txtL
        '
        Me.txtL.Location = New System.Drawing.Point(420, 281)
        Me.txtL.Size = New System.Drawing.Size(58, 20)
        Me.txtL.TabIndex = 17
        Me.txtL.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtL.Name = "txtL"
        '
        'txtW
        '
        Me.txtW.Location = New System.Drawing.Point(481, 281)
        Me.txtW.Size = New System.Drawing.Size(58, 20)
        Me.txtW.TabIndex = 18
        Me.txtW.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtW.Name = "txtW"
        '
        'txtH
        '
        Me.txtH.Location = New System.Drawing.Point(542, 281)
        Me.txtH.Size = New System.Drawing.Size(58, 20)
        Me.txtH.TabIndex = 19
        Me.txtH.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtH.Name = "txtH"
        '
        'chkAttivo
        '
        Me.chkAttivo.AutoSize = True
        Me.chkAttivo.Checked = True
        Me.chkAttivo.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAttivo.Location = New System.Drawing.Point(120, 308)
        Me.chkAttivo.Size = New System.Drawing.Size(55, 17)
        Me.chkAttivo.TabIndex = 20
        Me.chkAttivo.Text = "Attivo"
        Me.chkAttivo.Name = "chkAttivo"
        '
        'cmdSalva
        '
        Me.cmdSalva.BackColor = System.Drawing.Color.SteelBlue
        Me.cmdSalva.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdSalva.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.cmdSalva.ForeColor = System.Drawing.Color.White
        Me.cmdSalva.Location = New System.Drawing.Point(410, 338)
        Me.cmdSalva.Size = New System.Drawing.Size(90, 27)
        Me.cmdSalva.TabIndex = 21
        Me.cmdSalva.Text = "Salva"
        Me.cmdSalva.UseVisualStyleBackColor = False
        Me.cmdSalva.Name = "cmdSalva"
        '
        'cmdChiudi
        '
        Me.cmdChiudi.BackColor = System.Drawing.Color.SteelBlue
        Me.cmdChiudi.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdChiudi.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.cmdChiudi.ForeColor = System.Drawing.Color.White
        Me.cmdChiudi.Location = New System.Drawing.Point(510, 338)
        Me.cmdChiudi.Size = New System.Drawing.Size(90, 27)
        Me.cmdChiudi.TabIndex = 22
        Me.cmdChiudi.Text = "Chiudi"
        Me.cmdChiudi.UseVisualStyleBackColor = False
        Me.cmdChiudi.Name = "cmdChiudi"
        '
        'FrmProdotti
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(616, 378)
        Me.Controls.Add(Me.lblNome)
        Me.Controls.Add(Me.txtNome)
        Me.Controls.Add(Me.lblDescrizione)
        Me.Controls.Add(Me.txtDescrizione)
        Me.Controls.Add(Me.lblRiferimento)
        Me.Controls.Add(Me.txtRiferimento)
        Me.Controls.Add(Me.lblEan)
        Me.Controls.Add(Me.txtEan)
        Me.Controls.Add(Me.lblTipologia)
        Me.Controls.Add(Me.cboTipologia)
        Me.Controls.Add(Me.lblMisura)
        Me.Controls.Add(Me.cboMisura)
        Me.Controls.Add(Me.lblPrezzo)
        Me.Controls.Add(Me.txtPrezzo)
        Me.Controls.Add(Me.lblSconto)
        Me.Controls.Add(Me.txtSconto)
        Me.Controls.Add(Me.lblIva)
        Me.Controls.Add(Me.cboIva)
        Me.Controls.Add(Me.lblRaee)
        Me.Controls.Add(Me.txtRaee)
        Me.Controls.Add(Me.lblCostoAcquisto)
        Me.Controls.Add(Me.txtCostoAcquisto)
        Me.Controls.Add(Me.lblIvaAcquisto)
        Me.Controls.Add(Me.cboIvaAcquisto)
        Me.Controls.Add(Me.lblProduttore)
        Me.Controls.Add(Me.cboProduttore)
        Me.Controls.Add(Me.lblFornitore)
        Me.Controls.Add(Me.cboFornitore)
        Me.Controls.Add(Me.lblCodRifFornitore)
        Me.Controls.Add(Me.txtCodRifFornitore)
        Me.Controls.Add(Me.lblScortaMinima)
        Me.Controls.Add(Me.txtScortaMinima)
        Me.Controls.Add(Me.lblPeso)
        Me.Controls.Add(Me.txtPeso)
        Me.Controls.Add(Me.lblDimensioni)
        Me.Controls.Add(Me.txtL)
        Me.Controls.Add(Me.txtW)
        Me.Controls.Add(Me.txtH)
        Me.Controls.Add(Me.chkAttivo)
        Me.Controls.Add(Me.cmdSalva)
        Me.Controls.Add(Me.cmdChiudi)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmProdotti"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Prodotto"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblNome As System.Windows.Forms.Label
    Friend WithEvents txtNome As System.Windows.Forms.TextBox
    Friend WithEvents lblDescrizione As System.Windows.Forms.Label
    Friend WithEvents txtDescrizione As System.Windows.Forms.TextBox
    Friend WithEvents lblRiferimento As System.Windows.Forms.Label
    Friend WithEvents txtRiferimento As System.Windows.Forms.TextBox
    Friend WithEvents lblEan As System.Windows.Forms.Label
    Friend WithEvents txtEan As System.Windows.Forms.TextBox
    Friend WithEvents lblTipologia As System.Windows.Forms.Label
    Friend WithEvents cboTipologia As System.Windows.Forms.ComboBox
    Friend WithEvents lblMisura As System.Windows.Forms.Label
    Friend WithEvents cboMisura As System.Windows.Forms.ComboBox
    Friend WithEvents lblPrezzo As System.Windows.Forms.Label
    Friend WithEvents txtPrezzo As System.Windows.Forms.TextBox
    Friend WithEvents lblSconto As System.Windows.Forms.Label
    Friend WithEvents txtSconto As System.Windows.Forms.TextBox
    Friend WithEvents lblIva As System.Windows.Forms.Label
    Friend WithEvents cboIva As System.Windows.Forms.ComboBox
    Friend WithEvents lblRaee As System.Windows.Forms.Label
    Friend WithEvents txtRaee As System.Windows.Forms.TextBox
    Friend WithEvents lblCostoAcquisto As System.Windows.Forms.Label
    Friend WithEvents txtCostoAcquisto As System.Windows.Forms.TextBox
    Friend WithEvents lblIvaAcquisto As System.Windows.Forms.Label
    Friend WithEvents cboIvaAcquisto As System.Windows.Forms.ComboBox
    Friend WithEvents lblProduttore As System.Windows.Forms.Label
    Friend WithEvents cboProduttore As System.Windows.Forms.ComboBox
    Friend WithEvents lblFornitore As System.Windows.Forms.Label
    Friend WithEvents cboFornitore As System.Windows.Forms.ComboBox
    Friend WithEvents lblCodRifFornitore As System.Windows.Forms.Label
    Friend WithEvents txtCodRifFornitore As System.Windows.Forms.TextBox
    Friend WithEvents lblScortaMinima As System.Windows.Forms.Label
    Friend WithEvents txtScortaMinima As System.Windows.Forms.TextBox
    Friend WithEvents lblPeso As System.Windows.Forms.Label
    Friend WithEvents txtPeso As System.Windows.Forms.TextBox
    Friend WithEvents lblDimensioni As System.Windows.Forms.Label
    Friend WithEvents txtL As System.Windows.Forms.TextBox
    Friend WithEvents txtW As System.Windows.Forms.TextBox
    Friend WithEvents txtH As System.Windows.Forms.TextBox
    Friend WithEvents chkAttivo As System.Windows.Forms.CheckBox
    Friend WithEvents cmdSalva As System.Windows.Forms.Button
    Friend WithEvents cmdChiudi As System.Windows.Forms.Button
End Class
