<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmTabelle
    Inherits DevComponents.DotNetBar.Office2007Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblDescrizione = New System.Windows.Forms.Label()
        Me.txtDescrizione = New System.Windows.Forms.TextBox()
        Me.chkFlag = New System.Windows.Forms.CheckBox()
        Me.cmdSalva = New System.Windows.Forms.Button()
        Me.btnChiudi = New System.Windows.Forms.Button()
        Me.dgrLista = New GSPrestaShop.GridViewStandard()
        CType(Me.dgrLista, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblDescrizione
        '
        Me.lblDescrizione.AutoSize = True
        Me.lblDescrizione.Location = New System.Drawing.Point(12, 15)
        Me.lblDescrizione.Name = "lblDescrizione"
        Me.lblDescrizione.Text = "Descrizione"
        '
        'txtDescrizione
        '
        Me.txtDescrizione.Location = New System.Drawing.Point(90, 12)
        Me.txtDescrizione.MaxLength = 100
        Me.txtDescrizione.Name = "txtDescrizione"
        Me.txtDescrizione.Size = New System.Drawing.Size(220, 20)
        Me.txtDescrizione.TabIndex = 0
        '
        'chkFlag
        '
        Me.chkFlag.AutoSize = True
        Me.chkFlag.Location = New System.Drawing.Point(320, 14)
        Me.chkFlag.Name = "chkFlag"
        Me.chkFlag.TabIndex = 1
        Me.chkFlag.Text = "Predefinito"
        '
        'cmdSalva
        '
        Me.cmdSalva.Location = New System.Drawing.Point(420, 10)
        Me.cmdSalva.Name = "cmdSalva"
        Me.cmdSalva.Size = New System.Drawing.Size(80, 24)
        Me.cmdSalva.TabIndex = 2
        Me.cmdSalva.Text = "Aggiungi"
        '
        'btnChiudi
        '
        Me.btnChiudi.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnChiudi.Location = New System.Drawing.Point(420, 292)
        Me.btnChiudi.Name = "btnChiudi"
        Me.btnChiudi.Size = New System.Drawing.Size(80, 24)
        Me.btnChiudi.TabIndex = 4
        Me.btnChiudi.Text = "Chiudi"
        '
        'dgrLista
        '
        Me.dgrLista.Location = New System.Drawing.Point(12, 44)
        Me.dgrLista.Name = "dgrLista"
        Me.dgrLista.Size = New System.Drawing.Size(488, 240)
        Me.dgrLista.TabIndex = 3
        '
        'FrmTabelle
        '
        Me.CancelButton = Me.btnChiudi
        Me.ClientSize = New System.Drawing.Size(512, 326)
        Me.Controls.Add(Me.btnChiudi)
        Me.Controls.Add(Me.dgrLista)
        Me.Controls.Add(Me.cmdSalva)
        Me.Controls.Add(Me.chkFlag)
        Me.Controls.Add(Me.txtDescrizione)
        Me.Controls.Add(Me.lblDescrizione)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmTabelle"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        CType(Me.dgrLista, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblDescrizione As System.Windows.Forms.Label
    Friend WithEvents txtDescrizione As System.Windows.Forms.TextBox
    Friend WithEvents chkFlag As System.Windows.Forms.CheckBox
    Friend WithEvents cmdSalva As System.Windows.Forms.Button
    Friend WithEvents btnChiudi As System.Windows.Forms.Button
    Friend WithEvents dgrLista As GSPrestaShop.GridViewStandard
End Class
