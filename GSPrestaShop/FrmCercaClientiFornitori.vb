Imports GestionaleSempliceDataModels

''' <summary>
''' Picks the recipients of an action among the customers or the suppliers: a click on the first
''' column ticks or unticks one; Conferma hands the ticked ones, of both lists, to FrmAzioni. For an
''' e-mail (type 2) only those with an address are listed, for an SMS (type 3) those with a mobile.
''' </summary>
Public Class FrmCercaClientiFornitori

    Private _formCalled As Form
    Public Property listaselezionati As New List(Of ClsDestinatariAzione)
    Public Property IDTipoAzione As Integer

    Public Sub New(ByVal formCalled As Form)
        InitializeComponent()
        _formCalled = formCalled
    End Sub

    Private Sub FrmCercaClientiFornitori_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.BackColor = Utility.FormBackColor
        ' A copy, so the action keeps its recipients when this screen is closed without Conferma.
        listaselezionati = New List(Of ClsDestinatariAzione)(listaselezionati)
        ' Raises CheckedChanged, which loads the customers.
        rdbClienti.Checked = True
    End Sub

    Private Sub rdbClienti_CheckedChanged(sender As Object, e As EventArgs) Handles rdbClienti.CheckedChanged
        LoadGriglia()
    End Sub

    Private Function Destinatari() As List(Of ClsDestinatariAzione)
        Using db As New GSDataModel
            If rdbClienti.Checked Then
                ' A customer's mobile is on his addresses (FrmClienti, the shop import): the default one first
                Return db.Cliente.ToList().Select(Function(c) New ClsDestinatariAzione With {.IdDest = c.idCliente, .IsCliente = True, .Cognome = c.cognome, .Nome = c.nome, .RagSoc = c.ragioneSociale, .Piva = c.piva, .CF = c.cf, .Telefono = c.tel, .Cellulare = If(c.IndirizzoCliente.OrderByDescending(Function(i) i.predefinito.GetValueOrDefault).Select(Function(i) i.Cel).FirstOrDefault(Function(x) x <> ""), c.cell), .Email = c.email}).ToList()
            End If
            Return db.Fornitore.ToList().Select(Function(f) New ClsDestinatariAzione With {.IdDest = f.idFornitore, .IsCliente = False, .Cognome = f.cognome, .Nome = f.nome, .RagSoc = f.ragioneSociale, .Piva = f.piva, .CF = f.cf, .Telefono = f.tel, .Cellulare = f.cell, .Email = f.email}).ToList()
        End Using
    End Function

    Private Sub LoadGriglia()
        Try
            dgLista.Rows.Clear()
            For Each d In Destinatari().Where(Function(x) (IDTipoAzione <> GSModel.Enum.TipoAzione.Email OrElse x.Email <> "") AndAlso (IDTipoAzione <> GSModel.Enum.TipoAzione.Sms OrElse x.Cellulare <> ""))
                Dim i As Integer = dgLista.Rows.Add(Selezionato(d) IsNot Nothing, If(d.IsCliente, Trim(d.Cognome & " " & d.Nome & " " & d.RagSoc), d.RagSoc), d.Email, d.Cellulare)
                dgLista.Rows(i).Tag = d
            Next
            dgLista.ClearSelection()
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    Private Function Selezionato(d As ClsDestinatariAzione) As ClsDestinatariAzione
        Return listaselezionati.FirstOrDefault(Function(s) s.IsCliente = d.IsCliente AndAlso s.IdDest = d.IdDest)
    End Function

    Private Sub dgLista_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgLista.CellClick
        If e.RowIndex = -1 OrElse e.ColumnIndex <> 0 Then Exit Sub
        Dim d As ClsDestinatariAzione = dgLista.Rows(e.RowIndex).Tag
        Dim sel = Selezionato(d)
        If sel Is Nothing Then
            listaselezionati.Add(d)
        Else
            listaselezionati.Remove(sel)
        End If
        dgLista.Rows(e.RowIndex).Cells(0).Value = sel Is Nothing
    End Sub

    Private Sub btnConferma_Click(sender As Object, e As EventArgs) Handles btnConferma.Click
        CType(_formCalled, FrmAzioni).ValorizzaDestinatari(listaselezionati)
        Me.Close()
    End Sub

End Class
