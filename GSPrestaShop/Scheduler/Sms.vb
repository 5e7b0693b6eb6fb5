Imports System.Collections.Specialized
Imports System.Net
Imports GSBLL.Azioni
Imports GSModel.Azioni
Imports Quartz

Namespace Scheduler
    ''' <summary>
    ''' Sends the SMS action that ScheduleSms queued (JobData "idazione", "smsOAuth"): the mobile
    ''' number and the text go by HTTP POST to the gateway at the setting SMSGATEWAY, with the
    ''' SMSOAUTH code as bearer token; then the action is marked done (ValidaAzioni), or released on
    ''' an error (RegistraErroreAzioni), so a later run tries it again.
    ''' </summary>
    Public Class Sms
        Implements IJob

        Public Function Execute(context As IJobExecutionContext) As Task Implements IJob.Execute
            Dim idazione As Integer = context.MergedJobDataMap.GetInt("idazione")
            Dim azbl As New BLLAzioni
            Try
                Dim azione As DTOAzioneSend = azbl.Get(idazione)
                Using client As New WebClient
                    client.Headers(HttpRequestHeader.Authorization) = "Bearer " & context.MergedJobDataMap.GetString("smsOAuth")
                    client.UploadValues(New Setting("SMSGATEWAY").getValore(), New NameValueCollection From {{"destinatario", azione.Cellulare}, {"testo", azione.TestoAzione}})
                End Using
                azbl.ValidaAzioni(idazione, "SMS inviato")
            Catch ex As Exception
                azbl.RegistraErroreAzioni(idazione, ex.Message)
            End Try
            Return Task.CompletedTask
        End Function

    End Class
End Namespace
