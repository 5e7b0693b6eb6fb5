''' <summary>
''' The MDI parent the program opens after the company is chosen. "Nuovo" holds the items that
''' FrmLicencing shows once the product is activated; "Gestione" holds one item for each screen
''' that no other screen opens.
''' </summary>
Public Class Main

    Private Sub Main_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Text = projectName & " - " & ClsCurrent.CurrentDBAliasName
    End Sub

    ''' <summary>
    ''' Opens a screen as a child of Main.
    ''' </summary>
    Private Sub Apri(frm As Form)
        frm.MdiParent = Me
        frm.Show()
    End Sub

    Private Sub GestioneUtentiToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GestioneUtentiToolStripMenuItem.Click
        Apri(New FrmGestioneUtenti)
    End Sub

    Private Sub MovimentiToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MovimentiToolStripMenuItem.Click
        Apri(New FrmMovimenti)
    End Sub

    Private Sub StampaRegistriSpeseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles StampaRegistriSpeseToolStripMenuItem.Click
        Apri(New FrmStampaRegistriSpese)
    End Sub

    Private Sub OpzioniToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpzioniToolStripMenuItem.Click
        Apri(New Opzioni)
    End Sub

    ' The document lists are the default instances, which Fattura reloads after each save.
    Private Sub DocumentiAttiviToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DocumentiAttiviToolStripMenuItem.Click
        Apri(My.Forms.FrmEleDocAttivi)
    End Sub

    Private Sub OrdiniClientiToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OrdiniClientiToolStripMenuItem.Click
        Apri(My.Forms.FrmEleOrdini)
    End Sub

    Private Sub DocumentiTrasportoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DocumentiTrasportoToolStripMenuItem.Click
        Apri(My.Forms.FrmEleDocTrasporto)
    End Sub

    ''' <summary>A new document of the item's kind: an invoice (immediate), a quote, a customer order.</summary>
    Private Sub NuovoDocumento(tipologia As Integer, IdSottoTipoFattura As Byte)
        Dim frm As New Fattura
        frm.tipologia = tipologia
        frm.IdSottoTipoFattura = IdSottoTipoFattura
        frm.ShowDialog()
    End Sub

    Private Sub FatturaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FatturaToolStripMenuItem.Click
        NuovoDocumento(1, 1)
    End Sub

    Private Sub PreventivoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PreventivoToolStripMenuItem.Click
        NuovoDocumento(3, 0)
    End Sub

    Private Sub OrdineClienteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OrdineClienteToolStripMenuItem.Click
        NuovoDocumento(7, 0)
    End Sub

End Class
