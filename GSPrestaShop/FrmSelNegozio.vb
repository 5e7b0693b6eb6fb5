' Lets the user choose a database from a combo box filled by RepoDataBase, then initializes
' ClsCurrent with the chosen key and closes. If only one entry exists, it is chosen automatically
' on load.
Imports GestionaleSempliceDataModels.DBCoreUtenti

Public Class FrmSelNegozio


    Private Sub FrmStampa_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadLayoutStampa()
        ' This runs after LoadLayoutStampa, so the count reflects the bound list.
        If cboNegozio.Items.Count = 1 Then
            btnAccendi_Click(Nothing, Nothing)
        End If
    End Sub

    Public Sub LoadLayoutStampa()
        ' The combo box shows each item's Value and returns its Key as SelectedValue.
        cboNegozio.DisplayMember = "Value"
        cboNegozio.ValueMember = "Key"
        Dim optR As New RepoDataBase
        cboNegozio.DataSource = optR.GetListaDataBase
        optR = Nothing
    End Sub


    Private Sub btnAccendi_Click(sender As Object, e As EventArgs) Handles btnAccendi.Click
        Try
            ' The argument is the selected item's Key, because ValueMember is set to "Key".
            ClsCurrent.Initialize(TryParse(cboNegozio.SelectedValue, 0))
            Close()
        Catch ex As Exception
            Throw ex
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

End Class
