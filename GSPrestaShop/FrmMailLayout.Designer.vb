<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMailLayout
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
        Me.lblA = New System.Windows.Forms.Label()
        Me.txtA = New System.Windows.Forms.TextBox()
        Me.lblOggetto = New System.Windows.Forms.Label()
        Me.txtOggetto = New System.Windows.Forms.TextBox()
        Me.txtTesto = New System.Windows.Forms.TextBox()
        Me.btnInvia = New System.Windows.Forms.Button()
        Me.btnAnnulla = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblA
        '
        Me.lblA.AutoSize = True
        Me.lblA.Location = New System.Drawing.Point(12, 15)
        Me.lblA.Name = "lblA"
        Me.lblA.Text = "A"
        '
        'txtA
        '
        Me.txtA.Location = New System.Drawing.Point(80, 12)
        Me.txtA.Name = "txtA"
        Me.txtA.Size = New System.Drawing.Size(400, 20)
        Me.txtA.TabIndex = 0
        '
        'lblOggetto
        '
        Me.lblOggetto.AutoSize = True
        Me.lblOggetto.Location = New System.Drawing.Point(12, 41)
        Me.lblOggetto.Name = "lblOggetto"
        Me.lblOggetto.Text = "Oggetto"
        '
        'txtOggetto
        '
        Me.txtOggetto.Location = New System.Drawing.Point(80, 38)
        Me.txtOggetto.Name = "txtOggetto"
        Me.txtOggetto.Size = New System.Drawing.Size(400, 20)
        Me.txtOggetto.TabIndex = 1
        '
        'txtTesto
        '
        Me.txtTesto.Location = New System.Drawing.Point(12, 66)
        Me.txtTesto.Multiline = True
        Me.txtTesto.Name = "txtTesto"
        Me.txtTesto.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtTesto.Size = New System.Drawing.Size(468, 180)
        Me.txtTesto.TabIndex = 2
        '
        'btnInvia
        '
        Me.btnInvia.Location = New System.Drawing.Point(314, 254)
        Me.btnInvia.Name = "btnInvia"
        Me.btnInvia.Size = New System.Drawing.Size(80, 24)
        Me.btnInvia.TabIndex = 3
        Me.btnInvia.Text = "Invia"
        '
        'btnAnnulla
        '
        Me.btnAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnAnnulla.Location = New System.Drawing.Point(400, 254)
        Me.btnAnnulla.Name = "btnAnnulla"
        Me.btnAnnulla.Size = New System.Drawing.Size(80, 24)
        Me.btnAnnulla.TabIndex = 4
        Me.btnAnnulla.Text = "Non inviare"
        '
        'FrmMailLayout
        '
        Me.CancelButton = Me.btnAnnulla
        Me.ClientSize = New System.Drawing.Size(492, 290)
        Me.Controls.Add(Me.btnAnnulla)
        Me.Controls.Add(Me.btnInvia)
        Me.Controls.Add(Me.txtTesto)
        Me.Controls.Add(Me.txtOggetto)
        Me.Controls.Add(Me.lblOggetto)
        Me.Controls.Add(Me.txtA)
        Me.Controls.Add(Me.lblA)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmMailLayout"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Invio documento per e-mail"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblA As System.Windows.Forms.Label
    Friend WithEvents txtA As System.Windows.Forms.TextBox
    Friend WithEvents lblOggetto As System.Windows.Forms.Label
    Friend WithEvents txtOggetto As System.Windows.Forms.TextBox
    Friend WithEvents txtTesto As System.Windows.Forms.TextBox
    Friend WithEvents btnInvia As System.Windows.Forms.Button
    Friend WithEvents btnAnnulla As System.Windows.Forms.Button
End Class
