Partial Class FrmAccount
    Inherits DevComponents.DotNetBar.Office2007Form

    'NOTA: La procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAccount))
        Me.tabOpzioni = New System.Windows.Forms.TabControl()
        Me.tabMail = New System.Windows.Forms.TabPage()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtOggetto = New System.Windows.Forms.TextBox()
        Me.ckbSSL = New System.Windows.Forms.CheckBox()
        Me.btnTestaMail = New System.Windows.Forms.Button()
        Me.ckbAbilitaMail = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtmsg = New System.Windows.Forms.TextBox()
        Me.ckbCCN = New System.Windows.Forms.CheckBox()
        Me.txtpwd = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtemail = New System.Windows.Forms.TextBox()
        Me.txtuser = New System.Windows.Forms.TextBox()
        Me.txtSmtp = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.tabMailEva = New System.Windows.Forms.TabPage()
        Me.btnTestaMailEva = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtOggettoEva = New System.Windows.Forms.TextBox()
        Me.txtmsgEva = New System.Windows.Forms.TextBox()
        Me.txtpwdEva = New System.Windows.Forms.TextBox()
        Me.txtemailEva = New System.Windows.Forms.TextBox()
        Me.txtuserEva = New System.Windows.Forms.TextBox()
        Me.txtSmtpEva = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ckbSSLEva = New System.Windows.Forms.CheckBox()
        Me.ckbAbilitaMailEva = New System.Windows.Forms.CheckBox()
        Me.ckbCCNEva = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.tabMailEvaClienti = New System.Windows.Forms.TabPage()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.txtSMTPSbjEvaCli = New System.Windows.Forms.TextBox()
        Me.btnTestaMailEvaCli = New System.Windows.Forms.Button()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.txtSMTPMsgEvaCli = New System.Windows.Forms.TextBox()
        Me.ckbSMTPCCEvaCli = New System.Windows.Forms.CheckBox()
        Me.txtSMTPPwdEvaCli = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.txtSMTPMailEvaCli = New System.Windows.Forms.TextBox()
        Me.txtSMTPUserEvaCli = New System.Windows.Forms.TextBox()
        Me.txtSMTPServerEvaCli = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.ckbSMTPSSLEvaCli = New System.Windows.Forms.CheckBox()
        Me.ckbAbilitaMailEvaCli = New System.Windows.Forms.CheckBox()
        Me.tabMailEvaMagaClienti = New System.Windows.Forms.TabPage()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.btnTestaMailDisp = New System.Windows.Forms.Button()
        Me.ckbSMTPCCEvaDisp = New System.Windows.Forms.CheckBox()
        Me.txtSMTPPwdEvaDisp = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.txtSMTPMailEvaDisp = New System.Windows.Forms.TextBox()
        Me.txtSMTPUserEvaDisp = New System.Windows.Forms.TextBox()
        Me.txtSMTPServerEvaDisp = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.ckbSMTPSSLEvaDisp = New System.Windows.Forms.CheckBox()
        Me.ckbSMTPAbilitaEvaDisp = New System.Windows.Forms.CheckBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txtSMTPMsgEvaDispNeg = New System.Windows.Forms.TextBox()
        Me.txtSMTPSbjEvaDisp = New System.Windows.Forms.TextBox()
        Me.txtSMTPMsgEvaDispMag = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.tabRecesso = New System.Windows.Forms.TabPage()
        Me.btnTestaMailRecesso = New System.Windows.Forms.Button()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.txtOggettoRecesso = New System.Windows.Forms.TextBox()
        Me.txtmsgRecesso = New System.Windows.Forms.TextBox()
        Me.txtpwdRecesso = New System.Windows.Forms.TextBox()
        Me.txtemailRecesso = New System.Windows.Forms.TextBox()
        Me.txtuserRecesso = New System.Windows.Forms.TextBox()
        Me.txtSmtpRecesso = New System.Windows.Forms.TextBox()
        Me.ckbSSLRecesso = New System.Windows.Forms.CheckBox()
        Me.ckbAbilitaMailRecesso = New System.Windows.Forms.CheckBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.ckbCCNRecesso = New System.Windows.Forms.CheckBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.tabEmailAzioni = New System.Windows.Forms.TabPage()
        Me.ckbSSLAZ = New System.Windows.Forms.CheckBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ckbAbilitaMailAZ = New System.Windows.Forms.CheckBox()
        Me.ckbCCNAZ = New System.Windows.Forms.CheckBox()
        Me.txtpwdAZ = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txtemailAZ = New System.Windows.Forms.TextBox()
        Me.txtuserAZ = New System.Windows.Forms.TextBox()
        Me.txtSmtpAZ = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.TabPecFe = New System.Windows.Forms.TabPage()
        Me.txtPecSdi = New System.Windows.Forms.TextBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.btnTestaMailPecFE = New System.Windows.Forms.Button()
        Me.ckbAbilitaMailPecFE = New System.Windows.Forms.CheckBox()
        Me.txtpwdPecFE = New System.Windows.Forms.TextBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.txtemailPecFE = New System.Windows.Forms.TextBox()
        Me.txtuserPecFE = New System.Windows.Forms.TextBox()
        Me.txtSmtpPecFE = New System.Windows.Forms.TextBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.TabAccountSms = New System.Windows.Forms.TabPage()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txt_SMSOAuth = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cmdSalva = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tabOpzioni.SuspendLayout()
        Me.tabMail.SuspendLayout()
        Me.tabMailEva.SuspendLayout()
        Me.tabMailEvaClienti.SuspendLayout()
        Me.tabMailEvaMagaClienti.SuspendLayout()
        Me.tabRecesso.SuspendLayout()
        Me.tabEmailAzioni.SuspendLayout()
        Me.TabPecFe.SuspendLayout()
        Me.TabAccountSms.SuspendLayout()
        Me.SuspendLayout()
        'tabOpzioni
        Me.tabOpzioni.Controls.Add(Me.tabMail)
        Me.tabOpzioni.Controls.Add(Me.tabMailEva)
        Me.tabOpzioni.Controls.Add(Me.tabMailEvaClienti)
        Me.tabOpzioni.Controls.Add(Me.tabMailEvaMagaClienti)
        Me.tabOpzioni.Controls.Add(Me.tabRecesso)
        Me.tabOpzioni.Controls.Add(Me.tabEmailAzioni)
        Me.tabOpzioni.Controls.Add(Me.TabPecFe)
        Me.tabOpzioni.Controls.Add(Me.TabAccountSms)
        Me.tabOpzioni.Location = New System.Drawing.Point(-1, 3)
        Me.tabOpzioni.Name = "tabOpzioni"
        Me.tabOpzioni.SelectedIndex = 0
        Me.tabOpzioni.Size = New System.Drawing.Size(743, 477)
        Me.tabOpzioni.TabIndex = 0
        'tabMail
        Me.tabMail.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tabMail.Controls.Add(Me.Label14)
        Me.tabMail.Controls.Add(Me.txtOggetto)
        Me.tabMail.Controls.Add(Me.ckbSSL)
        Me.tabMail.Controls.Add(Me.btnTestaMail)
        Me.tabMail.Controls.Add(Me.ckbAbilitaMail)
        Me.tabMail.Controls.Add(Me.Label7)
        Me.tabMail.Controls.Add(Me.txtmsg)
        Me.tabMail.Controls.Add(Me.ckbCCN)
        Me.tabMail.Controls.Add(Me.txtpwd)
        Me.tabMail.Controls.Add(Me.Label6)
        Me.tabMail.Controls.Add(Me.txtemail)
        Me.tabMail.Controls.Add(Me.txtuser)
        Me.tabMail.Controls.Add(Me.txtSmtp)
        Me.tabMail.Controls.Add(Me.Label5)
        Me.tabMail.Controls.Add(Me.Label8)
        Me.tabMail.Controls.Add(Me.Label9)
        Me.tabMail.Location = New System.Drawing.Point(4, 22)
        Me.tabMail.Name = "tabMail"
        Me.tabMail.Size = New System.Drawing.Size(735, 451)
        Me.tabMail.TabIndex = 5
        Me.tabMail.Text = "E-mail a Clienti"
        'Label14
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(78, 204)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(45, 13)
        Me.Label14.TabIndex = 89
        Me.Label14.Text = "Oggetto"
        'txtOggetto
        Me.txtOggetto.BackColor = System.Drawing.Color.Yellow
        Me.txtOggetto.Location = New System.Drawing.Point(130, 201)
        Me.txtOggetto.MaxLength = 500
        Me.txtOggetto.Name = "txtOggetto"
        Me.txtOggetto.Size = New System.Drawing.Size(390, 20)
        Me.txtOggetto.TabIndex = 88
        Me.txtOggetto.Tag = "SMTPSbj"
        'ckbSSL
        Me.ckbSSL.AutoSize = True
        Me.ckbSSL.Location = New System.Drawing.Point(314, 8)
        Me.ckbSSL.Name = "ckbSSL"
        Me.ckbSSL.Size = New System.Drawing.Size(77, 17)
        Me.ckbSSL.TabIndex = 87
        Me.ckbSSL.Tag = "SMTPSSL"
        Me.ckbSSL.Text = "Abilita SSL"
        Me.ckbSSL.UseVisualStyleBackColor = True
        'btnTestaMail
        Me.btnTestaMail.BackColor = System.Drawing.Color.SteelBlue
        Me.btnTestaMail.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTestaMail.ForeColor = System.Drawing.Color.White
        Me.btnTestaMail.Location = New System.Drawing.Point(412, 168)
        Me.btnTestaMail.Name = "btnTestaMail"
        Me.btnTestaMail.Size = New System.Drawing.Size(108, 25)
        Me.btnTestaMail.TabIndex = 86
        Me.btnTestaMail.Text = "Testa invio e-mail "
        Me.btnTestaMail.UseVisualStyleBackColor = False
        'ckbAbilitaMail
        Me.ckbAbilitaMail.AutoSize = True
        Me.ckbAbilitaMail.Location = New System.Drawing.Point(130, 8)
        Me.ckbAbilitaMail.Name = "ckbAbilitaMail"
        Me.ckbAbilitaMail.Size = New System.Drawing.Size(109, 17)
        Me.ckbAbilitaMail.TabIndex = 79
        Me.ckbAbilitaMail.Tag = "SMTPAbilita"
        Me.ckbAbilitaMail.Text = "Abilita invio e-mail"
        Me.ckbAbilitaMail.UseVisualStyleBackColor = True
        'Label7
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(63, 229)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(101, 13)
        Me.Label7.TabIndex = 78
        Me.Label7.Text = "Testo e-mail ( html ) "
        'txtmsg
        Me.txtmsg.BackColor = System.Drawing.Color.Yellow
        Me.txtmsg.Location = New System.Drawing.Point(66, 245)
        Me.txtmsg.MaxLength = 3000
        Me.txtmsg.Multiline = True
        Me.txtmsg.Name = "txtmsg"
        Me.txtmsg.Size = New System.Drawing.Size(454, 188)
        Me.txtmsg.TabIndex = 85
        Me.txtmsg.Tag = "SMTPMsg"
        'ckbCCN
        Me.ckbCCN.AutoSize = True
        Me.ckbCCN.Checked = True
        Me.ckbCCN.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ckbCCN.Location = New System.Drawing.Point(346, 147)
        Me.ckbCCN.Name = "ckbCCN"
        Me.ckbCCN.Size = New System.Drawing.Size(174, 17)
        Me.ckbCCN.TabIndex = 84
        Me.ckbCCN.Tag = "SMTPCC"
        Me.ckbCCN.Text = "Ricevi copia della e-mail inviata"
        Me.ckbCCN.UseVisualStyleBackColor = True
        'txtpwd
        Me.txtpwd.BackColor = System.Drawing.Color.Yellow
        Me.txtpwd.Location = New System.Drawing.Point(130, 121)
        Me.txtpwd.MaxLength = 20
        Me.txtpwd.Name = "txtpwd"
        Me.txtpwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtpwd.Size = New System.Drawing.Size(390, 20)
        Me.txtpwd.TabIndex = 83
        Me.txtpwd.Tag = "SMTPPwd"
        'Label6
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(70, 124)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(53, 13)
        Me.Label6.TabIndex = 77
        Me.Label6.Text = "Password"
        'txtemail
        Me.txtemail.BackColor = System.Drawing.Color.Yellow
        Me.txtemail.Location = New System.Drawing.Point(130, 61)
        Me.txtemail.MaxLength = 128
        Me.txtemail.Name = "txtemail"
        Me.txtemail.Size = New System.Drawing.Size(390, 20)
        Me.txtemail.TabIndex = 81
        Me.txtemail.Tag = "SMTPMail"
        'txtuser
        Me.txtuser.BackColor = System.Drawing.Color.Yellow
        Me.txtuser.Location = New System.Drawing.Point(130, 91)
        Me.txtuser.MaxLength = 128
        Me.txtuser.Name = "txtuser"
        Me.txtuser.Size = New System.Drawing.Size(390, 20)
        Me.txtuser.TabIndex = 82
        Me.txtuser.Tag = "SMTPUser"
        'txtSmtp
        Me.txtSmtp.BackColor = System.Drawing.Color.Yellow
        Me.txtSmtp.Location = New System.Drawing.Point(130, 31)
        Me.txtSmtp.MaxLength = 50
        Me.txtSmtp.Name = "txtSmtp"
        Me.txtSmtp.Size = New System.Drawing.Size(390, 20)
        Me.txtSmtp.TabIndex = 80
        Me.txtSmtp.Tag = "SMTPServer"
        'Label5
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(91, 64)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(32, 13)
        Me.Label5.TabIndex = 76
        Me.Label5.Text = "Email"
        'Label8
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(94, 94)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(29, 13)
        Me.Label8.TabIndex = 75
        Me.Label8.Text = "User"
        'Label9
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(52, 34)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(71, 13)
        Me.Label9.TabIndex = 74
        Me.Label9.Text = "Server SMTP"
        'tabMailEva
        Me.tabMailEva.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tabMailEva.Controls.Add(Me.btnTestaMailEva)
        Me.tabMailEva.Controls.Add(Me.Label2)
        Me.tabMailEva.Controls.Add(Me.txtOggettoEva)
        Me.tabMailEva.Controls.Add(Me.txtmsgEva)
        Me.tabMailEva.Controls.Add(Me.txtpwdEva)
        Me.tabMailEva.Controls.Add(Me.txtemailEva)
        Me.tabMailEva.Controls.Add(Me.txtuserEva)
        Me.tabMailEva.Controls.Add(Me.txtSmtpEva)
        Me.tabMailEva.Controls.Add(Me.Label3)
        Me.tabMailEva.Controls.Add(Me.ckbSSLEva)
        Me.tabMailEva.Controls.Add(Me.ckbAbilitaMailEva)
        Me.tabMailEva.Controls.Add(Me.ckbCCNEva)
        Me.tabMailEva.Controls.Add(Me.Label4)
        Me.tabMailEva.Controls.Add(Me.Label13)
        Me.tabMailEva.Controls.Add(Me.Label16)
        Me.tabMailEva.Controls.Add(Me.Label17)
        Me.tabMailEva.Location = New System.Drawing.Point(4, 22)
        Me.tabMailEva.Name = "tabMailEva"
        Me.tabMailEva.Padding = New System.Windows.Forms.Padding(3)
        Me.tabMailEva.Size = New System.Drawing.Size(735, 451)
        Me.tabMailEva.TabIndex = 8
        Me.tabMailEva.Text = "E-mail a Fornitori"
        'btnTestaMailEva
        Me.btnTestaMailEva.BackColor = System.Drawing.Color.SteelBlue
        Me.btnTestaMailEva.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTestaMailEva.ForeColor = System.Drawing.Color.White
        Me.btnTestaMailEva.Location = New System.Drawing.Point(412, 168)
        Me.btnTestaMailEva.Name = "btnTestaMailEva"
        Me.btnTestaMailEva.Size = New System.Drawing.Size(108, 25)
        Me.btnTestaMailEva.TabIndex = 106
        Me.btnTestaMailEva.Text = "Testa invio e-mail "
        Me.btnTestaMailEva.UseVisualStyleBackColor = False
        'Label2
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(78, 204)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(45, 13)
        Me.Label2.TabIndex = 105
        Me.Label2.Text = "Oggetto"
        'txtOggettoEva
        Me.txtOggettoEva.BackColor = System.Drawing.Color.Yellow
        Me.txtOggettoEva.Location = New System.Drawing.Point(130, 201)
        Me.txtOggettoEva.MaxLength = 500
        Me.txtOggettoEva.Name = "txtOggettoEva"
        Me.txtOggettoEva.Size = New System.Drawing.Size(390, 20)
        Me.txtOggettoEva.TabIndex = 104
        Me.txtOggettoEva.Tag = "SMTPSbjEva"
        'txtmsgEva
        Me.txtmsgEva.BackColor = System.Drawing.Color.Yellow
        Me.txtmsgEva.Location = New System.Drawing.Point(66, 245)
        Me.txtmsgEva.MaxLength = 3000
        Me.txtmsgEva.Multiline = True
        Me.txtmsgEva.Name = "txtmsgEva"
        Me.txtmsgEva.Size = New System.Drawing.Size(454, 188)
        Me.txtmsgEva.TabIndex = 103
        Me.txtmsgEva.Tag = "SMTPMsgEva"
        'txtpwdEva
        Me.txtpwdEva.BackColor = System.Drawing.Color.Yellow
        Me.txtpwdEva.Location = New System.Drawing.Point(130, 121)
        Me.txtpwdEva.MaxLength = 20
        Me.txtpwdEva.Name = "txtpwdEva"
        Me.txtpwdEva.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtpwdEva.Size = New System.Drawing.Size(390, 20)
        Me.txtpwdEva.TabIndex = 98
        Me.txtpwdEva.Tag = "SMTPPwdEva"
        'txtemailEva
        Me.txtemailEva.BackColor = System.Drawing.Color.Yellow
        Me.txtemailEva.Location = New System.Drawing.Point(130, 61)
        Me.txtemailEva.MaxLength = 128
        Me.txtemailEva.Name = "txtemailEva"
        Me.txtemailEva.Size = New System.Drawing.Size(390, 20)
        Me.txtemailEva.TabIndex = 96
        Me.txtemailEva.Tag = "SMTPMailEva"
        'txtuserEva
        Me.txtuserEva.BackColor = System.Drawing.Color.Yellow
        Me.txtuserEva.Location = New System.Drawing.Point(130, 91)
        Me.txtuserEva.MaxLength = 128
        Me.txtuserEva.Name = "txtuserEva"
        Me.txtuserEva.Size = New System.Drawing.Size(390, 20)
        Me.txtuserEva.TabIndex = 97
        Me.txtuserEva.Tag = "SMTPUserEva"
        'txtSmtpEva
        Me.txtSmtpEva.BackColor = System.Drawing.Color.Yellow
        Me.txtSmtpEva.Location = New System.Drawing.Point(130, 31)
        Me.txtSmtpEva.MaxLength = 50
        Me.txtSmtpEva.Name = "txtSmtpEva"
        Me.txtSmtpEva.Size = New System.Drawing.Size(390, 20)
        Me.txtSmtpEva.TabIndex = 95
        Me.txtSmtpEva.Tag = "SMTPServerEva"
        'Label3
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(63, 229)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(101, 13)
        Me.Label3.TabIndex = 102
        Me.Label3.Text = "Testo e-mail ( html ) "
        'ckbSSLEva
        Me.ckbSSLEva.AutoSize = True
        Me.ckbSSLEva.Location = New System.Drawing.Point(314, 8)
        Me.ckbSSLEva.Name = "ckbSSLEva"
        Me.ckbSSLEva.Size = New System.Drawing.Size(77, 17)
        Me.ckbSSLEva.TabIndex = 101
        Me.ckbSSLEva.Tag = "SMTPSSLEva"
        Me.ckbSSLEva.Text = "Abilita SSL"
        Me.ckbSSLEva.UseVisualStyleBackColor = True
        'ckbAbilitaMailEva
        Me.ckbAbilitaMailEva.AutoSize = True
        Me.ckbAbilitaMailEva.Location = New System.Drawing.Point(130, 8)
        Me.ckbAbilitaMailEva.Name = "ckbAbilitaMailEva"
        Me.ckbAbilitaMailEva.Size = New System.Drawing.Size(109, 17)
        Me.ckbAbilitaMailEva.TabIndex = 94
        Me.ckbAbilitaMailEva.Tag = "SMTPAbilitaEva"
        Me.ckbAbilitaMailEva.Text = "Abilita invio e-mail"
        Me.ckbAbilitaMailEva.UseVisualStyleBackColor = True
        'ckbCCNEva
        Me.ckbCCNEva.AutoSize = True
        Me.ckbCCNEva.Checked = True
        Me.ckbCCNEva.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ckbCCNEva.Location = New System.Drawing.Point(346, 147)
        Me.ckbCCNEva.Name = "ckbCCNEva"
        Me.ckbCCNEva.Size = New System.Drawing.Size(174, 17)
        Me.ckbCCNEva.TabIndex = 99
        Me.ckbCCNEva.Tag = "SMTPCCEva"
        Me.ckbCCNEva.Text = "Ricevi copia della e-mail inviata"
        Me.ckbCCNEva.UseVisualStyleBackColor = True
        'Label4
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(70, 124)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 13)
        Me.Label4.TabIndex = 93
        Me.Label4.Text = "Password"
        'Label13
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(91, 64)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(32, 13)
        Me.Label13.TabIndex = 92
        Me.Label13.Text = "Email"
        'Label16
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(94, 94)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(29, 13)
        Me.Label16.TabIndex = 91
        Me.Label16.Text = "User"
        'Label17
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(52, 34)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(71, 13)
        Me.Label17.TabIndex = 90
        Me.Label17.Text = "Server SMTP"
        'tabMailEvaClienti
        Me.tabMailEvaClienti.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tabMailEvaClienti.Controls.Add(Me.Label25)
        Me.tabMailEvaClienti.Controls.Add(Me.txtSMTPSbjEvaCli)
        Me.tabMailEvaClienti.Controls.Add(Me.btnTestaMailEvaCli)
        Me.tabMailEvaClienti.Controls.Add(Me.Label26)
        Me.tabMailEvaClienti.Controls.Add(Me.txtSMTPMsgEvaCli)
        Me.tabMailEvaClienti.Controls.Add(Me.ckbSMTPCCEvaCli)
        Me.tabMailEvaClienti.Controls.Add(Me.txtSMTPPwdEvaCli)
        Me.tabMailEvaClienti.Controls.Add(Me.Label27)
        Me.tabMailEvaClienti.Controls.Add(Me.txtSMTPMailEvaCli)
        Me.tabMailEvaClienti.Controls.Add(Me.txtSMTPUserEvaCli)
        Me.tabMailEvaClienti.Controls.Add(Me.txtSMTPServerEvaCli)
        Me.tabMailEvaClienti.Controls.Add(Me.Label28)
        Me.tabMailEvaClienti.Controls.Add(Me.Label29)
        Me.tabMailEvaClienti.Controls.Add(Me.Label30)
        Me.tabMailEvaClienti.Controls.Add(Me.ckbSMTPSSLEvaCli)
        Me.tabMailEvaClienti.Controls.Add(Me.ckbAbilitaMailEvaCli)
        Me.tabMailEvaClienti.Location = New System.Drawing.Point(4, 22)
        Me.tabMailEvaClienti.Name = "tabMailEvaClienti"
        Me.tabMailEvaClienti.Padding = New System.Windows.Forms.Padding(3)
        Me.tabMailEvaClienti.Size = New System.Drawing.Size(735, 451)
        Me.tabMailEvaClienti.TabIndex = 9
        Me.tabMailEvaClienti.Text = "Ord. In Evasione"
        'Label25
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(78, 204)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(45, 13)
        Me.Label25.TabIndex = 116
        Me.Label25.Text = "Oggetto"
        'txtSMTPSbjEvaCli
        Me.txtSMTPSbjEvaCli.BackColor = System.Drawing.Color.Yellow
        Me.txtSMTPSbjEvaCli.Location = New System.Drawing.Point(130, 201)
        Me.txtSMTPSbjEvaCli.MaxLength = 500
        Me.txtSMTPSbjEvaCli.Name = "txtSMTPSbjEvaCli"
        Me.txtSMTPSbjEvaCli.Size = New System.Drawing.Size(390, 20)
        Me.txtSMTPSbjEvaCli.TabIndex = 115
        Me.txtSMTPSbjEvaCli.Tag = "SMTPSbjEvaCli"
        'btnTestaMailEvaCli
        Me.btnTestaMailEvaCli.BackColor = System.Drawing.Color.SteelBlue
        Me.btnTestaMailEvaCli.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTestaMailEvaCli.ForeColor = System.Drawing.Color.White
        Me.btnTestaMailEvaCli.Location = New System.Drawing.Point(412, 168)
        Me.btnTestaMailEvaCli.Name = "btnTestaMailEvaCli"
        Me.btnTestaMailEvaCli.Size = New System.Drawing.Size(108, 25)
        Me.btnTestaMailEvaCli.TabIndex = 114
        Me.btnTestaMailEvaCli.Text = "Testa invio e-mail "
        Me.btnTestaMailEvaCli.UseVisualStyleBackColor = False
        'Label26
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(63, 229)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(101, 13)
        Me.Label26.TabIndex = 107
        Me.Label26.Text = "Testo e-mail ( html ) "
        'txtSMTPMsgEvaCli
        Me.txtSMTPMsgEvaCli.BackColor = System.Drawing.Color.Yellow
        Me.txtSMTPMsgEvaCli.Location = New System.Drawing.Point(66, 245)
        Me.txtSMTPMsgEvaCli.MaxLength = 3000
        Me.txtSMTPMsgEvaCli.Multiline = True
        Me.txtSMTPMsgEvaCli.Name = "txtSMTPMsgEvaCli"
        Me.txtSMTPMsgEvaCli.Size = New System.Drawing.Size(454, 188)
        Me.txtSMTPMsgEvaCli.TabIndex = 113
        Me.txtSMTPMsgEvaCli.Tag = "SMTPMsgEvaCli"
        'ckbSMTPCCEvaCli
        Me.ckbSMTPCCEvaCli.AutoSize = True
        Me.ckbSMTPCCEvaCli.Checked = True
        Me.ckbSMTPCCEvaCli.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ckbSMTPCCEvaCli.Location = New System.Drawing.Point(346, 147)
        Me.ckbSMTPCCEvaCli.Name = "ckbSMTPCCEvaCli"
        Me.ckbSMTPCCEvaCli.Size = New System.Drawing.Size(174, 17)
        Me.ckbSMTPCCEvaCli.TabIndex = 112
        Me.ckbSMTPCCEvaCli.Tag = "SMTPCCEvaCli"
        Me.ckbSMTPCCEvaCli.Text = "Ricevi copia della e-mail inviata"
        Me.ckbSMTPCCEvaCli.UseVisualStyleBackColor = True
        'txtSMTPPwdEvaCli
        Me.txtSMTPPwdEvaCli.BackColor = System.Drawing.Color.Yellow
        Me.txtSMTPPwdEvaCli.Location = New System.Drawing.Point(130, 121)
        Me.txtSMTPPwdEvaCli.MaxLength = 20
        Me.txtSMTPPwdEvaCli.Name = "txtSMTPPwdEvaCli"
        Me.txtSMTPPwdEvaCli.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSMTPPwdEvaCli.Size = New System.Drawing.Size(390, 20)
        Me.txtSMTPPwdEvaCli.TabIndex = 111
        Me.txtSMTPPwdEvaCli.Tag = "SMTPPwdEvaCli"
        'Label27
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(70, 124)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(53, 13)
        Me.Label27.TabIndex = 106
        Me.Label27.Text = "Password"
        'txtSMTPMailEvaCli
        Me.txtSMTPMailEvaCli.BackColor = System.Drawing.Color.Yellow
        Me.txtSMTPMailEvaCli.Location = New System.Drawing.Point(130, 61)
        Me.txtSMTPMailEvaCli.MaxLength = 128
        Me.txtSMTPMailEvaCli.Name = "txtSMTPMailEvaCli"
        Me.txtSMTPMailEvaCli.Size = New System.Drawing.Size(390, 20)
        Me.txtSMTPMailEvaCli.TabIndex = 109
        Me.txtSMTPMailEvaCli.Tag = "SMTPMailEvaCli"
        'txtSMTPUserEvaCli
        Me.txtSMTPUserEvaCli.BackColor = System.Drawing.Color.Yellow
        Me.txtSMTPUserEvaCli.Location = New System.Drawing.Point(130, 91)
        Me.txtSMTPUserEvaCli.MaxLength = 128
        Me.txtSMTPUserEvaCli.Name = "txtSMTPUserEvaCli"
        Me.txtSMTPUserEvaCli.Size = New System.Drawing.Size(390, 20)
        Me.txtSMTPUserEvaCli.TabIndex = 110
        Me.txtSMTPUserEvaCli.Tag = "SMTPUserEvaCli"
        'txtSMTPServerEvaCli
        Me.txtSMTPServerEvaCli.BackColor = System.Drawing.Color.Yellow
        Me.txtSMTPServerEvaCli.Location = New System.Drawing.Point(130, 31)
        Me.txtSMTPServerEvaCli.MaxLength = 50
        Me.txtSMTPServerEvaCli.Name = "txtSMTPServerEvaCli"
        Me.txtSMTPServerEvaCli.Size = New System.Drawing.Size(390, 20)
        Me.txtSMTPServerEvaCli.TabIndex = 108
        Me.txtSMTPServerEvaCli.Tag = "SMTPServerEvaCli"
        'Label28
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(91, 64)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(32, 13)
        Me.Label28.TabIndex = 105
        Me.Label28.Text = "Email"
        'Label29
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(94, 94)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(29, 13)
        Me.Label29.TabIndex = 104
        Me.Label29.Text = "User"
        'Label30
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(52, 34)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(71, 13)
        Me.Label30.TabIndex = 103
        Me.Label30.Text = "Server SMTP"
        'ckbSMTPSSLEvaCli
        Me.ckbSMTPSSLEvaCli.AutoSize = True
        Me.ckbSMTPSSLEvaCli.Location = New System.Drawing.Point(314, 8)
        Me.ckbSMTPSSLEvaCli.Name = "ckbSMTPSSLEvaCli"
        Me.ckbSMTPSSLEvaCli.Size = New System.Drawing.Size(77, 17)
        Me.ckbSMTPSSLEvaCli.TabIndex = 102
        Me.ckbSMTPSSLEvaCli.Tag = "SMTPSSLEvaCli"
        Me.ckbSMTPSSLEvaCli.Text = "Abilita SSL"
        Me.ckbSMTPSSLEvaCli.UseVisualStyleBackColor = True
        'ckbAbilitaMailEvaCli
        Me.ckbAbilitaMailEvaCli.AutoSize = True
        Me.ckbAbilitaMailEvaCli.Location = New System.Drawing.Point(130, 8)
        Me.ckbAbilitaMailEvaCli.Name = "ckbAbilitaMailEvaCli"
        Me.ckbAbilitaMailEvaCli.Size = New System.Drawing.Size(109, 17)
        Me.ckbAbilitaMailEvaCli.TabIndex = 98
        Me.ckbAbilitaMailEvaCli.Tag = "SMTPAbilitaEvaCli"
        Me.ckbAbilitaMailEvaCli.Text = "Abilita invio e-mail"
        Me.ckbAbilitaMailEvaCli.UseVisualStyleBackColor = True
        'tabMailEvaMagaClienti
        Me.tabMailEvaMagaClienti.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tabMailEvaMagaClienti.Controls.Add(Me.Label31)
        Me.tabMailEvaMagaClienti.Controls.Add(Me.btnTestaMailDisp)
        Me.tabMailEvaMagaClienti.Controls.Add(Me.ckbSMTPCCEvaDisp)
        Me.tabMailEvaMagaClienti.Controls.Add(Me.txtSMTPPwdEvaDisp)
        Me.tabMailEvaMagaClienti.Controls.Add(Me.Label32)
        Me.tabMailEvaMagaClienti.Controls.Add(Me.txtSMTPMailEvaDisp)
        Me.tabMailEvaMagaClienti.Controls.Add(Me.txtSMTPUserEvaDisp)
        Me.tabMailEvaMagaClienti.Controls.Add(Me.txtSMTPServerEvaDisp)
        Me.tabMailEvaMagaClienti.Controls.Add(Me.Label33)
        Me.tabMailEvaMagaClienti.Controls.Add(Me.Label34)
        Me.tabMailEvaMagaClienti.Controls.Add(Me.Label35)
        Me.tabMailEvaMagaClienti.Controls.Add(Me.ckbSMTPSSLEvaDisp)
        Me.tabMailEvaMagaClienti.Controls.Add(Me.ckbSMTPAbilitaEvaDisp)
        Me.tabMailEvaMagaClienti.Controls.Add(Me.Label18)
        Me.tabMailEvaMagaClienti.Controls.Add(Me.txtSMTPMsgEvaDispNeg)
        Me.tabMailEvaMagaClienti.Controls.Add(Me.txtSMTPSbjEvaDisp)
        Me.tabMailEvaMagaClienti.Controls.Add(Me.txtSMTPMsgEvaDispMag)
        Me.tabMailEvaMagaClienti.Controls.Add(Me.Label24)
        Me.tabMailEvaMagaClienti.Location = New System.Drawing.Point(4, 22)
        Me.tabMailEvaMagaClienti.Name = "tabMailEvaMagaClienti"
        Me.tabMailEvaMagaClienti.Padding = New System.Windows.Forms.Padding(3)
        Me.tabMailEvaMagaClienti.Size = New System.Drawing.Size(735, 451)
        Me.tabMailEvaMagaClienti.TabIndex = 10
        Me.tabMailEvaMagaClienti.Text = "Ord. Disponibile"
        'Label31
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(68, 204)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(45, 13)
        Me.Label31.TabIndex = 127
        Me.Label31.Text = "Oggetto"
        'btnTestaMailDisp
        Me.btnTestaMailDisp.BackColor = System.Drawing.Color.SteelBlue
        Me.btnTestaMailDisp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTestaMailDisp.ForeColor = System.Drawing.Color.White
        Me.btnTestaMailDisp.Location = New System.Drawing.Point(402, 168)
        Me.btnTestaMailDisp.Name = "btnTestaMailDisp"
        Me.btnTestaMailDisp.Size = New System.Drawing.Size(108, 25)
        Me.btnTestaMailDisp.TabIndex = 126
        Me.btnTestaMailDisp.Text = "Testa invio e-mail "
        Me.btnTestaMailDisp.UseVisualStyleBackColor = False
        'ckbSMTPCCEvaDisp
        Me.ckbSMTPCCEvaDisp.AutoSize = True
        Me.ckbSMTPCCEvaDisp.Checked = True
        Me.ckbSMTPCCEvaDisp.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ckbSMTPCCEvaDisp.Location = New System.Drawing.Point(336, 147)
        Me.ckbSMTPCCEvaDisp.Name = "ckbSMTPCCEvaDisp"
        Me.ckbSMTPCCEvaDisp.Size = New System.Drawing.Size(174, 17)
        Me.ckbSMTPCCEvaDisp.TabIndex = 125
        Me.ckbSMTPCCEvaDisp.Tag = "SMTPCCEvaDisp"
        Me.ckbSMTPCCEvaDisp.Text = "Ricevi copia della e-mail inviata"
        Me.ckbSMTPCCEvaDisp.UseVisualStyleBackColor = True
        'txtSMTPPwdEvaDisp
        Me.txtSMTPPwdEvaDisp.BackColor = System.Drawing.Color.Yellow
        Me.txtSMTPPwdEvaDisp.Location = New System.Drawing.Point(120, 121)
        Me.txtSMTPPwdEvaDisp.MaxLength = 20
        Me.txtSMTPPwdEvaDisp.Name = "txtSMTPPwdEvaDisp"
        Me.txtSMTPPwdEvaDisp.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSMTPPwdEvaDisp.Size = New System.Drawing.Size(390, 20)
        Me.txtSMTPPwdEvaDisp.TabIndex = 124
        Me.txtSMTPPwdEvaDisp.Tag = "SMTPPwdEvaDisp"
        'Label32
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(60, 124)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(53, 13)
        Me.Label32.TabIndex = 120
        Me.Label32.Text = "Password"
        'txtSMTPMailEvaDisp
        Me.txtSMTPMailEvaDisp.BackColor = System.Drawing.Color.Yellow
        Me.txtSMTPMailEvaDisp.Location = New System.Drawing.Point(120, 61)
        Me.txtSMTPMailEvaDisp.MaxLength = 128
        Me.txtSMTPMailEvaDisp.Name = "txtSMTPMailEvaDisp"
        Me.txtSMTPMailEvaDisp.Size = New System.Drawing.Size(390, 20)
        Me.txtSMTPMailEvaDisp.TabIndex = 122
        Me.txtSMTPMailEvaDisp.Tag = "SMTPMailEvaDisp"
        'txtSMTPUserEvaDisp
        Me.txtSMTPUserEvaDisp.BackColor = System.Drawing.Color.Yellow
        Me.txtSMTPUserEvaDisp.Location = New System.Drawing.Point(120, 91)
        Me.txtSMTPUserEvaDisp.MaxLength = 128
        Me.txtSMTPUserEvaDisp.Name = "txtSMTPUserEvaDisp"
        Me.txtSMTPUserEvaDisp.Size = New System.Drawing.Size(390, 20)
        Me.txtSMTPUserEvaDisp.TabIndex = 123
        Me.txtSMTPUserEvaDisp.Tag = "SMTPUserEvaDisp"
        'txtSMTPServerEvaDisp
        Me.txtSMTPServerEvaDisp.BackColor = System.Drawing.Color.Yellow
        Me.txtSMTPServerEvaDisp.Location = New System.Drawing.Point(120, 31)
        Me.txtSMTPServerEvaDisp.MaxLength = 50
        Me.txtSMTPServerEvaDisp.Name = "txtSMTPServerEvaDisp"
        Me.txtSMTPServerEvaDisp.Size = New System.Drawing.Size(390, 20)
        Me.txtSMTPServerEvaDisp.TabIndex = 121
        Me.txtSMTPServerEvaDisp.Tag = "SMTPServerEvaDisp"
        'Label33
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(81, 64)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(32, 13)
        Me.Label33.TabIndex = 119
        Me.Label33.Text = "Email"
        'Label34
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(84, 94)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(29, 13)
        Me.Label34.TabIndex = 118
        Me.Label34.Text = "User"
        'Label35
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(42, 34)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(71, 13)
        Me.Label35.TabIndex = 117
        Me.Label35.Text = "Server SMTP"
        'ckbSMTPSSLEvaDisp
        Me.ckbSMTPSSLEvaDisp.AutoSize = True
        Me.ckbSMTPSSLEvaDisp.Location = New System.Drawing.Point(304, 8)
        Me.ckbSMTPSSLEvaDisp.Name = "ckbSMTPSSLEvaDisp"
        Me.ckbSMTPSSLEvaDisp.Size = New System.Drawing.Size(77, 17)
        Me.ckbSMTPSSLEvaDisp.TabIndex = 116
        Me.ckbSMTPSSLEvaDisp.Tag = "SMTPSSLEvaDisp"
        Me.ckbSMTPSSLEvaDisp.Text = "Abilita SSL"
        Me.ckbSMTPSSLEvaDisp.UseVisualStyleBackColor = True
        'ckbSMTPAbilitaEvaDisp
        Me.ckbSMTPAbilitaEvaDisp.AutoSize = True
        Me.ckbSMTPAbilitaEvaDisp.Location = New System.Drawing.Point(120, 8)
        Me.ckbSMTPAbilitaEvaDisp.Name = "ckbSMTPAbilitaEvaDisp"
        Me.ckbSMTPAbilitaEvaDisp.Size = New System.Drawing.Size(109, 17)
        Me.ckbSMTPAbilitaEvaDisp.TabIndex = 115
        Me.ckbSMTPAbilitaEvaDisp.Tag = "SMTPAbilitaEvaDisp"
        Me.ckbSMTPAbilitaEvaDisp.Text = "Abilita invio e-mail"
        Me.ckbSMTPAbilitaEvaDisp.UseVisualStyleBackColor = True
        'Label18
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(52, 333)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(174, 13)
        Me.Label18.TabIndex = 104
        Me.Label18.Text = "Testo e-mail ritiro in negozio ( html ) "
        'txtSMTPMsgEvaDispNeg
        Me.txtSMTPMsgEvaDispNeg.BackColor = System.Drawing.Color.Yellow
        Me.txtSMTPMsgEvaDispNeg.Location = New System.Drawing.Point(55, 349)
        Me.txtSMTPMsgEvaDispNeg.MaxLength = 3000
        Me.txtSMTPMsgEvaDispNeg.Multiline = True
        Me.txtSMTPMsgEvaDispNeg.Name = "txtSMTPMsgEvaDispNeg"
        Me.txtSMTPMsgEvaDispNeg.Size = New System.Drawing.Size(455, 84)
        Me.txtSMTPMsgEvaDispNeg.TabIndex = 105
        Me.txtSMTPMsgEvaDispNeg.Tag = "SMTPMsgEvaDispNeg"
        'txtSMTPSbjEvaDisp
        Me.txtSMTPSbjEvaDisp.BackColor = System.Drawing.Color.Yellow
        Me.txtSMTPSbjEvaDisp.Location = New System.Drawing.Point(120, 201)
        Me.txtSMTPSbjEvaDisp.MaxLength = 500
        Me.txtSMTPSbjEvaDisp.Name = "txtSMTPSbjEvaDisp"
        Me.txtSMTPSbjEvaDisp.Size = New System.Drawing.Size(390, 20)
        Me.txtSMTPSbjEvaDisp.TabIndex = 102
        Me.txtSMTPSbjEvaDisp.Tag = "SMTPSbjEvaDisp"
        'txtSMTPMsgEvaDispMag
        Me.txtSMTPMsgEvaDispMag.BackColor = System.Drawing.Color.Yellow
        Me.txtSMTPMsgEvaDispMag.Location = New System.Drawing.Point(56, 245)
        Me.txtSMTPMsgEvaDispMag.MaxLength = 3000
        Me.txtSMTPMsgEvaDispMag.Multiline = True
        Me.txtSMTPMsgEvaDispMag.Name = "txtSMTPMsgEvaDispMag"
        Me.txtSMTPMsgEvaDispMag.Size = New System.Drawing.Size(454, 80)
        Me.txtSMTPMsgEvaDispMag.TabIndex = 101
        Me.txtSMTPMsgEvaDispMag.Tag = "SMTPMsgEvaDispMag"
        'Label24
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(53, 229)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(197, 13)
        Me.Label24.TabIndex = 100
        Me.Label24.Text = "Testo e-mail ordine in magazzino ( html ) "
        'tabRecesso
        Me.tabRecesso.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tabRecesso.Controls.Add(Me.btnTestaMailRecesso)
        Me.tabRecesso.Controls.Add(Me.Label23)
        Me.tabRecesso.Controls.Add(Me.txtOggettoRecesso)
        Me.tabRecesso.Controls.Add(Me.txtmsgRecesso)
        Me.tabRecesso.Controls.Add(Me.txtpwdRecesso)
        Me.tabRecesso.Controls.Add(Me.txtemailRecesso)
        Me.tabRecesso.Controls.Add(Me.txtuserRecesso)
        Me.tabRecesso.Controls.Add(Me.txtSmtpRecesso)
        Me.tabRecesso.Controls.Add(Me.ckbSSLRecesso)
        Me.tabRecesso.Controls.Add(Me.ckbAbilitaMailRecesso)
        Me.tabRecesso.Controls.Add(Me.Label36)
        Me.tabRecesso.Controls.Add(Me.ckbCCNRecesso)
        Me.tabRecesso.Controls.Add(Me.Label37)
        Me.tabRecesso.Controls.Add(Me.Label38)
        Me.tabRecesso.Controls.Add(Me.Label39)
        Me.tabRecesso.Controls.Add(Me.Label40)
        Me.tabRecesso.Location = New System.Drawing.Point(4, 22)
        Me.tabRecesso.Name = "tabRecesso"
        Me.tabRecesso.Padding = New System.Windows.Forms.Padding(3)
        Me.tabRecesso.Size = New System.Drawing.Size(735, 451)
        Me.tabRecesso.TabIndex = 11
        Me.tabRecesso.Text = "Recesso"
        'btnTestaMailRecesso
        Me.btnTestaMailRecesso.BackColor = System.Drawing.Color.SteelBlue
        Me.btnTestaMailRecesso.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTestaMailRecesso.ForeColor = System.Drawing.Color.White
        Me.btnTestaMailRecesso.Location = New System.Drawing.Point(402, 168)
        Me.btnTestaMailRecesso.Name = "btnTestaMailRecesso"
        Me.btnTestaMailRecesso.Size = New System.Drawing.Size(108, 25)
        Me.btnTestaMailRecesso.TabIndex = 127
        Me.btnTestaMailRecesso.Text = "Testa invio e-mail "
        Me.btnTestaMailRecesso.UseVisualStyleBackColor = False
        'Label23
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(68, 204)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(45, 13)
        Me.Label23.TabIndex = 105
        Me.Label23.Text = "Oggetto"
        'txtOggettoRecesso
        Me.txtOggettoRecesso.BackColor = System.Drawing.Color.Yellow
        Me.txtOggettoRecesso.Location = New System.Drawing.Point(120, 206)
        Me.txtOggettoRecesso.MaxLength = 500
        Me.txtOggettoRecesso.Name = "txtOggettoRecesso"
        Me.txtOggettoRecesso.Size = New System.Drawing.Size(390, 20)
        Me.txtOggettoRecesso.TabIndex = 104
        Me.txtOggettoRecesso.Tag = "SMTPRecessoSbj"
        'txtmsgRecesso
        Me.txtmsgRecesso.BackColor = System.Drawing.Color.Yellow
        Me.txtmsgRecesso.Location = New System.Drawing.Point(56, 245)
        Me.txtmsgRecesso.MaxLength = 4000
        Me.txtmsgRecesso.Multiline = True
        Me.txtmsgRecesso.Name = "txtmsgRecesso"
        Me.txtmsgRecesso.Size = New System.Drawing.Size(454, 188)
        Me.txtmsgRecesso.TabIndex = 101
        Me.txtmsgRecesso.Tag = "SMTPRecessoMsg"
        'txtpwdRecesso
        Me.txtpwdRecesso.BackColor = System.Drawing.Color.Yellow
        Me.txtpwdRecesso.Location = New System.Drawing.Point(120, 121)
        Me.txtpwdRecesso.MaxLength = 20
        Me.txtpwdRecesso.Name = "txtpwdRecesso"
        Me.txtpwdRecesso.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtpwdRecesso.Size = New System.Drawing.Size(390, 20)
        Me.txtpwdRecesso.TabIndex = 99
        Me.txtpwdRecesso.Tag = "SMTPRecessoPwd"
        'txtemailRecesso
        Me.txtemailRecesso.BackColor = System.Drawing.Color.Yellow
        Me.txtemailRecesso.Location = New System.Drawing.Point(120, 61)
        Me.txtemailRecesso.MaxLength = 128
        Me.txtemailRecesso.Name = "txtemailRecesso"
        Me.txtemailRecesso.Size = New System.Drawing.Size(390, 20)
        Me.txtemailRecesso.TabIndex = 97
        Me.txtemailRecesso.Tag = "SMTPRecessoMail"
        'txtuserRecesso
        Me.txtuserRecesso.BackColor = System.Drawing.Color.Yellow
        Me.txtuserRecesso.Location = New System.Drawing.Point(120, 91)
        Me.txtuserRecesso.MaxLength = 128
        Me.txtuserRecesso.Name = "txtuserRecesso"
        Me.txtuserRecesso.Size = New System.Drawing.Size(390, 20)
        Me.txtuserRecesso.TabIndex = 98
        Me.txtuserRecesso.Tag = "SMTPRecessoUser"
        'txtSmtpRecesso
        Me.txtSmtpRecesso.BackColor = System.Drawing.Color.Yellow
        Me.txtSmtpRecesso.Location = New System.Drawing.Point(120, 31)
        Me.txtSmtpRecesso.MaxLength = 50
        Me.txtSmtpRecesso.Name = "txtSmtpRecesso"
        Me.txtSmtpRecesso.Size = New System.Drawing.Size(390, 20)
        Me.txtSmtpRecesso.TabIndex = 96
        Me.txtSmtpRecesso.Tag = "SMTPRecessoServer"
        'ckbSSLRecesso
        Me.ckbSSLRecesso.AutoSize = True
        Me.ckbSSLRecesso.Location = New System.Drawing.Point(304, 8)
        Me.ckbSSLRecesso.Name = "ckbSSLRecesso"
        Me.ckbSSLRecesso.Size = New System.Drawing.Size(77, 17)
        Me.ckbSSLRecesso.TabIndex = 103
        Me.ckbSSLRecesso.Tag = "SMTPRecessoSSL"
        Me.ckbSSLRecesso.Text = "Abilita SSL"
        Me.ckbSSLRecesso.UseVisualStyleBackColor = True
        'ckbAbilitaMailRecesso
        Me.ckbAbilitaMailRecesso.AutoSize = True
        Me.ckbAbilitaMailRecesso.Location = New System.Drawing.Point(120, 8)
        Me.ckbAbilitaMailRecesso.Name = "ckbAbilitaMailRecesso"
        Me.ckbAbilitaMailRecesso.Size = New System.Drawing.Size(109, 17)
        Me.ckbAbilitaMailRecesso.TabIndex = 95
        Me.ckbAbilitaMailRecesso.Tag = "SMTPRecessoAbilita"
        Me.ckbAbilitaMailRecesso.Text = "Abilita invio e-mail"
        Me.ckbAbilitaMailRecesso.UseVisualStyleBackColor = True
        'Label36
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(53, 229)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(101, 13)
        Me.Label36.TabIndex = 94
        Me.Label36.Text = "Testo e-mail ( html ) "
        'ckbCCNRecesso
        Me.ckbCCNRecesso.AutoSize = True
        Me.ckbCCNRecesso.Checked = True
        Me.ckbCCNRecesso.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ckbCCNRecesso.Location = New System.Drawing.Point(336, 147)
        Me.ckbCCNRecesso.Name = "ckbCCNRecesso"
        Me.ckbCCNRecesso.Size = New System.Drawing.Size(174, 17)
        Me.ckbCCNRecesso.TabIndex = 100
        Me.ckbCCNRecesso.Tag = "SMTPRecessoCC"
        Me.ckbCCNRecesso.Text = "Ricevi copia della e-mail inviata"
        Me.ckbCCNRecesso.UseVisualStyleBackColor = True
        'Label37
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(60, 124)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(53, 13)
        Me.Label37.TabIndex = 93
        Me.Label37.Text = "Password"
        'Label38
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(81, 64)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(32, 13)
        Me.Label38.TabIndex = 92
        Me.Label38.Text = "Email"
        'Label39
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(84, 94)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(29, 13)
        Me.Label39.TabIndex = 91
        Me.Label39.Text = "User"
        'Label40
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(42, 34)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(71, 13)
        Me.Label40.TabIndex = 90
        Me.Label40.Text = "Server SMTP"
        'tabEmailAzioni
        Me.tabEmailAzioni.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.tabEmailAzioni.Controls.Add(Me.ckbSSLAZ)
        Me.tabEmailAzioni.Controls.Add(Me.Button1)
        Me.tabEmailAzioni.Controls.Add(Me.ckbAbilitaMailAZ)
        Me.tabEmailAzioni.Controls.Add(Me.ckbCCNAZ)
        Me.tabEmailAzioni.Controls.Add(Me.txtpwdAZ)
        Me.tabEmailAzioni.Controls.Add(Me.Label19)
        Me.tabEmailAzioni.Controls.Add(Me.txtemailAZ)
        Me.tabEmailAzioni.Controls.Add(Me.txtuserAZ)
        Me.tabEmailAzioni.Controls.Add(Me.txtSmtpAZ)
        Me.tabEmailAzioni.Controls.Add(Me.Label20)
        Me.tabEmailAzioni.Controls.Add(Me.Label21)
        Me.tabEmailAzioni.Controls.Add(Me.Label22)
        Me.tabEmailAzioni.Location = New System.Drawing.Point(4, 22)
        Me.tabEmailAzioni.Name = "tabEmailAzioni"
        Me.tabEmailAzioni.Padding = New System.Windows.Forms.Padding(3)
        Me.tabEmailAzioni.Size = New System.Drawing.Size(735, 451)
        Me.tabEmailAzioni.TabIndex = 7
        Me.tabEmailAzioni.Text = "Email da Azioni"
        'ckbSSLAZ
        Me.ckbSSLAZ.AutoSize = True
        Me.ckbSSLAZ.Location = New System.Drawing.Point(304, 8)
        Me.ckbSSLAZ.Name = "ckbSSLAZ"
        Me.ckbSSLAZ.Size = New System.Drawing.Size(77, 17)
        Me.ckbSSLAZ.TabIndex = 103
        Me.ckbSSLAZ.Tag = "SMTPSSLAZ"
        Me.ckbSSLAZ.Text = "Abilita SSL"
        Me.ckbSSLAZ.UseVisualStyleBackColor = True
        'Button1
        Me.Button1.BackColor = System.Drawing.Color.SteelBlue
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.ForeColor = System.Drawing.Color.White
        Me.Button1.Location = New System.Drawing.Point(402, 168)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(108, 25)
        Me.Button1.TabIndex = 102
        Me.Button1.Text = "Testa invio e-mail "
        Me.Button1.UseVisualStyleBackColor = False
        'ckbAbilitaMailAZ
        Me.ckbAbilitaMailAZ.AutoSize = True
        Me.ckbAbilitaMailAZ.Location = New System.Drawing.Point(120, 8)
        Me.ckbAbilitaMailAZ.Name = "ckbAbilitaMailAZ"
        Me.ckbAbilitaMailAZ.Size = New System.Drawing.Size(109, 17)
        Me.ckbAbilitaMailAZ.TabIndex = 95
        Me.ckbAbilitaMailAZ.Tag = "SMTPAbilitaAZ"
        Me.ckbAbilitaMailAZ.Text = "Abilita invio e-mail"
        Me.ckbAbilitaMailAZ.UseVisualStyleBackColor = True
        'ckbCCNAZ
        Me.ckbCCNAZ.AutoSize = True
        Me.ckbCCNAZ.Checked = True
        Me.ckbCCNAZ.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ckbCCNAZ.Location = New System.Drawing.Point(336, 147)
        Me.ckbCCNAZ.Name = "ckbCCNAZ"
        Me.ckbCCNAZ.Size = New System.Drawing.Size(174, 17)
        Me.ckbCCNAZ.TabIndex = 100
        Me.ckbCCNAZ.Tag = "SMTPCCAZ"
        Me.ckbCCNAZ.Text = "Ricevi copia della e-mail inviata"
        Me.ckbCCNAZ.UseVisualStyleBackColor = True
        'txtpwdAZ
        Me.txtpwdAZ.BackColor = System.Drawing.Color.Yellow
        Me.txtpwdAZ.Location = New System.Drawing.Point(120, 121)
        Me.txtpwdAZ.MaxLength = 20
        Me.txtpwdAZ.Name = "txtpwdAZ"
        Me.txtpwdAZ.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtpwdAZ.Size = New System.Drawing.Size(390, 20)
        Me.txtpwdAZ.TabIndex = 99
        Me.txtpwdAZ.Tag = "SMTPPwdAZ"
        'Label19
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(60, 124)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(53, 13)
        Me.Label19.TabIndex = 93
        Me.Label19.Text = "Password"
        'txtemailAZ
        Me.txtemailAZ.BackColor = System.Drawing.Color.Yellow
        Me.txtemailAZ.Location = New System.Drawing.Point(120, 61)
        Me.txtemailAZ.MaxLength = 128
        Me.txtemailAZ.Name = "txtemailAZ"
        Me.txtemailAZ.Size = New System.Drawing.Size(390, 20)
        Me.txtemailAZ.TabIndex = 97
        Me.txtemailAZ.Tag = "SMTPMailAZ"
        'txtuserAZ
        Me.txtuserAZ.BackColor = System.Drawing.Color.Yellow
        Me.txtuserAZ.Location = New System.Drawing.Point(120, 91)
        Me.txtuserAZ.MaxLength = 128
        Me.txtuserAZ.Name = "txtuserAZ"
        Me.txtuserAZ.Size = New System.Drawing.Size(390, 20)
        Me.txtuserAZ.TabIndex = 98
        Me.txtuserAZ.Tag = "SMTPUserAZ"
        'txtSmtpAZ
        Me.txtSmtpAZ.BackColor = System.Drawing.Color.Yellow
        Me.txtSmtpAZ.Location = New System.Drawing.Point(120, 31)
        Me.txtSmtpAZ.MaxLength = 50
        Me.txtSmtpAZ.Name = "txtSmtpAZ"
        Me.txtSmtpAZ.Size = New System.Drawing.Size(390, 20)
        Me.txtSmtpAZ.TabIndex = 96
        Me.txtSmtpAZ.Tag = "SMTPServerAZ"
        'Label20
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(81, 64)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(32, 13)
        Me.Label20.TabIndex = 92
        Me.Label20.Text = "Email"
        'Label21
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(84, 94)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(29, 13)
        Me.Label21.TabIndex = 91
        Me.Label21.Text = "User"
        'Label22
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(42, 34)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(71, 13)
        Me.Label22.TabIndex = 90
        Me.Label22.Text = "Server SMTP"
        'TabPecFe
        Me.TabPecFe.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.TabPecFe.Controls.Add(Me.Label1)
        Me.TabPecFe.Controls.Add(Me.txtPecSdi)
        Me.TabPecFe.Controls.Add(Me.Label45)
        Me.TabPecFe.Controls.Add(Me.btnTestaMailPecFE)
        Me.TabPecFe.Controls.Add(Me.ckbAbilitaMailPecFE)
        Me.TabPecFe.Controls.Add(Me.txtpwdPecFE)
        Me.TabPecFe.Controls.Add(Me.Label41)
        Me.TabPecFe.Controls.Add(Me.txtemailPecFE)
        Me.TabPecFe.Controls.Add(Me.txtuserPecFE)
        Me.TabPecFe.Controls.Add(Me.txtSmtpPecFE)
        Me.TabPecFe.Controls.Add(Me.Label42)
        Me.TabPecFe.Controls.Add(Me.Label43)
        Me.TabPecFe.Controls.Add(Me.Label44)
        Me.TabPecFe.Location = New System.Drawing.Point(4, 22)
        Me.TabPecFe.Name = "TabPecFe"
        Me.TabPecFe.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPecFe.Size = New System.Drawing.Size(735, 451)
        Me.TabPecFe.TabIndex = 12
        Me.TabPecFe.Text = "PEC per Fatturazione Elettronica"
        'txtPecSdi
        Me.txtPecSdi.BackColor = System.Drawing.Color.Yellow
        Me.txtPecSdi.Location = New System.Drawing.Point(120, 139)
        Me.txtPecSdi.MaxLength = 128
        Me.txtPecSdi.Name = "txtPecSdi"
        Me.txtPecSdi.Size = New System.Drawing.Size(311, 20)
        Me.txtPecSdi.TabIndex = 127
        Me.txtPecSdi.Tag = ""
        'Label45
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(70, 143)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(44, 13)
        Me.Label45.TabIndex = 126
        Me.Label45.Text = "Pec Sdi"
        'btnTestaMailPecFE
        Me.btnTestaMailPecFE.BackColor = System.Drawing.Color.SteelBlue
        Me.btnTestaMailPecFE.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTestaMailPecFE.ForeColor = System.Drawing.Color.White
        Me.btnTestaMailPecFE.Location = New System.Drawing.Point(323, 188)
        Me.btnTestaMailPecFE.Name = "btnTestaMailPecFE"
        Me.btnTestaMailPecFE.Size = New System.Drawing.Size(108, 25)
        Me.btnTestaMailPecFE.TabIndex = 125
        Me.btnTestaMailPecFE.Text = "Testa invio e-mail "
        Me.btnTestaMailPecFE.UseVisualStyleBackColor = False
        'ckbAbilitaMailPecFE
        Me.ckbAbilitaMailPecFE.AutoSize = True
        Me.ckbAbilitaMailPecFE.Location = New System.Drawing.Point(120, 14)
        Me.ckbAbilitaMailPecFE.Name = "ckbAbilitaMailPecFE"
        Me.ckbAbilitaMailPecFE.Size = New System.Drawing.Size(109, 17)
        Me.ckbAbilitaMailPecFE.TabIndex = 120
        Me.ckbAbilitaMailPecFE.Tag = "SMTPAbilitaPecFE"
        Me.ckbAbilitaMailPecFE.Text = "Abilita invio e-mail"
        Me.ckbAbilitaMailPecFE.UseVisualStyleBackColor = True
        'txtpwdPecFE
        Me.txtpwdPecFE.BackColor = System.Drawing.Color.Yellow
        Me.txtpwdPecFE.Location = New System.Drawing.Point(120, 113)
        Me.txtpwdPecFE.MaxLength = 20
        Me.txtpwdPecFE.Name = "txtpwdPecFE"
        Me.txtpwdPecFE.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtpwdPecFE.Size = New System.Drawing.Size(311, 20)
        Me.txtpwdPecFE.TabIndex = 124
        Me.txtpwdPecFE.Tag = "SMTPPwdPecFE"
        'Label41
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(60, 116)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(53, 13)
        Me.Label41.TabIndex = 119
        Me.Label41.Text = "Password"
        'txtemailPecFE
        Me.txtemailPecFE.BackColor = System.Drawing.Color.Yellow
        Me.txtemailPecFE.Location = New System.Drawing.Point(120, 63)
        Me.txtemailPecFE.MaxLength = 128
        Me.txtemailPecFE.Name = "txtemailPecFE"
        Me.txtemailPecFE.Size = New System.Drawing.Size(311, 20)
        Me.txtemailPecFE.TabIndex = 122
        Me.txtemailPecFE.Tag = "SMTPMailPecFE"
        'txtuserPecFE
        Me.txtuserPecFE.BackColor = System.Drawing.Color.Yellow
        Me.txtuserPecFE.Location = New System.Drawing.Point(120, 87)
        Me.txtuserPecFE.MaxLength = 128
        Me.txtuserPecFE.Name = "txtuserPecFE"
        Me.txtuserPecFE.Size = New System.Drawing.Size(311, 20)
        Me.txtuserPecFE.TabIndex = 123
        Me.txtuserPecFE.Tag = "SMTPUserPecFE"
        'txtSmtpPecFE
        Me.txtSmtpPecFE.BackColor = System.Drawing.Color.Yellow
        Me.txtSmtpPecFE.Location = New System.Drawing.Point(120, 37)
        Me.txtSmtpPecFE.MaxLength = 50
        Me.txtSmtpPecFE.Name = "txtSmtpPecFE"
        Me.txtSmtpPecFE.Size = New System.Drawing.Size(311, 20)
        Me.txtSmtpPecFE.TabIndex = 121
        Me.txtSmtpPecFE.Tag = "SMTPServerPecFE"
        'Label42
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(81, 66)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(32, 13)
        Me.Label42.TabIndex = 118
        Me.Label42.Text = "Email"
        'Label43
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(84, 90)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(29, 13)
        Me.Label43.TabIndex = 117
        Me.Label43.Text = "User"
        'Label44
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(42, 40)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(71, 13)
        Me.Label44.TabIndex = 116
        Me.Label44.Text = "Server SMTP"
        'TabAccountSms
        Me.TabAccountSms.BackColor = System.Drawing.Color.FromArgb(CType(CType(194, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.TabAccountSms.Controls.Add(Me.Label12)
        Me.TabAccountSms.Controls.Add(Me.txt_SMSOAuth)
        Me.TabAccountSms.Controls.Add(Me.Label11)
        Me.TabAccountSms.Location = New System.Drawing.Point(4, 22)
        Me.TabAccountSms.Name = "TabAccountSms"
        Me.TabAccountSms.Padding = New System.Windows.Forms.Padding(3)
        Me.TabAccountSms.Size = New System.Drawing.Size(735, 451)
        Me.TabAccountSms.TabIndex = 6
        Me.TabAccountSms.Text = "Account Sms"
        'Label12
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label12.Location = New System.Drawing.Point(117, 38)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(267, 40)
        Me.Label12.TabIndex = 95
        Me.Label12.Text = "Dopo aver inserito il codice è necessario riavviare il programma per attivare l'i" &
    "nvio degli sms."
        'txt_SMSOAuth
        Me.txt_SMSOAuth.BackColor = System.Drawing.Color.Yellow
        Me.txt_SMSOAuth.Location = New System.Drawing.Point(120, 15)
        Me.txt_SMSOAuth.MaxLength = 128
        Me.txt_SMSOAuth.Name = "txt_SMSOAuth"
        Me.txt_SMSOAuth.Size = New System.Drawing.Size(238, 20)
        Me.txt_SMSOAuth.TabIndex = 89
        Me.txt_SMSOAuth.Tag = "SMSOAUTH"
        'Label11
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(39, 22)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(75, 13)
        Me.Label11.TabIndex = 88
        Me.Label11.Text = "Codice Cliente"
        'cmdSalva
        Me.cmdSalva.BackColor = System.Drawing.Color.SteelBlue
        Me.cmdSalva.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdSalva.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSalva.ForeColor = System.Drawing.Color.White
        Me.cmdSalva.Image = My.Resources.Resources.salva2
        Me.cmdSalva.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSalva.Location = New System.Drawing.Point(596, 486)
        Me.cmdSalva.Name = "cmdSalva"
        Me.cmdSalva.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.cmdSalva.Size = New System.Drawing.Size(144, 32)
        Me.cmdSalva.TabIndex = 1
        Me.cmdSalva.Text = "Salva"
        Me.cmdSalva.UseVisualStyleBackColor = False
        'cmdClose
        Me.cmdClose.BackColor = System.Drawing.Color.SteelBlue
        Me.cmdClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdClose.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.ForeColor = System.Drawing.Color.White
        Me.cmdClose.Location = New System.Drawing.Point(482, 486)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(113, 32)
        Me.cmdClose.TabIndex = 2
        Me.cmdClose.Text = "Chiudi"
        Me.cmdClose.UseVisualStyleBackColor = False
        'Label1
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(9, 194)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(310, 137)
        Me.Label1.TabIndex = 128
        Me.Label1.Text = resources.GetString("Label1.Text")
        'FrmAccount
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(742, 518)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdSalva)
        Me.Controls.Add(Me.tabOpzioni)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmAccount"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Gestione Account"
        Me.tabOpzioni.ResumeLayout(False)
        Me.tabMail.ResumeLayout(False)
        Me.tabMail.PerformLayout()
        Me.tabMailEva.ResumeLayout(False)
        Me.tabMailEva.PerformLayout()
        Me.tabMailEvaClienti.ResumeLayout(False)
        Me.tabMailEvaClienti.PerformLayout()
        Me.tabMailEvaMagaClienti.ResumeLayout(False)
        Me.tabMailEvaMagaClienti.PerformLayout()
        Me.tabRecesso.ResumeLayout(False)
        Me.tabRecesso.PerformLayout()
        Me.tabEmailAzioni.ResumeLayout(False)
        Me.tabEmailAzioni.PerformLayout()
        Me.TabPecFe.ResumeLayout(False)
        Me.TabPecFe.PerformLayout()
        Me.TabAccountSms.ResumeLayout(False)
        Me.TabAccountSms.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
