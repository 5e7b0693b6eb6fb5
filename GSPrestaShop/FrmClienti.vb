' Declares the controls and private state of a Windows Forms window built on the DotNetBar
' Office2007Form, with text boxes, combo boxes, check boxes, buttons and a GridViewStandard grid.
' The class is partial and marked as designer generated.
Imports GestionaleSemplice.ModelsGs
Imports GSModel


Imports GSPInterface

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmClienti
    Inherits DevComponents.DotNetBar.Office2007Form

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each control declared WithEvents can have event handlers bound to it through Handles
    ''' clauses.
    ''' </summary>
    Friend WithEvents Label15 As Label
    Friend WithEvents txtNomeAdd As TextBox
    Friend WithEvents Label14 As Label
    Friend WithEvents txtRagSocAdd As TextBox
    Friend WithEvents txtCodFiscAdd As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents txtPivaAdd As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents btnAnnulla As Button
    Friend WithEvents dgrIndirizzi As GridViewStandard
    Friend WithEvents CboComRes As ComboBox
    Friend WithEvents cmdSaveIndirizzi As Button
    Friend WithEvents Label6 As Label
    Friend WithEvents txtNoteIndirizzoIndirizzi As TextBox
    Friend WithEvents txtIndirizzo1 As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents txtProvIndirizzi As TextBox
    Friend WithEvents txtCapIndirizzi As TextBox
    Friend WithEvents chkIndirizzoPredefinito As CheckBox
    Friend WithEvents lbl_totpage As Label
    Friend WithEvents lbl_npage As Label
    Friend WithEvents cbo_CercaPer As ComboBox
    Friend WithEvents cbo_Cercatipo As ComboBox
    Friend WithEvents Panel2 As Panel
    Friend WithEvents cboListino As ComboBox
    Friend WithEvents Label12 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents Label20 As Label
    Friend WithEvents txt_CodiceCliente As TextBox
    Friend WithEvents Chk_FEsuPec As CheckBox
    Friend WithEvents txt_IDestinatario As TextBox
    Friend WithEvents Label21 As Label
    ''' <summary>
    ''' This button lacks WithEvents, so no Handles clause can target it and its handlers need
    ''' AddHandler.
    ''' </summary>
    Private btnEsci As Button

    ''' <summary>
    ''' Dim at class level makes this field Private, and it starts at 0.
    ''' </summary>
    Dim IdNumber As Integer
    Dim _FromOthers As Boolean
    Private RowIndexIndirizzo As Integer
    ''' <summary>
    ''' Declared without New, so it is Nothing until assigned.
    ''' </summary>
    Private ListaDelIndirizzi As List(Of Integer)
    ''' <summary>
    ''' Boolean fields such as this one and _FromOthers start as False.
    ''' </summary>
    Private ModificaIndirizzo As Boolean
    Private _RepoCliente As GSBLL.Clienti.BLLClienti

End Class
