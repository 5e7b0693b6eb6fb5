''' <summary>
''' The MDI parent the program opens after the company is chosen. "Nuovo" holds the items that
''' FrmLicencing shows once the product is activated; "Gestione" holds one item for each screen
''' that no other screen opens. Its first child is the welcome screen (Benvenuto); Azienda opens
''' over it until the first-run setup has been gone through.
''' </summary>
Public Class Main

    Private Sub Main_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Text = projectName & " - " & ClsCurrent.CurrentDBAliasName
        Apri(Benvenuto)
        ' Azienda saves "zavesetting" when its setup is gone through.
        If New Setting("zavesetting").getValore() <> "no" Then Apri(Azienda)
    End Sub

    ''' <summary>
    ''' Opens a screen as a child of Main.
    ''' </summary>
    Private Sub Apri(frm As Form)
        frm.MdiParent = Me
        ' A child maximized before it is shown gets its anchored controls laid out under Mono as if
        ' the caption were still there (the bottom bar of a list falls off the screen); shown at its
        ' own size first, then maximized, it is laid out right.
        Dim stato As FormWindowState = frm.WindowState
        frm.WindowState = FormWindowState.Normal
        frm.Show()
        frm.WindowState = stato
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

    Private Sub AttivaProdottoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AttivaProdottoToolStripMenuItem.Click
        Apri(New FrmLicencing)
    End Sub

    Private Sub OpzioniToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpzioniToolStripMenuItem.Click
        Apri(New Opzioni)
    End Sub

    Private Sub ProdottiToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProdottiToolStripMenuItem.Click
        Apri(New FrmEleProdotti)
    End Sub

    Private Sub ProdottoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProdottoToolStripMenuItem.Click
        Apri(New FrmProdotti)
    End Sub

    Private Sub AzioniToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AzioniToolStripMenuItem.Click
        Apri(New FrmAzioni)
    End Sub

    ''' <summary>
    ''' The default instance, which FrmAzioni reloads after a save.
    ''' </summary>
    Private Sub ElencoAzioniToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ElencoAzioniToolStripMenuItem.Click
        Apri(FrmEleAzioni)
    End Sub

    ''' <summary>
    ''' The default instance, which FrmProdottiEvasione reloads after a save and whose ticked lines
    ''' FrmEvasioneMail sends.
    ''' </summary>
    Private Sub EvasioneToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EvasioneToolStripMenuItem.Click
        Apri(FrmEleEvasione)
    End Sub

End Class
