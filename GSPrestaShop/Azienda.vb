''' <summary>
''' First-run setup form that opens the setup sequence. On load it fills two labels with Italian
''' text: one says questions will follow so the program can adapt, the other says the choices can be
''' changed later from the options menu. Next saves the "zavesetting" Setting with value "no", shows
''' AziendaStep2 as an MDI child of Main, then closes itself. Exit asks for confirmation and, on
''' Yes, closes Main.
''' </summary>
Public Class Azienda

    Private Sub Azienda_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lblIntroText.Text = "E' la prima volta che viene aperto questo programma. Ora ti verranno proposte alcune domande " & vbCrLf &
                                "per consentire all' applicazione di adattarsi alle tue esigenze"

        LblRemember.Text = "Ricorda: le scelte che farai non saranno vincolanti e potranno essere variate in ogni " & vbCrLf &
                                "momento agendo dal menu Strumenti -> Opzioni del programma"
    End Sub

    Private Sub btnNext_Click(sender As Object, e As EventArgs) Handles btnNext.Click

        Dim SetWizard = New Setting("zavesetting", "no")
        SetWizard.save()

        AziendaStep2.MdiParent = Main
        AziendaStep2.Show()
        Me.Close()

    End Sub

    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        If MessageBox.Show("Sicuro di voler abbandonare il setup?", Utility.projectName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            Main.Close()
        End If
    End Sub
End Class
