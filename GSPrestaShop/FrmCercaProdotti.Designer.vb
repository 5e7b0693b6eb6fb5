<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCercaProdotti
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
        Me.pnlSearchOrder = New System.Windows.Forms.Panel()
        Me.lblRicerca = New System.Windows.Forms.Label()
        Me.cbo_CercaPer = New System.Windows.Forms.ComboBox()
        Me.cbo_Cercatipo = New System.Windows.Forms.ComboBox()
        Me.txtCerca = New System.Windows.Forms.TextBox()
        Me.btn_cerca = New System.Windows.Forms.Button()
        Me.GsGrid = New ZalmeLia.ZalmeLia()
        Me.pnlSearchOrder.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlSearchOrder
        '
        Me.pnlSearchOrder.Controls.Add(Me.lblRicerca)
        Me.pnlSearchOrder.Controls.Add(Me.cbo_CercaPer)
        Me.pnlSearchOrder.Controls.Add(Me.cbo_Cercatipo)
        Me.pnlSearchOrder.Controls.Add(Me.txtCerca)
        Me.pnlSearchOrder.Controls.Add(Me.btn_cerca)
        Me.pnlSearchOrder.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSearchOrder.Location = New System.Drawing.Point(0, 0)
        Me.pnlSearchOrder.Size = New System.Drawing.Size(800, 50)
        Me.pnlSearchOrder.TabIndex = 0
        Me.pnlSearchOrder.Name = "pnlSearchOrder"
        '
        'lblRicerca
        '
        Me.lblRicerca.AutoSize = True
        Me.lblRicerca.Location = New System.Drawing.Point(12, 20)
        Me.lblRicerca.Size = New System.Drawing.Size(55, 13)
        Me.lblRicerca.Text = "Cerca per"
        Me.lblRicerca.Name = "lblRicerca"
        '
        'cbo_CercaPer
        '
        Me.cbo_CercaPer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_CercaPer.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_CercaPer.FormattingEnabled = True
        Me.cbo_CercaPer.Location = New System.Drawing.Point(80, 16)
        Me.cbo_CercaPer.Size = New System.Drawing.Size(128, 21)
        Me.cbo_CercaPer.TabIndex = 1
        Me.cbo_CercaPer.Name = "cbo_CercaPer"
        '
        'cbo_Cercatipo
        '
        Me.cbo_Cercatipo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_Cercatipo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_Cercatipo.FormattingEnabled = True
        Me.cbo_Cercatipo.Location = New System.Drawing.Point(212, 16)
        Me.cbo_Cercatipo.Size = New System.Drawing.Size(103, 21)
        Me.cbo_Cercatipo.TabIndex = 2
        Me.cbo_Cercatipo.Name = "cbo_Cercatipo"
        '
        'txtCerca
        '
        Me.txtCerca.Location = New System.Drawing.Point(320, 16)
        Me.txtCerca.MaxLength = 200
        Me.txtCerca.Size = New System.Drawing.Size(220, 21)
        Me.txtCerca.TabIndex = 0
        Me.txtCerca.Name = "txtCerca"
        '
        'btn_cerca
        '
        Me.btn_cerca.BackColor = System.Drawing.Color.SteelBlue
        Me.btn_cerca.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_cerca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btn_cerca.ForeColor = System.Drawing.Color.White
        Me.btn_cerca.Image = My.Resources.Resources.cerca
        Me.btn_cerca.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_cerca.Location = New System.Drawing.Point(555, 12)
        Me.btn_cerca.Size = New System.Drawing.Size(85, 27)
        Me.btn_cerca.TabIndex = 3
        Me.btn_cerca.Text = "Cerca"
        Me.btn_cerca.UseVisualStyleBackColor = False
        Me.btn_cerca.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_cerca.Name = "btn_cerca"
        '
        'GsGrid
        '
        Me.GsGrid.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GsGrid.CmdEsportaVisibile = False
        Me.GsGrid.CmdNuovoVisibile = False
        Me.GsGrid.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GsGrid.Location = New System.Drawing.Point(0, 52)
        Me.GsGrid.NumeroPagina = 1
        Me.GsGrid.RecordPerPagina = 50
        Me.GsGrid.Size = New System.Drawing.Size(800, 400)
        Me.GsGrid.TabIndex = 4
        Me.GsGrid.Name = "GsGrid"
        '
        'FrmCercaProdotti
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(800, 452)
        Me.Controls.Add(Me.pnlSearchOrder)
        Me.Controls.Add(Me.GsGrid)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmCercaProdotti"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Cerca prodotto"
        Me.pnlSearchOrder.ResumeLayout(False)
        Me.pnlSearchOrder.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlSearchOrder As System.Windows.Forms.Panel
    Friend WithEvents lblRicerca As System.Windows.Forms.Label
    Friend WithEvents cbo_CercaPer As System.Windows.Forms.ComboBox
    Friend WithEvents cbo_Cercatipo As System.Windows.Forms.ComboBox
    Friend WithEvents txtCerca As System.Windows.Forms.TextBox
    Friend WithEvents btn_cerca As System.Windows.Forms.Button
    Friend WithEvents GsGrid As ZalmeLia.ZalmeLia
End Class
