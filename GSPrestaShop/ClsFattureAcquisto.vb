Imports GestionaleSempliceDataModels

Public Class ClsFattureAcquisto

    ''' <summary>
    ''' Returns the first row of the first result table. Nothing comes back when the procedure
    ''' yields no table or no rows.
    ''' </summary>
    Public Shared Function getfattura(ByVal idFattura As Integer) As DataRow
        Try
            Dim ds As New DataSet
            Dim da As New SqlClient.SqlDataAdapter("dbo.Sel_FatturaAcquistoByID", CurrentSession.DbConnection)
            da.SelectCommand.CommandType = CommandType.StoredProcedure
            da.SelectCommand.Parameters.AddWithValue("@idFattura", idFattura)
            da.Fill(ds)
            If Not ds Is Nothing AndAlso ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                Return ds.Tables(0).Rows(0)
            Else : Return Nothing
            End If

        Catch ex As Exception
            Throw
        End Try
    End Function
End Class
