' Fills the account options form when it loads, from two sources: the email account table returned
' by Utility.GetImpostazioniAccountEmail and the key/value Setting store. The list of setting keys
' decides which controls get filled, but the values for the SMTP fields come from the account
' table rows, looked up by idaccount. The PEC and SDI fields are then read from their own
' settings. Each tab's enable handler runs last, after every checkbox has its loaded state, and
' any exception stops loading and goes to Utility.mostraErrore.
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Controls
Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports GestionaleSempliceDataModels
Imports GSPrestaShop.Modulo
Imports Quartz.Impl.AdoJobStore
Imports System.Xml.Serialization

Partial Public Class FrmAccount
    Inherits DevComponents.DotNetBar.Office2007Form

    ''' <summary>
    ''' Runs once on the form's Load event. Controls whose key is not found stay at their designer
    ''' values.
    ''' </summary>
    Private Sub Opzioni_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            'Carica la configurazione del account per i mittenti dell'email
            Dim dtEmail = Utility.GetImpostazioniAccountEmail()

            ' A Setting made with no key is only used here to list every stored key; the keyed
            ' constructor further down reads a single value.
            Dim setting As New Setting
            Dim list = setting.getAllKeys

            Dim value As String
            Dim chiave As String

            ' The settings keys only act as triggers: a control is filled only if its key exists
            ' in the store. For example, if "SMTPUserEva" is absent, txtuserEva stays unchanged
            ' even when account row 3 exists.
            For Each item In list
                ' value holds the setting's own text, but only the SMSOAUTH case below uses it;
                ' every SMTP case ignores it and reads the account table instead.
                value = item.valore.ToString()
                chiave = item.chiave.ToString()

                ' Each case runs its own filter on dtEmail and takes row (0). If an account has no
                ' row, that index throws, and the outer Catch ends the whole load, including the
                ' handler calls at the end.
                Select Case chiave
                    ' Account 1 is the base sender. "idaccount = " & 1 builds the DataTable.Select
                    ' filter "idaccount = 1", and the column value passes through Utility.TryParse
                    ' with "" as fallback; flag columns use 0 as fallback and go through
                    ' IntToBool.
                    Case "SMTPServer" : txtSmtp.Text = Utility.TryParse(dtEmail.Select("idaccount = " & 1)(0)("Server"), "")
                    Case "SMTPMail" : txtemail.Text = Utility.TryParse(dtEmail.Select("idaccount = " & 1)(0)("Email"), "")
                    Case "SMTPUser" : txtuser.Text = Utility.TryParse(dtEmail.Select("idaccount = " & 1)(0)("Utente"), "")
                    Case "SMTPPwd" : txtpwd.Text = Utility.TryParse(dtEmail.Select("idaccount = " & 1)(0)("Pwd"), "")
                    Case "SMTPCC" : ckbCCN.Checked = Utility.IntToBool(Utility.TryParse(dtEmail.Select("idaccount = " & 1)(0)("FlgRiceviCopia"), 0))
                    Case "SMTPMsg" : txtmsg.Text = Utility.TryParse(dtEmail.Select("idaccount = " & 1)(0)("Testo"), "")
                    Case "SMTPAbilita" : ckbAbilitaMail.Checked = Utility.IntToBool(Utility.TryParse(dtEmail.Select("idaccount = " & 1)(0)("FlgAbilitaInvio"), 0))
                    Case "SMTPSSL" : ckbSSL.Checked = Utility.IntToBool(Utility.TryParse(dtEmail.Select("idaccount = " & 1)(0)("FlgAbilitaSSL"), 0))
                    Case "SMTPSbj" : txtOggetto.Text = Utility.TryParse(dtEmail.Select("idaccount = " & 1)(0)("Oggetto"), "")
                    ' Keys ending in Eva read account row 3 with the same column layout as account
                    ' 1.
                    Case "SMTPServerEva" : txtSmtpEva.Text = Utility.TryParse(dtEmail.Select("idaccount = " & 3)(0)("Server"), "")
                    Case "SMTPMailEva" : txtemailEva.Text = Utility.TryParse(dtEmail.Select("idaccount = " & 3)(0)("Email"), "")
                    Case "SMTPUserEva" : txtuserEva.Text = Utility.TryParse(dtEmail.Select("idaccount = " & 3)(0)("Utente"), "")
                    Case "SMTPPwdEva" : txtpwdEva.Text = Utility.TryParse(dtEmail.Select("idaccount = " & 3)(0)("Pwd"), "")
                    Case "SMTPCCEva" : ckbCCNEva.Checked = Utility.IntToBool(Utility.TryParse(dtEmail.Select("idaccount = " & 3)(0)("FlgRiceviCopia"), 0))
                    Case "SMTPMsgEva" : txtmsgEva.Text = Utility.TryParse(dtEmail.Select("idaccount = " & 3)(0)("Testo"), "")
                    Case "SMTPAbilitaEva" : ckbAbilitaMailEva.Checked = Utility.IntToBool(Utility.TryParse(dtEmail.Select("idaccount = " & 3)(0)("FlgAbilitaInvio"), 0))
                    Case "SMTPSSLEva" : ckbSSLEva.Checked = Utility.IntToBool(Utility.TryParse(dtEmail.Select("idaccount = " & 3)(0)("FlgAbilitaSSL"), 0))
                    Case "SMTPSbjEva" : txtOggettoEva.Text = Utility.TryParse(dtEmail.Select("idaccount = " & 3)(0)("Oggetto"), "")

                    ' Keys ending in EvaCli read account row 4.
                    Case "SMTPServerEvaCli" : txtSMTPServerEvaCli.Text = Utility.TryParse(dtEmail.Select("idaccount = " & 4)(0)("Server"), "")
                    Case "SMTPMailEvaCli" : txtSMTPMailEvaCli.Text = Utility.TryParse(dtEmail.Select("idaccount = " & 4)(0)("Email"), "")
                    Case "SMTPUserEvaCli" : txtSMTPUserEvaCli.Text = Utility.TryParse(dtEmail.Select("idaccount = " & 4)(0)("Utente"), "")
                    Case "SMTPPwdEvaCli" : txtSMTPPwdEvaCli.Text = Utility.TryParse(dtEmail.Select("idaccount = " & 4)(0)("Pwd"), "")
                    Case "SMTPCCEvaCli" : ckbSMTPCCEvaCli.Checked = Utility.IntToBool(Utility.TryParse(dtEmail.Select("idaccount = " & 4)(0)("FlgRiceviCopia"), 0))
                    Case "SMTPMsgEvaCli" : txtSMTPMsgEvaCli.Text = Utility.TryParse(dtEmail.Select("idaccount = " & 4)(0)("Testo"), "")
                    Case "SMTPAbilitaEvaCli" : ckbAbilitaMailEvaCli.Checked = Utility.IntToBool(Utility.TryParse(dtEmail.Select("idaccount = " & 4)(0)("FlgAbilitaInvio"), 0))
                    Case "SMTPSSLEvaCli" : ckbSMTPSSLEvaCli.Checked = Utility.IntToBool(Utility.TryParse(dtEmail.Select("idaccount = " & 4)(0)("FlgAbilitaSSL"), 0))
                    Case "SMTPSbjEvaCli" : txtSMTPSbjEvaCli.Text = Utility.TryParse(dtEmail.Select("idaccount = " & 4)(0)("Oggetto"), "")

                    ' Keys ending in EvaDisp read account row 5, and the SMTPMsgEvaDispMag key
                    ' fills the message text from that same row.
                    Case "SMTPServerEvaDisp" : txtSMTPServerEvaDisp.Text = Utility.TryParse(dtEmail.Select("idaccount = " & 5)(0)("Server"), "")
                    Case "SMTPMailEvaDisp" : txtSMTPMailEvaDisp.Text = Utility.TryParse(dtEmail.Select("idaccount = " & 5)(0)("Email"), "")
                    Case "SMTPUserEvaDisp" : txtSMTPUserEvaDisp.Text = Utility.TryParse(dtEmail.Select("idaccount = " & 5)(0)("Utente"), "")
                    Case "SMTPPwdEvaDisp" : txtSMTPPwdEvaDisp.Text = Utility.TryParse(dtEmail.Select("idaccount = " & 5)(0)("Pwd"), "")
                    Case "SMTPCCEvaDisp" : ckbSMTPCCEvaDisp.Checked = Utility.IntToBool(Utility.TryParse(dtEmail.Select("idaccount = " & 5)(0)("FlgRiceviCopia"), 0))
                    Case "SMTPMsgEvaDispMag" : txtSMTPMsgEvaDispMag.Text = Utility.TryParse(dtEmail.Select("idaccount = " & 5)(0)("Testo"), "")
                    Case "SMTPAbilitaEvaDisp" : ckbSMTPAbilitaEvaDisp.Checked = Utility.IntToBool(Utility.TryParse(dtEmail.Select("idaccount = " & 5)(0)("FlgAbilitaInvio"), 0))
                    Case "SMTPSSLEvaDisp" : ckbSMTPSSLEvaDisp.Checked = Utility.IntToBool(Utility.TryParse(dtEmail.Select("idaccount = " & 5)(0)("FlgAbilitaSSL"), 0))
                    Case "SMTPSbjEvaDisp" : txtSMTPSbjEvaDisp.Text = Utility.TryParse(dtEmail.Select("idaccount = " & 5)(0)("Oggetto"), "")

                    ' Only the message text is taken from account row 6; its server, user and
                    ' flags are not loaded into any control.
                    Case "SMTPMsgEvaDispNeg" : txtSMTPMsgEvaDispNeg.Text = Utility.TryParse(dtEmail.Select("idaccount = " & 6)(0)("Testo"), "")

                    ' Recesso keys read account row 7, including its enable flag.
                    Case "SMTPRecessoServer" : txtSmtpRecesso.Text = Utility.TryParse(dtEmail.Select("idaccount = " & 7)(0)("Server"), "")
                    Case "SMTPRecessoMail" : txtemailRecesso.Text = Utility.TryParse(dtEmail.Select("idaccount = " & 7)(0)("Email"), "")
                    Case "SMTPRecessoUser" : txtuserRecesso.Text = Utility.TryParse(dtEmail.Select("idaccount = " & 7)(0)("Utente"), "")
                    Case "SMTPRecessoPwd" : txtpwdRecesso.Text = Utility.TryParse(dtEmail.Select("idaccount = " & 7)(0)("Pwd"), "")
                    Case "SMTPRecessoCC" : ckbCCNRecesso.Checked = Utility.IntToBool(Utility.TryParse(dtEmail.Select("idaccount = " & 7)(0)("FlgRiceviCopia"), 0))
                    Case "SMTPRecessoMsg" : txtmsgRecesso.Text = Utility.TryParse(dtEmail.Select("idaccount = " & 7)(0)("Testo"), "")
                    Case "SMTPRecessoSSL" : ckbSSLRecesso.Checked = Utility.IntToBool(Utility.TryParse(dtEmail.Select("idaccount = " & 7)(0)("FlgAbilitaSSL"), 0))
                    Case "SMTPRecessoSbj" : txtOggettoRecesso.Text = Utility.TryParse(dtEmail.Select("idaccount = " & 7)(0)("Oggetto"), "")
                    Case "SMTPRecessoAbilita" : ckbAbilitaMailRecesso.Checked = Utility.IntToBool(Utility.TryParse(dtEmail.Select("idaccount = " & 7)(0)("FlgAbilitaInvio"), 0))

                    ' AZ keys read account row 2. Unlike the other accounts, no message or subject
                    ' is loaded for it.
                    Case "SMTPServerAZ" : txtSmtpAZ.Text = Utility.TryParse(dtEmail.Select("idaccount = " & 2)(0)("Server"), "")
                    Case "SMTPMailAZ" : txtemailAZ.Text = Utility.TryParse(dtEmail.Select("idaccount = " & 2)(0)("Email"), "")
                    Case "SMTPUserAZ" : txtuserAZ.Text = Utility.TryParse(dtEmail.Select("idaccount = " & 2)(0)("Utente"), "")
                    Case "SMTPPwdAZ" : txtpwdAZ.Text = Utility.TryParse(dtEmail.Select("idaccount = " & 2)(0)("Pwd"), "")
                    Case "SMTPCCAZ" : ckbCCNAZ.Checked = Utility.IntToBool(Utility.TryParse(dtEmail.Select("idaccount = " & 2)(0)("FlgRiceviCopia"), 0))
                    Case "SMTPAbilitaAZ" : ckbAbilitaMailAZ.Checked = Utility.IntToBool(Utility.TryParse(dtEmail.Select("idaccount = " & 2)(0)("FlgAbilitaInvio"), 0))
                    Case "SMTPSSLAZ" : ckbSSLAZ.Checked = Utility.IntToBool(Utility.TryParse(dtEmail.Select("idaccount = " & 2)(0)("FlgAbilitaSSL"), 0))

                    ' This is the one key whose control shows the setting value itself rather than
                    ' an account table column.
                    Case "SMSOAUTH" : txt_SMSOAuth.Text = Utility.TryParse(value, "")

                End Select

            Next

            ' The PEC account is not driven by the key loop. It is loaded only when the
            ' SMTPAbilitaPecFE setting equals "true" in any letter case; otherwise its checkbox is
            ' left as designed.
            Dim smtp As New Setting("SMTPAbilitaPecFE")
            If smtp.getValore.ToLower = "true" Then
                ckbAbilitaMailPecFE.Checked = True
                ' Unlike the loop above, this checks the row count, so a missing account 8 leaves
                ' the four PEC fields empty instead of throwing.
                Dim dr As DataRow() = dtEmail.Select("idaccount = " & 8)
                If dr.Length > 0 Then
                    txtSmtpPecFE.Text = Utility.TryParse(dr(0)("Server"), "")
                    txtemailPecFE.Text = Utility.TryParse(dr(0)("Email"), "")
                    txtuserPecFE.Text = Utility.TryParse(dr(0)("Utente"), "")
                    txtpwdPecFE.Text = Utility.TryParse(dr(0)("Pwd"), "")
                End If
            End If

            ' The PecSdi value is copied as it is, with no TryParse fallback.
            Dim o As New Setting("PecSdi")
            txtPecSdi.Text = o.getValore
            ' The handlers run after all checkboxes are set, so anything they derive from the
            ' checked state matches the loaded values. They are called with Nothing for sender and
            ' args, so they must not depend on either. Each tab's handler is run here.
            ckbAbilitaMail_CheckedChanged(Nothing, Nothing)
            ' These calls run in tab order, the same order as the checkbox loading above. Each
            ' handler reads only its own checkbox's state.
            ckbAbilitaMailAZ_CheckedChanged(Nothing, Nothing)
            ckbAbilitaMailPecFE_CheckedChanged(Nothing, Nothing)
            ckbAbilitaMailEva_CheckedChanged(Nothing, Nothing)
            ckbAbilitaMailEvaCli_CheckedChanged(Nothing, Nothing)
            ckbSMTPAbilitaEvaDisp_CheckedChanged(Nothing, Nothing)
            ckbAbilitaMailRecesso_CheckedChanged(Nothing, Nothing)

        Catch ex As Exception

            ' Any failure in the loop or the settings reads lands here. Fields already filled keep
            ' their values and the rest stay at their defaults.
            Utility.mostraErrore(ex)

        End Try

    End Sub

End Class
