Imports System.Net
Imports System.Net.Mail
Imports GSBLL.Azioni
Imports GestionaleSempliceDataModels
Imports Quartz

Namespace Scheduler
    ''' <summary>
    ''' Sends the e-mail action that ScheduleEmail queued (JobData "idazione") through the action's
    ''' account, with its attachments, then marks it done (ValidaAzioni); on an error the action is
    ''' released (RegistraErroreAzioni), so a later run tries it again.
    ''' </summary>
    Public Class Email
        Implements IJob

        Public Function Execute(context As IJobExecutionContext) As Task Implements IJob.Execute
            Dim idazione As Integer = context.MergedJobDataMap.GetInt("idazione")
            Dim azbl As New BLLAzioni
            Try
                Using db As New GSDataModel
                    ' The Include calls load the account and the attachments together with the
                    ' action. If no row has this id, First throws, and the catch releases the
                    ' action.
                    Dim azione As Dat_Azioni = db.Dat_Azioni.Include("Bas_AccountEmail").Include("Dat_AllegatiAzione").First(Function(a) a.IdAzione = idazione)
                    Dim account As Bas_AccountEmail = azione.Bas_AccountEmail
                    ' A disabled account is turned into an error, so its message is recorded by
                    ' RegistraErroreAzioni.
                    If Not account.FlgAbilitaInvio Then Throw New Exception("Invio email non abilitato per l'account " & account.DesAccount)
                    Using mail As New MailMessage()
                        mail.From = New MailAddress(account.Email, account.Email)
                        mail.To.Add(azione.Email.Replace(";", ","))
                        If account.FlgRiceviCopia = 1 Then mail.Bcc.Add(account.Email)
                        mail.Subject = azione.OggettoAzione
                        mail.Body = azione.TestoAzione
                        mail.IsBodyHtml = True
                        For Each allegato In azione.Dat_AllegatiAzione
                            ' The base path and Percorso are joined directly, so one of them must
                            ' supply the separator.
                            mail.Attachments.Add(New Attachment(ClsCurrent.CurrentAllegatiFilePath & allegato.Percorso))
                        Next
                        Dim smtp As New SmtpClient(account.Server)
                        smtp.UseDefaultCredentials = False
                        smtp.Credentials = New NetworkCredential(account.Utente, account.Pwd)
                        ' Only a value of exactly 1 turns SSL on.
                        smtp.EnableSsl = account.FlgAbilitaSSL = 1
                        smtp.Send(mail)
                    End Using
                End Using
                ' This runs only after Send returns and the message, with its attachment files, is
                ' disposed.
                azbl.ValidaAzioni(idazione, "Email inviata")
            Catch ex As Exception
                azbl.RegistraErroreAzioni(idazione, ex.Message)
            End Try
            Return Task.CompletedTask
        End Function

    End Class
End Namespace
