' Declares the controls and state fields of a Windows form class built on an Office 2007-style
' form base. The class is Partial, so at compile time these declarations merge with every other
' part of the same class. The controls are grouped around a tab control with pages for payments,
' notes, shipping and details, plus totals boxes and action buttons. The private fields hold the
' form's working state: selected ids, row and column indexes, flags and several lists.
Imports GSBLL.Clienti
Imports ZalmeLia

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmRecesso
    Inherits DevComponents.DotNetBar.Office2007Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Every control field is Friend WithEvents, so methods of this class can bind to its events
    ''' with Handles clauses. Reassigning a field moves those bindings to the new control.
    ''' </summary>
    Friend WithEvents tabExtras As System.Windows.Forms.TabControl
    Friend WithEvents tabPagamenti As System.Windows.Forms.TabPage
    Friend WithEvents tabNote As System.Windows.Forms.TabPage
    Friend WithEvents tabSpedizione As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblNumero As System.Windows.Forms.Label
    Friend WithEvents lblDataFattura As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdPrint As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents lblImponibile As System.Windows.Forms.Label
    Friend WithEvents lblIva As System.Windows.Forms.Label
    Friend WithEvents lblTotaleFattura As System.Windows.Forms.Label
    Friend WithEvents cboTipologiaPagamento As System.Windows.Forms.ComboBox
    Friend WithEvents txtNote As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtPesoLordo As System.Windows.Forms.TextBox
    Friend WithEvents txtColli As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lbColli As System.Windows.Forms.Label
    Friend WithEvents lblVettore As System.Windows.Forms.Label
    Friend WithEvents cboVettore As System.Windows.Forms.ComboBox
    Friend WithEvents txtTotaleFattura As System.Windows.Forms.TextBox
    Friend WithEvents txtTotaleImponibile As System.Windows.Forms.TextBox
    Friend WithEvents txtTotaleIva As System.Windows.Forms.TextBox
    Friend WithEvents picCliente As System.Windows.Forms.PictureBox
    Friend WithEvents txtIndirizzoFatturazione As System.Windows.Forms.TextBox
    Friend WithEvents txtIndirizzoDestinazione As System.Windows.Forms.TextBox
    Friend WithEvents chkSaldato As System.Windows.Forms.CheckBox
    Friend WithEvents btnNotaCredito As System.Windows.Forms.Button
    Friend WithEvents btnChiudi As System.Windows.Forms.Button
    Friend WithEvents lbl_desmovmaga As System.Windows.Forms.Label
    Friend WithEvents CboCausale As System.Windows.Forms.ComboBox
    Friend WithEvents picgestnumerazione As System.Windows.Forms.PictureBox
    Friend WithEvents TabDettagli As System.Windows.Forms.TabPage
    Friend WithEvents txtLordo As System.Windows.Forms.TextBox
    Friend WithEvents txt_Imponibile As System.Windows.Forms.TextBox
    Friend WithEvents txtPrezzo As System.Windows.Forms.TextBox
    Friend WithEvents txtSconto As System.Windows.Forms.TextBox
    Friend WithEvents txtQta As System.Windows.Forms.TextBox
    Friend WithEvents cmdSaveProdotti As System.Windows.Forms.Button
    Friend WithEvents AddSpese As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txt_importoSpese As System.Windows.Forms.TextBox
    Friend WithEvents btnCercaProdotti As System.Windows.Forms.Button
    Friend WithEvents txt_prodotto As System.Windows.Forms.TextBox

#Region "Dichiarazioni"

    ''' <summary>
    ''' Typed from the GSBLL.Clienti import. It stays Nothing until assigned, so any member call
    ''' made before then throws NullReferenceException.
    ''' </summary>
    Private _repoClienti As BLLClienti
    Private idProdottoSel As Integer
    Private idProdottoAttributoSel As Integer
    ''' <summary>
    ''' The Public fields here and below can be read or written by any code that holds the form
    ''' instance.
    ''' </summary>
    Public tipologia As Integer
    Public idOrdine As Integer

    ''' <summary>
    ''' A Byte only holds 0 to 255. Converting a larger value such as 300 into it throws
    ''' OverflowException.
    ''' </summary>
    Public IdSottoTipoFattura As Byte
    ''' <summary>
    ''' This field is Long while idOrdine is Integer. Copying a value above 2,147,483,647 from here
    ''' into an Integer overflows.
    ''' </summary>
    Public idfattrif As Long
    Private IBPagamenti As Boolean
    Private IBSpedizione As Boolean
    Private salvato As Boolean
    ''' <summary>
    ''' Booleans start False, so both flags read as not set until code changes them.
    ''' </summary>
    Private loading As Boolean
    Private idOrdineRelativo As Long
    Public Duplica As Boolean
    Public FromPagamenti As Boolean
    Private RowIndexEditing As Integer
    Private ColumnIndexEditing As Integer
    Private stringcercaprodotto As String
    ''' <summary>
    ''' None of the lists are created in these declarations, so each one is Nothing until a New
    ''' assigns it. Calling Add or Count first throws NullReferenceException.
    ''' </summary>
    Private ListaDelProdotti As List(Of Integer)


    Private ListaInsAllegati As List(Of String)
    Private RowIndexIndirizzo As Integer

    ''' <summary>
    ''' This list and ListaDelAllegati hold Long ids, while the other id lists hold Integer.
    ''' </summary>
    Private ListaBonificaFattAcconto As List(Of Long)
    Private ListaDelPagamenti As List(Of Integer)
    Private ListaDelAllegati As List(Of Long)
    Private ListaDelMessaggi As List(Of Integer)
    Private ListaPercorsoAllegati As List(Of String)

    ''' <summary>
    ''' Row indexes start at 0, which is also the index of a grid's first row, until code assigns
    ''' them.
    ''' </summary>
    Private RowIndexPagamento As Integer
    Private RowIndexAllegato As Integer
    Private RowIndexMessaggio As Integer

    Private ListaDelDDT As List(Of Integer)

    ''' <summary>
    ''' Decimal keeps base-10 amounts exact; 0.10 summed ten times gives exactly 1.00. The field
    ''' starts at 0.
    ''' </summary>
    Private TotaleSaldato As Decimal
    Private YearFattura As Integer
    Private PrgFattura As Integer
    ''' <summary>
    ''' Each column index starts at 0, which is the first column's index, until code assigns it.
    ''' </summary>
    Private IndexColFlgMovMagazzino As Integer
    Private IndexColDDT As Integer
    Private IndexColTipoRow As Integer
    Private IndexStOrdineCollegato As Integer
    Private IndexOrdineOriginarioFAcconto As Integer
    Private IndexProdOrdineAttuale As Integer
    Private IndexSiglaMisura As Integer
    Private IndexRiferimento As Integer
    Private IndexConformita As Integer
    Private IndexProdottoAttributo As Integer
    Private WebOrder As Boolean

    ''' <summary>
    ''' A String field, Nothing until assigned.
    ''' </summary>
    Private foldertemp As String
#End Region
End Class
