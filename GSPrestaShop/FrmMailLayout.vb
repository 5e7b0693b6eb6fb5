Imports System.Net
Imports System.Net.Mail
Imports GestionaleSempliceDataModels

''' <summary>
''' Offered after a sales document is saved (Fattura): an e-mail to the customer about the
''' document, sent through the e-mail account 1 (Bas_AccountEmail), whose subject and text are
''' the defaults, with the document attached as printed from its default layout. The document
''' records when and to whom it was sent.
''' </summary>
Public Class FrmMailLayout

    Public idCliente As Integer
    Public idOrdine As Integer
    Public tipologia As Byte
    Public IdSottoTipoFattura As Byte
    Public dataOrdine As Date
    Public propNumero As Integer
    Public propProtocollo As String
    ''' <summary>The document printed with its default layout, attached to the e-mail.</summary>
    Private allegato As String

    Private Sub FrmMailLayout_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            BackColor = Utility.FormBackColor
            Using db As New GSDataModel
                Dim account = db.Bas_AccountEmail.Where(Function(c) c.IdAccount = 1).First
                Dim tipo As Short = tipologia
                Dim documento As String = db.Bas_TipologiaDocumento.Where(Function(c) c.IdTipoDoc = tipo).Select(Function(c) c.DesTipoDoc).FirstOrDefault
                txtA.Text = Utility.TryParse(db.Cliente.Where(Function(c) c.idCliente = idCliente).Select(Function(c) c.email).FirstOrDefault, "")
                txtOggetto.Text = Utility.TryParse(account.Oggetto, "") & " " & documento & " n. " & propProtocollo & " del " & Utility.DateOutput(dataOrdine)
                txtTesto.Text = Utility.TryParse(account.Testo, "")
                allegato = ClsCurrent.CurrentPathFilePdf & documento & " " & Utility.SostituisciCarattereSpeciale(propProtocollo) & " del " & Utility.DateOutput(dataOrdine) & ".pdf"
            End Using
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    Private Sub btnInvia_Click(sender As Object, e As EventArgs) Handles btnInvia.Click
        Try
            If Not Utility.EmailAddressChecker(txtA.Text) Then
                MessageBox.Show("Inserire i seguenti dati:" & vbCrLf & " - Indirizzo e-mail", Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            Me.Cursor = Cursors.WaitCursor
            Using db As New GSDataModel
                Dim account = db.Bas_AccountEmail.Where(Function(c) c.IdAccount = 1).First
                Dim mail As New MailMessage(account.Email, txtA.Text, txtOggetto.Text, txtTesto.Text)
                ' The account's text is HTML ("Testo e-mail ( html )" in FrmAccount).
                mail.IsBodyHtml = True
                Dim stampa As New StampaDocumentiDaLayout
                stampa.StampaDocumento(idOrdine, tipologia, allegato, Nothing, Nothing, Nothing, 0, False)
                mail.Attachments.Add(New Attachment(allegato))
                Dim smtp As New SmtpClient(account.Server)
                smtp.Credentials = New NetworkCredential(Utility.TryParse(account.Utente, ""), Utility.TryParse(account.Pwd, ""))
                smtp.EnableSsl = Utility.TryParse(account.FlgAbilitaSSL, 0) = 1
                smtp.Send(mail)
                mail.Dispose()

                Dim ordine = db.Ordine.Where(Function(c) c.idOrdine = idOrdine).First
                ordine.DatSendMail = Date.Now
                ordine.EmailCliente = txtA.Text
                db.SaveChanges()
            End Using
            MessageBox.Show("Email inviata con successo!", Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Close()
        Catch ex As Exception
            Utility.mostraErrore(ex)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

End Class
