' Reads and deletes sales documents. Lookups call stored procedures through ADO.NET adapters on
' the session connection and return raw DataRow or DataTable objects. Deletion picks a path by
' document type: credit notes are removed through the Entity Framework model GSDataModel, together
' with new warehouse log rows, in one transaction. Other documents and withdrawals are deleted by
' stored procedures. Every method passes errors on to the caller unchanged.
Imports GestionaleSempliceDataModels

Public Class ClsOrdini

    ''' <summary>
    ''' Runs dbo.Sel_FatturaByID with the order id and returns its first row, or Nothing when the
    ''' procedure yields no table or no rows.
    ''' </summary>
    Public Shared Function getOrdine(ByVal idOrdine As Integer) As DataRow
        Try
            Dim ds As New DataSet
            Dim da As New SqlClient.SqlDataAdapter("dbo.Sel_FatturaByID", CurrentSession.DbConnection)
            da.SelectCommand.CommandType = CommandType.StoredProcedure
            da.SelectCommand.Parameters.AddWithValue("@idOrdine", idOrdine)
            da.Fill(ds)
            If Not ds Is Nothing AndAlso ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                Return ds.Tables(0).Rows(0)
            Else : Return Nothing
            End If

        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns the whole first result table even when it has no rows; Nothing comes back only when
    ''' no table is produced.
    ''' </summary>
    Public Shared Function getListaDocCliente(ByVal idCliente As Integer, ByVal IdSottoTipo As Integer, ByVal IdTipoDocumento As Integer) As DataTable
        Try
            Dim ds As New DataSet
            Dim da As New SqlClient.SqlDataAdapter("dbo.Sel_ListaDocumentiClientePerNuovaFattura", CurrentSession.DbConnection)
            da.SelectCommand.CommandType = CommandType.StoredProcedure
            da.SelectCommand.Parameters.AddWithValue("@idCliente", idCliente)
            ' IdSottoTipo is sent as the procedure's @IdTipoFattura parameter.
            da.SelectCommand.Parameters.AddWithValue("@IdTipoFattura", IdSottoTipo)
            da.SelectCommand.Parameters.AddWithValue("@IdTipoDocumento", IdTipoDocumento)
            da.Fill(ds)
            If Not ds Is Nothing AndAlso ds.Tables.Count > 0 Then
                Return ds.Tables(0)
            Else : Return Nothing
            End If

        Catch ex As Exception
            Throw
        End Try
    End Function
    Private Shared Sub EliminaNotadiCredito(ByVal key As Integer)
        Try
            ' Movements are gathered in a first, short-lived context, so the order lines and their
            ' products are read before the order is deleted in the second context.
            Dim mm As New List(Of Log_MovimentiMagazzino)
            Using ctx As New GSDataModel
                ' key must name an existing order: cn is used without a Nothing check, so a
                ' missing order raises an exception before anything is written.
                Dim cn = ctx.Ordine.Where(Function(c) c.idOrdine = key).FirstOrDefault()

                For Each item In cn.ProdottoOrdine1
                    ' Only lines whose product exists and whose product type has FlgMovMagazzino =
                    ' 1 produce a movement; for example, an order with three lines, one of a
                    ' non-stock type, yields two log rows.
                    If Not item.Prodotto Is Nothing AndAlso item.Prodotto.Bas_TipologiaProdotti.FlgMovMagazzino = 1 Then
                        mm.Add(New Log_MovimentiMagazzino With {
                               .id_product = Utility.TryParse(item.idProdotto, 0),
                        .id_product_attribute = Utility.TryParse(item.Id_Product_Attribute, 0),
                        .id_shop = Utility.TryParse(cn.id_shop, 1),
                        .DataMov = Date.Now,
                        .quantity = Val(item.qta),
                        .segno = 0})
                    End If

                Next
            End Using
            Using Context As New GSDataModel
                Using Transaction = Context.Database.BeginTransaction()
                    Try
                        'elimino la fattura
                        Dim fatt = Context.Ordine.Where(Function(c) c.idOrdine = key).FirstOrDefault()
                        Context.Entry(fatt).State = Entity.EntityState.Deleted
                        'aggiungo il movimento adi magazzino di scarico uno per ogni riga fattura

                        Context.Log_MovimentiMagazzino.AddRange(mm)
                        ' One SaveChanges writes the deletion and all new log rows together inside
                        ' the open transaction.
                        Context.SaveChanges()

                        Transaction.Commit()

                    Catch
                        ' Rollback undoes both the delete and the log rows before the exception
                        ' goes on to the caller.
                        Transaction.Rollback()
                        Throw

                    End Try

                End Using
            End Using

        Catch
            Throw

        End Try
    End Sub
    Public Shared Sub DeleteDocAttivo(ByVal idOrdine As Integer, ByVal IdTipoDocumento As Integer, ByVal IdSottoTipoFattura As Integer)
        Try
            ' Credit notes take the Entity Framework path, and IdSottoTipoFattura is not used for
            ' them.
            If IdTipoDocumento = PrivateModels.Enum.TipologiaDocumenti.NotadiCredito Then
                EliminaNotadiCredito(idOrdine)

            Else
                Dim ds As New DataSet
                Dim da As New SqlClient.SqlDataAdapter("dbo.Del_DocumentiAttivi", CurrentSession.DbConnection)
                da.SelectCommand.CommandType = CommandType.StoredProcedure
                da.SelectCommand.Parameters.AddWithValue("@IdOrdine", idOrdine)
                da.SelectCommand.Parameters.AddWithValue("@IdTipoDoc", IdTipoDocumento)
                da.SelectCommand.Parameters.AddWithValue("@IdSottoTipoFatt", IdSottoTipoFattura)
                ' Fill runs the deleting procedure through the adapter's SelectCommand; any result
                ' set it returns is left in ds and discarded.
                da.Fill(ds)
            End If

        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Runs dbo.Del_Recesso for the order and document type; like DeleteDocAttivo, it ignores any
    ''' rows the procedure returns.
    ''' </summary>
    Public Shared Sub DeleteRecesso(ByVal idOrdine As Integer, ByVal IdTipoDocumento As Integer)
        Try
            Dim ds As New DataSet
            Dim da As New SqlClient.SqlDataAdapter("dbo.Del_Recesso", CurrentSession.DbConnection)
            da.SelectCommand.CommandType = CommandType.StoredProcedure
            da.SelectCommand.Parameters.AddWithValue("@IdOrdine", idOrdine)
            da.SelectCommand.Parameters.AddWithValue("@IdTipoDoc", IdTipoDocumento)
            da.Fill(ds)

        Catch ex As Exception
            Throw
        End Try
    End Sub
End Class
