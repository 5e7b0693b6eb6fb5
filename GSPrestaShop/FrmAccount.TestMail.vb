' Runs test sends for the form's SMTP accounts and toggles each mail tab's fields on or off. Most
' test handlers follow the same steps: call the save routine, set the wait cursor, read sender,
' credentials, server and SSL flag from that tab's controls, send one plain-text message from the
' account's own address to itself with System.Net.Mail, then show success or pass the exception to
' mostraErrore. The PecFE test instead reads its account from the database and sends through
' System.Web.Mail. Each CheckedChanged handler shows or hides every control in its tab, keeping
' its own checkbox visible.
Imports System.Configuration
Imports System.Data.Entity
Imports System.Linq.Expressions
Imports System.Net
Imports System.Net.Mail
Imports System.Web.Mail
Imports DevComponents.Editors.ComboItem
Imports DevComponents.DotNetBar
Imports GestionaleSempliceDataModels
Imports SupportUtility.Utility
Imports ZalmeLia
Imports System.Data.Entity.Core.Objects

Partial Public Class FrmAccount
    Inherits Office2007Form

    ''' <summary>
    ''' Sends a test message using only the values currently in this tab's text boxes and SSL
    ''' checkbox, not values read back from storage.
    ''' </summary>
    Private Sub btnTestaMailEva_Click(sender As Object, e As EventArgs) Handles btnTestaMailEva.Click
        Try
            ' Runs before the wait cursor is set and inside the Try, so an exception from saving
            ' skips the send and is reported by the same Catch.
            Salva(False)
            Me.Cursor = Cursors.WaitCursor
            Dim fromAddress As String = SupportUtility.Utility.TryParse(txtemailEva.Text, "")
            ' Sender and recipient come from the same field, so the account mails itself and the
            ' test needs only one address.
            Dim toAddress As String = SupportUtility.Utility.TryParse(txtemailEva.Text, "")
            Dim subject As String = "Email di test da " & SupportUtility.Utility.projectName
            Dim body As String = "Test avvenuto con successo"
            Dim userCheck As String = SupportUtility.Utility.TryParse(txtuserEva.Text, "")
            Dim pwdCheck As String = SupportUtility.Utility.TryParse(txtpwdEva.Text, "")
            Dim message As New System.Net.Mail.MailMessage()
            ' The raw field text is the sender and also its display name; text that MailAddress
            ' cannot parse throws a FormatException, which the Catch reports.
            message.From = New System.Net.Mail.MailAddress(fromAddress, fromAddress)
            message.[To].Add(toAddress.Replace(";", ","))
            message.Subject = subject
            message.Body = body
            message.IsBodyHtml = False
            ' Only the host is passed, so SmtpClient uses its default port 25.
            Dim smtp As New SmtpClient(SupportUtility.Utility.TryParse(txtSmtpEva.Text, ""))
            smtp.DeliveryMethod = SmtpDeliveryMethod.Network
            smtp.UseDefaultCredentials = False
            ' Turning off default credentials first makes the client send this user name and
            ' password rather than the Windows logon.
            smtp.Credentials = New NetworkCredential(userCheck, pwdCheck)
            ' SmtpClient's EnableSsl switches to TLS with STARTTLS after connecting; it does not
            ' connect with implicit SSL.
            smtp.EnableSsl = ckbSSLEva.Checked
            ' Blocks the UI thread until the server accepts or rejects the message; any
            ' SmtpException goes to the Catch.
            smtp.Send(message)
            MessageBox.Show("Email inviata con successo!", SupportUtility.Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            mostraErrore(ex)
        Finally
            ' Runs on success and on failure, so the wait cursor never stays after a failed send.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Same test sequence as the handler above, reading the EvaCli server, user, password, address
    ''' and SSL controls.
    ''' </summary>
    Private Sub btnTestaMailEvaCli_Click(sender As Object, e As EventArgs) Handles btnTestaMailEvaCli.Click
        Try
            Salva(False)
            Me.Cursor = Cursors.WaitCursor
            Dim fromAddress As String = SupportUtility.Utility.TryParse(txtSMTPMailEvaCli.Text, "")
            Dim toAddress As String = SupportUtility.Utility.TryParse(txtSMTPMailEvaCli.Text, "")
            Dim subject As String = "Email di test da " & SupportUtility.Utility.projectName
            Dim body As String = "Test avvenuto con successo"
            Dim userCheck As String = SupportUtility.Utility.TryParse(txtSMTPUserEvaCli.Text, "")
            Dim pwdCheck As String = SupportUtility.Utility.TryParse(txtSMTPPwdEvaCli.Text, "")
            Dim message As New System.Net.Mail.MailMessage()
            message.From = New System.Net.Mail.MailAddress(fromAddress, fromAddress)
            message.[To].Add(toAddress.Replace(";", ","))
            message.Subject = subject
            message.Body = body
            message.IsBodyHtml = False
            Dim smtp As New SmtpClient(SupportUtility.Utility.TryParse(txtSMTPServerEvaCli.Text, ""))
            smtp.DeliveryMethod = SmtpDeliveryMethod.Network
            smtp.UseDefaultCredentials = False
            smtp.Credentials = New NetworkCredential(userCheck, pwdCheck)
            smtp.EnableSsl = ckbSMTPSSLEvaCli.Checked
            smtp.Send(message)
            MessageBox.Show("Email inviata con successo!", SupportUtility.Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            mostraErrore(ex)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Same test sequence, reading the EvaDisp server, user, password, address and SSL controls.
    ''' </summary>
    Private Sub btnTestaMailDisp_Click(sender As Object, e As EventArgs) Handles btnTestaMailDisp.Click
        Try
            Salva(False)
            Me.Cursor = Cursors.WaitCursor
            Dim fromAddress As String = SupportUtility.Utility.TryParse(txtSMTPMailEvaDisp.Text, "")
            Dim toAddress As String = SupportUtility.Utility.TryParse(txtSMTPMailEvaDisp.Text, "")
            Dim subject As String = "Email di test da " & SupportUtility.Utility.projectName
            Dim body As String = "Test avvenuto con successo"
            Dim userCheck As String = SupportUtility.Utility.TryParse(txtSMTPUserEvaDisp.Text, "")
            Dim pwdCheck As String = SupportUtility.Utility.TryParse(txtSMTPPwdEvaDisp.Text, "")
            Dim message As New System.Net.Mail.MailMessage()
            message.From = New System.Net.Mail.MailAddress(fromAddress, fromAddress)
            message.[To].Add(toAddress.Replace(";", ","))
            message.Subject = subject
            message.Body = body
            message.IsBodyHtml = False
            Dim smtp As New SmtpClient(SupportUtility.Utility.TryParse(txtSMTPServerEvaDisp.Text, ""))
            smtp.DeliveryMethod = SmtpDeliveryMethod.Network
            smtp.UseDefaultCredentials = False
            smtp.Credentials = New NetworkCredential(userCheck, pwdCheck)
            smtp.EnableSsl = ckbSMTPSSLEvaDisp.Checked
            smtp.Send(message)
            MessageBox.Show("Email inviata con successo!", SupportUtility.Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            mostraErrore(ex)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Same test sequence for the Recesso tab, except that it saves by calling the save button's
    ''' handler.
    ''' </summary>
    Private Sub btnTestaMailRecesso_Click(sender As Object, e As EventArgs) Handles btnTestaMailRecesso.Click
        Try
            ' The save button's Click handler is called directly with Nothing for sender and event
            ' arguments.
            cmdSalva_Click(Nothing, Nothing)
            Me.Cursor = Cursors.WaitCursor
            Dim fromAddress As String = SupportUtility.Utility.TryParse(txtemailRecesso.Text, "")
            Dim toAddress As String = SupportUtility.Utility.TryParse(txtemailRecesso.Text, "")
            Dim subject As String = "Email di test da " & SupportUtility.Utility.projectName
            Dim body As String = "Test avvenuto con successo"
            Dim userCheck As String = SupportUtility.Utility.TryParse(txtuserRecesso.Text, "")
            Dim pwdCheck As String = SupportUtility.Utility.TryParse(txtpwdRecesso.Text, "")
            Dim message As New System.Net.Mail.MailMessage()
            message.From = New System.Net.Mail.MailAddress(fromAddress, fromAddress)
            message.[To].Add(toAddress.Replace(";", ","))
            message.Subject = subject
            message.Body = body
            message.IsBodyHtml = False
            Dim smtp As New SmtpClient(SupportUtility.Utility.TryParse(txtSmtpRecesso.Text, ""))
            smtp.DeliveryMethod = SmtpDeliveryMethod.Network
            smtp.UseDefaultCredentials = False
            smtp.Credentials = New NetworkCredential(userCheck, pwdCheck)
            smtp.EnableSsl = ckbSSLRecesso.Checked
            smtp.Send(message)
            MessageBox.Show("Email inviata con successo!", SupportUtility.Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            mostraErrore(ex)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Test of the "Email da Azioni" account (2), as the other tabs' tests.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            Salva(False)
            Me.Cursor = Cursors.WaitCursor
            Dim fromAddress As String = SupportUtility.Utility.TryParse(txtemailAZ.Text, "")
            Dim message As New System.Net.Mail.MailMessage()
            message.From = New System.Net.Mail.MailAddress(fromAddress, fromAddress)
            ' The address is used as recipient without a separate variable, giving the same
            ' self-addressed send as the other tests.
            message.[To].Add(fromAddress.Replace(";", ","))
            message.Subject = "Email di test da " & SupportUtility.Utility.projectName
            message.Body = "Test avvenuto con successo"
            message.IsBodyHtml = False
            Dim smtp As New SmtpClient(SupportUtility.Utility.TryParse(txtSmtpAZ.Text, ""))
            smtp.DeliveryMethod = SmtpDeliveryMethod.Network
            smtp.UseDefaultCredentials = False
            ' User name and password are read inline with TryParse, with the same empty fallback
            ' the other handlers use.
            smtp.Credentials = New NetworkCredential(SupportUtility.Utility.TryParse(txtuserAZ.Text, ""), SupportUtility.Utility.TryParse(txtpwdAZ.Text, ""))
            smtp.EnableSsl = ckbSSLAZ.Checked
            smtp.Send(message)
            MessageBox.Show("Email inviata con successo!", SupportUtility.Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            mostraErrore(ex)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Checked shows every control in tabMail; unchecked hides them all, including this checkbox.
    ''' </summary>
    Private Sub ckbAbilitaMail_CheckedChanged(sender As Object, e As EventArgs) Handles ckbAbilitaMail.CheckedChanged
        If ckbAbilitaMail.Checked Then
            For Each itm As Control In tabMail.Controls
                itm.Visible = True
            Next
        Else
            For Each itm As Control In tabMail.Controls
                itm.Visible = False
            Next
            ' The loop above also hid this checkbox, so it is shown again here; without this step
            ' the user could not check it to bring the fields back.
            ckbAbilitaMail.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Same show/hide pattern as ckbAbilitaMail, applied to tabEmailAzioni.
    ''' </summary>
    Private Sub ckbAbilitaMailAZ_CheckedChanged(sender As Object, e As EventArgs) Handles ckbAbilitaMailAZ.CheckedChanged
        If ckbAbilitaMailAZ.Checked Then
            For Each itm As Control In tabEmailAzioni.Controls
                itm.Visible = True
            Next
        Else
            For Each itm As Control In tabEmailAzioni.Controls
                itm.Visible = False
            Next
            ckbAbilitaMailAZ.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Same show/hide pattern, applied to tabMailEva.
    ''' </summary>
    Private Sub ckbAbilitaMailEva_CheckedChanged(sender As Object, e As EventArgs) Handles ckbAbilitaMailEva.CheckedChanged
        If ckbAbilitaMailEva.Checked Then
            For Each itm As Control In tabMailEva.Controls
                itm.Visible = True
            Next
        Else
            For Each itm As Control In tabMailEva.Controls
                itm.Visible = False
            Next
            ckbAbilitaMailEva.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Same show/hide pattern, applied to tabMailEvaClienti.
    ''' </summary>
    Private Sub ckbAbilitaMailEvaCli_CheckedChanged(sender As Object, e As EventArgs) Handles ckbAbilitaMailEvaCli.CheckedChanged
        If ckbAbilitaMailEvaCli.Checked Then
            For Each itm As Control In tabMailEvaClienti.Controls
                itm.Visible = True
            Next
        Else
            For Each itm As Control In tabMailEvaClienti.Controls
                itm.Visible = False
            Next
            ckbAbilitaMailEvaCli.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Same show/hide pattern, applied to tabMailEvaMagaClienti.
    ''' </summary>
    Private Sub ckbSMTPAbilitaEvaDisp_CheckedChanged(sender As Object, e As EventArgs) Handles ckbSMTPAbilitaEvaDisp.CheckedChanged
        If ckbSMTPAbilitaEvaDisp.Checked Then
            For Each itm As Control In tabMailEvaMagaClienti.Controls
                itm.Visible = True
            Next
        Else
            For Each itm As Control In tabMailEvaMagaClienti.Controls
                itm.Visible = False
            Next
            ckbSMTPAbilitaEvaDisp.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Same show/hide pattern, applied to tabRecesso.
    ''' </summary>
    Private Sub ckbAbilitaMailRecesso_CheckedChanged(sender As Object, e As EventArgs) Handles ckbAbilitaMailRecesso.CheckedChanged
        If ckbAbilitaMailRecesso.Checked Then
            For Each itm As Control In tabRecesso.Controls
                itm.Visible = True
            Next
        Else
            For Each itm As Control In tabRecesso.Controls
                itm.Visible = False
            Next
            ckbAbilitaMailRecesso.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Same show/hide pattern, applied to TabPecFe.
    ''' </summary>
    Private Sub ckbAbilitaMailPecFE_CheckedChanged(sender As Object, e As EventArgs) Handles ckbAbilitaMailPecFE.CheckedChanged
        If ckbAbilitaMailPecFE.Checked Then
            For Each itm As Control In TabPecFe.Controls
                itm.Visible = True
            Next
        Else
            For Each itm As Control In TabPecFe.Controls
                itm.Visible = False
            Next
            ckbAbilitaMailPecFE.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Unlike the other tests, takes server, user, password and address from the stored account row
    ''' rather than the form's text boxes.
    ''' </summary>
    Private Sub btnTestaMailPecFE_Click(sender As Object, e As EventArgs) Handles btnTestaMailPecFE.Click
        Try
            ' Runs before the query, so values saved by Salva(False) can be the ones this query
            ' reads.
            Salva(False)
            Me.Cursor = Cursors.WaitCursor
            ' The Using block disposes the context after the send, including when Send throws.
            Using Db As New GSDataModel
                ' Looks up the row whose IdAccount equals the Short literal 8S; when no row
                ' matches, the block below is skipped and no message is sent.
                Dim conn = Db.Bas_AccountEmail.FirstOrDefault(Function(c) c.IdAccount = 8S)
                If conn IsNot Nothing Then
                    ' System.Web.Mail works through CDO, whose settings are passed as named
                    ' entries in the Fields collection.
                    Dim mail As New System.Web.Mail.MailMessage
                    mail.Fields.Add("http://schemas.microsoft.com/cdo/configuration/smtpserver", conn.Server)
                    ' Sets the port to 465 and turns SSL on in the fields below; System.Net.Mail's
                    ' SmtpClient cannot use implicit SSL on this port.
                    mail.Fields.Add("http://schemas.microsoft.com/cdo/configuration/smtpserverport", "465")
                    mail.Fields.Add("http://schemas.microsoft.com/cdo/configuration/sendusing", "2")
                    mail.Fields.Add("http://schemas.microsoft.com/cdo/configuration/smtpauthenticate", "1")
                    mail.Fields.Add("http://schemas.microsoft.com/cdo/configuration/sendusername", conn.Utente)
                    mail.Fields.Add("http://schemas.microsoft.com/cdo/configuration/sendpassword", conn.Pwd)
                    mail.Fields.Add("http://schemas.microsoft.com/cdo/configuration/smtpusessl", "true")
                    ' The account's stored address is sender and recipient, so the account sends
                    ' the test to itself.
                    mail.From = conn.Email
                    mail.To = conn.Email
                    mail.Subject = "[FE]"
                    mail.BodyFormat = MailFormat.Text
                    mail.Body = "[body]"
                    mail.Priority = System.Web.Mail.MailPriority.High
                    ' SmtpMail.SmtpServer is a shared setting, so the server and port set here
                    ' stay in place for later SmtpMail sends in the process.
                    SmtpMail.SmtpServer = conn.Server & ":465"
                    SmtpMail.Send(mail)
                End If
            End Using
            MessageBox.Show("Email inviata con successo!", SupportUtility.Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            mostraErrore(ex)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

End Class
