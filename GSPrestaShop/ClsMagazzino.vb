' Holds one warehouse movement: product, quantity, lot and expiry, direction, the customer or
' supplier involved, and the linked purchase invoice or sales document with their prices. The id
' constructor loads the movement from dbo.Sel_MovimentoMagazzinoByID on the session connection. It
' copies the first returned row into the fields through the Utility parse helpers.
Imports GestionaleSempliceDataModels

Public Class ClsMagazzino
    Public idMovimento As Integer
    Public idProdotto As Integer
    Public idTipoMovimento As Integer
    Public data As Date
    Public qta As Decimal
    Public lotto As String
    Public scadenza As Date
    Public causale As String    'Vendita, Acquisto, Reso, carico, scarico ,prelievo, vendita meca
    Public segno As Boolean ' True= CARICO  False = SCARICO
    Public idCliente As Integer
    Public idFornitore As Integer
    Public idFatturaAcquisto As Integer
    Public idDocumentoVendita As Integer
    Public prezzoAcquisto As Decimal
    Public prezzoVendita As Decimal

    ''' <summary>
    ''' Creates an empty movement with every field at its type default, for a caller to fill.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Sub New(ByVal id As Integer)
        Try
            Dim ds As New DataSet
            Dim da As New SqlClient.SqlDataAdapter("dbo.Sel_MovimentoMagazzinoByID", CurrentSession.DbConnection)
            da.SelectCommand.CommandType = CommandType.StoredProcedure
            ' The name @id must match the procedure's own parameter name, which differs from the
            ' names the other loaders use.
            da.SelectCommand.Parameters.AddWithValue("@id", id)

            da.Fill(ds)
            If Not ds Is Nothing AndAlso ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                Dim r As DataRow = ds.Tables(0).Rows(0)
                ' Unlike the customer loader, idMovimento is read from the row, so it stays 0 when
                ' no row comes back.
                Me.idMovimento = Utility.TryParse(r("idMovimento"), 0)
                Me.idProdotto = Utility.TryParse(r("idProdotto"), 0)
                Me.idTipoMovimento = Utility.TryParse(r("idTipoMovimento"), 0)
                ' Both dates pass 1 January 1900 to Utility.TryParse as their default instead of a
                ' zero value.
                Me.data = Utility.TryParse(r("data"), New Date(1900, 1, 1))
                Me.qta = Utility.tryparseDecimal(r("qta"), 0)
                Me.lotto = Utility.TryParse(r("lotto"), "")
                Me.scadenza = Utility.TryParse(r("scadenza"), New Date(1900, 1, 1))
                Me.causale = Utility.TryParse(r("causale"), "")
                Me.segno = Utility.TryParse(r("segno"), False)
                Me.idCliente = Utility.TryParse(r("idCliente"), 0)
                Me.idFornitore = Utility.TryParse(r("idFornitore"), 0)
                Me.idFatturaAcquisto = Utility.TryParse(r("idFatturaAcquisto"), 0)
                Me.idDocumentoVendita = Utility.TryParse(r("idDocumentoVendita"), 0)
                Me.prezzoAcquisto = Utility.tryparseDecimal(r("prezzoAcquisto"), 0)
                Me.prezzoVendita = Utility.tryparseDecimal(r("prezzoVendita"), 0)
            End If
        Catch ex As Exception
            ' Rethrows unchanged, keeping the original stack trace for the caller.
            Throw
        End Try
    End Sub
End Class
