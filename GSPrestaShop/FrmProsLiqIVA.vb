' Declares the designer-managed side of an Office2007Form from the DevComponents DotNetBar
' library. It holds the Dispose override, the WithEvents fields for the controls, a plugin
' reference and a few decimal and boolean state fields. The controls are two GridViewStandard
' grids, combo boxes, date pickers, check boxes, text boxes, totals labels, link labels and a
' print/export menu strip. Components the designer registers go into the components container,
' which Dispose releases before handing off to the base form. Being WithEvents, each control field
' rebinds any Handles-clause handlers of the class whenever it is assigned.
Imports DevComponents.DotNetBar
Imports GSPInterface.DichIva

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmProsLiqIVA
    Inherits DevComponents.DotNetBar.Office2007Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes MyBase.Dispose run even when disposing the container throws, so the
        ' base form still releases its window handle and its own resources.
        Try
            ' disposing is False on the finalizer path, where other managed objects must not be
            ' touched. components stays Nothing when the designer registered nothing in it, so
            ' both checks are needed before calling Dispose.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base call must come last so the form's controls are still alive while the
            ' container is disposed.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend lets other code in the same assembly reach these controls directly. WithEvents means
    ''' replacing a field's value detaches handlers from the old control and attaches them to the
    ''' new one.
    ''' </summary>
    Friend WithEvents lblDataFattura As System.Windows.Forms.Label
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn7 As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' Both grids use the project's own GridViewStandard type rather than a plain DataGridView, so
    ''' their behaviour depends on that class.
    ''' </summary>
    Friend WithEvents dgrVendite As GSPrestaShop.GridViewStandard
    Friend WithEvents dgrAcquisti As GSPrestaShop.GridViewStandard
    Friend WithEvents cboPartizione As System.Windows.Forms.ComboBox
    Friend WithEvents cboAnno As System.Windows.Forms.ComboBox
    Friend WithEvents chkgroupbyNumerazione As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lblSaldoPrec As System.Windows.Forms.Label
    Friend WithEvents lblAcconto As System.Windows.Forms.Label
    Friend WithEvents lblproRata As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lnkSaldoPrecedente As System.Windows.Forms.LinkLabel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lnkAcconto As System.Windows.Forms.LinkLabel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lnkProrata As System.Windows.Forms.LinkLabel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblTotIVAcredito As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblTotIVAdebito As System.Windows.Forms.Label
    Friend WithEvents lblimpdaversare As System.Windows.Forms.Label
    Friend WithEvents lblMaggio As System.Windows.Forms.Label
    Friend WithEvents lblTotIVA As System.Windows.Forms.Label
    Friend WithEvents lbldesimpdaversare As System.Windows.Forms.Label
    Friend WithEvents lnk_Magg As System.Windows.Forms.LinkLabel
    Friend WithEvents lblDesTotIVA As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblTotDocVendite As System.Windows.Forms.Label
    Friend WithEvents lblTotDocAcquisti As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents StampaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProspettoLiquidazioneToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegistroIVAAcquistiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegistroIvaAnaliticoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SinteticoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegistroIVAVenditeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegistroIvaVenditeAnaliticoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegistroIvaVenditeSinteticoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DocumentiPerCommercialistaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cboSegnoImporto As System.Windows.Forms.ComboBox
    Friend WithEvents txt_Importo As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TSM_ExportFattureZucchetti As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ckbSelezionaDate As System.Windows.Forms.CheckBox
    Friend WithEvents pnlDate As System.Windows.Forms.Panel
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents dtpDataAl As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpDataDal As System.Windows.Forms.DateTimePicker
    Friend WithEvents ckbRiesporta As System.Windows.Forms.CheckBox
    Friend WithEvents ckb_ProgressivoManuale As System.Windows.Forms.CheckBox
    Friend WithEvents txt_ProgressivoManuale As System.Windows.Forms.TextBox
    Friend WithEvents txt_Ultimoexport As System.Windows.Forms.TextBox
    Friend WithEvents lbl_UtlimoExport As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents lblAliva As System.Windows.Forms.Label
    Friend WithEvents lblIvaCred As System.Windows.Forms.Label
    Friend WithEvents lblIvaDeb As System.Windows.Forms.Label
    Friend WithEvents btn_cerca As System.Windows.Forms.Button
    Friend WithEvents chkNote As System.Windows.Forms.CheckBox
    Friend WithEvents chkFatture As System.Windows.Forms.CheckBox
    Friend WithEvents cboNumerazione As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents chk_RicFisc As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Typed by the IExportFatture interface, so any implementation can be plugged in. It is
    ''' Nothing until assigned, and any use before assignment raises NullReferenceException.
    ''' </summary>
    Private ptrPlugin As GSPInterface.ExportFatture.IExportFatture

#Region "Variabili Incapsulate"

    ''' <summary>
    ''' One Dim-style statement declares all four fields as Decimal, and each starts at 0D. Decimal
    ''' keeps base-10 amounts exact: 0.1D + 0.2D equals 0.3D, whereas with Double the same sum is
    ''' 0.30000000000000004. That matters when percentages and totals are added and compared.
    ''' </summary>
    Private PercMaggiorazione, PercProRata, IvaTotale, SaldoPrecedente As Decimal
    ''' <summary>
    ''' Starts as False until explicitly set.
    ''' </summary>
    Private NumeraSeparatamenteNCF As Boolean
#End Region

End Class
