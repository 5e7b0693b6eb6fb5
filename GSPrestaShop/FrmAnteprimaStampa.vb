' Shows a file in a browser preview with navigation panes hidden, and closes on Escape.
Option Strict On
Option Explicit On

Public Class FrmAnteprimaStampa
    Public Property nomeFile As String

    Private btnEsci As Button
    Private RowEdit As Integer

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Never added to Controls; it only serves as CancelButton, so Escape fires its Click.
        btnEsci = New Button()
        AddHandler btnEsci.Click, AddressOf btnEsci_Click
        Me.CancelButton = btnEsci
    End Sub
    Private Sub FrmStampa_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Set nomeFile before showing; a missing file leaves the preview blank.
        If IO.File.Exists(nomeFile) Then wb_Anteprima.Navigate(nomeFile & "#navpanes=0")
    End Sub

    Private Sub btnEsci_Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub
End Class
