''' <summary>
''' The numbering series of one document type (IdTipologia, a TipologiaDocumenti value): their
''' text, appended to the document number, and whether each is active, edited as FrmTabelle edits
''' its tables. A series is never deleted, only made inactive, since documents keep its id.
''' </summary>
Public Class FrmNumerazioneDocumenti
    Inherits FrmTabelle

    Public IdTipologia As Integer

    Protected Overrides Sub ImpostaTabella()
        Imposta("Numerazione documenti", "Bas_NumerazioneDocumenti", "IdNumDoc", "NameNumDoc", "FlgAttivo")
        ColFiltro = "IdTipoDoc"
        ValoreFiltro = IdTipologia
        FlagUnico = False
        chkFlag.Text = "Attiva"
    End Sub

End Class
