Imports System.IO
Imports GestionaleSempliceDataModels
Imports Quartz
Imports Quartz.Impl

''' <summary>
''' The start: the server address (FrmTestConnessioneDB) when Settings\db.set is missing or the
''' server does not answer, then the databases (License.Script.ValidaDatabase creates them from
''' Script\*.sql when missing), then the company (FrmSelNegozio), then Main.
''' </summary>
Public Module Program

    ''' <summary>The version of the database scripts, compared with the project table.</summary>
    Public Const VersioneDatabase As Integer = 1
    Public Const DbCoreUtenti As String = "GSPCoreUtenti"

    <STAThread>
    Sub Main()
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        Try
            GSBLL.AutoMapperInitialize.Initialize()
            If Not ServerRaggiungibile() Then
                Using frm As New FrmTestConnessioneDB
                    frm.ShowDialog()
                End Using
                If Not ServerRaggiungibile() Then Return
            End If
            PreparaDatabase(DbCoreUtenti, CurrentSession.DbCoreConnection)
            Using frm As New FrmSelNegozio
                frm.ShowDialog()
            End Using
            If String.IsNullOrEmpty(CurrentSession.CurrentDBName) Then Return
            PreparaDatabase(CurrentSession.CurrentDBName, CurrentSession.DbConnection)
            AvviaScheduler()
            Application.Run(My.Forms.Main)
        Catch ex As Exception
            mostraErrore(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Creates the database from Script\*.sql beside the program when it is missing, then checks
    ''' its version.
    ''' </summary>
    Public Sub PreparaDatabase(nome As String, connessione As String)
        License.Script.ValidaDatabase(AppDomain.CurrentDomain.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar), nome, VersioneDatabase, "Aggiornamento", connessione, CurrentSession.DbMasterConnection)
    End Sub

    ''' <summary>
    ''' Starts the scheduler: every minute ScheduleEmail and ScheduleSms queue the company's e-mail
    ''' and SMS actions due today for the jobs Email and Sms.
    ''' </summary>
    Public Sub AvviaScheduler()
        Dim sched As IScheduler = New StdSchedulerFactory().GetScheduler().Result
        For Each job In {JobBuilder.Create(Of Scheduler.ScheduleEmail).Build(), JobBuilder.Create(Of Scheduler.ScheduleSms).Build()}
            sched.ScheduleJob(job, TriggerBuilder.Create().StartNow().WithSimpleSchedule(Function(s) s.WithIntervalInMinutes(1).RepeatForever()).Build()).Wait()
        Next
        sched.Start().Wait()
    End Sub

    Public Function ServerRaggiungibile() As Boolean
        Return File.Exists(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Settings", "db.set")) AndAlso License.Script.TestConnection(CurrentSession.DbMasterConnection)
    End Function

End Module
