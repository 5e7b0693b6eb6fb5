' Holds one customer record in public fields, which a caller can fill directly or load by id
' through the stored procedure dbo.Sel_ClienteByID on the session's shared connection. The loading
' constructor reads only the first row of the first result table. It copies each column into the
' matching field through Utility.TryParse, passing a default of the field's own type.
Imports GSModel
Imports GestionaleSempliceDataModels

Public Class ClsClienti

    Public IdCliente As Integer
    Public Titolo As String
    Public Nome As String
    Public Cognome As String
    Public tipologia As Integer
    Public genere As Boolean
    Public ragioneSociale As String
    Public nascita As Date
    Public Cf As String
    Public Piva As String
    Public Tel As String
    Public Fax As String
    Public cell As String
    Public email As String
    Public pec As String
    Public website As String
    Public sconto As Decimal
    Public note As String
    Public IdComuneNasc As Integer
    Public idListino As Integer
    Public idPagamento As Integer
    Public idNazione As Integer
    ''' <summary>
    ''' Leaves every field at its type default, for callers that set the fields themselves.
    ''' </summary>
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Loads one customer. Fields are filled only when the procedure returns a row; otherwise
    ''' only type defaults remain, including IdCliente = 0.
    ''' </summary>
    Public Sub New(ByVal idcliente As Integer)
        Try
            Dim ds As New DataSet
            ' The adapter runs on CurrentSession.DbConnection, so the session must hold a usable
            ' connection before any customer is loaded.
            Dim da As New SqlClient.SqlDataAdapter("dbo.Sel_ClienteByID", CurrentSession.DbConnection)
            da.SelectCommand.CommandType = CommandType.StoredProcedure
            da.SelectCommand.Parameters.AddWithValue("@IdCliente", idcliente)
            da.Fill(ds)
            If Not ds Is Nothing AndAlso ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                Dim r As DataRow = ds.Tables(0).Rows(0)
                ' IdCliente is taken from the argument, not from a column, so it equals the
                ' requested id whenever a row was found.
                Me.IdCliente = idcliente
                Me.tipologia = Utility.TryParse(r("tipologia"), 0)
                Me.Titolo = Utility.TryParse(r("Titolo"), "")
                Me.Nome = Utility.TryParse(r("Nome"), "")
                Me.Cognome = Utility.TryParse(r("cognome"), "")
                Me.ragioneSociale = Utility.TryParse(r("ragioneSociale"), "")
                Me.genere = Utility.TryParse(r("genere"), False)
                ' The birth date passes 1 January 1900 to Utility.TryParse as its default, unlike
                ' the zero and empty-string defaults used elsewhere.
                Me.nascita = Utility.TryParse(r("nascita"), New Date(1900, 1, 1))
                Me.Cf = Utility.TryParse(r("CF"), "")
                Me.Piva = Utility.TryParse(r("piva"), "")
                Me.Tel = Utility.TryParse(r("Tel"), "")
                Me.Fax = Utility.TryParse(r("Fax"), "")
                Me.cell = Utility.TryParse(r("cell"), "")
                Me.email = Utility.TryParse(r("email"), "")
                Me.pec = Utility.TryParse(r("pec"), "")
                Me.website = Utility.TryParse(r("website"), "")
                Me.note = Utility.TryParse(r("note"), "")
                Me.sconto = Utility.tryparseDecimal(r("sconto"), 0)
                Me.IdComuneNasc = Utility.TryParse(r("IdComuneNasc"), 0)
                Me.idListino = Utility.TryParse(r("idListino"), 0)
                Me.idPagamento = Utility.TryParse(r("idPagamento"), 0)
                Me.idNazione = Utility.TryParse(r("idNazione"), 0)
            End If

        Catch ex As Exception
            ' Throw with no operand rethrows the original exception with its stack trace, so a
            ' database failure reaches the caller and no half-loaded object is handed back.
            Throw
        End Try
    End Sub
End Class
