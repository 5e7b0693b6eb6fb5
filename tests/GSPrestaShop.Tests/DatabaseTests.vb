Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading.Tasks
Imports GestionaleSempliceDataModels
Imports GestionaleSempliceDataModels.Service.DBCoreUtenti

''' <summary>
''' The jobs of the start that reach the database, through the SQL Server stand-in: the server
''' address, the databases made from the scripts, the company, a setting written and read back.
''' </summary>
Public Class DatabaseTests

    Private ReadOnly dbSet As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Settings", "db.set")

    ''' <summary>Closes each message box the screen opens, as a user pressing OK.</summary>
    Private Shared Function ChiudiMessaggi() As Timer
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.GetType().Name = "MessageBoxForm").ToList()
                                   f.Close()
                               Next
                           End Sub
        t.Start()
        Return t
    End Function

    Private Shared Function Controllo(Of T As Control)(frm As Form, nome As String) As T
        Return CType(frm.Controls.Find(nome, True).Single(), T)
    End Function

    <Fact>
    Public Sub FrmTestConnessioneDB_SalvaSoloUnServerCheRisponde()
        Dim originale As String = File.ReadAllText(dbSet)
        ' A wrong server: something listening that is not SQL Server.
        Dim finto As New TcpListener(IPAddress.Loopback, 0)
        finto.Start()
        Task.Run(Sub()
                     Try
                         Do
                             finto.AcceptTcpClient().Close()
                         Loop
                     Catch
                     End Try
                 End Sub)
        Try
            Using timer = ChiudiMessaggi(), frm As New FrmTestConnessioneDB
                frm.Show()
                Dim testo = Controllo(Of TextBox)(frm, "txt_StringaConnessione")
                Dim accedi = Controllo(Of Button)(frm, "btnAccendi")
                Assert.Equal("127.0.0.1", testo.Text)

                testo.Text = "127.0.0.1," & CType(finto.LocalEndpoint, IPEndPoint).Port
                accedi.PerformClick()
                Assert.False(frm.IsDisposed)
                Assert.Equal(0S, New SrvDataBaseMaster().LeggiDatiConnessioneMaster().IdDataBase)

                testo.Text = "127.0.0.1"
                accedi.PerformClick()
                Assert.True(frm.IsDisposed)
                Dim salvato = New SrvDataBaseMaster().LeggiDatiConnessioneMaster()
                Assert.Equal(1S, salvato.IdDataBase)
                Assert.Equal("127.0.0.1", salvato.DbConnection)
            End Using
        Finally
            finto.Stop()
            File.WriteAllText(dbSet, originale)
        End Try
    End Sub

    <Fact>
    Public Sub PreparaDatabase_CreaDalloScriptEPoiConservaIDati()
        Const nome As String = "GSPTestAvvio"
        ' Without its .mdf the database counts as missing and is made anew from the scripts.
        File.Delete(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Database", nome & ".mdf"))
        CurrentSession.CurrentDBName = nome
        GSPrestaShop.Program.PreparaDatabase(nome, CurrentSession.DbConnection)
        Using db As New GSDataModel
            Assert.Contains(db.Iva.ToList(), Function(i) i.predefinito)
            Assert.DoesNotContain(db.Impostazioni.ToList(), Function(i) i.chiave = "TestAvvio")
        End Using
        ' Making the databases adds no login to the server (the stand-in lists only those made through it).
        Assert.Equal(0, CInt(MagazzinoTests.Sql("SELECT COUNT(*) FROM sys.server_principals")))
        Call New Setting("TestAvvio", "primo").save()
        Call New Setting("TestAvvio", "secondo").save()

        GSPrestaShop.Program.PreparaDatabase(nome, CurrentSession.DbConnection)
        Assert.Equal("secondo", New Setting("TestAvvio").getValore())
        Assert.Equal("", New Setting("MaiSalvata").getValore())
    End Sub

    <Fact>
    Public Sub FrmSelNegozio_ApreLUnicoNegozio()
        ' The users' database is made only when missing, so the program's own one is kept; the
        ' failed login is not to be answered again from the connection pool.
        If Not License.Script.TestConnection(CurrentSession.DbCoreConnection) Then
            System.Data.SqlClient.SqlConnection.ClearAllPools()
            GSPrestaShop.Program.PreparaDatabase(GSPrestaShop.Program.DbCoreUtenti, CurrentSession.DbCoreConnection)
        End If
        CurrentSession.CurrentDBName = Nothing
        Using frm As New FrmSelNegozio
            frm.Show()
        End Using
        Assert.Equal("GSPNegozio", CurrentSession.CurrentDBName)
        Assert.True(Directory.Exists(ClsCurrent.CurrentPathFilePdf))
    End Sub

End Class
