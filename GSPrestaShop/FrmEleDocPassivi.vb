Imports GestionaleSempliceDataModels

''' <summary>
''' The purchase invoices and supplier returns, newest first: a double click opens one in
''' FatturaAcquisto, Nuovo starts a purchase invoice while the trial limits allow it.
''' FatturaAcquisto reloads the list after each save (Utility.RefreshListaDocPassivi).
''' </summary>
Public Class FrmEleDocPassivi

    ''' <summary>
    ''' The columns are built in code, so LoadGriglia skips any form whose Load has not run.
    ''' </summary>
    Private Sub FrmEleDocPassivi_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            BackColor = Utility.FormBackColor
            ' Hidden: 0 idFatturaAcquisto, 1 Tipologia, read to open the document.
            For Each titolo In {"idFatturaAcquisto", "Tipologia", "Data", "Protocollo", "Numero", "Documento", "Fornitore", "Totale", "Da saldare"}
                dgLista.Columns.Add(titolo, titolo)
            Next
            ' Columns 0 and 1 hold the id and type that the double click reads by index.
            dgLista.Columns(0).Visible = False
            dgLista.Columns(1).Visible = False
            dgLista.Columns(5).Width = 150
            dgLista.Columns(6).Width = 260
            dgLista.Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgLista.Columns(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            LoadGriglia()
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    ''' <summary>Reloads the list; a list never shown (no columns yet) is left alone.</summary>
    Public Sub LoadGriglia()
        Try
            If dgLista.Columns.Count = 0 Then Exit Sub
            ' Nuovo shows only while Utility.CountFattureAcquisto allows another purchase invoice,
            ' and this is re-checked on every reload.
            cmdNuovo.Visible = Utility.CountFattureAcquisto()
            dgLista.Rows.Clear()
            Using db As New GSDataModel
                Dim nomi = db.Bas_TipologiaDocumento.ToDictionary(Function(t) CInt(t.IdTipoDoc), Function(t) t.DesTipoDoc)
                ' This is an inner join, so an invoice whose supplier row is missing is not
                ' listed. Invoices on the same date are ordered by Progressivo, highest first.
                Dim lista = (From f In db.FatturaAcquisto Join fo In db.Fornitore On f.idFornitore Equals fo.idFornitore
                             Order By f.data Descending, f.Progressivo Descending
                             Select f.idFatturaAcquisto, f.Tipologia, f.data, f.protocollo, f.numero, f.totale, f.ImportoDaSaldare,
                                 fo.ragioneSociale, fo.cognome, fo.nome).ToList
                For Each f In lista
                    ' The Documento column takes the type's description. The supplier's name parts
                    ' are joined and trimmed.
                    dgLista.Rows.Add(f.idFatturaAcquisto, f.Tipologia, Utility.DateOutput(f.data), f.protocollo, f.numero, nomi(f.Tipologia),
                                     (f.ragioneSociale & " " & f.cognome & " " & f.nome).Trim,
                                     Utility.EuroOut(Utility.tryparseDecimal(f.totale, 0), 2), Utility.EuroOut(Utility.tryparseDecimal(f.ImportoDaSaldare, 0), 2))
                Next
            End Using
            dgLista.ClearSelection()
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    Private Sub dgLista_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgLista.CellDoubleClick
        If e.RowIndex = -1 Then Exit Sub
        ' If the type cell cannot be parsed, 4 is used, the same type Nuovo starts.
        ApriDocumento(Utility.TryParse(dgLista.Rows(e.RowIndex).Cells(0).Value, 0), Utility.TryParse(dgLista.Rows(e.RowIndex).Cells(1).Value, 4))
    End Sub

    Private Sub cmdNuovo_Click(sender As Object, e As EventArgs) Handles cmdNuovo.Click
        ' Id 0 with type 4 opens a new purchase invoice.
        ApriDocumento(0, 4)
    End Sub

    Private Sub ApriDocumento(idFattura As Integer, tipologia As Integer)
        Try
            Me.Cursor = Cursors.WaitCursor
            ' FatturaAcquisto takes the id and type through its constructor. The list reloads only
            ' after the modal dialog closes.
            Dim frm As New FatturaAcquisto(idFattura, tipologia)
            frm.ShowDialog()
            LoadGriglia()
        Catch ex As Exception
            Utility.mostraErrore(ex)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

End Class
