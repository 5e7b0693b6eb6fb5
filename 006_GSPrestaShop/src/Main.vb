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
        ' Mono lays out the anchored controls of an AutoSize form against its designer size, so a
        ' maximized list screen would keep its list at zero width; maximized, the size is Main's.
        If frm.WindowState = FormWindowState.Maximized Then frm.AutoSize = False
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

    Private Sub ClientiToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ClientiToolStripMenuItem.Click
        Apri(New FrmClienti)
    End Sub

    Private Sub FornitoriToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FornitoriToolStripMenuItem.Click
        Apri(New FrmFornitori)
    End Sub

    ''' <summary>A new customer: the customer screen alone, in insert mode (FrmRecesso opens it so too).</summary>
    Private Sub ClienteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ClienteToolStripMenuItem.Click
        Apri(New FrmClienti(-1))
    End Sub

    ''' <summary>A new supplier: the supplier screen already in insert mode (as FatturaAcquisto opens it).</summary>
    Private Sub FornitoreToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FornitoreToolStripMenuItem.Click
        Apri(New FrmFornitori(True))
    End Sub

End Class
