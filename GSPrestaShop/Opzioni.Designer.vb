<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Opzioni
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.cmdSalva = New System.Windows.Forms.Button()
        Me.SettingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.fbd_PrintFilePath = New System.Windows.Forms.FolderBrowserDialog()
        Me.fbd_AllegatiFilePath = New System.Windows.Forms.FolderBrowserDialog()
        Me.fbd_ZucchettiFP = New System.Windows.Forms.FolderBrowserDialog()
        Me.tabZucchetti = New System.Windows.Forms.TabPage()
        Me.btn_ZucchettiFP = New System.Windows.Forms.Button()
        Me.txt_ZucchettiFP = New System.Windows.Forms.TextBox()
        Me.txtCodSezn = New System.Windows.Forms.TextBox()
        Me.txtCodDitta = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.txtMsgIndStrad = New System.Windows.Forms.TextBox()
        Me.tabGenerali = New System.Windows.Forms.TabPage()
        Me.chk_FEPartner = New System.Windows.Forms.CheckBox()
        Me.txt_StringaConnessione = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.CboRegimi = New System.Windows.Forms.ComboBox()
        Me.chk_numNotecredito = New System.Windows.Forms.CheckBox()
        Me.btn_AllegatiFilePath = New System.Windows.Forms.Button()
        Me.txt_AllegatiFilePath = New System.Windows.Forms.TextBox()
        Me.txtAggInt = New System.Windows.Forms.TextBox()
        Me.txt_DesRifFattura = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Chk_RegimeMinimi = New System.Windows.Forms.CheckBox()
        Me.chk_GestTipoDDT = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tabOpzioni = New System.Windows.Forms.TabControl()
        Me.TabFE = New System.Windows.Forms.TabPage()
        Me.btnconfigdatipec = New System.Windows.Forms.Button()
        Me.PnlPartner = New System.Windows.Forms.Panel()
        Me.txtpwdpartner = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtuserpartner = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.OptPec = New System.Windows.Forms.RadioButton()
        Me.optSemplice = New System.Windows.Forms.RadioButton()
        Me.OptPartner = New System.Windows.Forms.RadioButton()
        CType(Me.SettingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabZucchetti.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.tabGenerali.SuspendLayout()
        Me.tabOpzioni.SuspendLayout()
        Me.TabFE.SuspendLayout()
        Me.PnlPartner.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdSalva
        '
        Me.cmdSalva.BackColor = System.Drawing.Color.SteelBlue
        Me.cmdSalva.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdSalva.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSalva.ForeColor = System.Drawing.Color.White
        Me.cmdSalva.Image = My.Resources.Resources.salva2
        Me.cmdSalva.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSalva.Location = New System.Drawing.Point(445, 444)
        Me.cmdSalva.Name = "cmdSalva"
        Me.cmdSalva.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.cmdSalva.Size = New System.Drawing.Size(129, 32)
        Me.cmdSalva.TabIndex = 1
        Me.cmdSalva.Text = "Salva"
        Me.cmdSalva.UseVisualStyleBackColor = False
        '
        'SettingSource
        '
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.Color.SteelBlue
        Me.cmdClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdClose.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.ForeColor = System.Drawing.Color.White
        Me.cmdClose.Location = New System.Drawing.Point(326, 444)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(113, 32)
        Me.cmdClose.TabIndex = 2
        Me.cmdClose.Text = "Chiudi"
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'fbd_PrintFilePath
        '
        '
        'fbd_AllegatiFilePath
        '
        '
        'fbd_ZucchettiFP
        '
        '
        'tabZucchetti
        '
        Me.tabZucchetti.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tabZucchetti.Controls.Add(Me.btn_ZucchettiFP)
        Me.tabZucchetti.Controls.Add(Me.txt_ZucchettiFP)
        Me.tabZucchetti.Controls.Add(Me.txtCodSezn)
        Me.tabZucchetti.Controls.Add(Me.txtCodDitta)
        Me.tabZucchetti.Controls.Add(Me.Label24)
        Me.tabZucchetti.Controls.Add(Me.Label23)
        Me.tabZucchetti.Controls.Add(Me.Label1)
        Me.tabZucchetti.Location = New System.Drawing.Point(4, 22)
        Me.tabZucchetti.Name = "tabZucchetti"
        Me.tabZucchetti.Size = New System.Drawing.Size(567, 409)
        Me.tabZucchetti.TabIndex = 7
        Me.tabZucchetti.Text = "Exp.Zucchetti"
        '
        'btn_ZucchettiFP
        '
        Me.btn_ZucchettiFP.Location = New System.Drawing.Point(465, 40)
        Me.btn_ZucchettiFP.Name = "btn_ZucchettiFP"
        Me.btn_ZucchettiFP.Size = New System.Drawing.Size(27, 20)
        Me.btn_ZucchettiFP.TabIndex = 82
        Me.btn_ZucchettiFP.Text = "..."
        Me.btn_ZucchettiFP.UseVisualStyleBackColor = True
        '
        'txt_ZucchettiFP
        '
        Me.txt_ZucchettiFP.Location = New System.Drawing.Point(141, 40)
        Me.txt_ZucchettiFP.Multiline = True
        Me.txt_ZucchettiFP.Name = "txt_ZucchettiFP"
        Me.txt_ZucchettiFP.Size = New System.Drawing.Size(318, 38)
        Me.txt_ZucchettiFP.TabIndex = 81
        Me.txt_ZucchettiFP.Tag = "ZucchettiFilePath"
        '
        'txtCodSezn
        '
        Me.txtCodSezn.Location = New System.Drawing.Point(141, 379)
        Me.txtCodSezn.MaxLength = 2
        Me.txtCodSezn.Name = "txtCodSezn"
        Me.txtCodSezn.Size = New System.Drawing.Size(84, 20)
        Me.txtCodSezn.TabIndex = 5
        Me.txtCodSezn.Tag = "ZUCC_CodSezn"
        Me.txtCodSezn.Visible = False
        '
        'txtCodDitta
        '
        Me.txtCodDitta.Location = New System.Drawing.Point(141, 9)
        Me.txtCodDitta.MaxLength = 6
        Me.txtCodDitta.Name = "txtCodDitta"
        Me.txtCodDitta.Size = New System.Drawing.Size(84, 20)
        Me.txtCodDitta.TabIndex = 3
        Me.txtCodDitta.Tag = "ZUCC_CodDitta"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(58, 40)
        Me.Label24.MaximumSize = New System.Drawing.Size(70, 26)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(69, 26)
        Me.Label24.TabIndex = 83
        Me.Label24.Text = "FilePath Exp. Zucchetti"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(77, 382)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(50, 13)
        Me.Label23.TabIndex = 1
        Me.Label23.Text = "CodSezn"
        Me.Label23.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(62, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Codice Ditta"
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.Label21)
        Me.TabPage1.Controls.Add(Me.txtMsgIndStrad)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(567, 409)
        Me.TabPage1.TabIndex = 6
        Me.TabPage1.Text = "Indicazioni Stradali"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(51, 10)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(171, 13)
        Me.Label21.TabIndex = 76
        Me.Label21.Text = "Testo ""indicazioni Stradali"" ( html ) "
        '
        'txtMsgIndStrad
        '
        Me.txtMsgIndStrad.Location = New System.Drawing.Point(54, 26)
        Me.txtMsgIndStrad.MaxLength = 3000
        Me.txtMsgIndStrad.Multiline = True
        Me.txtMsgIndStrad.Name = "txtMsgIndStrad"
        Me.txtMsgIndStrad.Size = New System.Drawing.Size(457, 360)
        Me.txtMsgIndStrad.TabIndex = 77
        Me.txtMsgIndStrad.Tag = "SMTPMsgIndStrad"
        '
        'tabGenerali
        '
        Me.tabGenerali.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tabGenerali.Controls.Add(Me.chk_FEPartner)
        Me.tabGenerali.Controls.Add(Me.txt_StringaConnessione)
        Me.tabGenerali.Controls.Add(Me.Label31)
        Me.tabGenerali.Controls.Add(Me.Label33)
        Me.tabGenerali.Controls.Add(Me.CboRegimi)
        Me.tabGenerali.Controls.Add(Me.chk_numNotecredito)
        Me.tabGenerali.Controls.Add(Me.btn_AllegatiFilePath)
        Me.tabGenerali.Controls.Add(Me.txt_AllegatiFilePath)
        Me.tabGenerali.Controls.Add(Me.txtAggInt)
        Me.tabGenerali.Controls.Add(Me.txt_DesRifFattura)
        Me.tabGenerali.Controls.Add(Me.Label22)
        Me.tabGenerali.Controls.Add(Me.Label8)
        Me.tabGenerali.Controls.Add(Me.Chk_RegimeMinimi)
        Me.tabGenerali.Controls.Add(Me.chk_GestTipoDDT)
        Me.tabGenerali.Controls.Add(Me.Label2)
        Me.tabGenerali.Location = New System.Drawing.Point(4, 22)
        Me.tabGenerali.Name = "tabGenerali"
        Me.tabGenerali.Padding = New System.Windows.Forms.Padding(3)
        Me.tabGenerali.Size = New System.Drawing.Size(567, 409)
        Me.tabGenerali.TabIndex = 2
        Me.tabGenerali.Text = "Generali"
        '
        'chk_FEPartner
        '
        Me.chk_FEPartner.AutoSize = True
        Me.chk_FEPartner.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chk_FEPartner.Location = New System.Drawing.Point(3, 342)
        Me.chk_FEPartner.Name = "chk_FEPartner"
        Me.chk_FEPartner.Size = New System.Drawing.Size(212, 17)
        Me.chk_FEPartner.TabIndex = 89
        Me.chk_FEPartner.Tag = "FlgFEPartner"
        Me.chk_FEPartner.Text = "Fatturazione Elettronica Tramite Partner"
        Me.chk_FEPartner.UseVisualStyleBackColor = True
        Me.chk_FEPartner.Visible = False
        '
        'txt_StringaConnessione
        '
        Me.txt_StringaConnessione.BackColor = System.Drawing.Color.Yellow
        Me.txt_StringaConnessione.Location = New System.Drawing.Point(150, 283)
        Me.txt_StringaConnessione.MaxLength = 500
        Me.txt_StringaConnessione.Multiline = True
        Me.txt_StringaConnessione.Name = "txt_StringaConnessione"
        Me.txt_StringaConnessione.Size = New System.Drawing.Size(365, 25)
        Me.txt_StringaConnessione.TabIndex = 83
        Me.txt_StringaConnessione.Tag = ""
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(9, 286)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(125, 13)
        Me.Label31.TabIndex = 82
        Me.Label31.Text = "Istanza Server DataBase"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(9, 99)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(90, 13)
        Me.Label33.TabIndex = 81
        Me.Label33.Text = "Regime di favore:"
        '
        'CboRegimi
        '
        Me.CboRegimi.BackColor = System.Drawing.Color.White
        Me.CboRegimi.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboRegimi.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CboRegimi.ForeColor = System.Drawing.Color.Black
        Me.CboRegimi.FormattingEnabled = True
        Me.CboRegimi.Location = New System.Drawing.Point(105, 96)
        Me.CboRegimi.Name = "CboRegimi"
        Me.CboRegimi.Size = New System.Drawing.Size(250, 21)
        Me.CboRegimi.TabIndex = 80
        Me.CboRegimi.Tag = "ABIREGCONMIN"
        '
        'chk_numNotecredito
        '
        Me.chk_numNotecredito.AutoSize = True
        Me.chk_numNotecredito.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chk_numNotecredito.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_numNotecredito.ForeColor = System.Drawing.Color.Black
        Me.chk_numNotecredito.Location = New System.Drawing.Point(9, 365)
        Me.chk_numNotecredito.Name = "chk_numNotecredito"
        Me.chk_numNotecredito.Size = New System.Drawing.Size(206, 17)
        Me.chk_numNotecredito.TabIndex = 75
        Me.chk_numNotecredito.Tag = "FLGNUMNOTECREDITO"
        Me.chk_numNotecredito.Text = "Numera note di credito separatamente"
        Me.chk_numNotecredito.UseVisualStyleBackColor = True
        '
        'btn_AllegatiFilePath
        '
        Me.btn_AllegatiFilePath.Location = New System.Drawing.Point(515, 164)
        Me.btn_AllegatiFilePath.Name = "btn_AllegatiFilePath"
        Me.btn_AllegatiFilePath.Size = New System.Drawing.Size(27, 41)
        Me.btn_AllegatiFilePath.TabIndex = 73
        Me.btn_AllegatiFilePath.Text = "..."
        Me.btn_AllegatiFilePath.UseVisualStyleBackColor = True
        '
        'txt_AllegatiFilePath
        '
        Me.txt_AllegatiFilePath.Location = New System.Drawing.Point(150, 165)
        Me.txt_AllegatiFilePath.Multiline = True
        Me.txt_AllegatiFilePath.Name = "txt_AllegatiFilePath"
        Me.txt_AllegatiFilePath.Size = New System.Drawing.Size(365, 38)
        Me.txt_AllegatiFilePath.TabIndex = 72
        Me.txt_AllegatiFilePath.Tag = "AllegatiFilePath"
        '
        'txtAggInt
        '
        Me.txtAggInt.Location = New System.Drawing.Point(150, 210)
        Me.txtAggInt.MaxLength = 500
        Me.txtAggInt.Multiline = True
        Me.txtAggInt.Name = "txtAggInt"
        Me.txtAggInt.Size = New System.Drawing.Size(365, 38)
        Me.txtAggInt.TabIndex = 70
        Me.txtAggInt.Tag = "TestoAggIntestazione"
        '
        'txt_DesRifFattura
        '
        Me.txt_DesRifFattura.Location = New System.Drawing.Point(150, 6)
        Me.txt_DesRifFattura.MaxLength = 100
        Me.txt_DesRifFattura.Multiline = True
        Me.txt_DesRifFattura.Name = "txt_DesRifFattura"
        Me.txt_DesRifFattura.Size = New System.Drawing.Size(365, 42)
        Me.txt_DesRifFattura.TabIndex = 50
        Me.txt_DesRifFattura.Tag = "DesRifFattura"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(6, 165)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(82, 13)
        Me.Label22.TabIndex = 74
        Me.Label22.Text = "FilePath Allegati"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(6, 210)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(119, 13)
        Me.Label8.TabIndex = 71
        Me.Label8.Text = "Testo Agg. Intestazione"
        '
        'Chk_RegimeMinimi
        '
        Me.Chk_RegimeMinimi.AutoSize = True
        Me.Chk_RegimeMinimi.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Chk_RegimeMinimi.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Chk_RegimeMinimi.ForeColor = System.Drawing.Color.Black
        Me.Chk_RegimeMinimi.Location = New System.Drawing.Point(380, 98)
        Me.Chk_RegimeMinimi.Name = "Chk_RegimeMinimi"
        Me.Chk_RegimeMinimi.Size = New System.Drawing.Size(169, 17)
        Me.Chk_RegimeMinimi.TabIndex = 53
        Me.Chk_RegimeMinimi.Tag = "REGCONMIN"
        Me.Chk_RegimeMinimi.Text = "usa come default per le fatture"
        Me.Chk_RegimeMinimi.UseVisualStyleBackColor = True
        '
        'chk_GestTipoDDT
        '
        Me.chk_GestTipoDDT.AutoSize = True
        Me.chk_GestTipoDDT.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chk_GestTipoDDT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_GestTipoDDT.ForeColor = System.Drawing.Color.Black
        Me.chk_GestTipoDDT.Location = New System.Drawing.Point(6, 59)
        Me.chk_GestTipoDDT.Name = "chk_GestTipoDDT"
        Me.chk_GestTipoDDT.Size = New System.Drawing.Size(163, 17)
        Me.chk_GestTipoDDT.TabIndex = 51
        Me.chk_GestTipoDDT.Tag = "VISTIPODDT"
        Me.chk_GestTipoDDT.Text = "Visualizza Instestazione DDT"
        Me.chk_GestTipoDDT.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(126, 13)
        Me.Label2.TabIndex = 61
        Me.Label2.Text = "Testo Riferimento Fattura"
        '
        'tabOpzioni
        '
        Me.tabOpzioni.Controls.Add(Me.tabGenerali)
        Me.tabOpzioni.Controls.Add(Me.TabPage1)
        Me.tabOpzioni.Controls.Add(Me.tabZucchetti)
        Me.tabOpzioni.Controls.Add(Me.TabFE)
        Me.tabOpzioni.Location = New System.Drawing.Point(-1, 3)
        Me.tabOpzioni.Name = "tabOpzioni"
        Me.tabOpzioni.SelectedIndex = 0
        Me.tabOpzioni.Size = New System.Drawing.Size(575, 435)
        Me.tabOpzioni.TabIndex = 0
        '
        'TabFE
        '
        Me.TabFE.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.TabFE.Controls.Add(Me.btnconfigdatipec)
        Me.TabFE.Controls.Add(Me.PnlPartner)
        Me.TabFE.Controls.Add(Me.OptPec)
        Me.TabFE.Controls.Add(Me.optSemplice)
        Me.TabFE.Controls.Add(Me.OptPartner)
        Me.TabFE.Location = New System.Drawing.Point(4, 22)
        Me.TabFE.Name = "TabFE"
        Me.TabFE.Padding = New System.Windows.Forms.Padding(3)
        Me.TabFE.Size = New System.Drawing.Size(567, 409)
        Me.TabFE.TabIndex = 8
        Me.TabFE.Text = "Fatturazione Elettronica"
        '
        'btnconfigdatipec
        '
        Me.btnconfigdatipec.BackColor = System.Drawing.Color.SteelBlue
        Me.btnconfigdatipec.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnconfigdatipec.ForeColor = System.Drawing.Color.White
        Me.btnconfigdatipec.Location = New System.Drawing.Point(62, 80)
        Me.btnconfigdatipec.Name = "btnconfigdatipec"
        Me.btnconfigdatipec.Size = New System.Drawing.Size(110, 25)
        Me.btnconfigdatipec.TabIndex = 164
        Me.btnconfigdatipec.Text = "Configura dati PEC "
        Me.btnconfigdatipec.UseVisualStyleBackColor = False
        Me.btnconfigdatipec.Visible = False
        '
        'PnlPartner
        '
        Me.PnlPartner.Controls.Add(Me.txtpwdpartner)
        Me.PnlPartner.Controls.Add(Me.Label6)
        Me.PnlPartner.Controls.Add(Me.txtuserpartner)
        Me.PnlPartner.Controls.Add(Me.Label3)
        Me.PnlPartner.Controls.Add(Me.Label4)
        Me.PnlPartner.Location = New System.Drawing.Point(23, 137)
        Me.PnlPartner.Name = "PnlPartner"
        Me.PnlPartner.Size = New System.Drawing.Size(499, 106)
        Me.PnlPartner.TabIndex = 163
        Me.PnlPartner.Visible = False
        '
        'txtpwdpartner
        '
        Me.txtpwdpartner.BackColor = System.Drawing.Color.Yellow
        Me.txtpwdpartner.Location = New System.Drawing.Point(72, 29)
        Me.txtpwdpartner.MaxLength = 20
        Me.txtpwdpartner.Name = "txtpwdpartner"
        Me.txtpwdpartner.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtpwdpartner.Size = New System.Drawing.Size(134, 20)
        Me.txtpwdpartner.TabIndex = 158
        Me.txtpwdpartner.Tag = ""
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 32)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(53, 13)
        Me.Label6.TabIndex = 156
        Me.Label6.Text = "Password"
        '
        'txtuserpartner
        '
        Me.txtuserpartner.BackColor = System.Drawing.Color.Yellow
        Me.txtuserpartner.Location = New System.Drawing.Point(72, 3)
        Me.txtuserpartner.MaxLength = 128
        Me.txtuserpartner.Name = "txtuserpartner"
        Me.txtuserpartner.Size = New System.Drawing.Size(134, 20)
        Me.txtuserpartner.TabIndex = 157
        Me.txtuserpartner.Tag = ""
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(36, 6)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(29, 13)
        Me.Label3.TabIndex = 155
        Me.Label3.Text = "User"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(69, 52)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(405, 43)
        Me.Label4.TabIndex = 154
        Me.Label4.Text = "Il ""CODICE DESTINATARIO"" da comunicare ai fornitori per l'emissione delle fatture " & _
            "e la ricezione del ciclo passivo tramite il nostro partner è X2PH38J"
        '
        'OptPec
        '
        Me.OptPec.AutoSize = True
        Me.OptPec.Location = New System.Drawing.Point(45, 50)
        Me.OptPec.Name = "OptPec"
        Me.OptPec.Size = New System.Drawing.Size(203, 17)
        Me.OptPec.TabIndex = 162
        Me.OptPec.Tag = ""
        Me.OptPec.Text = "Generazione Xml ed invio tramite PEC"
        Me.OptPec.UseVisualStyleBackColor = True
        '
        'optSemplice
        '
        Me.optSemplice.AutoSize = True
        Me.optSemplice.Checked = True
        Me.optSemplice.Location = New System.Drawing.Point(45, 20)
        Me.optSemplice.Name = "optSemplice"
        Me.optSemplice.Size = New System.Drawing.Size(105, 17)
        Me.optSemplice.TabIndex = 161
        Me.optSemplice.TabStop = True
        Me.optSemplice.Tag = ""
        Me.optSemplice.Text = "Generazione Xml"
        Me.optSemplice.UseVisualStyleBackColor = True
        '
        'OptPartner
        '
        Me.OptPartner.AutoSize = True
        Me.OptPartner.Location = New System.Drawing.Point(45, 110)
        Me.OptPartner.Name = "OptPartner"
        Me.OptPartner.Size = New System.Drawing.Size(216, 17)
        Me.OptPartner.TabIndex = 160
        Me.OptPartner.Tag = ""
        Me.OptPartner.Text = "Generazione Xml ed invio tramite Partner"
        Me.OptPartner.UseVisualStyleBackColor = True
        Me.OptPartner.Visible = False
        '
        'Opzioni
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(581, 478)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdSalva)
        Me.Controls.Add(Me.tabOpzioni)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Opzioni"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Opzioni"
        CType(Me.SettingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabZucchetti.ResumeLayout(False)
        Me.tabZucchetti.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.tabGenerali.ResumeLayout(False)
        Me.tabGenerali.PerformLayout()
        Me.tabOpzioni.ResumeLayout(False)
        Me.TabFE.ResumeLayout(False)
        Me.TabFE.PerformLayout()
        Me.PnlPartner.ResumeLayout(False)
        Me.PnlPartner.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdSalva As System.Windows.Forms.Button
    Friend WithEvents SettingSource As System.Windows.Forms.BindingSource
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents fbd_PrintFilePath As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents fbd_AllegatiFilePath As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents fbd_ZucchettiFP As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents tabZucchetti As System.Windows.Forms.TabPage
    Friend WithEvents btn_ZucchettiFP As System.Windows.Forms.Button
    Friend WithEvents txt_ZucchettiFP As System.Windows.Forms.TextBox
    Friend WithEvents txtCodSezn As System.Windows.Forms.TextBox
    Friend WithEvents txtCodDitta As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents txtMsgIndStrad As System.Windows.Forms.TextBox
    Friend WithEvents tabGenerali As System.Windows.Forms.TabPage
    Friend WithEvents chk_numNotecredito As System.Windows.Forms.CheckBox
    Friend WithEvents btn_AllegatiFilePath As System.Windows.Forms.Button
    Friend WithEvents txt_AllegatiFilePath As System.Windows.Forms.TextBox
    Friend WithEvents txtAggInt As System.Windows.Forms.TextBox
    Friend WithEvents txt_DesRifFattura As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents chk_GestTipoDDT As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tabOpzioni As System.Windows.Forms.TabControl
    Friend WithEvents Chk_RegimeMinimi As System.Windows.Forms.CheckBox
    Friend WithEvents CboRegimi As System.Windows.Forms.ComboBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents txt_StringaConnessione As System.Windows.Forms.TextBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents chk_FEPartner As System.Windows.Forms.CheckBox
    Friend WithEvents TabFE As System.Windows.Forms.TabPage
    Friend WithEvents btnconfigdatipec As System.Windows.Forms.Button
    Friend WithEvents PnlPartner As System.Windows.Forms.Panel
    Friend WithEvents txtpwdpartner As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtuserpartner As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents OptPec As System.Windows.Forms.RadioButton
    Friend WithEvents optSemplice As System.Windows.Forms.RadioButton
    Friend WithEvents OptPartner As System.Windows.Forms.RadioButton
End Class
