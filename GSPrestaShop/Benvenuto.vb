Imports GSBLL.Azioni
Imports GSBLL.TabelleDiBase

''' <summary>
''' The welcome screen, Main's first MDI child: the trial panel while the product is not
''' activated (FrmLicencing hides it on activation) and the actions of today still to be done,
''' reloaded by FrmAzioni when an action is saved.
''' </summary>
Public Class Benvenuto

    Private Sub Benvenuto_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        pnlTrial.Visible = Not License.License.Validagg(projectkey, VersioneInUso) > 0
        LoadAzioni()
    End Sub

    ''' <summary>
    ''' Lists the actions of each type due by today and not yet done (BLLAzioni), oldest first.
    ''' </summary>
    Public Sub LoadAzioni()
        Try
            Dim azioni As New BLLAzioni
            dgrAzioni.Rows.Clear()
            For Each tipo In New BLLBasTipoAzioni().getListaPerDropDown().Where(Function(t) t.Key <> 0)
                For Each az In azioni.getAzioniOrdiernedaEseguire(tipo.Key)
                    Dim riga As New DataGridViewRow
                    riga.CreateCells(dgrAzioni, az.DataAzione, tipo.Value, az.NomeAzione, az.OggettoAzione, If(tipo.Key = GSModel.Enum.TipoAzione.Sms, az.Cellulare, az.Email))
                    dgrAzioni.Rows.Add(riga)
                Next
            Next
            dgrAzioni.Sort(colData, System.ComponentModel.ListSortDirection.Ascending)
        Catch ex As Exception
            mostraErrore(ex)
        End Try
    End Sub

End Class
