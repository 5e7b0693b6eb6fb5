' Lets the user pick a print layout for a document and then either preview it as a PDF or save it
' to a PDF file of their choice. The caller sets idOrdine, tipologia, IdSottoTipoFattura and
' nomeFile before showing the form. Load fills the layout list using the tipologia and
' IdSottoTipoFattura filters. Both buttons pass idOrdine, tipologia and the chosen layout key to
' StampaDocumentiDaLayout.StampaDocumento. The preview path is kept in nomeFiledel so the form can
' delete that file when it closes, while a successful save closes the form at once.
Imports GestionaleSempliceDataModels
Imports Ionic.Zip
Imports System.IO
Imports System.Data.OleDb
Imports SupportUtility
Imports GestionaleSempliceDataModels.PrivateModels

Public Class FrmStampa
    Public Property idOrdine As Integer = 0
    Public Property tipologia As Byte = 0
    Public Property IdSottoTipoFattura As Byte = 0
    Public Property numero As Integer
    Public Property numerazione As String
    ''' <summary>
    ''' Forms both the preview file name (after the "Anteprima " prefix) and the name the save
    ''' dialog suggests.
    ''' </summary>
    Public Property nomeFile As String
    ''' <summary>
    ''' Holds the path of the last preview. It stays Nothing until a preview is made, and
    ''' File.Exists returns False for Nothing, so closing the form then deletes nothing.
    ''' </summary>
    Public Property nomeFiledel As String

    Private btnEsci As Button
    Private RowEdit As Integer

    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        btnEsci = New Button
        AddHandler btnEsci.Click, AddressOf btnEsci_Click
        ' btnEsci is never added to the form's controls. As CancelButton it makes Escape run
        ' btnEsci_Click and close the form, and btn_Stampa_Click calls the same handler directly.
        Me.CancelButton = btnEsci

    End Sub

    Private Sub FrmStampa_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadLayoutStampa()
    End Sub

    Sub LoadLayoutStampa()

        cbo_LayoutStampa.DisplayMember = "Value"
        cbo_LayoutStampa.ValueMember = "Key"

        Dim rep As New RepoLayoutStampa
        ' Both the list and the default layout are filtered by tipologia and IdSottoTipoFattura,
        ' so these must be set before the form loads.
        cbo_LayoutStampa.DataSource = rep.ListaRepoLayoutStampaFilter(tipologia, IdSottoTipoFattura)

        Dim predefinito As KeyValuePair = rep.PredefinitoFilter(tipologia, IdSottoTipoFattura)
        If predefinito IsNot Nothing Then
            Utility.SetDropDownValuePair(cbo_LayoutStampa, predefinito.Key)
        End If

        rep = Nothing

    End Sub

    Private Sub btn_Anteprima_Click(sender As Object, e As EventArgs) Handles btn_Anteprima.Click
        Try

            Dim PathPdf As String = ClsCurrent.CurrentPathFilePdf
            Me.Cursor = Cursors.WaitCursor
            Dim doc As New StampaDocumentiDaLayout
            ' Index 0 is treated as no layout chosen.
            If cbo_LayoutStampa.SelectedIndex > 0 Then
                ' The preview has a file of its own, so a later preview overwrites the previous
                ' one and the document saved by Stampa under nomeFile is never the one deleted.
                Dim anteprima As String = PathPdf + "Anteprima " + nomeFile
                ' The layout id is the Key of the selected KeyValuePair item. The last argument is
                ' False here for the preview and True when saving in btn_Stampa_Click.
                doc.StampaDocumento(idOrdine, tipologia, anteprima, Nothing, Nothing, Nothing, CInt(CType(Me.cbo_LayoutStampa.Items(Me.cbo_LayoutStampa.SelectedIndex), KeyValuePair).Key), False)

                Dim frm As New FrmAnteprimaStampa
                frm.nomeFile = anteprima
                frm.ShowDialog()
                frm.Dispose()
                nomeFiledel = anteprima
            Else
                MessageBox.Show("Selezionare un Layout di stampa!", Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            Utility.mostraErrore(ex)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub FrmStampa_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Dim n As Integer = 0
        ' Repeats while the file still exists. Each Delete attempt adds one to n, and once a
        ' failed attempt leaves n above 10 the handler gives up and leaves the file in place.
        While IO.File.Exists(nomeFiledel)
            Try
                n += 1
                IO.File.Delete(nomeFiledel)
            Catch ex As Exception
                If n <= 10 Then
                    Continue While
                Else
                    Exit Sub
                End If
            End Try
        End While
    End Sub

    Private Sub btn_Stampa_Click(sender As Object, e As EventArgs) Handles btn_Stampa.Click
        Try
            Dim PathPdf As String = ClsCurrent.CurrentPathFilePdf
            Dim saveFileDialog1 As New SaveFileDialog()

                ' Impostala una directory se non esiste
                If Not IO.Directory.Exists(PathPdf) Then
                    IO.Directory.CreateDirectory(PathPdf)
                End If

                saveFileDialog1.InitialDirectory = PathPdf
                saveFileDialog1.Filter = "pdf files (*.pdf)|*.pdf"
                saveFileDialog1.AddExtension = True
                saveFileDialog1.DefaultExt = "pdf"
                saveFileDialog1.FileName = nomeFile
                ' Cancelling the dialog prints nothing. AddExtension with DefaultExt adds ".pdf"
                ' when the user types a name without an extension.
                If (saveFileDialog1.ShowDialog() = DialogResult.OK) Then
                    Me.Cursor = Cursors.WaitCursor
                    Dim doc As New StampaDocumentiDaLayout
                If cbo_LayoutStampa.SelectedIndex > 0 Then
                    doc.StampaDocumento(idOrdine, tipologia, saveFileDialog1.FileName, Nothing, Nothing, Nothing, CInt(CType(Me.cbo_LayoutStampa.Items(Me.cbo_LayoutStampa.SelectedIndex), KeyValuePair).Key), True)
                    ' The form closes only after StampaDocumento returns. If it throws, the Catch
                    ' shows the error and the form stays open.
                    btnEsci_Click(Nothing, Nothing)
                Else
                    MessageBox.Show("Selezionare un Layout di stampa!", Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End If
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            Utility.mostraErrore(ex)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub btnEsci_Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

End Class
