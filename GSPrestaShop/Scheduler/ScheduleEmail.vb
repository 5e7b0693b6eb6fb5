' A Quartz job that hands pending email actions to the Email job, one trigger per action. Each run
' pauses the "qrzemailjob" key, loads the actions from BLLAzioni and builds a trigger for each
' that fires at its DataAzione and carries its id. It marks each action as taken, then schedules
' Email with every trigger. On an exception the message is recorded on each loaded action, and the
' job key is always resumed afterwards.
Imports GSBLL.Azioni
Imports GSModel.Azioni
Imports Quartz
Imports Quartz.Collection
Imports Quartz.Impl

Namespace Scheduler
    Public Class ScheduleEmail
        Implements IJob

        Private schedFact As ISchedulerFactory
        Private sched As IScheduler

        Public Sub New()
            schedFact = New StdSchedulerFactory()
            ' Blocks the constructor until the scheduler from StdSchedulerFactory is available.
            sched = schedFact.GetScheduler().Result
        End Sub

        Public Async Function Execute(context As IJobExecutionContext) As Task Implements IJob.Execute
            ' Starts empty so the Catch loop records nothing if the failure happens before the
            ' actions are loaded.
            Dim listaEsecuzioni As ICollection(Of DTOAzioneSend) = New List(Of DTOAzioneSend)
            Try

                'Evito che 2 job concorrenti  interferiscano fra loro
                Call sched.PauseJob(New JobKey("qrzemailjob", "emailgroup"))

                System.Threading.Thread.Sleep(5000)
                Dim azbl As New BLLAzioni

                listaEsecuzioni = azbl.getAzioniOrdiernedaEseguire(GSModel.Enum.TipoAzione.Email)
                Dim Job As IJobDetail = JobBuilder.Create(Of Email).WithIdentity("qrzemailjob", "emailgroup").Build()

                Dim setOfTriggers = New HashSet(Of ITrigger)

                For Each azSend As DTOAzioneSend In listaEsecuzioni
                    ' The trigger name includes the id, so action 42 gets "emailtrigger42"; each
                    ' action keeps its own trigger within "emailgroup".
                    Dim trigger As ITrigger = TriggerBuilder.Create() _
                                        .WithIdentity("emailtrigger" & azSend.IdAzione.ToString, "emailgroup") _
                                        .ForJob(Job) _
                                          .StartAt(azSend.DataAzione) _
                                        .UsingJobData("idazione", azSend.IdAzione) _
                                        .Build()
                    setOfTriggers.Add(trigger)
                    ' This runs before scheduling, so if ScheduleJob throws, the actions are
                    ' already marked as taken and then get the error.
                    azbl.PresaInCarico(azSend.IdAzione)

                Next

                ' With replace set to True, an existing job or trigger with the same key is
                ' overwritten instead of causing a failure.
                Await sched.ScheduleJob(Job, setOfTriggers, True)
                azbl = Nothing
            Catch ex As Exception
                ' As the Email job does on an error: the error is recorded on each action and its
                ' claim released, so a later run takes it again.
                Dim azblErrore As New BLLAzioni
                For Each azSend As DTOAzioneSend In listaEsecuzioni
                    azblErrore.RegistraErroreAzioni(azSend.IdAzione, ex.Message)
                Next
            Finally
                ' Runs on success and on failure alike, so the pause from the Try block is lifted.
                Call sched.ResumeJob(New JobKey("qrzemailjob", "emailgroup"))
            End Try

        End Function

    End Class
End Namespace
