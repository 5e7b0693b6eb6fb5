' The partial class handles the account form's Save, Close and mail-test buttons. Salva first
' checks the required fields with DatiObbligatori. It then writes each checkbox and textbox on the
' option tabs to Setting entries keyed by the control's Tag. Next it copies the form fields into
' eight Bas_AccountEmail rows and commits them with one SaveChanges. The test button calls Salva
' silently, then sends a message to the address of the account with IdAccount 1 through that
' account's SMTP fields.
Imports System.Drawing.Printing
Imports System.Net
Imports System.Net.Mail

Partial Public Class FrmAccount
    Inherits DevComponents.DotNetBar.Office2007Form

#Region "Salva"
    ''' <summary>
    ''' Saves and asks for the confirmation box. Salva catches and shows its own errors, so this
    ''' handler's Catch only sees failures raised outside it.
    ''' </summary>
    Private Sub cmdSalva_Click(sender As Object, e As EventArgs) Handles cmdSalva.Click
        Try
            Salva(IbAlert:=True)
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub
    ''' <summary>
    ''' IbAlert decides whether a success box appears: True from the Save button, False from the
    ''' mail test, which shows its own result instead.
    ''' </summary>
    Private Sub Salva(ByVal IbAlert As Boolean)
        Try
            ' On failed validation DatiObbligatori has already shown the reasons, and Exit Sub
            ' still runs the Finally block, which resets the cursor.
            If DatiObbligatori() = False Then Exit Sub
            Me.Cursor = Cursors.WaitCursor

            '------------------------ REGISTRO IN CONFIG.XML PERCHè LA UTILIZZERO IN REPORT******************************
            Dim objSetting As Setting = New Setting
            ' Only the direct children of each tab page are visited, because Controls is not
            ' recursive, so a checkbox or textbox inside a panel or group box on a page is not
            ' stored here.
            For Each myTabPage As Object In tabOpzioni.TabPages
                For Each ctrl As Control In myTabPage.Controls
                    If TypeOf ctrl Is CheckBox Then
                        ' The control's Tag is the setting key and the checked state is stored as
                        ' its string form.
                        objSetting = New Setting(CStr(ctrl.Tag), CStr(CType(ctrl, CheckBox).Checked))
                        objSetting.save()
                    End If
                    If TypeOf ctrl Is TextBox Then
                        objSetting = New Setting(CStr(ctrl.Tag), Utility.TryParse(CType(ctrl, TextBox).Text, ""))
                        objSetting.save()
                    End If
                Next
            Next
            '--------------------------------------------------------------------------------------------------------------
            objSetting = New Setting("SMTPAbilitaPecFE", ckbAbilitaMailPecFE.Checked)
            objSetting.save()
            objSetting = New Setting("PecSdi", txtPecSdi.Text)
            objSetting.save()

            ' The entities fetched below are tracked by this context, so the assignments are only
            ' persisted by SaveChanges at the end of the block.
            Using dr As New GestionaleSempliceDataModels.GSDataModel
                'MAIL DA AZIONI ********************************************************************************
                Dim objAccountEmail = dr.Bas_AccountEmail.FirstOrDefault(Function(c) c.IdAccount = 1)
                objAccountEmail.Email = Utility.TryParse(txtemail.Text, "")
                ' Every account except IdAccount 2 assigns this flag straight from the checkbox.
                ' SSL and copy flags go through BoolToInt.
                objAccountEmail.FlgAbilitaInvio = ckbAbilitaMail.Checked
                objAccountEmail.FlgAbilitaSSL = Utility.BoolToInt(ckbSSL.Checked, 0)
                objAccountEmail.FlgRiceviCopia = Utility.BoolToInt(ckbCCN.Checked, 0)
                objAccountEmail.Oggetto = Utility.TryParse(txtOggetto.Text, "")
                objAccountEmail.Pwd = Utility.TryParse(txtpwd.Text, "")
                objAccountEmail.Server = Utility.TryParse(txtSmtp.Text, "")
                objAccountEmail.Testo = Utility.TryParse(txtmsg.Text, "")
                objAccountEmail.Utente = Utility.TryParse(txtuser.Text, "")

                'MAIL DA EVASIONE ********************************************************************************
                objAccountEmail = dr.Bas_AccountEmail.FirstOrDefault(Function(c) c.IdAccount = 3)
                objAccountEmail.Email = Utility.TryParse(txtemailEva.Text, "")
                objAccountEmail.FlgAbilitaInvio = ckbAbilitaMailEva.Checked
                objAccountEmail.FlgAbilitaSSL = Utility.BoolToInt(ckbSSLEva.Checked, 0)
                objAccountEmail.FlgRiceviCopia = Utility.BoolToInt(ckbCCNEva.Checked, 0)
                objAccountEmail.Oggetto = Utility.TryParse(txtOggettoEva.Text, "")
                objAccountEmail.Pwd = Utility.TryParse(txtpwdEva.Text, "")
                objAccountEmail.Server = Utility.TryParse(txtSmtpEva.Text, "")
                objAccountEmail.Testo = Utility.TryParse(txtmsgEva.Text, "")
                objAccountEmail.Utente = Utility.TryParse(txtuserEva.Text, "")

                'MAIL A CLIENTE PER OrdiniInEvasione *********************************************************************
                objAccountEmail = dr.Bas_AccountEmail.FirstOrDefault(Function(c) c.IdAccount = 4)
                objAccountEmail.Email = Utility.TryParse(txtSMTPMailEvaCli.Text, "")
                objAccountEmail.FlgAbilitaInvio = ckbAbilitaMailEvaCli.Checked
                objAccountEmail.FlgAbilitaSSL = Utility.BoolToInt(ckbSMTPSSLEvaCli.Checked, 0)
                objAccountEmail.FlgRiceviCopia = Utility.BoolToInt(ckbSMTPCCEvaCli.Checked, 0)
                objAccountEmail.Oggetto = Utility.TryParse(txtSMTPSbjEvaCli.Text, "")
                objAccountEmail.Pwd = Utility.TryParse(txtSMTPPwdEvaCli.Text, "")
                objAccountEmail.Server = Utility.TryParse(txtSMTPServerEvaCli.Text, "")
                objAccountEmail.Testo = Utility.TryParse(txtSMTPMsgEvaCli.Text, "")
                objAccountEmail.Utente = Utility.TryParse(txtSMTPUserEvaCli.Text, "")

                'MAIL DISPONIBILE PER OrdiniEvasi *********************************************************************
                objAccountEmail = dr.Bas_AccountEmail.FirstOrDefault(Function(c) c.IdAccount = 5)
                objAccountEmail.Email = Utility.TryParse(txtSMTPMailEvaDisp.Text, "")
                objAccountEmail.FlgAbilitaInvio = ckbSMTPAbilitaEvaDisp.Checked
                objAccountEmail.FlgAbilitaSSL = Utility.BoolToInt(ckbSMTPSSLEvaDisp.Checked, 0)
                objAccountEmail.FlgRiceviCopia = Utility.BoolToInt(ckbSMTPCCEvaDisp.Checked, 0)
                objAccountEmail.Oggetto = Utility.TryParse(txtSMTPSbjEvaDisp.Text, "")
                objAccountEmail.Pwd = Utility.TryParse(txtSMTPPwdEvaDisp.Text, "")
                objAccountEmail.Server = Utility.TryParse(txtSMTPServerEvaDisp.Text, "")
                objAccountEmail.Testo = Utility.TryParse(txtSMTPMsgEvaDispMag.Text, "")
                objAccountEmail.Utente = Utility.TryParse(txtSMTPUserEvaDisp.Text, "")

                'MAIL NEGATIVA PER OrdiniEvasi *********************************************************************
                objAccountEmail = dr.Bas_AccountEmail.FirstOrDefault(Function(c) c.IdAccount = 6)
                objAccountEmail.Email = Utility.TryParse(txtSMTPMailEvaDisp.Text, "")
                objAccountEmail.FlgAbilitaInvio = ckbSMTPAbilitaEvaDisp.Checked
                objAccountEmail.FlgAbilitaSSL = Utility.BoolToInt(ckbSMTPSSLEvaDisp.Checked, 0)
                objAccountEmail.FlgRiceviCopia = Utility.BoolToInt(ckbSMTPCCEvaDisp.Checked, 0)
                objAccountEmail.Oggetto = Utility.TryParse(txtSMTPSbjEvaDisp.Text, "")
                objAccountEmail.Pwd = Utility.TryParse(txtSMTPPwdEvaDisp.Text, "")
                objAccountEmail.Server = Utility.TryParse(txtSMTPServerEvaDisp.Text, "")
                objAccountEmail.Testo = Utility.TryParse(txtSMTPMsgEvaDispNeg.Text, "")
                objAccountEmail.Utente = Utility.TryParse(txtSMTPUserEvaDisp.Text, "")

                'MAIL RECESSO ********************************************************************************
                objAccountEmail = dr.Bas_AccountEmail.FirstOrDefault(Function(c) c.IdAccount = 7)
                objAccountEmail.Email = Utility.TryParse(txtemailRecesso.Text, "")
                objAccountEmail.FlgAbilitaInvio = ckbAbilitaMailRecesso.Checked
                objAccountEmail.FlgAbilitaSSL = Utility.BoolToInt(ckbSSLRecesso.Checked, 0)
                objAccountEmail.FlgRiceviCopia = Utility.BoolToInt(ckbCCNRecesso.Checked, 0)
                objAccountEmail.Oggetto = Utility.TryParse(txtOggettoRecesso.Text, "")
                objAccountEmail.Pwd = Utility.TryParse(txtpwdRecesso.Text, "")
                objAccountEmail.Server = Utility.TryParse(txtSmtpRecesso.Text, "")
                objAccountEmail.Testo = Utility.TryParse(txtmsgRecesso.Text, "")
                objAccountEmail.Utente = Utility.TryParse(txtuserRecesso.Text, "")

                'MAIL X ORDINI AZIENDALI *********************************************************************
                objAccountEmail = dr.Bas_AccountEmail.FirstOrDefault(Function(c) c.IdAccount = 2)
                objAccountEmail.Email = Utility.TryParse(txtemailAZ.Text, "")
                ' For this account the send flag goes through BoolToInt like the SSL and copy
                ' flags.
                objAccountEmail.FlgAbilitaInvio = Utility.BoolToInt(ckbAbilitaMailAZ.Checked, 0)
                objAccountEmail.FlgAbilitaSSL = Utility.BoolToInt(ckbSSLAZ.Checked, 0)
                objAccountEmail.FlgRiceviCopia = Utility.BoolToInt(ckbCCNAZ.Checked, 0)
                ' Subject and body are cleared for this account, and DatiObbligatori does not
                ' require them for it.
                objAccountEmail.Oggetto = Nothing
                objAccountEmail.Pwd = Utility.TryParse(txtpwdAZ.Text, "")
                objAccountEmail.Server = Utility.TryParse(txtSmtpAZ.Text, "")
                objAccountEmail.Testo = Nothing
                objAccountEmail.Utente = Utility.TryParse(txtuserAZ.Text, "")

                objAccountEmail = dr.Bas_AccountEmail.FirstOrDefault(Function(c) c.IdAccount = 8)
                With objAccountEmail
                    .Email = Utility.TryParse(txtemailPecFE.Text, "")
                    .FlgAbilitaInvio = ckbAbilitaMailPecFE.Checked
                    ' The SSL flag is always set and the copy flag always cleared here, whatever
                    ' other checkboxes say.
                    .FlgAbilitaSSL = 1
                    .FlgRiceviCopia = 0
                    .Oggetto = Nothing
                    .Pwd = Utility.TryParse(txtpwdPecFE.Text, "")
                    .Server = Utility.TryParse(txtSmtpPecFE.Text, "")
                    .Testo = Nothing
                    .Utente = Utility.TryParse(txtuserPecFE.Text, "")
                End With
                ' All eight rows (IdAccount 1 to 8) are committed together, so a failure before
                ' this point writes none of them.
                dr.SaveChanges()
            End Using

            If IbAlert Then
                MessageBox.Show("Modifica effettuata con successo!", Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            Utility.mostraErrore(ex)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
#End Region

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        ' Opened with ShowDialog (Opzioni), so closing only hides it: the instance and its entered
        ' values stay alive. Hide would end the dialog too, but under Mono it leaves the other
        ' windows disabled.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns True only when every enabled account has its required fields filled. Otherwise it
    ''' shows one error box listing each tab that fails and returns False. Fields are trimmed first,
    ''' so text made only of spaces counts as empty. An account whose enable checkbox is clear is
    ''' never checked.
    ''' </summary>
    Private Function DatiObbligatori() As Boolean
        Dim msg As String
        msg = ""
        Dim iProg As Integer
        iProg = 0

        'Verifica che io abbia valorizzato tutto
        If ckbAbilitaMail.Checked And (txtSmtp.Text.Trim = "" Or txtemail.Text.Trim = "" Or txtuser.Text.Trim = "" Or txtpwd.Text.Trim = "" Or txtOggetto.Text.Trim = "" Or txtmsg.Text.Trim = "") Then
            ' The first message has no leading line break, and the later ones add vbCrLf before
            ' their text. For example, if only Recesso fails, msg starts with a line break and the
            ' box shows "Impossibile procedere:" followed by that one line.
            msg = "- valorizzare tutti i campi obbligatori (in giallo) nel Tab ""E-mail a Clienti"""
        End If
        If ckbAbilitaMailEva.Checked And (txtSmtpEva.Text.Trim = "" Or txtemailEva.Text.Trim = "" Or txtuserEva.Text.Trim = "" Or txtpwdEva.Text.Trim = "" Or txtOggettoEva.Text.Trim = "" Or txtmsgEva.Text.Trim = "") Then
            msg += vbCrLf & "- valorizzare tutti i campi obbligatori (in giallo) nel Tab ""E-mail a Fornitori"""
        End If
        If ckbAbilitaMailEvaCli.Checked And (txtSMTPServerEvaCli.Text.Trim = "" Or txtSMTPMailEvaCli.Text.Trim = "" Or txtSMTPUserEvaCli.Text.Trim = "" Or txtSMTPPwdEvaCli.Text.Trim = "" Or txtSMTPSbjEvaCli.Text.Trim = "" Or txtSMTPMsgEvaCli.Text.Trim = "") Then
            msg += vbCrLf & "- valorizzare tutti i campi obbligatori (in giallo) nel Tab ""Ord. In Evasione"""
        End If

        ' Both message boxes are required because IdAccount 5 and IdAccount 6 each take their
        ' Testo from one of them.
        If ckbSMTPAbilitaEvaDisp.Checked And (txtSMTPServerEvaDisp.Text.Trim = "" Or txtSMTPMailEvaDisp.Text.Trim = "" Or txtSMTPUserEvaDisp.Text.Trim = "" Or txtSMTPPwdEvaDisp.Text.Trim = "" Or txtSMTPSbjEvaDisp.Text.Trim = "" Or txtSMTPMsgEvaDispMag.Text.Trim = "" Or txtSMTPMsgEvaDispNeg.Text.Trim = "") Then
            msg += vbCrLf & "- valorizzare tutti i campi obbligatori (in giallo) nel Tab ""Ord. Disponibile"""
        End If

        If ckbAbilitaMailRecesso.Checked And (txtSmtpRecesso.Text.Trim = "" Or txtemailRecesso.Text.Trim = "" Or txtuserRecesso.Text.Trim = "" Or txtpwdRecesso.Text.Trim = "" Or txtOggettoRecesso.Text.Trim = "" Or txtmsgRecesso.Text.Trim = "") Then
            msg += vbCrLf & "- valorizzare tutti i campi obbligatori (in giallo) nel Tab ""Recesso"""
        End If

        ' Only server, address, user and password are checked, matching the subject and body being
        ' set to Nothing on save.
        If ckbAbilitaMailAZ.Checked And (txtSmtpAZ.Text.Trim = "" Or txtemailAZ.Text.Trim = "" Or txtuserAZ.Text.Trim = "" Or txtpwdAZ.Text.Trim = "") Then
            msg += vbCrLf & "- valorizzare tutti i campi obbligatori (in giallo) nel Tab ""E-mail da Azioni"""
        End If

        ' The message is added when the PEC account is enabled and any of five fields is empty:
        ' SDI address, SMTP server, address, user (inside the Not) or password (after OrElse).
        If ckbAbilitaMailPecFE.Checked And (Not (txtPecSdi.Text.Trim <> "" AndAlso txtSmtpPecFE.Text.Trim <> "" AndAlso txtemailPecFE.Text.Trim <> "" AndAlso txtuserPecFE.Text.Trim <> "") OrElse txtpwdPecFE.Text.Trim = "") Then
            msg += vbCrLf & "- valorizzare tutti i campi obbligatori (in giallo) nel Tab 'PEC per Fatturazione Elettronica'"
        End If

        ' msg stays at its initial value only when no check above added text.
        If Not msg.Equals("") Then
            MessageBox.Show("Impossibile procedere:" & msg, Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Sends one plain-text test message from the IdAccount 1 address to itself, using that
    ''' account's server, credentials and SSL checkbox.
    ''' </summary>
    Private Sub btnTestaMail_Click(sender As Object, e As EventArgs) Handles btnTestaMail.Click
        Try
            ' Salva handles its own validation and errors and never rethrows. The test therefore
            ' goes on with the form's current values even if the save was refused or failed.
            Call Salva(IbAlert:=False)
            Me.Cursor = Cursors.WaitCursor

            Dim varFrom As String = Utility.TryParse(txtemail.Text, "")
            ' Sender and recipient are the same text, so a successful send shows the account can
            ' both log in and deliver to itself.
            Dim varTo As String = Utility.TryParse(txtemail.Text, "")   'la mail con cui ho attivato il test lo mando a me stesso
            Dim varSubject As String = "Email di test da " & Utility.projectName
            Dim varBody As String = "Test avvenuto con successo"
            Dim varSMTPUser As String = Utility.TryParse(txtuser.Text, "")
            Dim varSMTPPwd As String = Utility.TryParse(txtpwd.Text, "")

            Dim mail As New MailMessage()
            ' The address is also used as the display name.
            mail.From = New MailAddress(varFrom, varFrom)
            ' MailAddressCollection.Add parses comma-separated lists, so semicolons are turned
            ' into commas before the address is added.
            mail.To.Add(varTo.Replace(";", ","))
            mail.Subject = varSubject
            mail.Body = varBody

            mail.IsBodyHtml = False

            ' Only the host is given, so the client's default port applies.
            Dim smtp As New SmtpClient(Utility.TryParse(txtSmtp.Text, ""))
            smtp.DeliveryMethod = SmtpDeliveryMethod.Network
            ' This is set before Credentials because changing UseDefaultCredentials replaces the
            ' Credentials value, which would drop the user and password assigned next.
            smtp.UseDefaultCredentials = False

            smtp.Credentials = New NetworkCredential(varSMTPUser, varSMTPPwd)
            smtp.EnableSsl = ckbSSL.Checked
            ' Send blocks until the server accepts or refuses the message. Any SMTP or format
            ' error goes to the Catch, so the success box below only appears after a completed
            ' send.
            smtp.Send(mail)

            MessageBox.Show("Email inviata con successo!", Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            Utility.mostraErrore(ex)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

End Class
