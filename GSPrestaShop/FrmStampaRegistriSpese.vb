' Lets the user pick a date range and whether to group by account, asks where to save a PDF, then
' passes the range, the grouping flag, a period caption and the chosen path to
' StampaRegistriSpese, which produces the expense register. The form opens with today as the start
' date and tomorrow as the end date.
Imports DevComponents.DotNetBar.Controls
Imports System.ComponentModel
Imports System.IO
Imports GSBLL
Imports GSModel
Imports GSModel.Constant
Imports GSPInterface.Common
Imports GSModel.ModelAziende
Imports GSModel.ModelArticoli
Imports FELIntegration.FEL_GestoreStatiAcquisti
Imports GSModel.Modelpulsanti
Imports GSModel.ModelAcquisti
Imports GSModel.ModelRigaAcquisto
Imports GSModel.ModelIvaRiepilogoAcquisto
Imports GestionePagamenti
Imports FELIntegration
Imports FELIntegration.GenericUtility

Public Class FrmStampaRegistriSpese
    Private btnEsci As Button
    Private RowEdit As Integer

    Public Sub New()

        ' This call is required by the designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        btnEsci = New Button()
        ' btnEsci is never added to the form's controls; it exists only as the CancelButton, so
        ' pressing Esc raises its Click and closes the form.
        AddHandler btnEsci.Click, AddressOf btnEsci_Click
        Me.CancelButton = btnEsci



    End Sub

    Private Sub FrmStampa_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim oggi As Date = Date.Now
        dtDal.Value = oggi
        dtAl.Value = oggi.AddDays(1)
    End Sub

    Private Sub btn_Stampa_Click(sender As Object, e As EventArgs) Handles btn_Stampa.Click
        Try

            Dim pathFile As String = ClsCurrent.CurrentPathFilePdf
            Dim dal As Date = Utility.TryParse(dtDal.Value, New Date(1900, 1, 1))
            Dim al As Date = Utility.TryParse(dtAl.Value, New Date(1900, 1, 1))

            Dim nome As String = ""
            If cbx_PerConto.Checked Then
                ' Dashes in the formatted dates become underscores only in the suggested file
                ' name; the caption passed to the printer keeps the original date format.
                nome = "Stampa Registro Spese (Ragg. per Conto) dal " & Utility.DateOutput(dal).Replace("-", "_") & " al " & Utility.DateOutput(al).Replace("-", "_")
            Else
                nome = "Stampa Registro Spese dal " & Utility.DateOutput(dal).Replace("-", "_") & " al " & Utility.DateOutput(al).Replace("-", "_")

            End If
            Dim savefile As New SaveFileDialog

            ' The folder is created before the dialog opens so that InitialDirectory points to a
            ' path that exists.
            If Not Directory.Exists(pathFile) Then
                Directory.CreateDirectory(pathFile)
            End If

            savefile.InitialDirectory = pathFile

            savefile.Filter = "pdf files (*.pdf)|*.pdf"
            ' With AddExtension and DefaultExt set, a name typed without an extension gets ".pdf"
            ' appended.
            savefile.AddExtension = True
            savefile.DefaultExt = "pdf"
            savefile.FileName = nome
            Dim res = savefile.ShowDialog

            If res = DialogResult.OK Then

                Cursor = Cursors.WaitCursor

                Dim stampa As New StampaRegistriSpese()
                stampa.StampaRegistroSpese(dal, al, cbx_PerConto.Checked, "dal " & Utility.DateOutput(dal) & " al " & Utility.DateOutput(al), savefile.FileName)

            End If
            Cursor = Cursors.Default

        Catch ex As Exception
            Utility.mostraErrore(ex)
        Finally
            ' Resetting the cursor in Finally restores it even when printing throws.
            Cursor = Cursors.Default

        End Try
    End Sub

    Private Sub btnEsci_Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

End Class
