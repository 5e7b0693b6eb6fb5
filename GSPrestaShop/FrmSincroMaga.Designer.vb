<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSincroMaga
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.pnlSearchOrder = New System.Windows.Forms.Panel()
        Me.btnsincornizza = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chk_ImportAuto = New System.Windows.Forms.CheckBox()
        Me.cboIntervallo = New System.Windows.Forms.ComboBox()
        Me.lbl_import = New System.Windows.Forms.Label()
        Me.grp_paging = New System.Windows.Forms.GroupBox()
        Me.dgLista = New GSPrestaShop.GridViewStandard()
        Me.pnlSearchOrder.SuspendLayout()
        CType(Me.dgLista, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlSearchOrder
        '
        Me.pnlSearchOrder.Controls.Add(Me.btnsincornizza)
        Me.pnlSearchOrder.Controls.Add(Me.Label5)
        Me.pnlSearchOrder.Controls.Add(Me.Label4)
        Me.pnlSearchOrder.Controls.Add(Me.chk_ImportAuto)
        Me.pnlSearchOrder.Controls.Add(Me.cboIntervallo)
        Me.pnlSearchOrder.Controls.Add(Me.lbl_import)
        Me.pnlSearchOrder.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSearchOrder.Location = New System.Drawing.Point(0, 0)
        Me.pnlSearchOrder.Name = "pnlSearchOrder"
        Me.pnlSearchOrder.Size = New System.Drawing.Size(954, 139)
        Me.pnlSearchOrder.TabIndex = 0
        '
        'btnsincornizza
        '
        Me.btnsincornizza.BackColor = System.Drawing.Color.SteelBlue
        Me.btnsincornizza.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnsincornizza.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnsincornizza.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnsincornizza.ForeColor = System.Drawing.Color.White
        Me.btnsincornizza.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnsincornizza.Location = New System.Drawing.Point(460, 13)
        Me.btnsincornizza.Name = "btnsincornizza"
        Me.btnsincornizza.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.btnsincornizza.Size = New System.Drawing.Size(142, 25)
        Me.btnsincornizza.TabIndex = 140
        Me.btnsincornizza.Text = "Sincronizza Ora"
        Me.btnsincornizza.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(318, 15)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(40, 21)
        Me.Label5.TabIndex = 133
        Me.Label5.Text = "minuti"
        Me.Label5.UseCompatibleTextRendering = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(218, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(28, 21)
        Me.Label4.TabIndex = 132
        Me.Label4.Text = "ogni"
        Me.Label4.UseCompatibleTextRendering = True
        '
        'chk_ImportAuto
        '
        Me.chk_ImportAuto.AutoSize = True
        Me.chk_ImportAuto.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chk_ImportAuto.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_ImportAuto.Location = New System.Drawing.Point(24, 16)
        Me.chk_ImportAuto.Name = "chk_ImportAuto"
        Me.chk_ImportAuto.Size = New System.Drawing.Size(187, 19)
        Me.chk_ImportAuto.TabIndex = 130
        Me.chk_ImportAuto.Text = "Sincronizza automaticamente"
        Me.chk_ImportAuto.UseVisualStyleBackColor = True
        '
        'cboIntervallo
        '
        Me.cboIntervallo.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.cboIntervallo.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboIntervallo.BackColor = System.Drawing.Color.White
        Me.cboIntervallo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIntervallo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cboIntervallo.Items.AddRange(New Object() {"10", "15", "30", "45", "60", "90", "120"})
        Me.cboIntervallo.Location = New System.Drawing.Point(262, 13)
        Me.cboIntervallo.MaxDropDownItems = 3
        Me.cboIntervallo.Name = "cboIntervallo"
        Me.cboIntervallo.Size = New System.Drawing.Size(50, 21)
        Me.cboIntervallo.TabIndex = 129
        Me.cboIntervallo.Tag = ""
        '
        'lbl_import
        '
        Me.lbl_import.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_import.Location = New System.Drawing.Point(24, 38)
        Me.lbl_import.Name = "lbl_import"
        Me.lbl_import.Size = New System.Drawing.Size(305, 17)
        Me.lbl_import.TabIndex = 17
        Me.lbl_import.UseCompatibleTextRendering = True
        '
        'grp_paging
        '
        Me.grp_paging.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.grp_paging.Location = New System.Drawing.Point(0, 345)
        Me.grp_paging.Name = "grp_paging"
        Me.grp_paging.Size = New System.Drawing.Size(954, 45)
        Me.grp_paging.TabIndex = 82
        Me.grp_paging.TabStop = False
        '
        'dgLista
        '
        Me.dgLista.AllowUserToAddRows = False
        Me.dgLista.AllowUserToDeleteRows = False
        Me.dgLista.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Beige
        Me.dgLista.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.dgLista.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgLista.BackgroundColor = System.Drawing.Color.White
        Me.dgLista.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgLista.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgLista.Location = New System.Drawing.Point(3, 145)
        Me.dgLista.MultiSelect = False
        Me.dgLista.Name = "dgLista"
        Me.dgLista.ReadOnly = True
        Me.dgLista.RowHeadersVisible = False
        Me.dgLista.RowTemplate.Height = 15
        Me.dgLista.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgLista.Size = New System.Drawing.Size(961, 221)
        Me.dgLista.StandardTab = True
        Me.dgLista.TabIndex = 83
        '
        'FrmSincroMaga
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(954, 390)
        Me.ControlBox = False
        Me.Controls.Add(Me.grp_paging)
        Me.Controls.Add(Me.dgLista)
        Me.Controls.Add(Me.pnlSearchOrder)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.Name = "FrmSincroMaga"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Sincronizza Magazzino"
        Me.TopMost = True
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.pnlSearchOrder.ResumeLayout(false)
        Me.pnlSearchOrder.PerformLayout
        CType(Me.dgLista,System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)

End Sub

    Friend WithEvents pnlSearchOrder As Panel
    Friend WithEvents grp_paging As GroupBox
    Friend WithEvents dgLista As GridViewStandard
    Friend WithEvents lbl_import As Label
    Friend WithEvents cboIntervallo As ComboBox
    Friend WithEvents chk_ImportAuto As CheckBox
    Friend WithEvents Label5 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents btnsincornizza As Button
End Class
