Imports System.IO

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The start: FrmTestConnessioneDB opens when Settings\db.set is missing or names a server that
''' does not answer; the shipped db.set points at this machine's server.
''' </summary>
Public Class AvvioTests

    Private ReadOnly dbSet As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Settings", "db.set")

    <Fact>
    Public Sub ServerRaggiungibile_SoloConDbSet()
        Dim originale As String = File.ReadAllText(dbSet)
        Try
            Assert.True(GSPrestaShop.Program.ServerRaggiungibile())
            File.Delete(dbSet)
            Assert.False(GSPrestaShop.Program.ServerRaggiungibile())
        Finally
            File.WriteAllText(dbSet, originale)
        End Try
    End Sub

End Class
