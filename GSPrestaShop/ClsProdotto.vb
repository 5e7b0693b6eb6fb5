' Holds one product in public fields: identity and codes, classification ids, VAT, purchase cost,
' unit of measure, price and discount, stock levels, dimensions and weight, and a stock-movement
' flag. The three-argument constructor loads these from dbo.Sel_ProdottoByID for a given language
' and shop on the session connection. It copies the first returned row into the fields. Several
' fields read columns with different names, so a renamed column must also be renamed in the
' lookups here, or reading the row raises an exception.
Imports GSModel
Imports GestionaleSempliceDataModels

Public Class ClsProdotto

    Public idProdotto As Integer
    Public Nome As String
    Public Descrizione As String
    Public Rif As String
    Public CodBarre As String
    ''' <summary>
    ''' idTipologia and idmisura are Int16, so a parsed value outside that range fails when it is
    ''' assigned.
    ''' </summary>
    Public idTipologia As Int16
    Public idProduttore As Integer
    Public idFornitore As Integer
    Public idCategoria As Integer
    Public idIva As Integer
    Public IdIvaAcquisto As Integer
    Public costoAcquisto As Decimal
    Public ScortaMinima As Integer
    Public tassoIva As Decimal
    Public idmisura As Int16
    Public Siglamisura As String
    Public prezzo As Decimal
    Public sconto As Decimal
    Public giacenza As Decimal
    Public Impegnati As Decimal
    Public raee As Decimal
    Public height As Decimal
    Public width As Decimal
    Public lenght As Decimal
    Public peso As Decimal
    ''' <summary>
    ''' The same name on the product-type entity is compared with 1 in ClsOrdini to decide whether
    ''' an order line creates a stock movement.
    ''' </summary>
    Public FlgMovMagazzino As Int16


    ''' <summary>
    ''' Leaves every field at its type default, for callers that set the fields themselves.
    ''' </summary>
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Loads one product in the given language and shop. Fields are filled only when the procedure
    ''' returns a table with a row; otherwise they keep their type defaults.
    ''' </summary>
    Public Sub New(ByVal idProdotto As Integer, ByVal IdLang As Integer, ByVal idShop As Integer)
        Try
            Dim ds As New DataSet
            Dim da As New SqlClient.SqlDataAdapter("dbo.Sel_ProdottoByID", CurrentSession.DbConnection)
            da.SelectCommand.CommandType = CommandType.StoredProcedure
            da.SelectCommand.Parameters.AddWithValue("@idProdotto", idProdotto)
            da.SelectCommand.Parameters.AddWithValue("@IdLang", IdLang)
            da.SelectCommand.Parameters.AddWithValue("@IdShop", idShop)
            da.Fill(ds)
            If Not ds Is Nothing AndAlso ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                ' idProdotto is taken from the argument rather than from a column, so it is set
                ' only when a row exists.
                Me.idProdotto = idProdotto
                Dim r As DataRow = ds.Tables(0).Rows(0)
                ' Column and field names differ here: Ean fills CodBarre, Riferimento fills Rif,
                ' tipologia fills idTipologia, and tasso fills tassoIva.
                Me.CodBarre = Utility.TryParse(r("Ean"), "")
                Me.Nome = Utility.TryParse(r("Nome"), "")
                Me.Descrizione = Utility.TryParse(r("Descrizione"), "")
                Me.Rif = Utility.TryParse(r("Riferimento"), "")
                Me.idCategoria = Utility.TryParse(r("idCategoria"), 0)
                Me.idFornitore = Utility.TryParse(r("idFornitore"), 0)
                Me.idProduttore = Utility.TryParse(r("idProduttore"), 0)
                Me.idTipologia = Utility.TryParse(r("tipologia"), 0)
                Me.idIva = Utility.TryParse(r("idIva"), 0)
                Me.tassoIva = Utility.tryparseDecimal(r("tasso"), 0)
                Me.idmisura = Utility.TryParse(r("idmisura"), 0)
                Me.prezzo = Utility.tryparseDecimal(r("prezzo"), 0)
                Me.sconto = Utility.tryparseDecimal(r("sconto"), 0)
                Me.raee = Utility.tryparseDecimal(r("raee"), 0)
                ' The three dimensions come from the single-letter columns h, w and l.
                Me.height = Utility.tryparseDecimal(r("h"), 0)
                Me.width = Utility.tryparseDecimal(r("w"), 0)
                Me.lenght = Utility.tryparseDecimal(r("l"), 0)
                Me.peso = Utility.tryparseDecimal(r("peso"), 0)
                Me.giacenza = Utility.tryparseDecimal(r("Giacenza"), 0)
                Me.Siglamisura = Utility.TryParse(r("SiglaMisura"), "")
                Me.Impegnati = Utility.tryparseDecimal(r("Impegnati"), 0)
                Me.FlgMovMagazzino = Utility.TryParse(r("FlgMovMagazzino"), 0)
                Me.IdIvaAcquisto = Utility.TryParse(r("IdIvaAcquisto"), 0)
                Me.costoAcquisto = Utility.tryparseDecimal(r("costoAcquisto"), 0)
                Me.ScortaMinima = Utility.TryParse(r("ScortaMinima"), 0)
            End If
        Catch ex As Exception
            ' Rethrows unchanged, so a database or parse failure reaches the caller with its stack
            ' trace.
            Throw
        End Try
    End Sub
End Class
