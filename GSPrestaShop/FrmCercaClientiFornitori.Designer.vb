<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCercaClientiFornitori
    Inherits DevComponents.DotNetBar.Office2007Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.rdbClienti = New System.Windows.Forms.RadioButton()
        Me.rdbFornitori = New System.Windows.Forms.RadioButton()
        Me.dgLista = New GSPrestaShop.GridViewStandard()
        Me.colSel = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.colNome = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colEmail = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCell = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btnConferma = New System.Windows.Forms.Button()
        CType(Me.dgLista, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'rdbClienti
        '
        Me.rdbClienti.Location = New System.Drawing.Point(12, 10)
        Me.rdbClienti.Name = "rdbClienti"
        Me.rdbClienti.Size = New System.Drawing.Size(80, 20)
        Me.rdbClienti.Text = "Clienti"
        '
        'rdbFornitori
        '
        Me.rdbFornitori.Location = New System.Drawing.Point(100, 10)
        Me.rdbFornitori.Name = "rdbFornitori"
        Me.rdbFornitori.Size = New System.Drawing.Size(80, 20)
        Me.rdbFornitori.Text = "Fornitori"
        '
        'dgLista
        '
        Me.dgLista.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgLista.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colSel, Me.colNome, Me.colEmail, Me.colCell})
        Me.dgLista.Location = New System.Drawing.Point(12, 36)
        Me.dgLista.Name = "dgLista"
        Me.dgLista.Size = New System.Drawing.Size(600, 330)
        '
        'colSel
        '
        Me.colSel.HeaderText = ""
        Me.colSel.Width = 30
        '
        'colNome
        '
        Me.colNome.HeaderText = "Nominativo"
        Me.colNome.Width = 250
        '
        'colEmail
        '
        Me.colEmail.HeaderText = "Email"
        Me.colEmail.Width = 180
        '
        'colCell
        '
        Me.colCell.HeaderText = "Cellulare"
        Me.colCell.Width = 120
        '
        'btnConferma
        '
        Me.btnConferma.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnConferma.Location = New System.Drawing.Point(512, 374)
        Me.btnConferma.Name = "btnConferma"
        Me.btnConferma.Size = New System.Drawing.Size(100, 28)
        Me.btnConferma.Text = "Conferma"
        '
        'FrmCercaClientiFornitori
        '
        Me.ClientSize = New System.Drawing.Size(624, 412)
        Me.Controls.Add(Me.rdbClienti)
        Me.Controls.Add(Me.rdbFornitori)
        Me.Controls.Add(Me.dgLista)
        Me.Controls.Add(Me.btnConferma)
        Me.Name = "FrmCercaClientiFornitori"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Seleziona destinatari"
        CType(Me.dgLista, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents rdbClienti As System.Windows.Forms.RadioButton
    Friend WithEvents rdbFornitori As System.Windows.Forms.RadioButton
    Friend WithEvents dgLista As GSPrestaShop.GridViewStandard
    Friend WithEvents colSel As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents colNome As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colEmail As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colCell As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnConferma As System.Windows.Forms.Button
End Class
