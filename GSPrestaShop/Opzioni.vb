' A Windows Forms options dialog that loads stored key/value settings into its controls and writes
' them back on save. On load it fills the tax-regime combo, reads the master database connection
' string, then matches each stored key to a control, saving default folder paths when they are
' empty and dropping the Zucchetti tab when no export plugin loads. On save it checks the required
' fields, then walks the top-level controls of every remaining tab page and saves each checkbox,
' textbox and combobox under the key held in its Tag. After that it saves the connection string
' and the invoice-sending mode flag.
Imports GSPInterface.ExportFatture
Imports GestionaleSempliceDataModels
Imports GSModel

Public Class Opzioni

    ''' <summary>
    ''' Export plugin returned by LoadAssembly; when it is Nothing the Zucchetti tab is removed, and
    ''' with it both its save loop entries and its validation.
    ''' </summary>
    Private ptrPlugin As IExportFatture
    Private objConn As SqlClient.SqlConnection
    Private settings() As Setting
    ''' <summary>
    ''' LoadRegimi runs before the settings loop, so a stored ABIREGCONMIN value overrides the
    ''' regime's default selection.
    ''' </summary>
    Private Sub Opzioni_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            LoadRegimi()
            CaricaDatiConnessione()

            Dim objSetting As Setting
            objSetting = New Setting() 'carica tutto
            Dim ListaImpostazioni As List(Of Impostazioni)
            ' Every stored pair comes back here; keys with no matching Case are ignored.
            ListaImpostazioni = objSetting.getAllKeys
            For Each obj As Impostazioni In ListaImpostazioni
                Dim valore As String = obj.valore.ToString
                Dim chiave As String = obj.chiave
                Select Case chiave
                    Case "FLGNUMNOTECREDITO"
                        ' Convert.ToBoolean accepts only strings such as "True" or "False"; any
                        ' other text throws, and the outer Catch then skips every key still left
                        ' in the loop.
                        chk_numNotecredito.Checked = Convert.ToBoolean(valore)
                    Case "DesRifFattura"
                        txt_DesRifFattura.Text = valore
                    Case "VISTIPODDT"
                        chk_GestTipoDDT.Checked = Convert.ToBoolean(valore)
                    Case "REGCONMIN"
                        Chk_RegimeMinimi.Checked = Convert.ToBoolean(valore)
                    Case "ABIREGCONMIN"
                        ' A value that doesn't parse selects key 0 in the combo.
                        Utility.SetDropDownValuePair(CboRegimi, Utility.TryParse(valore, 0))
                    Case "TestoAggIntestazione"    ' testo agg. intestazione
                        txtAggInt.Text = Utility.TryParse(valore, "")
                    Case "SMTPMsgIndStrad"    ' SMTPMsgIndStrad
                        txtMsgIndStrad.Text = Utility.TryParse(valore, "")
                    Case "AllegatiFilePath"
                        txt_AllegatiFilePath.Text = Utility.TryParse(valore, "")
                    Case "ZUCC_CodDitta"
                        txtCodDitta.Text = Utility.TryParse(valore, "")
                    Case "ZUCC_CodSezn"
                        txtCodSezn.Text = Utility.TryParse(valore, "")
                    Case "ZucchettiFilePath"
                        txt_ZucchettiFP.Text = Utility.TryParse(valore, "")
                    Case "FlgTipoInvioFE"
                        ' "1", "2" and "3" pick the simple, PEC or partner option; any other value
                        ' leaves all three options as the designer set them.
                        Dim Flg = Utility.TryParse(valore, "")
                        Select Case Flg
                            Case "1"
                                optSemplice.Checked = True
                            Case "2"
                                OptPec.Checked = True
                            Case "3"
                                OptPartner.Checked = True
                        End Select

                    Case "FEUserpartner"
                        txtuserpartner.Text = Utility.TryParse(valore, "")
                    Case "FEPwdpartner"
                        txtpwdpartner.Text = Utility.TryParse(valore, "")
                End Select
            Next

            ' The default folder is saved at once, so it stays stored even if the user closes
            ' without pressing save; the Zucchetti path below works the same way.
            If Utility.TryParse(txt_AllegatiFilePath.Text, "") = "" Then
                txt_AllegatiFilePath.Text = Application.StartupPath & "\files\"
                Dim setting As New Setting("AllegatiFilePath", Utility.TryParse(txt_AllegatiFilePath.Text, ""))
                setting.save()
            End If

            If Utility.TryParse(txt_ZucchettiFP.Text, "") = "" Then
                txt_ZucchettiFP.Text = Application.StartupPath & "\ExpZucchetti\"
                Dim setting As New Setting("ZucchettiFilePath", Utility.TryParse(txt_ZucchettiFP.Text, ""))
                setting.save()
            End If

            ' When this returns Nothing, the removed tab is no longer in TabPages, so
            ' cmdSalva_Click doesn't save its controls and CampiObbligatori skips its numeric
            ' checks.
            ptrPlugin = LoadAssembly.LoadAssemblyExportFatture()
            If ptrPlugin Is Nothing Then
                tabOpzioni.TabPages.Remove(tabZucchetti)
            End If
            ' The handler is attached only after the stored value is set, so loading doesn't show
            ' the warning message.
            AddHandler chk_numNotecredito.CheckedChanged, AddressOf chk_numNotecredito_CheckedChanged
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub


    Private Sub LoadRegimi()
        Try
            ' DisplayMember and ValueMember are set before DataSource, so the combo binds to the
            ' Value/Key pair straight away.
            CboRegimi.DisplayMember = "Value"
            CboRegimi.ValueMember = "Key"
            Dim objRegimi As New RepoBasRegimi
            CboRegimi.DataSource = objRegimi.ListaRepoBasRegimi
            Dim objDefault = objRegimi.Predefinito
            If objDefault IsNot Nothing Then
                Utility.SetDropDownValuePair(CboRegimi, objDefault.Key)
            End If

            objRegimi = Nothing
        Catch ex As Exception
            ' Errors go up to the Catch in Opzioni_Load, which shows them.
            Throw ex
        End Try
    End Sub


    Private Sub cmdSalva_Click(sender As Object, e As EventArgs) Handles cmdSalva.Click
        Try
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            ' CampiObbligatori shows its own message box; the Finally still restores the cursor
            ' after this early exit.
            If Not CampiObbligatori() Then
                Exit Sub
            End If

            Dim objSetting As New Setting
            ' Only direct children of each tab page are visited, and each control's Tag is used as
            ' the setting key. Controls nested inside panels or group boxes are not reached by
            ' this loop.
            For Each t As Object In tabOpzioni.TabPages
                For Each c As Control In t.Controls

                    If TypeOf c Is CheckBox Then
                        objSetting = New Setting(c.Tag, CType(c, CheckBox).Checked)
                        objSetting.save()
                    End If

                    If TypeOf c Is TextBox Then
                        ' This key falls back to 1 when the text doesn't parse; every other
                        ' textbox falls back to an empty string.
                        If c.Tag = "nextFatturazione" Then
                            objSetting = New Setting(c.Tag, Utility.TryParse(CType(c, TextBox).Text, 1))
                        Else
                            objSetting = New Setting(c.Tag, Utility.TryParse(CType(c, TextBox).Text, ""))
                        End If
                        objSetting.save()
                    End If

                    If TypeOf c Is ComboBox Then
                        ' An unparseable or missing SelectedValue is stored as 0.
                        objSetting = New Setting(c.Tag, Utility.TryParse(CType(c, ComboBox).SelectedValue, 0))
                        objSetting.save()
                    End If

                Next
            Next

            SalvaDatiConnessione()
            ' If no option is checked, the variable stays Nothing, and that is what gets saved
            ' under FlgTipoInvioFE.
            Dim FlgInvioFE As String
            If optSemplice.Checked = True Then
                FlgInvioFE = "1"
            End If

            If OptPec.Checked = True Then
                FlgInvioFE = "2"
            End If

            ' Partner credentials are written only in partner mode; in any other mode the
            ' previously stored values are left as they are.
            If OptPartner.Checked = True Then
                FlgInvioFE = "3"

                objSetting = New Setting("FEUserpartner", txtuserpartner.Text)
                objSetting.save()
                objSetting = New Setting("FEPwdpartner", txtpwdpartner.Text)
                objSetting.save()
            End If

            objSetting = New Setting("FlgTipoInvioFE", FlgInvioFE)
            objSetting.save()


            MessageBox.Show("Modifica effettuata con successo!", Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            Utility.mostraErrore(ex)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try
    End Sub


    Private Sub SalvaDatiConnessione()
        Try
            Dim Servizio As New GestionaleSempliceDataModels.Service.DBCoreUtenti.SrvDataBaseMaster
            Dim objDatiServer As New GSModel.DBCoreUtenti.Database.DTOBas_DataBase
            ' Stored even when empty, but CampiObbligatori has already blocked saving with an
            ' empty connection string.
            objDatiServer.DbConnection = Utility.TryParse(Me.txt_StringaConnessione.Text, "")
            Servizio.SalvaDatiConnessioneMaster(objDatiServer)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub CaricaDatiConnessione()
        Try
            Dim Servizio As New GestionaleSempliceDataModels.Service.DBCoreUtenti.SrvDataBaseMaster
            txt_StringaConnessione.Text = Servizio.LeggiDatiConnessioneMaster.DbConnection
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Collects every problem into one message so the user sees them all in a single box; it
    ''' returns True only when no problem was found.
    ''' </summary>
    Private Function CampiObbligatori() As Boolean
        Dim message As String = ""

        If txt_StringaConnessione.Text = "" Then
            message &= vbCrLf & "-Inserire dati di connessione al server di database"
        End If

        ' The numeric checks apply only while the Zucchetti tab is present, that is, when the
        ' export plugin loaded.
        If tabOpzioni.TabPages.Contains(tabZucchetti) Then

            If txtCodDitta.Text.Trim <> "" Then
                ' A blank code is allowed; otherwise IsNumeric must accept it, so "12" passes and
                ' "12a" fails.
                If Not IsNumeric(txtCodDitta.Text.Trim) Then
                    message &= vbCrLf & "- ""Codice Ditta"" deve contenere solo caratteri numerici "
                End If
            End If

            If txtCodSezn.Text.Trim <> "" Then
                If Not IsNumeric(txtCodSezn.Text.Trim) Then
                    message &= vbCrLf & "- ""CodSezn"" deve contenere solo caratteri numerici "
                End If
            End If
        End If

        If message = "" Then
            Return True
        Else
            MessageBox.Show("Impossibile procedere a causa dei seguenti motivi:" & vbCrLf & message, Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Return False
        End If
    End Function

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click
        ' Hides the form rather than closing it; nothing is saved here.
        Me.Hide()
    End Sub
   
    Private Sub btn_ZucchettiFP_Click(sender As Object, e As EventArgs) Handles btn_ZucchettiFP.Click
        Dim folderName As String = ""
        If fbd_ZucchettiFP.ShowDialog() = DialogResult.OK Then
            ' Adds a trailing backslash, so choosing C:\Export gives C:\Export\, matching the
            ' format of the default paths set on load.
            folderName = Utility.TryParse(fbd_ZucchettiFP.SelectedPath, "") & "\"
            txt_ZucchettiFP.Text = folderName.Trim
        End If
    End Sub

    Private Sub btn_AllegatiFilePath_Click(sender As Object, e As EventArgs) Handles btn_AllegatiFilePath.Click
        Dim folderName As String = ""
        If fbd_AllegatiFilePath.ShowDialog() = DialogResult.OK Then
            folderName = Utility.TryParse(fbd_AllegatiFilePath.SelectedPath, "") & "\"
            txt_AllegatiFilePath.Text = folderName.Trim
        End If
    End Sub

    Private Sub chk_numNotecredito_CheckedChanged(sender As Object, e As EventArgs)
        MessageBox.Show("Attenzione! la modifica di questa impostazione avrà effetto solo sui nuovi documenti emessi.", Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub


    Private Sub OptPartner_CheckedChanged(sender As Object, e As EventArgs) Handles OptPartner.CheckedChanged
        VisualizzaOpzioniPec()
    End Sub

    Private Sub OptPec_CheckedChanged(sender As Object, e As EventArgs) Handles OptPec.CheckedChanged
        VisualizzaOpzioniPec()
    End Sub

    Private Sub optSemplice_CheckedChanged(sender As Object, e As EventArgs) Handles optSemplice.CheckedChanged
        VisualizzaOpzioniPec()
    End Sub

    ''' <summary>
    ''' All three option handlers call this, so the PEC configuration button is visible only in PEC
    ''' mode and the partner panel only in partner mode.
    ''' </summary>
    Private Sub VisualizzaOpzioniPec()
        btnconfigdatipec.Visible = OptPec.Checked
        PnlPartner.Visible = OptPartner.Checked
    End Sub

    Private Sub btnconfigdatipec_Click(sender As Object, e As EventArgs) Handles btnconfigdatipec.Click
        ' Opened modally; this form waits until the account dialog closes.
        Dim frm As New FrmAccount
        frm.ShowDialog()
    End Sub

End Class
