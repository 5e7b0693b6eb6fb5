<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Main
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.NuovoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AttivaProdottoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FornitoreToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClienteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProdottoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FatturaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PreventivoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OrdineClienteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GestioneToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GestioneUtentiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MovimentiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MagazzinoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RepMagazzinoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StampaRegistriSpeseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LiquidazioneIvaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpzioniToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DocumentiAttiviToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OrdiniClientiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DocumentiTrasportoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProdottiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AzioniToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ElencoAzioniToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClientiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FornitoriToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EvasioneToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RecessiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SincroMagaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DocumentiPassiviToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PagamentiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NuovoToolStripMenuItem, Me.GestioneToolStripMenuItem, Me.AttivaProdottoToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1024, 24)
        Me.MenuStrip1.TabIndex = 0
        '
        'NuovoToolStripMenuItem
        '
        Me.NuovoToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FornitoreToolStripMenuItem, Me.ClienteToolStripMenuItem, Me.ProdottoToolStripMenuItem, Me.FatturaToolStripMenuItem, Me.PreventivoToolStripMenuItem, Me.OrdineClienteToolStripMenuItem})
        Me.NuovoToolStripMenuItem.Name = "NuovoToolStripMenuItem"
        Me.NuovoToolStripMenuItem.Text = "Nuovo"
        '
        'AttivaProdottoToolStripMenuItem
        '
        Me.AttivaProdottoToolStripMenuItem.Name = "AttivaProdottoToolStripMenuItem"
        Me.AttivaProdottoToolStripMenuItem.Text = "Attiva prodotto"
        '
        'FornitoreToolStripMenuItem
        '
        Me.FornitoreToolStripMenuItem.Name = "FornitoreToolStripMenuItem"
        Me.FornitoreToolStripMenuItem.Text = "Fornitore"
        Me.FornitoreToolStripMenuItem.Visible = False
        '
        'ClienteToolStripMenuItem
        '
        Me.ClienteToolStripMenuItem.Name = "ClienteToolStripMenuItem"
        Me.ClienteToolStripMenuItem.Text = "Cliente"
        Me.ClienteToolStripMenuItem.Visible = False
        '
        'ProdottoToolStripMenuItem
        '
        Me.ProdottoToolStripMenuItem.Name = "ProdottoToolStripMenuItem"
        Me.ProdottoToolStripMenuItem.Text = "Prodotto"
        Me.ProdottoToolStripMenuItem.Visible = False
        '
        'FatturaToolStripMenuItem
        '
        Me.FatturaToolStripMenuItem.Name = "FatturaToolStripMenuItem"
        Me.FatturaToolStripMenuItem.Text = "Fattura"
        Me.FatturaToolStripMenuItem.Visible = False
        '
        'PreventivoToolStripMenuItem
        '
        Me.PreventivoToolStripMenuItem.Name = "PreventivoToolStripMenuItem"
        Me.PreventivoToolStripMenuItem.Text = "Preventivo"
        Me.PreventivoToolStripMenuItem.Visible = False
        '
        'OrdineClienteToolStripMenuItem
        '
        Me.OrdineClienteToolStripMenuItem.Name = "OrdineClienteToolStripMenuItem"
        Me.OrdineClienteToolStripMenuItem.Text = "Ordine cliente"
        Me.OrdineClienteToolStripMenuItem.Visible = False
        '
        'GestioneToolStripMenuItem
        '
        Me.GestioneToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GestioneUtentiToolStripMenuItem, Me.MovimentiToolStripMenuItem, Me.MagazzinoToolStripMenuItem, Me.RepMagazzinoToolStripMenuItem, Me.StampaRegistriSpeseToolStripMenuItem, Me.OpzioniToolStripMenuItem, Me.ProdottiToolStripMenuItem, Me.DocumentiAttiviToolStripMenuItem, Me.OrdiniClientiToolStripMenuItem, Me.DocumentiTrasportoToolStripMenuItem, Me.LiquidazioneIvaToolStripMenuItem, Me.AzioniToolStripMenuItem, Me.ElencoAzioniToolStripMenuItem, Me.SincroMagaToolStripMenuItem, Me.EvasioneToolStripMenuItem, Me.ClientiToolStripMenuItem, Me.FornitoriToolStripMenuItem, Me.DocumentiPassiviToolStripMenuItem, Me.PagamentiToolStripMenuItem, Me.RecessiToolStripMenuItem})
        Me.GestioneToolStripMenuItem.Name = "GestioneToolStripMenuItem"
        Me.GestioneToolStripMenuItem.Text = "Gestione"
        '
        'GestioneUtentiToolStripMenuItem
        '
        Me.GestioneUtentiToolStripMenuItem.Name = "GestioneUtentiToolStripMenuItem"
        Me.GestioneUtentiToolStripMenuItem.Text = "Gestione utenti"
        '
        'MovimentiToolStripMenuItem
        '
        Me.MovimentiToolStripMenuItem.Name = "MovimentiToolStripMenuItem"
        Me.MovimentiToolStripMenuItem.Text = "Tipi di movimento"
        '
        'MagazzinoToolStripMenuItem
        '
        Me.MagazzinoToolStripMenuItem.Name = "MagazzinoToolStripMenuItem"
        Me.MagazzinoToolStripMenuItem.Text = "Movimenti di magazzino"
        '
        'RepMagazzinoToolStripMenuItem
        '
        Me.RepMagazzinoToolStripMenuItem.Name = "RepMagazzinoToolStripMenuItem"
        Me.RepMagazzinoToolStripMenuItem.Text = "Report magazzino"
        '
        'StampaRegistriSpeseToolStripMenuItem
        '
        Me.StampaRegistriSpeseToolStripMenuItem.Name = "StampaRegistriSpeseToolStripMenuItem"
        Me.StampaRegistriSpeseToolStripMenuItem.Text = "Stampa riepilogo spese"
        '
        'LiquidazioneIvaToolStripMenuItem
        '
        Me.LiquidazioneIvaToolStripMenuItem.Name = "LiquidazioneIvaToolStripMenuItem"
        Me.LiquidazioneIvaToolStripMenuItem.Text = "Registri e liquidazione IVA"
        '
        'OpzioniToolStripMenuItem
        '
        Me.OpzioniToolStripMenuItem.Name = "OpzioniToolStripMenuItem"
        Me.OpzioniToolStripMenuItem.Text = "Opzioni"
        '
        'SincroMagaToolStripMenuItem
        '
        Me.SincroMagaToolStripMenuItem.Name = "SincroMagaToolStripMenuItem"
        Me.SincroMagaToolStripMenuItem.Text = "Sincronizza magazzino"
        '
        'AzioniToolStripMenuItem
        '
        Me.AzioniToolStripMenuItem.Name = "AzioniToolStripMenuItem"
        Me.AzioniToolStripMenuItem.Text = "Nuova azione"
        '
        'ElencoAzioniToolStripMenuItem
        '
        Me.ElencoAzioniToolStripMenuItem.Name = "ElencoAzioniToolStripMenuItem"
        Me.ElencoAzioniToolStripMenuItem.Text = "Elenco azioni"
        '
        'EvasioneToolStripMenuItem
        '
        Me.EvasioneToolStripMenuItem.Name = "EvasioneToolStripMenuItem"
        Me.EvasioneToolStripMenuItem.Text = "Evasione prodotti vs fornitore"
        '
        'ProdottiToolStripMenuItem
        '
        Me.ProdottiToolStripMenuItem.Name = "ProdottiToolStripMenuItem"
        Me.ProdottiToolStripMenuItem.Text = "Prodotti"
        '
        'ClientiToolStripMenuItem
        '
        Me.ClientiToolStripMenuItem.Name = "ClientiToolStripMenuItem"
        Me.ClientiToolStripMenuItem.Text = "Clienti"
        '
        'FornitoriToolStripMenuItem
        '
        Me.FornitoriToolStripMenuItem.Name = "FornitoriToolStripMenuItem"
        Me.FornitoriToolStripMenuItem.Text = "Fornitori"
        '
        'DocumentiPassiviToolStripMenuItem
        '
        Me.DocumentiPassiviToolStripMenuItem.Name = "DocumentiPassiviToolStripMenuItem"
        Me.DocumentiPassiviToolStripMenuItem.Text = "Documenti passivi"
        '
        'PagamentiToolStripMenuItem
        '
        Me.PagamentiToolStripMenuItem.Name = "PagamentiToolStripMenuItem"
        Me.PagamentiToolStripMenuItem.Text = "Pagamenti"
        '
        'DocumentiAttiviToolStripMenuItem
        '
        Me.DocumentiAttiviToolStripMenuItem.Name = "DocumentiAttiviToolStripMenuItem"
        Me.DocumentiAttiviToolStripMenuItem.Text = "Documenti attivi"
        '
        'OrdiniClientiToolStripMenuItem
        '
        Me.OrdiniClientiToolStripMenuItem.Name = "OrdiniClientiToolStripMenuItem"
        Me.OrdiniClientiToolStripMenuItem.Text = "Ordini clienti"
        '
        'DocumentiTrasportoToolStripMenuItem
        '
        Me.DocumentiTrasportoToolStripMenuItem.Name = "DocumentiTrasportoToolStripMenuItem"
        Me.DocumentiTrasportoToolStripMenuItem.Text = "Documenti di trasporto"
        '
        'RecessiToolStripMenuItem
        '
        Me.RecessiToolStripMenuItem.Name = "RecessiToolStripMenuItem"
        Me.RecessiToolStripMenuItem.Text = "Pratiche di recesso"
        '
        'Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1024, 700)
        Me.Controls.Add(Me.MenuStrip1)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Main"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents NuovoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AttivaProdottoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FornitoreToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClienteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProdottoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FatturaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PreventivoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OrdineClienteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GestioneToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GestioneUtentiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MovimentiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MagazzinoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RepMagazzinoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StampaRegistriSpeseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpzioniToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DocumentiAttiviToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OrdiniClientiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DocumentiTrasportoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProdottiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AzioniToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ElencoAzioniToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClientiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FornitoriToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LiquidazioneIvaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SincroMagaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EvasioneToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DocumentiPassiviToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PagamentiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RecessiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
