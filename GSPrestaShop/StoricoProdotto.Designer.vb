<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StoricoProdotto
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
        Me.lblProdotto = New System.Windows.Forms.Label()
        Me.dgrStorico = New GSPrestaShop.GridViewStandard()
        Me.lblGiacenza = New System.Windows.Forms.Label()
        CType(Me.dgrStorico, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblProdotto
        '
        Me.lblProdotto.AutoSize = True
        Me.lblProdotto.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblProdotto.Location = New System.Drawing.Point(12, 12)
        Me.lblProdotto.Size = New System.Drawing.Size(60, 16)
        Me.lblProdotto.Name = "lblProdotto"
        '
        'dgrStorico
        '
        Me.dgrStorico.AllowUserToAddRows = False
        Me.dgrStorico.AllowUserToDeleteRows = False
        Me.dgrStorico.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgrStorico.BackgroundColor = System.Drawing.Color.White
        Me.dgrStorico.Location = New System.Drawing.Point(12, 38)
        Me.dgrStorico.ReadOnly = True
        Me.dgrStorico.RowHeadersVisible = False
        Me.dgrStorico.RowTemplate.Height = 20
        Me.dgrStorico.Size = New System.Drawing.Size(760, 330)
        Me.dgrStorico.TabIndex = 0
        Me.dgrStorico.Name = "dgrStorico"
        '
        'lblGiacenza
        '
        Me.lblGiacenza.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblGiacenza.AutoSize = True
        Me.lblGiacenza.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblGiacenza.Location = New System.Drawing.Point(12, 378)
        Me.lblGiacenza.Size = New System.Drawing.Size(60, 13)
        Me.lblGiacenza.Name = "lblGiacenza"
        '
        'StoricoProdotto
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(784, 400)
        Me.Controls.Add(Me.lblProdotto)
        Me.Controls.Add(Me.dgrStorico)
        Me.Controls.Add(Me.lblGiacenza)
        Me.MinimizeBox = False
        Me.Name = "StoricoProdotto"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Storico prodotto"
        CType(Me.dgrStorico, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblProdotto As System.Windows.Forms.Label
    Friend WithEvents dgrStorico As GridViewStandard
    Friend WithEvents lblGiacenza As System.Windows.Forms.Label
End Class
