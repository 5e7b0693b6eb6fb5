' Declares a form built on DotNetBar's Office2007Form. It holds WithEvents fields for its
' controls: header fields (number, date, protocol), product-entry boxes and grids, totals, tabbed
' notes, payment entry, and buttons. It also holds private fields for record ids, selections and
' column indexes. Dispose is the only code with behaviour. It releases the components container
' only when called with disposing True, then always hands off to the base disposal.
Imports DevComponents.DotNetBar

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FatturaAcquisto
    Inherits DevComponents.DotNetBar.Office2007Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes MyBase.Dispose run even if disposing the container throws, so the base
        ' form still releases its own resources.
        Try
            ' disposing is False on the finalizer path, where other managed objects must not be
            ' touched. components stays Nothing when no designer component needed a container, so
            ' both checks are required.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Passes disposing through unchanged so the base class follows the same
            ' managed-or-finalizer path.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are WithEvents, assigning a new control detaches any Handles-bound
    ''' handlers from the old object and attaches them to the new one.
    ''' </summary>
    Friend WithEvents lblDataFattura As System.Windows.Forms.Label
    Friend WithEvents lblNumero As System.Windows.Forms.Label
    Friend WithEvents txtNumeroFattura As System.Windows.Forms.TextBox
    Friend WithEvents dtpData As System.Windows.Forms.DateTimePicker

    Friend WithEvents picFornitori As System.Windows.Forms.PictureBox
    Friend WithEvents txtTotaleIva As System.Windows.Forms.TextBox
    Friend WithEvents txtTotaleImponibile As System.Windows.Forms.TextBox
    Friend WithEvents txtTotaleFattura As System.Windows.Forms.TextBox
    Friend WithEvents lblTotaleFattura As System.Windows.Forms.Label
    Friend WithEvents lblIva As System.Windows.Forms.Label
    Friend WithEvents lblImponibile As System.Windows.Forms.Label
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cboProvenienzaFornitore As System.Windows.Forms.ComboBox
    Friend WithEvents NominativoProdottiBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents NominativoIvaBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents tabExtras As System.Windows.Forms.TabControl
    Friend WithEvents tabPagamenti As System.Windows.Forms.TabPage
    Friend WithEvents tabNote As System.Windows.Forms.TabPage
    Friend WithEvents txtNote As System.Windows.Forms.TextBox
    Friend WithEvents btnDocumentShow As System.Windows.Forms.Button
    Friend WithEvents txtLordo As System.Windows.Forms.TextBox
    Friend WithEvents txt_Imponibile As System.Windows.Forms.TextBox
    Friend WithEvents txtPrezzo As System.Windows.Forms.TextBox
    Friend WithEvents cboIva As System.Windows.Forms.ComboBox
    Friend WithEvents txtQta As System.Windows.Forms.TextBox
    ''' <summary>
    ''' dgrProdotti and, below, dgrPagamenti are typed as GridViewStandard rather than a stock
    ''' Windows Forms grid.
    ''' </summary>
    Friend WithEvents dgrProdotti As GridViewStandard
    Friend WithEvents cmdSaveIndirizzi As System.Windows.Forms.Button
    Friend WithEvents btnEmettiResoFornitore As System.Windows.Forms.Button
    Friend WithEvents cmdPrint As System.Windows.Forms.Button
    Friend WithEvents pnlDati As System.Windows.Forms.Panel
    Friend WithEvents pnldestinazione As System.Windows.Forms.Panel
    Friend WithEvents cboIndirizzoDestinazione As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtIndirizzoDestinazione As System.Windows.Forms.TextBox
    Friend WithEvents lblProtocollo As System.Windows.Forms.Label
    Friend WithEvents txt_protocollo As System.Windows.Forms.TextBox
    Friend WithEvents cboNumerazione As System.Windows.Forms.ComboBox
    Friend WithEvents picgestnumerazione As System.Windows.Forms.PictureBox
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents txtNotePagamento As System.Windows.Forms.TextBox
    Friend WithEvents cmdSavePagamento As System.Windows.Forms.Button
    Friend WithEvents txtImportoPagamento As System.Windows.Forms.TextBox
    Friend WithEvents dtScadenzaPagamento As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkSaldato As System.Windows.Forms.CheckBox
    Friend WithEvents cboTipologiaPagamento As System.Windows.Forms.ComboBox
    Friend WithEvents dgrPagamenti As GridViewStandard
    Friend WithEvents lblSaldato As System.Windows.Forms.Label
    Friend WithEvents lblDaSaldare As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txt_RSRifFattura As System.Windows.Forms.TextBox
    Friend WithEvents CboContoSpese As System.Windows.Forms.ComboBox
    Friend WithEvents btnCercaProdotti As System.Windows.Forms.Button
    Friend WithEvents txt_prodotto As System.Windows.Forms.TextBox
    Friend WithEvents txt_testoLibero As System.Windows.Forms.TextBox
    Friend WithEvents chk_testolibero As CheckBox

    ''' <summary>
    ''' Integer fields start at 0, which is also a valid column or index value, so 0 alone does not
    ''' mean "not set".
    ''' </summary>
    Private ColumnIndexEditing As Integer
    ''' <summary>
    ''' Starts as Nothing, not an empty string, until something assigns it.
    ''' </summary>
    Private stringcercaprodotto As String

    ''' <summary>
    ''' IdFattura is Integer while IdFatturaRelativa is Long. Moving a Long into an Integer is a
    ''' narrowing conversion that throws OverflowException beyond Integer range.
    ''' </summary>
    Private IdFattura As Integer
    Private Idtipologia As Integer

    ''' <summary>
    ''' Decimal keeps currency sums exact in base ten. For example, 0.1 + 0.2 gives exactly 0.3,
    ''' which Double would not.
    ''' </summary>
    Private TotaleSaldato As Decimal


    ''' <summary>
    ''' Product id and attribute id are kept as a pair, both starting at 0.
    ''' </summary>
    Private idProdottoSel As Integer
    Private idProdottoAttributoSel As Integer

    Private IdFatturaRelativa As Long
    ''' <summary>
    ''' Year and progressive number are separate integers, both 0 until assigned.
    ''' </summary>
    Private YearFattura As Integer
    Private PrgFattura As Integer

    ''' <summary>
    ''' Hold grid column positions as integers, so code using them depends on the grid's column
    ''' order.
    ''' </summary>
    Private IndexColIdConto As Integer
    Private IndexColTipoRow As Integer

    Private IndexProdottoAttributo As Integer
    Private IndexProdotto As Integer
    Private IndexNome As Integer
End Class
