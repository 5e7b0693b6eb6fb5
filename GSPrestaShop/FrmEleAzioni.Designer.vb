<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEleAzioni
    Inherits DevComponents.DotNetBar.Office2007Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.dgLista = New GSPrestaShop.GridViewStandard()
        Me.Btn_PagePrev = New System.Windows.Forms.Button()
        Me.lblPagina = New System.Windows.Forms.Label()
        Me.Btn_PageNext = New System.Windows.Forms.Button()
        CType(Me.dgLista, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgLista
        '
        Me.dgLista.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgLista.Location = New System.Drawing.Point(12, 12)
        Me.dgLista.Name = "dgLista"
        Me.dgLista.Size = New System.Drawing.Size(860, 400)
        Me.dgLista.Columns.Add("IdAzione", "IdAzione")
        Me.dgLista.Columns.Add("DataAzione", "Data")
        Me.dgLista.Columns.Add("DesTipoAzione", "Tipo")
        Me.dgLista.Columns.Add("NomeAzione", "Nome")
        Me.dgLista.Columns.Add("Destinatario", "Destinatario")
        Me.dgLista.Columns.Add("OggettoAzione", "Oggetto")
        Me.dgLista.Columns.Add("DataEvasione", "Evasa il")
        Me.dgLista.Columns.Add("DesEsitoAzione", "Esito")
        Me.dgLista.Columns(0).Visible = False
        Me.dgLista.Columns(1).Width = 125
        Me.dgLista.Columns(6).Width = 125
        Me.dgLista.Columns(4).Width = 180
        Me.dgLista.Columns(5).Width = 160
        '
        'Btn_PagePrev
        '
        Me.Btn_PagePrev.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Btn_PagePrev.Location = New System.Drawing.Point(12, 420)
        Me.Btn_PagePrev.Name = "Btn_PagePrev"
        Me.Btn_PagePrev.Size = New System.Drawing.Size(38, 25)
        Me.Btn_PagePrev.Text = "<"
        '
        'lblPagina
        '
        Me.lblPagina.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblPagina.Location = New System.Drawing.Point(56, 426)
        Me.lblPagina.Name = "lblPagina"
        Me.lblPagina.Size = New System.Drawing.Size(120, 16)
        '
        'Btn_PageNext
        '
        Me.Btn_PageNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Btn_PageNext.Location = New System.Drawing.Point(180, 420)
        Me.Btn_PageNext.Name = "Btn_PageNext"
        Me.Btn_PageNext.Size = New System.Drawing.Size(38, 25)
        Me.Btn_PageNext.Text = ">"
        '
        'FrmEleAzioni
        '
        Me.ClientSize = New System.Drawing.Size(884, 456)
        Me.Controls.Add(Me.dgLista)
        Me.Controls.Add(Me.Btn_PagePrev)
        Me.Controls.Add(Me.lblPagina)
        Me.Controls.Add(Me.Btn_PageNext)
        Me.Name = "FrmEleAzioni"
        Me.Text = "Elenco azioni"
        CType(Me.dgLista, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents dgLista As GSPrestaShop.GridViewStandard
    Friend WithEvents Btn_PagePrev As System.Windows.Forms.Button
    Friend WithEvents lblPagina As System.Windows.Forms.Label
    Friend WithEvents Btn_PageNext As System.Windows.Forms.Button
End Class
