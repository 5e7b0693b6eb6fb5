<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSpese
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
  'È possibile modificarla in Progettazione Windows Form.  
  'Non modificarla nell'editor del codice.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
    Me.IdVettoreDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.NomeDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.PredefinitoDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
    Me.lblNome = New System.Windows.Forms.Label()
    Me.txtNome = New System.Windows.Forms.TextBox()
    Me.lbl_numvoci = New System.Windows.Forms.Label()
    Me.Label3 = New System.Windows.Forms.Label()
    Me.btnAnnulla = New System.Windows.Forms.Button()
    Me.cmdSaveIndirizzi = New System.Windows.Forms.Button()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.chkAttivo = New System.Windows.Forms.CheckBox()
    Me.cboIva = New System.Windows.Forms.ComboBox()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.Label4 = New System.Windows.Forms.Label()
    Me.txtImporto = New System.Windows.Forms.TextBox()
    Me.dgrLista = New GridViewStandard()
    CType(Me.dgrLista, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'IdVettoreDataGridViewTextBoxColumn
    '
    Me.IdVettoreDataGridViewTextBoxColumn.Name = "IdVettoreDataGridViewTextBoxColumn"
    '
    'NomeDataGridViewTextBoxColumn
    '
    Me.NomeDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
    Me.NomeDataGridViewTextBoxColumn.DataPropertyName = "nome"
    Me.NomeDataGridViewTextBoxColumn.HeaderText = "Nome Vettore"
    Me.NomeDataGridViewTextBoxColumn.Name = "NomeDataGridViewTextBoxColumn"
    Me.NomeDataGridViewTextBoxColumn.ReadOnly = True
    '
    'PredefinitoDataGridViewCheckBoxColumn
    '
    Me.PredefinitoDataGridViewCheckBoxColumn.DataPropertyName = "predefinito"
    Me.PredefinitoDataGridViewCheckBoxColumn.HeaderText = "Vettore Predefinito"
    Me.PredefinitoDataGridViewCheckBoxColumn.Name = "PredefinitoDataGridViewCheckBoxColumn"
    Me.PredefinitoDataGridViewCheckBoxColumn.ReadOnly = True
    '
    'lblNome
    '
    Me.lblNome.AutoSize = True
    Me.lblNome.Location = New System.Drawing.Point(19, 12)
    Me.lblNome.Name = "lblNome"
    Me.lblNome.Size = New System.Drawing.Size(34, 17)
    Me.lblNome.TabIndex = 13
    Me.lblNome.Text = "Nome"
    Me.lblNome.UseCompatibleTextRendering = True
    '
    'txtNome
    '
    Me.txtNome.BackColor = System.Drawing.Color.Yellow
    Me.txtNome.Location = New System.Drawing.Point(109, 6)
    Me.txtNome.MaxLength = 50
    Me.txtNome.Name = "txtNome"
    Me.txtNome.Size = New System.Drawing.Size(260, 20)
    Me.txtNome.TabIndex = 0
    '
    'lbl_numvoci
    '
    Me.lbl_numvoci.AutoSize = True
    Me.lbl_numvoci.BackColor = System.Drawing.Color.Transparent
    Me.lbl_numvoci.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lbl_numvoci.ForeColor = System.Drawing.Color.Maroon
    Me.lbl_numvoci.Location = New System.Drawing.Point(84, 104)
    Me.lbl_numvoci.Name = "lbl_numvoci"
    Me.lbl_numvoci.Size = New System.Drawing.Size(26, 21)
    Me.lbl_numvoci.TabIndex = 119
    Me.lbl_numvoci.Text = "000"
    Me.lbl_numvoci.UseCompatibleTextRendering = True
    '
    'Label3
    '
    Me.Label3.AutoSize = True
    Me.Label3.BackColor = System.Drawing.Color.Transparent
    Me.Label3.Font = New System.Drawing.Font("Calibri", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label3.ForeColor = System.Drawing.Color.Maroon
    Me.Label3.Location = New System.Drawing.Point(1, 104)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(83, 21)
    Me.Label3.TabIndex = 118
    Me.Label3.Text = "Numero Voci:"
    Me.Label3.UseCompatibleTextRendering = True
    '
    'btnAnnulla
    '
    Me.btnAnnulla.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
    Me.btnAnnulla.Image = My.Resources.Resources.cancella
    Me.btnAnnulla.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.btnAnnulla.Location = New System.Drawing.Point(393, 99)
    Me.btnAnnulla.Name = "btnAnnulla"
    Me.btnAnnulla.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
    Me.btnAnnulla.Size = New System.Drawing.Size(107, 25)
    Me.btnAnnulla.TabIndex = 5
    Me.btnAnnulla.Text = "Annulla"
    Me.btnAnnulla.UseVisualStyleBackColor = True
    '
    'cmdSaveIndirizzi
    '
    Me.cmdSaveIndirizzi.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
    Me.cmdSaveIndirizzi.Image = My.Resources.Resources.AddBlue
    Me.cmdSaveIndirizzi.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.cmdSaveIndirizzi.Location = New System.Drawing.Point(506, 99)
    Me.cmdSaveIndirizzi.Name = "cmdSaveIndirizzi"
    Me.cmdSaveIndirizzi.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
    Me.cmdSaveIndirizzi.Size = New System.Drawing.Size(107, 25)
    Me.cmdSaveIndirizzi.TabIndex = 4
    Me.cmdSaveIndirizzi.Text = "Aggiungi"
    Me.cmdSaveIndirizzi.UseVisualStyleBackColor = True
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.Location = New System.Drawing.Point(22, 82)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(33, 17)
    Me.Label2.TabIndex = 117
    Me.Label2.Text = "Attivo"
    Me.Label2.UseCompatibleTextRendering = True
    '
    'chkAttivo
    '
    Me.chkAttivo.AutoSize = True
    Me.chkAttivo.Location = New System.Drawing.Point(109, 82)
    Me.chkAttivo.Name = "chkAttivo"
    Me.chkAttivo.Size = New System.Drawing.Size(15, 14)
    Me.chkAttivo.TabIndex = 3
    Me.chkAttivo.UseVisualStyleBackColor = True
    '
    'cboIva
    '
    Me.cboIva.BackColor = System.Drawing.Color.Yellow
    Me.cboIva.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboIva.FormattingEnabled = True
    Me.cboIva.Location = New System.Drawing.Point(109, 56)
    Me.cboIva.Name = "cboIva"
    Me.cboIva.Size = New System.Drawing.Size(141, 21)
    Me.cboIva.TabIndex = 2
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Location = New System.Drawing.Point(22, 59)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(19, 17)
    Me.Label1.TabIndex = 121
    Me.Label1.Text = "Iva"
    Me.Label1.UseCompatibleTextRendering = True
    '
    'Label4
    '
    Me.Label4.AutoSize = True
    Me.Label4.Location = New System.Drawing.Point(19, 36)
    Me.Label4.Name = "Label4"
    Me.Label4.Size = New System.Drawing.Size(43, 17)
    Me.Label4.TabIndex = 123
    Me.Label4.Text = "Importo"
    Me.Label4.UseCompatibleTextRendering = True
    '
    'txtImporto
    '
    Me.txtImporto.BackColor = System.Drawing.Color.Yellow
    Me.txtImporto.Location = New System.Drawing.Point(109, 30)
    Me.txtImporto.MaxLength = 10
    Me.txtImporto.Name = "txtImporto"
    Me.txtImporto.Size = New System.Drawing.Size(141, 20)
    Me.txtImporto.TabIndex = 1
    Me.txtImporto.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    '
    'dgrLista
    '
    Me.dgrLista.AllowUserToAddRows = False
    Me.dgrLista.AllowUserToDeleteRows = False
    Me.dgrLista.AllowUserToResizeRows = False
    DataGridViewCellStyle1.BackColor = System.Drawing.Color.Beige
    Me.dgrLista.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
    Me.dgrLista.BackgroundColor = System.Drawing.Color.White
    Me.dgrLista.BorderStyle = System.Windows.Forms.BorderStyle.None
    Me.dgrLista.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    Me.dgrLista.Location = New System.Drawing.Point(3, 128)
    Me.dgrLista.MultiSelect = False
    Me.dgrLista.Name = "dgrLista"
    Me.dgrLista.ReadOnly = True
    Me.dgrLista.RowHeadersVisible = False
    Me.dgrLista.RowTemplate.Height = 15
    Me.dgrLista.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
    Me.dgrLista.Size = New System.Drawing.Size(610, 230)
    Me.dgrLista.StandardTab = True
    Me.dgrLista.TabIndex = 6
    '
    'FrmSpese
    '
    Me.ClientSize = New System.Drawing.Size(616, 359)
    Me.Controls.Add(Me.Label4)
    Me.Controls.Add(Me.txtImporto)
    Me.Controls.Add(Me.Label1)
    Me.Controls.Add(Me.cboIva)
    Me.Controls.Add(Me.lbl_numvoci)
    Me.Controls.Add(Me.Label3)
    Me.Controls.Add(Me.btnAnnulla)
    Me.Controls.Add(Me.dgrLista)
    Me.Controls.Add(Me.cmdSaveIndirizzi)
    Me.Controls.Add(Me.Label2)
    Me.Controls.Add(Me.chkAttivo)
    Me.Controls.Add(Me.lblNome)
    Me.Controls.Add(Me.txtNome)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "FrmSpese"
    Me.ShowIcon = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Spese"
    CType(Me.dgrLista, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents IdVettoreDataGridViewTextBoxColumn As DataGridViewTextBoxColumn
  Friend WithEvents NomeDataGridViewTextBoxColumn As DataGridViewTextBoxColumn
  Friend WithEvents PredefinitoDataGridViewCheckBoxColumn As DataGridViewCheckBoxColumn
  Friend WithEvents lblNome As Label
  Friend WithEvents txtNome As TextBox
  Friend WithEvents lbl_numvoci As Label
  Friend WithEvents Label3 As Label
  Friend WithEvents btnAnnulla As Button
  Friend WithEvents dgrLista As GridViewStandard
  Friend WithEvents cmdSaveIndirizzi As Button
  Friend WithEvents Label2 As Label
  Friend WithEvents chkAttivo As CheckBox
  Friend WithEvents cboIva As ComboBox
  Friend WithEvents Label1 As Label
  Friend WithEvents Label4 As Label
  Friend WithEvents txtImporto As TextBox
End Class
