' Opens a modal product search dialog and takes a picked product back: its product and attribute
' ids are stored, the product selection handler reruns, and the description is shown.
Partial Class FatturaAcquisto
    Inherits DevComponents.DotNetBar.Office2007Form

    Private Sub btnCercaProdotti_Click(sender As Object, e As EventArgs) Handles btnCercaProdotti.Click
        Dim oFrm As New FrmCercaProdotti(Me, Utility.LinguadiRiferimento, 1)
        oFrm.ShowDialog()


    End Sub

    Public Sub selectProdottoFromSearc(idProdotto As Integer, IdAttributo As Integer, Desprodotto As String)
        idProdottoSel = idProdotto
        idProdottoAttributoSel = IdAttributo
        Prodotto_SelectedIndexChanged()
        ' Assigned after the handler runs, so this description is what stays in the box.
        txt_prodotto.Text = Desprodotto

    End Sub

End Class
