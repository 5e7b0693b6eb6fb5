' Prints a withdrawal (recesso) document after saving pending changes, and holds the checks that
' run before a save. The print handler saves first and builds a PDF file name from the document
' number, series and date. It opens the print form only when the form's salvato field is true
' after that save. The required-fields check gathers every problem into one message instead of
' stopping at the first.
Imports FEImplementation.InvoiceFE
Imports GestionaleSempliceDataModels
Imports System.Web
Imports BankDataService
Imports BankDataService.DataModels
Imports DocumentManagerServices

Partial Public Class FrmRecesso

#Region "Main"
    Private Sub cmdPrint_Click(sender As Object, e As EventArgs)
        Try
            Cursor = Cursors.WaitCursor
            ' If the save fails the handler exits, and the Finally block still restores the
            ' cursor.
            If Not SalvaModifiche(True) Then
                Exit Sub
            End If

            Dim percorso As String = ClsCurrent.CurrentPathFilePdf
            ' Keeps the day chosen in the picker but takes the current time of day, e.g. picker 5
            ' March at now 14:30:10 gives 5 March 14:30:10.
            Dim data As New Date(dtpData.Value.Year, dtpData.Value.Month, dtpData.Value.Day, Date.Now.Hour, Date.Now.Minute, Date.Now.Second)
            ' Non-numeric text makes Convert.ToInt32 throw, which is caught and shown through
            ' mostraErrore.
            Dim numero As Integer = Convert.ToInt32(txtNumeroFattura.Text)
            Dim numerazione As String = Utility.TryParse(cboNumerazione.Text, "")
            Dim tipoDocumento As String = "Recesso"
            ' With numero 12 this gives "Recesso12", then the series after
            ' SostituisciCarattereSpeciale, then " del ", the formatted date and ".pdf".
            Dim nomefile As String = tipoDocumento & numero & Utility.SostituisciCarattereSpeciale(numerazione) & " del " & Utility.DateOutput(data) & ".pdf"
            Cursor = Cursors.Default
            If salvato Then
                Dim frmNew As New FrmStampa
                frmNew.idOrdine = idOrdine
                frmNew.tipologia = tipologia
                frmNew.IdSottoTipoFattura = IdSottoTipoFattura
                frmNew.numero = numero
                frmNew.numerazione = numerazione
                frmNew.nomeFile = nomefile
                ' The dialog is modal, so the form is disposed only after the user closes it.
                frmNew.ShowDialog()
                frmNew.Dispose()
            End If
        Catch ex As Exception
            Utility.mostraErrore(ex)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

#End Region

#Region "Controlli - Rules Engine"

    ''' <summary>
    ''' Returns True only when no check added text to sErr; otherwise one error box lists every
    ''' failed check.
    ''' </summary>
    Private Function DatiObbligatoriFattura() As Boolean
        Dim sErr As String = ""
        Dim idErrore As Integer = 0
        If Utility.TryParse(txtNumeroFattura.Text, "") = "" Then
            sErr &= vbCrLf & " - Numero"
        End If
        If cboCliente.SelectedValue Is Nothing OrElse cboCliente.SelectedValue <= 0 Then
            sErr &= vbCrLf & " - Selezionare Cliente"
        End If
        If dgrProdotti.RowCount = 0 Then
            sErr &= vbCrLf & " - Inserire almeno un dettaglio"
        End If
        If cboIndirizzoFatturazione.SelectedValue Is Nothing OrElse cboIndirizzoFatturazione.SelectedValue <= 0 Then
            sErr &= vbCrLf & " - Selezionare indirizzo di fatturazione"
        End If
        ' A destination address is required only when IBSpedizione is set.
        If IBSpedizione AndAlso (cboIndirizzoDestinazione.SelectedValue Is Nothing OrElse cboIndirizzoDestinazione.SelectedValue <= 0) Then
            sErr &= vbCrLf & " - Selezionare indirizzo di destinazione"
        End If
        ' A selected expense needs a VAT rate, and -1 is the fallback for no selection.
        If Utility.TryParse(CboSpese.SelectedValue, 0) > 0 AndAlso Utility.TryParse(CboIvaSpese.SelectedValue, -1) = -1 Then
            sErr &= vbCrLf & " - Selezionare Iva Spese"
        End If
        ' The balance is checked only while its label is visible.
        If lblDaSaldare.Visible AndAlso Utility.tryparseDecimal(lblDaSaldare.Text, 0) < 0 Then
            sErr &= vbCrLf & " - Totale da saldare minore di 0, controllare pagamenti"
        End If

        If Not sErr.Equals("") Then
            MessageBox.Show("Impossibile procedere a causa dei seguenti motivi:" & sErr, Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Else
            Return True
        End If
    End Function

    Private Sub ImpostoAParzialeloStatoDocumentoCliente(IdDocCliente As String)
        Try
            For i = 0 To dgrProdotti.RowCount - 1
                Dim r = dgrProdotti.Rows(i)
                ' Rows of type Riga are skipped, and the others are matched on their DDT column
                ' against the given id.
                If Utility.TryParse(r.Cells(IndexColTipoRow).Value, 0) <> RigaDocTypeEntity.Riga AndAlso r.Cells(IndexColDDT).Value = IdDocCliente Then
                    r.Cells(IndexStOrdineCollegato).Value = 3
                End If
            Next
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

End Class
