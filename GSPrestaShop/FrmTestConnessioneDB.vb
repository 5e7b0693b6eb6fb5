' Lets the user view and test the master database connection string. On load, the stored master
' connection is read through SrvDataBaseMaster and shown in the text box. When the button is
' clicked, the text is saved with IdDataBase 0, and then the session's master connection is
' tested. On success, the text is saved again with 1 and the form closes.
Imports DataService
Imports License
Imports DtoCore = GSModel.DBCoreUtenti
Public Class FrmTestConnessioneDB

    Sub New()
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

    End Sub


    Private Sub FrmStampa_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            CaricaDatiConnessione()

        Catch ex As Exception
            mostraErrore(ex)
        End Try
    End Sub

    Private Sub CaricaDatiConnessione()
        Try
            Dim srvObj As New GestionaleSempliceDataModels.Service.DBCoreUtenti.SrvDataBaseMaster
            ' Only the DbConnection field of the returned record is shown; any exception
            ' propagates to the Load handler, which reports it.
            Dim DatiConnessione As DtoCore.Database.DTOBas_DataBase = srvObj.LeggiDatiConnessioneMaster()
            txt_StringaConnessione.Text = DatiConnessione.DbConnection


        Catch ex As Exception
            Throw
        End Try


    End Sub
    Private Sub SalvaDatiConnessione(flagsave As Short)
        Try

            Dim srvObj As New GestionaleSempliceDataModels.Service.DBCoreUtenti.SrvDataBaseMaster
            Dim DtoDataBaseMaster As New DtoCore.Database.DTOBas_DataBase
            With DtoDataBaseMaster
                .DbConnection = TryParse(txt_StringaConnessione.Text, "")
                ' The caller's flag is stored in IdDataBase: 0 before the test, 1 only after a
                ' successful test.
                .IdDataBase = flagsave
            End With
            srvObj.SalvaDatiConnessioneMaster(DtoDataBaseMaster)


        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub btnAccendi_Click(sender As Object, e As EventArgs) Handles btnAccendi.Click
        Try
            'Salvataggio one shoot, poi nel controllo sistema verrà resettata in base anche allo storico
            SalvaDatiConnessione(0)
            Me.Cursor = Cursors.WaitCursor
            btnAccendi.Text = "Connessione in corso..."
            ' Pumping messages here repaints the wait cursor and button text before the blocking
            ' connection test.
            System.Windows.Forms.Application.DoEvents()
            If Script.TestConnection(GestionaleSempliceDataModels.CurrentSession.DbMasterConnection) Then
                MessageBox.Show("Connessione Effettua!", projectName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                SalvaDatiConnessione(1)
                Me.Close()
            Else
                MessageBox.Show("Connessione Fallita! Impossibile procedere.", projectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Catch ex As Exception
            Throw ex

        Finally
            ' Restores the cursor and button label whether the test succeeds, fails or throws.
            Me.Cursor = Cursors.Default
            btnAccendi.Text = "Accedi"
            System.Windows.Forms.Application.DoEvents()
        End Try



    End Sub
End Class
