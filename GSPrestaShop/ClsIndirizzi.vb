' Loads the addresses of one customer or one supplier from SQL Server stored procedures into lists
' of these plain address objects. Each shared method runs its procedure on the session's
' connection and fills a DataSet. It then maps each row of the first result table to a new
' instance, passing every column through Utility.TryParse with a fallback of the field's type. The
' supplier mapping sets only the location fields. Exceptions are rethrown unchanged.
Imports System.Data
Imports System.Data.SqlClient
Imports GestionaleSempliceDataModels

Public Class ClsIndirizzi

    Public Id As Int32
    Public Indirizzo As String
    Public Comune As String
    Public IdComune As Int32

    Public Cap As String
    Public SigProv As String

    Public predefinito As Boolean
    Public Note As String

    Public Nome As String
    Public Cognome As String
    Public Company As String
    Public Indirizzo2 As String
    Public Tel As String
    Public Cel As String
    Public CodFisc As String
    Public PIva As String

    ''' <summary>
    ''' Int16 rather than Int32. Only the customer query sets it, so supplier addresses keep 0.
    ''' </summary>
    Public IdNazione As Int16
    Public Nazione As String

    Shared Function GetListaIndirizziClienti(idcliente As Int32) As List(Of ClsIndirizzi)
        Try

            Dim ds As New DataSet
            ' SqlDataAdapter.Fill opens the connection if it is closed and closes it again
            ' afterwards. If the connection is already open, Fill leaves it open, so the session's
            ' connection state is respected.
            Dim cmd As New SqlClient.SqlDataAdapter("dbo.Sel_IndirizziCliente", GestionaleSempliceDataModels.CurrentSession.DbConnection)

            cmd.SelectCommand.CommandType = CommandType.StoredProcedure
            cmd.SelectCommand.Parameters.AddWithValue("@IdCliente", idcliente)

            cmd.Fill(ds)
            Dim ls As New List(Of ClsIndirizzi)
            ' If the procedure returns no result set, the caller gets an empty list rather than
            ' Nothing.
            If Not ds Is Nothing AndAlso ds.Tables.Count > 0 Then
                For Each dr As DataRow In ds.Tables(0).Rows
                    Dim Indirizzo As New ClsIndirizzi
                    Indirizzo.Id = Utility.TryParse(dr("idIndirizzoCliente"), 0)
                    Indirizzo.Indirizzo = Utility.TryParse(dr("Indirizzo"), "")
                    Indirizzo.Comune = Utility.TryParse(dr("NomeComune"), "")
                    Indirizzo.IdComune = Utility.TryParse(dr("IdComune"), 0)
                    Indirizzo.Cap = Utility.TryParse(dr("Cap"), "")
                    Indirizzo.Note = Utility.TryParse(dr("Note"), "")
                    Indirizzo.SigProv = Utility.TryParse(dr("Sigla"), "")
                    Indirizzo.predefinito = Utility.TryParse(dr("predefinito"), False)

                    Indirizzo.Nome = Utility.TryParse(dr("Nome"), "")
                    Indirizzo.Cognome = Utility.TryParse(dr("Cognome"), "")
                    Indirizzo.Company = Utility.TryParse(dr("Company"), "")
                    Indirizzo.Indirizzo2 = Utility.TryParse(dr("Indirizzo2"), "")
                    Indirizzo.Tel = Utility.TryParse(dr("Tel"), "")
                    Indirizzo.Cel = Utility.TryParse(dr("Cel"), "")
                    ' The source column is spelled CodFis, not CodFisc.
                    Indirizzo.CodFisc = Utility.TryParse(dr("CodFis"), "")
                    Indirizzo.PIva = Utility.TryParse(dr("PIva"), "")
                    Indirizzo.IdNazione = Utility.TryParse(dr("idNazione"), 0)
                    Indirizzo.Nazione = Utility.TryParse(dr("DesNazione"), "")

                    ls.Add(Indirizzo)
                Next
            End If
            Return ls
        Catch ex As Exception
            ' A bare Throw keeps the original stack trace; the Catch adds no handling.
            Throw
        End Try
    End Function

    Shared Function GetListaIndirizziFornitori(idFornitore As Int32) As List(Of ClsIndirizzi)
        Try

            Dim ds As New DataSet
            Dim cmd As New SqlClient.SqlDataAdapter("dbo.Sel_IndirizziFornitori", GestionaleSempliceDataModels.CurrentSession.DbConnection)

            cmd.SelectCommand.CommandType = CommandType.StoredProcedure
            cmd.SelectCommand.Parameters.AddWithValue("@idFornitore", idFornitore)


            cmd.Fill(ds)
            Dim ls As New List(Of ClsIndirizzi)
            If Not ds Is Nothing AndAlso ds.Tables.Count > 0 Then
                For Each dr As DataRow In ds.Tables(0).Rows
                    Dim Indirizzo As New ClsIndirizzi
                    ' The key comes from idIndirizzoFornitore, so supplier and customer address
                    ' ids belong to different columns and may overlap.
                    Indirizzo.Id = Utility.TryParse(dr("idIndirizzoFornitore"), 0)
                    Indirizzo.Indirizzo = Utility.TryParse(dr("Indirizzo"), "")
                    ' For suppliers the town name is read from the column "nome", not "NomeComune"
                    ' as for customers.
                    Indirizzo.Comune = Utility.TryParse(dr("nome"), "")
                    Indirizzo.IdComune = Utility.TryParse(dr("IdComune"), 0)
                    Indirizzo.Cap = Utility.TryParse(dr("Cap"), "")
                    Indirizzo.Note = Utility.TryParse(dr("Note"), "")
                    Indirizzo.SigProv = Utility.TryParse(dr("Sigla"), "")
                    Indirizzo.predefinito = Utility.TryParse(dr("predefinito"), False)
                    ' Nome, Cognome, Company, Indirizzo2, Tel, Cel, CodFisc, PIva and Nazione stay
                    ' Nothing here, and IdNazione stays 0, because this procedure's rows are not
                    ' mapped to them.
                    ls.Add(Indirizzo)
                Next
            End If
            Return ls
        Catch ex As Exception
            Throw
        End Try
    End Function

End Class
