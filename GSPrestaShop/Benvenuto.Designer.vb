<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Benvenuto
    Inherits DevComponents.DotNetBar.Office2007Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()>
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

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.lblIntro = New System.Windows.Forms.Label()
        Me.pnlTrial = New System.Windows.Forms.Panel()
        Me.lblTrial = New System.Windows.Forms.Label()
        Me.lblAzioni = New System.Windows.Forms.Label()
        Me.dgrAzioni = New GSPrestaShop.GridViewStandard()
        Me.colData = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colTipo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colNome = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colOggetto = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colRecapito = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.pnlTrial.SuspendLayout()
        CType(Me.dgrAzioni, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblIntro
        '
        Me.lblIntro.AutoSize = True
        Me.lblIntro.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIntro.Location = New System.Drawing.Point(20, 15)
        Me.lblIntro.Name = "lblIntro"
        Me.lblIntro.Text = "Benvenuto in Gestione Semplice"
        '
        'pnlTrial
        '
        Me.pnlTrial.BackColor = System.Drawing.Color.LightYellow
        Me.pnlTrial.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlTrial.Controls.Add(Me.lblTrial)
        Me.pnlTrial.Location = New System.Drawing.Point(24, 60)
        Me.pnlTrial.Name = "pnlTrial"
        Me.pnlTrial.Size = New System.Drawing.Size(740, 50)
        '
        'lblTrial
        '
        Me.lblTrial.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTrial.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTrial.Name = "lblTrial"
        Me.lblTrial.Text = "Versione di prova: i documenti e le anagrafiche sono limitati. Per attivare il prodotto usa il menu ""Attiva prodotto""."
        Me.lblTrial.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblAzioni
        '
        Me.lblAzioni.AutoSize = True
        Me.lblAzioni.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAzioni.Location = New System.Drawing.Point(21, 125)
        Me.lblAzioni.Name = "lblAzioni"
        Me.lblAzioni.Text = "Azioni di oggi da eseguire"
        '
        'dgrAzioni
        '
        Me.dgrAzioni.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgrAzioni.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colData, Me.colTipo, Me.colNome, Me.colOggetto, Me.colRecapito})
        Me.dgrAzioni.Location = New System.Drawing.Point(24, 145)
        Me.dgrAzioni.Name = "dgrAzioni"
        Me.dgrAzioni.Size = New System.Drawing.Size(740, 300)
        '
        'colData
        '
        Me.colData.HeaderText = "Data"
        Me.colData.Name = "colData"
        Me.colData.Width = 120
        '
        'colTipo
        '
        Me.colTipo.HeaderText = "Tipo"
        Me.colTipo.Name = "colTipo"
        Me.colTipo.Width = 60
        '
        'colNome
        '
        Me.colNome.HeaderText = "Azione"
        Me.colNome.Name = "colNome"
        Me.colNome.Width = 180
        '
        'colOggetto
        '
        Me.colOggetto.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.colOggetto.HeaderText = "Oggetto"
        Me.colOggetto.Name = "colOggetto"
        '
        'colRecapito
        '
        Me.colRecapito.HeaderText = "Recapito"
        Me.colRecapito.Name = "colRecapito"
        Me.colRecapito.Width = 160
        '
        'Benvenuto
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(790, 470)
        Me.Controls.Add(Me.dgrAzioni)
        Me.Controls.Add(Me.lblAzioni)
        Me.Controls.Add(Me.pnlTrial)
        Me.Controls.Add(Me.lblIntro)
        Me.Name = "Benvenuto"
        Me.Text = "Benvenuto"
        Me.pnlTrial.ResumeLayout(False)
        CType(Me.dgrAzioni, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblIntro As Label
    Friend WithEvents pnlTrial As Panel
    Friend WithEvents lblTrial As Label
    Friend WithEvents lblAzioni As Label
    Friend WithEvents dgrAzioni As GSPrestaShop.GridViewStandard
    Friend WithEvents colData As DataGridViewTextBoxColumn
    Friend WithEvents colTipo As DataGridViewTextBoxColumn
    Friend WithEvents colNome As DataGridViewTextBoxColumn
    Friend WithEvents colOggetto As DataGridViewTextBoxColumn
    Friend WithEvents colRecapito As DataGridViewTextBoxColumn
End Class
