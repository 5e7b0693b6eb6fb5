Imports System.IO
Imports GestionaleSempliceDataModels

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
                Application.Run(New FrmTestConnessioneDB)
                If Not ServerRaggiungibile() Then Return
            End If
            License.Script.ValidaDatabase(Application.StartupPath, DbCoreUtenti, VersioneDatabase, "Aggiornamento", CurrentSession.DbCoreConnection, CurrentSession.DbMasterConnection)
            Application.Run(New FrmSelNegozio)
            If String.IsNullOrEmpty(CurrentSession.CurrentDBName) Then Return
            License.Script.ValidaDatabase(Application.StartupPath, CurrentSession.CurrentDBName, VersioneDatabase, "Aggiornamento", CurrentSession.DbConnection, CurrentSession.DbMasterConnection)
            Application.Run(My.Forms.Main)
        Catch ex As Exception
            mostraErrore(ex)
        End Try
    End Sub

    Public Function ServerRaggiungibile() As Boolean
        Return File.Exists(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Settings", "db.set")) AndAlso License.Script.TestConnection(CurrentSession.DbMasterConnection)
    End Function

End Module
