' Declares the controls and per-instance state of a Windows Forms window built on DotNetBar's
' Office2007Form. No method runs here, so each field starts at its type's default (0, False or
' Nothing) until other code assigns it.
Imports System
Imports System.Web.HttpUtility
Imports DevComponents.DotNetBar.Validator
Imports GSPInterface.ImportPrestaShop
Imports ExceptionHandle
Imports GSBLL.Clienti
Imports GestionaleSempliceDataModels
Imports GSBLL.Tabelle
Imports Microsoft.Win32
Imports Quartz
Imports GSModel
Imports System.Data.Entity
Imports System.Data.Entity.Core.Objects
Imports System.Data.Entity.Core.Objects.DataClasses
Imports GestionaleSemplice.My.Resources
Imports System.threading
Imports FluentValidation
Imports System.Math
Imports ServiceManager
Imports GSBLL.Turni
Imports System.Web
Imports SupportUtility

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Fattura
    Inherits DevComponents.DotNetBar.Office2007Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Every control field is Friend WithEvents. Any Handles clause that names one follows
    ''' whichever control the field currently holds, and assigning a new control to the field moves
    ''' those handlers to it.
    ''' </summary>
    Friend WithEvents tabExtras As System.Windows.Forms.TabControl
    Friend WithEvents tabPagamenti As System.Windows.Forms.TabPage
    Friend WithEvents tabNote As System.Windows.Forms.TabPage
    Friend WithEvents tabSpedizione As System.Windows.Forms.TabPage
    Friend WithEvents dtpData As System.Windows.Forms.DateTimePicker
    Friend WithEvents cboCliente As System.Windows.Forms.ComboBox
    Friend WithEvents cboIndirizzoDestinazione As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtNumeroFattura As System.Windows.Forms.TextBox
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
    Friend WithEvents cboNumerazione As System.Windows.Forms.ComboBox
    Friend WithEvents txtTotaleFattura As System.Windows.Forms.TextBox
    Friend WithEvents txtTotaleImponibile As System.Windows.Forms.TextBox
    Friend WithEvents txtTotaleIva As System.Windows.Forms.TextBox
    Friend WithEvents picCliente As System.Windows.Forms.PictureBox
    Friend WithEvents cboIndirizzoFatturazione As System.Windows.Forms.ComboBox
    Friend WithEvents txtIndirizzoFatturazione As System.Windows.Forms.TextBox
    Friend WithEvents txtIndirizzoDestinazione As System.Windows.Forms.TextBox
    Friend WithEvents chkSaldato As System.Windows.Forms.CheckBox
    Friend WithEvents btnNotaCredito As System.Windows.Forms.Button
    Friend WithEvents btnChiudi As System.Windows.Forms.Button
    Friend WithEvents btnEmettiOrdine As System.Windows.Forms.Button
    Friend WithEvents picgestnumerazione As System.Windows.Forms.PictureBox
    Friend WithEvents CboGruppi As System.Windows.Forms.ComboBox
    Friend WithEvents lblDesGruppi As System.Windows.Forms.Label
    Friend WithEvents AddGruppi As System.Windows.Forms.PictureBox
    Friend WithEvents TabDettagli As System.Windows.Forms.TabPage
    Friend WithEvents txtLordo As System.Windows.Forms.TextBox
    Friend WithEvents txt_Imponibile As System.Windows.Forms.TextBox
    Friend WithEvents txtPrezzo As System.Windows.Forms.TextBox
    Friend WithEvents txtSconto As System.Windows.Forms.TextBox
    Friend WithEvents txtQta As System.Windows.Forms.TextBox
    Friend WithEvents dgrProdotti As GridViewStandard
    Friend WithEvents cmdSaveProdotti As System.Windows.Forms.Button
    Friend WithEvents AddSpese As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CboSpese As System.Windows.Forms.ComboBox
    Friend WithEvents BtnRimandaSms As Button
    Friend WithEvents BtnRimandaEmail As Button

    ''' <summary>
    ''' Dim at class level makes this field Private, the same access as the Private fields that
    ''' follow.
    ''' </summary>
    Dim _plgPresta As IImportPrestaShop
    Private _repoClienti As BLLClienti
    Private _repoListini As BLLListini
    Private MenuNuovo As ContextMenu


    ''' <summary>
    ''' Both selection ids are plain Integer fields, so they read 0 before any value is stored.
    ''' </summary>
    Private idProdottoSel As Integer
    Private idProdottoAttributoSel As Integer


    ''' <summary>
    ''' Short limits the value to -32768 through 32767.
    ''' </summary>
    Private _IdStatoOrdineCorrente As Short

    ''' <summary>
    ''' These fields are Public, so code outside the class can set them on an instance. Unlike the
    ''' Integer ids, idSelOrdine is a String, so its unset value is Nothing rather than 0.
    ''' </summary>
    Public idSelCliente As Integer
    Public idSelOrdine As String
    Public idSelLingua As Short
    Public tipologia As Integer

    Public idOrdine As Integer

    ''' <summary>
    ''' Byte only holds 0 through 255. With Visual Basic's default overflow checking, converting a
    ''' larger value such as 300 into it raises an OverflowException.
    ''' </summary>
    Public IdSottoTipoFattura As Byte
    ''' <summary>
    ''' These Boolean flags all start False.
    ''' </summary>
    Private IBPagamenti As Boolean
    Private IBSpedizione As Boolean
    Private salvato As Boolean
    Private loading As Boolean
    ''' <summary>
    ''' Declared Long, while idOrdine is Integer, so copying this value into an Integer can overflow
    ''' above 2147483647.
    ''' </summary>
    Private idOrdineRelativo As Long
    Public Duplica As Boolean

    Public FromPagamenti As Boolean

    ''' <summary>
    ''' Both indexes start at 0, which is also a valid row or column position. A 0 here therefore
    ''' cannot by itself mean that no cell is being edited.
    ''' </summary>
    Private RowIndexEditing As Integer
    Private ColumnIndexEditing As Integer


    ''' <summary>
    ''' None of the lists is created at declaration, so each stays Nothing. Calling Add on one, or
    ''' looping over it with For Each, before it is assigned raises a NullReferenceException.
    ''' </summary>
    Private ListaDelProdotti As List(Of Integer)
    Private RowIndexIndirizzo As Integer

    ''' <summary>
    ''' This list holds Long values, while the other lists hold Integer.
    ''' </summary>
    Private ListaBonificaFattAcconto As List(Of Long)
    Private ListaDelPagamenti As List(Of Integer)
    Private RowIndexPagamento As Integer

    Private ListaDelDDT As List(Of Integer)
    ''' <summary>
    ''' Decimal keeps base-10 values exact, so adding 0.1 and 0.2 gives exactly 0.3.
    ''' </summary>
    Private TotaleSaldato As Decimal


    'Gestione numerazione
    Private NumeraSeparatamenteNCF As Boolean
    ''' <summary>
    ''' Both values stay 0 until assigned.
    ''' </summary>
    Private YearFattura As Integer
    Private PrgFattura As Integer

    ''' <summary>
    ''' All of these index fields default to 0. An index that was never set therefore points at
    ''' position 0 rather than failing.
    ''' </summary>
    Private IndexColFlgMovMagazzino As Integer
    Private IndexColDDT As Integer

    Private IndexColTipoRow As Integer
    Private IndexStOrdineCollegato As Integer
    Private IndexOrdineOriginarioFAcconto As Integer
    Private IndexProdOrdineAttuale As Integer
    Private IndexSiglaMisura As Integer
    Private IndexRiferimento As Integer
    Private IndexProdottoAttributo As Integer
    Private IndexTipoSconto As Integer
    ''' <summary>
    ''' Starts False until set.
    ''' </summary>
    Private WebOrder As Boolean


End Class
