Imports GestionaleSempliceDataModels
Imports GSPInterface.ImportPrestaShop

''' <summary>
''' The customer orders (the shop's orders among them), listed and opened as FrmEleDocAttivi
''' does; Nuovo starts a customer order. The shop's plug-in, loaded as FrmSincroMaga loads it,
''' imports the shop's orders from a date and syncs its catalogue (all, or only the records new
''' since the last such run); Stop ends either at its next check. Its status texts and the orders
''' it reports show under the list, and each reported order is kept in the import history.
''' </summary>
Public Class FrmEleOrdini
    Inherits FrmEleDocAttivi

    Private ptrPlugin As IImportPrestaShop

    Public Sub New()
        InitializeComponent()
        Text = "Ordini clienti"
    End Sub

    Protected Overrides Function Tipologie() As Byte()
        Return {7}
    End Function

    Protected Overrides Function DocumentiNuovi() As List(Of Tuple(Of String, Integer, Byte))
        Return New List(Of Tuple(Of String, Integer, Byte)) From {Tuple.Create("Ordine cliente", 7, CByte(0))}
    End Function

    Private Sub FrmEleOrdini_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            For Each titolo In {"Data import", "Ordine", "Data ordine", "Esito"}
                dgStorico.Columns.Add(titolo, titolo)
            Next
            dgStorico.Columns(0).Width = 130
            dgStorico.Columns(1).Width = 80
            dgStorico.Columns(2).Width = 130
            dgStorico.Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            ptrPlugin = LoadAssembly.LoadAssemblyImportPrestaShop
            If ptrPlugin IsNot Nothing Then
                AddHandler ptrPlugin.UpdateStatusText, AddressOf UpdateStatoImport
                AddHandler ptrPlugin.UpdateImportObject, AddressOf UpdateImportObject
            Else
                ' Without the plug-in the list still works, but nothing comes from the shop.
                cmdImporta.Enabled = False
                cmdSincronizza.Enabled = False
            End If
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    Private Sub cmdImporta_Click(sender As Object, e As EventArgs) Handles cmdImporta.Click
        Elabora(Sub() ptrPlugin.Import("", dtpDal.Value.Date))
    End Sub

    Private Sub cmdSincronizza_Click(sender As Object, e As EventArgs) Handles cmdSincronizza.Click
        Elabora(Sub() ptrPlugin.Sincronizza(chkSoloNuovi.Checked))
    End Sub

    Private Sub cmdStop_Click(sender As Object, e As EventArgs) Handles cmdStop.Click
        ptrPlugin.StopElaborazione()
    End Sub

    ''' <summary>
    ''' Runs an import or a sync with only Stop on; the status texts let a click on Stop through.
    ''' The list is reloaded after it.
    ''' </summary>
    Private Sub Elabora(lavoro As Action)
        Try
            cmdImporta.Enabled = False
            cmdSincronizza.Enabled = False
            cmdStop.Enabled = True
            Cursor = Cursors.WaitCursor
            lavoro()
        Catch ex As Exception
            Utility.mostraErrore(ex)
        Finally
            cmdImporta.Enabled = True
            cmdSincronizza.Enabled = True
            cmdStop.Enabled = False
            Cursor = Cursors.Default
            LoadGriglia()
        End Try
    End Sub

    Private Sub UpdateStatoImport(ByVal s As String)
        Try
            lbl_import.Text = s
            Application.DoEvents()
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    ''' <summary>
    ''' NewOrder is a Dat_StoricoImport: shown at the top of the history with the time of import,
    ''' then saved.
    ''' </summary>
    Private Sub UpdateImportObject(NewOrder As Object)
        Try
            Dim Import As Dat_StoricoImport = DirectCast(NewOrder, Dat_StoricoImport)
            Import.DataImport = Date.Now
            dgStorico.Rows.Insert(0, Utility.DateLongOutput(Import.DataImport), Import.NumeroOrdine, Utility.DateLongOutput(Import.DataOrdine), Import.StatoOrdine)
            dgStorico.ClearSelection()
            Using db As New GSDataModel
                db.Dat_StoricoImport.Add(Import)
                db.SaveChanges()
            End Using
            Application.DoEvents()
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

End Class
