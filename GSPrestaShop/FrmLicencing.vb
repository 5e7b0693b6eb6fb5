' Windows Forms dialog that activates the product from a typed key. It first checks that the key
' field is filled in, then that the license library can write its data, then asks the library to
' validate the key against the project key and current version. On success it hides the trial
' panel on Benvenuto, reveals the business menu entries on Main and closes; otherwise it shows an
' error and stays open.
Imports DevComponents.DotNetBar.Controls
Imports DevComponents.DotNetBar
Imports ServiceManager.ProductUsage
Imports ServiceManager
Public Class FrmLicencing

    ''' <summary>
    ''' Closes the dialog without activating; any typed key is discarded.
    ''' </summary>
    Private Sub btnDocumentShow_Click(sender As Object, e As EventArgs) Handles btnDocumentShow.Click
        Me.Close()
    End Sub

    Private Function CampiObbligatori() As Boolean
        Dim strError As String = ""

        ' A key of only spaces counts as empty; each missing field adds its own line to strError.
        If (txt_1.Text.Trim.Equals("")) Then strError += vbNewLine + " - Chiave di attivazione"

        If (Not strError.Equals("")) Then
            MessageBox.Show("Inserire i seguenti dati:" + strError, Utility.projectName)
            Return False
        End If

        Return True
    End Function

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click


        Try
            If (Not CampiObbligatori()) Then Exit Sub

            ' Validation is skipped unless testWrite passes, matching the message's need for
            ' administrator rights.
            If (License.License.testWrite = False) Then
                MessageBox.Show("Attenzione! Per attivare il prodotto lanciarlo come Amministratore del computer.", Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            Dim isValid As String = License.License.isValidAttivazione(txt_1.Text, Utility.projectkey, Utility.VersioneInUso.ToString())

            ' Only the exact string "0" counts as a rejected key; any other returned value is
            ' treated as success.
            If isValid = "0" Then
                MessageBox.Show("Ops, la chiave non è valida!", Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            Else
                Try
                    ' A failure while hiding the trial panel is ignored, so activation still
                    ' reports success.
                    Benvenuto.pnlTrial.Visible = False
                Catch ex As Exception

                End Try

                MessageBox.Show("Complimenti, attivazione avvenuta con successo!", Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Information)

                Main.AttivaProdottoToolStripMenuItem.Visible = False
                Main.FornitoreToolStripMenuItem.Visible = True
                Main.ClienteToolStripMenuItem.Visible = True
                Main.ProdottoToolStripMenuItem.Visible = True
                Main.FatturaToolStripMenuItem.Visible = True
                Main.PreventivoToolStripMenuItem.Visible = True
                Main.OrdineClienteToolStripMenuItem.Visible = True

                Me.Close()
            End If

        Catch ex As Exception
            ' Any exception from the checks or license calls is shown by message and the dialog
            ' stays open.
            MessageBox.Show(ex.Message, Utility.projectName)
        End Try

    End Sub
End Class
