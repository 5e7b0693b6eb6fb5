''' <summary>
''' Step 2 of the first-run setup (opened by Azienda): the company's own data, the settings that
''' the prints and the e-invoice read (denominazione, pIva, ...), each text box saved under the key
''' in its Tag.
''' </summary>
Public Class AziendaStep2

    Private ReadOnly Campi As String(,) = {{"denominazione", "Ragione sociale"}, {"sottotitolo", "Sottotitolo"},
        {"indirizzo", "Indirizzo"}, {"cap", "CAP"}, {"citta", "Città"}, {"provincia", "Provincia"},
        {"pIva", "Partita IVA"}, {"codFiscale", "Codice fiscale"}, {"tel", "Telefono"}, {"fax", "Fax"},
        {"email", "E-mail"}, {"homepage", "Sito web"}}

    Private Sub AziendaStep2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            For i As Integer = 0 To Campi.GetUpperBound(0)
                tlpDati.Controls.Add(New Label With {.Text = Campi(i, 1), .AutoSize = True, .ForeColor = Color.White, .Anchor = AnchorStyles.Left})
                tlpDati.Controls.Add(New TextBox With {.Name = "txt" & Campi(i, 0), .Tag = Campi(i, 0), .Width = 400, .Text = New Setting(Campi(i, 0)).getValore()})
            Next
        Catch ex As Exception
            mostraErrore(ex)
        End Try
    End Sub

    Private Sub btnNext_Click(sender As Object, e As EventArgs) Handles btnNext.Click
        Try
            For Each txt In tlpDati.Controls.OfType(Of TextBox)()
                Call New Setting(CStr(txt.Tag), txt.Text.Trim).save()
            Next
            MessageBox.Show("Dati dell'azienda salvati con successo!", projectName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Close()
        Catch ex As Exception
            mostraErrore(ex)
        End Try
    End Sub

    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

End Class
