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
        ' A screen without borders has no close button of its own: it fills Main, whose menu strip
        ' then carries the buttons of the maximized child.
        If frm.FormBorderStyle = FormBorderStyle.None Then frm.WindowState = FormWindowState.Maximized
        ' Mono lays out the anchored controls of an AutoSize form against its designer size, so a
        ' maximized list screen would keep its list at zero width; maximized, the size is Main's.
        If frm.WindowState = FormWindowState.Maximized Then frm.AutoSize = False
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

    Private Sub LiquidazioneIvaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LiquidazioneIvaToolStripMenuItem.Click
        Apri(New FrmProsLiqIVA)
    End Sub

    Private Sub AttivaProdottoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AttivaProdottoToolStripMenuItem.Click
        Apri(New FrmLicencing)
    End Sub

    Private Sub OpzioniToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpzioniToolStripMenuItem.Click
        Apri(New Opzioni)
    End Sub

    ' The document lists are the default instances, which Fattura reloads after each save.
    Private Sub DocumentiAttiviToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DocumentiAttiviToolStripMenuItem.Click
        Apri(FrmEleDocAttivi)
    End Sub

    Private Sub OrdiniClientiToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OrdiniClientiToolStripMenuItem.Click
        Apri(FrmEleOrdini)
    End Sub

    Private Sub DocumentiTrasportoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DocumentiTrasportoToolStripMenuItem.Click
        Apri(FrmEleDocTrasporto)
    End Sub

    Private Sub DocumentiPassiviToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DocumentiPassiviToolStripMenuItem.Click
        Apri(New FrmEleDocPassivi)
    End Sub

    ''' <summary>The default instance, which Fattura and FatturaAcquisto reload after a save.</summary>
    Private Sub PagamentiToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PagamentiToolStripMenuItem.Click
        Apri(FrmElePagamenti)
    End Sub

    ''' <summary>The default instance, which FrmRecesso reloads after each save.</summary>
    Private Sub RecessiToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RecessiToolStripMenuItem.Click
        FrmEleRecesso.WindowState = FormWindowState.Maximized
        Apri(FrmEleRecesso)
    End Sub

    ''' <summary>A new document of the item's kind: an invoice (immediate), a quote, a customer order.</summary>
    Private Sub NuovoDocumento(tipologia As Integer, IdSottoTipoFattura As Byte)
        Dim frm As New Fattura
        frm.tipologia = tipologia
        frm.IdSottoTipoFattura = IdSottoTipoFattura
        frm.ShowDialog()
    End Sub

    Private Sub FatturaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FatturaToolStripMenuItem.Click
        NuovoDocumento(GestionaleSempliceDataModels.PrivateModels.Enum.TipologiaDocumenti.FatturadiVendita, GestionaleSempliceDataModels.PrivateModels.Enum.SottoTipoFattura.Immediata)
    End Sub

    Private Sub PreventivoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PreventivoToolStripMenuItem.Click
        NuovoDocumento(GestionaleSempliceDataModels.PrivateModels.Enum.TipologiaDocumenti.Preventivo, 0)
    End Sub

    Private Sub OrdineClienteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OrdineClienteToolStripMenuItem.Click
        NuovoDocumento(GestionaleSempliceDataModels.PrivateModels.Enum.TipologiaDocumenti.Ordine, 0)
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

    Private Sub SincroMagaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SincroMagaToolStripMenuItem.Click
        Apri(New FrmSincroMaga)
    End Sub

    ''' <summary>
    ''' The default instance, which FrmProdottiEvasione reloads after a save and whose ticked lines
    ''' FrmEvasioneMail sends.
    ''' </summary>
    Private Sub EvasioneToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EvasioneToolStripMenuItem.Click
        Apri(FrmEleEvasione)
    End Sub

End Class
