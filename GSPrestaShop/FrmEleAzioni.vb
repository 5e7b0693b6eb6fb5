Imports GSBLL.Azioni

''' <summary>
''' The list of the actions, newest first, a page of 50 at a time (BLLAzioni.ListaAzioniPaging); a
''' double-click opens one in FrmAzioni, which reloads this list after a save.
''' </summary>
Public Class FrmEleAzioni

    Private Const RighePerPagina As Integer = 50
    Private pagina As Integer = 1

    Private Sub FrmEleAzioni_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.BackColor = Utility.FormBackColor
        LoadGriglia()
    End Sub

    ''' <summary>
    ''' Does nothing while the screen is not open: FrmAzioni calls it on the default instance.
    ''' </summary>
    Public Sub LoadGriglia()
        If Not Me.IsHandleCreated Then Exit Sub
        Try
            Dim azioni = New BLLAzioni().ListaAzioniPaging(pagina, RighePerPagina, "o.DataAzione DESC", "", Nothing, Nothing, -1, Nothing)
            dgLista.Rows.Clear()
            For Each a In azioni
                dgLista.Rows.Add(a.IdAzione, Utility.DateLongOutput(a.DataAzione), a.DesTipoAzione, a.NomeAzione, a.Destinatario, a.OggettoAzione, If(a.DataEvasione.HasValue, Utility.DateLongOutput(a.DataEvasione), ""), a.DesEsitoAzione)
            Next
            Dim pagine As Integer = Math.Ceiling(If(azioni.Count > 0, azioni.First().TotalHits, 0) / RighePerPagina)
            lblPagina.Text = "Pagina " & pagina & " di " & pagine
            Btn_PagePrev.Enabled = pagina > 1
            Btn_PageNext.Enabled = pagina < pagine
            dgLista.ClearSelection()
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    Private Sub Btn_PagePrev_Click(sender As Object, e As EventArgs) Handles Btn_PagePrev.Click
        pagina -= 1
        LoadGriglia()
    End Sub

    Private Sub Btn_PageNext_Click(sender As Object, e As EventArgs) Handles Btn_PageNext.Click
        pagina += 1
        LoadGriglia()
    End Sub

    Private Sub dgLista_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgLista.CellDoubleClick
        If e.RowIndex = -1 Then Exit Sub
        Dim frm As New FrmAzioni
        frm.idazione = Utility.TryParse(dgLista.Rows(e.RowIndex).Cells(0).Value, 0)
        frm.ShowDialog()
    End Sub

End Class
