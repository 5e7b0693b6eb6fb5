Partial Class FrmRecesso
    Inherits DevComponents.DotNetBar.Office2007Form

    Friend WithEvents dtpData As DateTimePicker
    Friend WithEvents cboCliente As ComboBox
    Friend WithEvents cboIndirizzoDestinazione As ComboBox
    Friend WithEvents txtNumeroFattura As TextBox
    Friend WithEvents cboNumerazione As ComboBox
    Friend WithEvents cboIndirizzoFatturazione As ComboBox
    Friend WithEvents dgrProdotti As GridViewStandard
    Friend WithEvents CboSpese As ComboBox
    Friend WithEvents CboIvaSpese As ComboBox
End Class
