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

    ''' <summary>The default instance, which FrmEleRecesso reloads after a deletion.</summary>
    Private Sub MagazzinoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MagazzinoToolStripMenuItem.Click
        Apri(FrmMagazzino)
    End Sub

    Private Sub RepMagazzinoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RepMagazzinoToolStripMenuItem.Click
        Apri(New FrmRepMagazzino)
    End Sub

    Private Sub StampaRegistriSpeseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles StampaRegistriSpeseToolStripMenuItem.Click
        Apri(New FrmStampaRegistriSpese)
    End Sub

    Private Sub OpzioniToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpzioniToolStripMenuItem.Click
        Apri(New Opzioni)
    End Sub

End Class
