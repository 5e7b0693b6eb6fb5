Partial Class Fattura
    Inherits DevComponents.DotNetBar.Office2007Form

#Region " Windows Form Designer generated code "

    Friend WithEvents txt_importoSpese As System.Windows.Forms.TextBox
    Friend WithEvents CboIvaSpese As System.Windows.Forms.ComboBox
    Friend WithEvents dgrPagamenti As GridViewStandard
    Friend WithEvents txtImportoPagamento As System.Windows.Forms.TextBox
    Friend WithEvents dtScadenzaPagamento As System.Windows.Forms.DateTimePicker
    Friend WithEvents cmdSavePagamento As System.Windows.Forms.Button
    Friend WithEvents lblSaldato As System.Windows.Forms.Label
    Friend WithEvents lblDaSaldare As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtNotePagamento As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents CboAspetto As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents CboIncaricato As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents CboPorto As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cboCausaleTrasp As System.Windows.Forms.ComboBox
    Friend WithEvents lblDataOraSpedizione As System.Windows.Forms.Label
    Friend WithEvents dtSpedizione As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtPesoNetto As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtAnnotazioni As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents cboTipoDocTrasporto As System.Windows.Forms.ComboBox
    Friend WithEvents pnl_tipodoctrasporto As System.Windows.Forms.Panel
    Friend WithEvents pnl_ImportiSaldi As System.Windows.Forms.Panel
    Friend WithEvents pnl_Spese As System.Windows.Forms.Panel
    Friend WithEvents picAddAspBeni As Windows.Forms.PictureBox
    Friend WithEvents picAddIncaricato As Windows.Forms.PictureBox
    Friend WithEvents picAddPorto As Windows.Forms.PictureBox
    Friend WithEvents picAddCausale As Windows.Forms.PictureBox
    Friend WithEvents picAddVettore As Windows.Forms.PictureBox
    Friend WithEvents CboDocCliente As Windows.Forms.ComboBox
    Friend WithEvents Chk_RegimeMinimi As Windows.Forms.CheckBox
    Friend WithEvents txt_NCRifFattura As Windows.Forms.TextBox
    Friend WithEvents lbl_DocCliente As Windows.Forms.Label
    Friend WithEvents Pnl_StatoOrdine As Windows.Forms.Panel
    Friend WithEvents Label1 As Windows.Forms.Label
    Friend WithEvents CboStatoOrdine As Windows.Forms.ComboBox
    Friend WithEvents CboIva As Windows.Forms.ComboBox
    Friend WithEvents Label16 As Windows.Forms.Label
    Friend WithEvents dtDataConsegna As Windows.Forms.DateTimePicker
    Friend WithEvents pnlDataConsegna As Windows.Forms.Panel
    Friend WithEvents lblErroreIndirizzo As Windows.Forms.Label
    Friend WithEvents btnEmettiFattura As Windows.Forms.Button
    Friend WithEvents btnCercaProdotti As Windows.Forms.Button
    Friend WithEvents pnlTracking As Windows.Forms.Panel
    Friend WithEvents txtTracking As Windows.Forms.TextBox
    Friend WithEvents Label11 As Windows.Forms.Label
    Friend WithEvents pnlDataArrivo As Windows.Forms.Panel
    Friend WithEvents dtDataArrivo As Windows.Forms.DateTimePicker
    Friend WithEvents Label17 As Windows.Forms.Label
    Friend WithEvents txt_testoLibero As Windows.Forms.TextBox
    Friend WithEvents chk_testolibero As Windows.Forms.CheckBox
    Friend WithEvents lbldeslistino As Windows.Forms.Label
    Friend WithEvents cboListino As Windows.Forms.ComboBox
    Friend WithEvents txt_prodotto As Windows.Forms.TextBox
    Friend WithEvents pnl_tiposconto As Windows.Forms.Panel
    Friend WithEvents opt_ScontoImporto As Windows.Forms.RadioButton
    Friend WithEvents opt_ScontoPercentuale As Windows.Forms.RadioButton
    Friend WithEvents Label18 As Windows.Forms.Label
    Friend WithEvents txt_RifWeb As Windows.Forms.TextBox
    Friend WithEvents pnl_RifOrdine As Windows.Forms.Panel
#End Region

End Class
