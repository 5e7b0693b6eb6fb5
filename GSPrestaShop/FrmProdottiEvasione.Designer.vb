<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmProdottiEvasione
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
        Me.lblRiga = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtCodRifFornitore = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtCodProdFornitore = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.dtDataSca = New System.Windows.Forms.DateTimePicker()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.dtDataEva = New System.Windows.Forms.DateTimePicker()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.dtDataCon = New System.Windows.Forms.DateTimePicker()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.dtDataDis = New System.Windows.Forms.DateTimePicker()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.dtDataRit = New System.Windows.Forms.DateTimePicker()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtNote = New System.Windows.Forms.TextBox()
        Me.cmdSalva = New System.Windows.Forms.Button()
        Me.cmdChiudi = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblRiga
        '
        Me.lblRiga.AutoSize = True
        Me.lblRiga.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblRiga.Location = New System.Drawing.Point(12, 12)
        Me.lblRiga.Name = "lblRiga"
        Me.lblRiga.Size = New System.Drawing.Size(60, 13)
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 75)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(120, 13)
        Me.Label1.Text = "Cod. Rif. Fornitore"
        '
        'txtCodRifFornitore
        '
        Me.txtCodRifFornitore.MaxLength = 100
        Me.txtCodRifFornitore.Location = New System.Drawing.Point(150, 72)
        Me.txtCodRifFornitore.Name = "txtCodRifFornitore"
        Me.txtCodRifFornitore.Size = New System.Drawing.Size(290, 20)
        Me.txtCodRifFornitore.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 102)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(120, 13)
        Me.Label2.Text = "Conferma da fornitore"
        '
        'txtCodProdFornitore
        '
        Me.txtCodProdFornitore.MaxLength = 100
        Me.txtCodProdFornitore.Location = New System.Drawing.Point(150, 99)
        Me.txtCodProdFornitore.Name = "txtCodProdFornitore"
        Me.txtCodProdFornitore.Size = New System.Drawing.Size(290, 20)
        Me.txtCodProdFornitore.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 129)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(120, 13)
        Me.Label3.Text = "Data consegna"
        '
        'dtDataSca
        '
        Me.dtDataSca.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtDataSca.ShowCheckBox = True
        Me.dtDataSca.Location = New System.Drawing.Point(150, 126)
        Me.dtDataSca.Name = "dtDataSca"
        Me.dtDataSca.Size = New System.Drawing.Size(120, 20)
        Me.dtDataSca.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 156)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(120, 13)
        Me.Label4.Text = "Data evasione"
        '
        'dtDataEva
        '
        Me.dtDataEva.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtDataEva.ShowCheckBox = True
        Me.dtDataEva.Location = New System.Drawing.Point(150, 153)
        Me.dtDataEva.Name = "dtDataEva"
        Me.dtDataEva.Size = New System.Drawing.Size(120, 20)
        Me.dtDataEva.TabIndex = 3
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 183)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(120, 13)
        Me.Label5.Text = "Data conferma"
        '
        'dtDataCon
        '
        Me.dtDataCon.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtDataCon.ShowCheckBox = True
        Me.dtDataCon.Location = New System.Drawing.Point(150, 180)
        Me.dtDataCon.Name = "dtDataCon"
        Me.dtDataCon.Size = New System.Drawing.Size(120, 20)
        Me.dtDataCon.TabIndex = 4
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 210)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(120, 13)
        Me.Label6.Text = "Data disponibilità"
        '
        'dtDataDis
        '
        Me.dtDataDis.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtDataDis.ShowCheckBox = True
        Me.dtDataDis.Location = New System.Drawing.Point(150, 207)
        Me.dtDataDis.Name = "dtDataDis"
        Me.dtDataDis.Size = New System.Drawing.Size(120, 20)
        Me.dtDataDis.TabIndex = 5
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 237)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(120, 13)
        Me.Label7.Text = "Data ritiro"
        '
        'dtDataRit
        '
        Me.dtDataRit.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtDataRit.ShowCheckBox = True
        Me.dtDataRit.Location = New System.Drawing.Point(150, 234)
        Me.dtDataRit.Name = "dtDataRit"
        Me.dtDataRit.Size = New System.Drawing.Size(120, 20)
        Me.dtDataRit.TabIndex = 6
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(12, 264)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(120, 13)
        Me.Label8.Text = "Note"
        '
        'txtNote
        '
        Me.txtNote.MaxLength = 1000
        Me.txtNote.Multiline = True
        Me.txtNote.Location = New System.Drawing.Point(150, 261)
        Me.txtNote.Name = "txtNote"
        Me.txtNote.Size = New System.Drawing.Size(290, 60)
        Me.txtNote.TabIndex = 7
        '
        'cmdSalva
        '
        Me.cmdSalva.Location = New System.Drawing.Point(284, 333)
        Me.cmdSalva.Name = "cmdSalva"
        Me.cmdSalva.Size = New System.Drawing.Size(75, 25)
        Me.cmdSalva.TabIndex = 8
        Me.cmdSalva.Text = "Salva"
        Me.cmdSalva.UseVisualStyleBackColor = True
        '
        'cmdChiudi
        '
        Me.cmdChiudi.Location = New System.Drawing.Point(365, 333)
        Me.cmdChiudi.Name = "cmdChiudi"
        Me.cmdChiudi.Size = New System.Drawing.Size(75, 25)
        Me.cmdChiudi.TabIndex = 9
        Me.cmdChiudi.Text = "Chiudi"
        Me.cmdChiudi.UseVisualStyleBackColor = True
        '
        'FrmProdottiEvasione
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(456, 370)
        Me.Controls.Add(Me.lblRiga)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtCodRifFornitore)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtCodProdFornitore)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.dtDataSca)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.dtDataEva)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.dtDataCon)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.dtDataDis)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.dtDataRit)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.txtNote)
        Me.Controls.Add(Me.cmdSalva)
        Me.Controls.Add(Me.cmdChiudi)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmProdottiEvasione"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Evasione prodotto"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblRiga As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtCodRifFornitore As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtCodProdFornitore As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents dtDataSca As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents dtDataEva As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents dtDataCon As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents dtDataDis As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents dtDataRit As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtNote As System.Windows.Forms.TextBox
    Friend WithEvents cmdSalva As System.Windows.Forms.Button
    Friend WithEvents cmdChiudi As System.Windows.Forms.Button
End Class
