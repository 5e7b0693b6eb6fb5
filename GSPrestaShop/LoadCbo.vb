' Binds a ComboBox to the nation list, showing each entry's Value and using its Key as the
' selected value.
Imports System.Windows.Forms

Public Class LoadCbo

    Public Shared Sub LoadNazioni(Cbo As System.Windows.Forms.ComboBox)

        Cbo.DisplayMember = "Value"
        Cbo.ValueMember = "Key"
        Dim repNaz As New GestionaleSempliceDataModels.RepoNazioni
        Cbo.DataSource = repNaz.ListaNazioni
        repNaz = Nothing

    End Sub

End Class
