Imports GestionaleSempliceDataModels

''' <summary>
''' The fulfilment detail of one customer order line (IdProdottoOrdine), opened from FrmEleEvasione:
''' the order, customer, product and supplier, and what the fulfilment list shows of the line, which
''' is edited here: the supplier's reference and confirmation, the note and the dates of delivery,
''' sending to the supplier, confirmation, availability and collection (an unticked date is none).
''' </summary>
Public Class FrmProdottiEvasione

    Public Property IdProdottoOrdine As Integer

    Private Sub FrmProdottiEvasione_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Me.BackColor = Utility.FormBackColor
            Using db As New GSDataModel
                Dim po = db.ProdottoOrdine.Include("Ordine1.Cliente").Include("Prodotto.Fornitore").Single(Function(p) p.IdProdOrdine = IdProdottoOrdine)
                Dim c = po.Ordine1.Cliente
                Dim f = po.Prodotto.Fornitore
                lblRiga.Text = "Ordine " & po.Ordine1.Protocollo & " del " & Utility.DateOutput(po.Ordine1.dataOrdine) &
                    If(c Is Nothing, "", " - " & (c.cognome & " " & c.nome & " " & c.ragioneSociale).Trim()) & vbNewLine &
                    po.riferimento & " " & po.nome & " - Qta " & Utility.TryParse(po.qta, 0D).ToString("0.##") & vbNewLine &
                    "Fornitore: " & If(f Is Nothing, "", (f.cognome & " " & f.nome & " " & f.ragioneSociale).Trim())
                txtCodRifFornitore.Text = po.CodRifFornitore
                txtCodProdFornitore.Text = po.CodProdFornitore
                txtNote.Text = po.Note
                MostraData(dtDataSca, po.DataSca)
                MostraData(dtDataEva, po.DataEva)
                MostraData(dtDataCon, po.DataCon)
                MostraData(dtDataDis, po.DataDis)
                MostraData(dtDataRit, po.DataRit)
            End Using
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    Private Shared Sub MostraData(dt As DateTimePicker, data As Date?)
        dt.Value = If(data, Today)
        dt.Checked = data.HasValue
    End Sub

    Private Shared Function Data(dt As DateTimePicker) As Date?
        If dt.Checked Then Return dt.Value.Date
        Return Nothing
    End Function

    ''' <summary>Saves the line and reloads the fulfilment list.</summary>
    Private Sub cmdSalva_Click(sender As Object, e As EventArgs) Handles cmdSalva.Click
        Try
            Using db As New GSDataModel
                Dim po = db.ProdottoOrdine.Find(IdProdottoOrdine)
                po.CodRifFornitore = txtCodRifFornitore.Text
                po.CodProdFornitore = txtCodProdFornitore.Text
                po.Note = txtNote.Text
                po.DataSca = Data(dtDataSca)
                po.DataEva = Data(dtDataEva)
                po.DataCon = Data(dtDataCon)
                po.DataDis = Data(dtDataDis)
                po.DataRit = Data(dtDataRit)
                db.SaveChanges()
            End Using
            FrmEleEvasione.LoadGriglia()
            Me.Close()
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    Private Sub cmdChiudi_Click(sender As Object, e As EventArgs) Handles cmdChiudi.Click
        Me.Close()
    End Sub

End Class
