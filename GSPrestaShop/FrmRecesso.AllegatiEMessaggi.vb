Imports System.ComponentModel
Imports System.IO
Imports GestionaleSempliceDataModels
Imports GSBLL.Clienti

''' <summary>
''' The start of the withdrawal screen and the handlers its other parts lack: the customer card,
''' the product search, the recalculation of a line from its VAT, price or gross amount, the
''' destination taken from the billing address, the attachments and the messages exchanged with
''' the customer.
''' </summary>
Partial Public Class FrmRecesso
    Inherits DevComponents.DotNetBar.Office2007Form

    ''' <summary>
    ''' The caller sets idOrdine and tipologia (8, or the stored document's) before showing the form.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        _repoClienti = New BLLClienti
        ListaDelProdotti = New List(Of Integer)
        ListaInsAllegati = New List(Of String)
        ListaBonificaFattAcconto = New List(Of Long)
        ListaDelPagamenti = New List(Of Integer)
        ListaDelAllegati = New List(Of Long)
        ListaDelMessaggi = New List(Of Integer)
        ListaPercorsoAllegati = New List(Of String)
        ListaDelDDT = New List(Of Integer)
        ' New attachments wait here until the case is saved.
        foldertemp = ClsCurrent.CurrentPathAllTmp
        ' The hidden columns of the lines, in the order InitGrigliaProdotti adds them.
        IndexColFlgMovMagazzino = 13
        IndexColDDT = 14
        IndexColTipoRow = 15
        IndexStOrdineCollegato = 16
        IndexOrdineOriginarioFAcconto = 17
        IndexProdOrdineAttuale = 18
        IndexSiglaMisura = 19
        IndexRiferimento = 20
        IndexConformita = 21
        IndexProdottoAttributo = 22
    End Sub

    Private Sub FrmRecesso_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Recesso_Load()
        ClearMessaggio()
    End Sub

    ''' <summary>The card of the chosen customer, or a new customer; the list is reloaded after it.</summary>
    Private Sub picCliente_Click(sender As Object, e As EventArgs) Handles picCliente.Click
        Dim idCliente As Integer = TryParse(cboCliente.SelectedValue, 0)
        Dim FC As New FrmClienti(If(idCliente > 0, idCliente, -1))
        FC.ShowDialog()
        LoadClienti()
        SetDropDownTuple(cboCliente, idCliente)
    End Sub

    ''' <summary>While ticked, the goods are collected at the billing address.</summary>
    Private Sub chk_Destinazione_CheckedChanged(sender As Object, e As EventArgs) Handles chk_Destinazione.CheckedChanged
        cboIndirizzoDestinazione.Enabled = Not chk_Destinazione.Checked
        If chk_Destinazione.Checked Then SetDropDownValuePair(cboIndirizzoDestinazione, cboIndirizzoFatturazione.SelectedValue)
    End Sub

#Region "Lines"
    Private Sub btnCercaProdotti_Click(sender As Object, e As EventArgs) Handles btnCercaProdotti.Click
        Dim oFrm As New FrmCercaProdotti(Me, LinguadiRiferimento, 1)
        oFrm.ShowDialog()
    End Sub

    ''' <summary>Called back by FrmCercaProdotti with the product picked: its price, discount and VAT, one piece.</summary>
    Public Sub selectProdottoFromSearc(idProdotto As Integer, IdAttributo As Integer, Desprodotto As String)
        idProdottoSel = idProdotto
        idProdottoAttributoSel = IdAttributo
        Dim riga = New RepoProdotti().getProdottoListe(idProdotto, IdAttributo, LinguadiRiferimento, ShopdiRiferimento)
        txtPrezzo.Text = EuroOut(tryparseDecimal(riga.prezzo, 0), 4)
        SetDropDownValuePair(CboIva, riga.tassoIva)
        txtSconto.Text = EuroOut(tryparseDecimal(riga.sconto, 0), "2")
        txtQta.Text = "1,00"
        CalcolaImponibileDettaglio()
        txt_prodotto.Text = Desprodotto
    End Sub

    Private Sub CboIva_SelectedIndexChanged(sender As Object, e As EventArgs)
        CalcolaImponibileDettaglio()
    End Sub

    ''' <summary>
    ''' The VAT, the price and the gross amount recompute the line only while the user is on them,
    ''' so values set by code, and by each other, start no further recalculation.
    ''' </summary>
    Private Sub CboIva_Enter(sender As Object, e As EventArgs) Handles CboIva.Enter
        AddHandler CboIva.SelectedIndexChanged, AddressOf CboIva_SelectedIndexChanged
    End Sub

    Private Sub CboIva_Leave(sender As Object, e As EventArgs) Handles CboIva.Leave
        RemoveHandler CboIva.SelectedIndexChanged, AddressOf CboIva_SelectedIndexChanged
    End Sub

    Private Sub txtPrezzo_Enter(sender As Object, e As EventArgs) Handles txtPrezzo.Enter
        AddHandler txtPrezzo.TextChanged, AddressOf txtPrezzo_TextChanged
    End Sub

    Private Sub txtPrezzo_Leave(sender As Object, e As EventArgs) Handles txtPrezzo.Leave
        RemoveHandler txtPrezzo.TextChanged, AddressOf txtPrezzo_TextChanged
    End Sub

    Private Sub txtLordo_Enter(sender As Object, e As EventArgs) Handles txtLordo.Enter
        AddHandler txtLordo.TextChanged, AddressOf CalcolaImponibileDettaglio_DaLordo
    End Sub

    Private Sub txtLordo_Leave(sender As Object, e As EventArgs) Handles txtLordo.Leave
        RemoveHandler txtLordo.TextChanged, AddressOf CalcolaImponibileDettaglio_DaLordo
    End Sub
#End Region

#Region "Attachments"
    Private Sub cmdInsAllegato_Click(sender As Object, e As EventArgs) Handles cmdInsAllegato.Click
        Try
            If ofdCaricaAllegato.ShowDialog() <> DialogResult.OK Then Exit Sub
            txtPercorsoAllegato.Text = ofdCaricaAllegato.FileName
            AggiungiAllegato(ofdCaricaAllegato.FileName)
        Catch ex As Exception
            mostraErrore(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A copy of the file waits in foldertemp, listed in ListaInsAllegati, until the save moves it
    ''' to the case's folder. Cells: 0 id (0 new), 1 case, 3 name, 4 date, 5 path.
    ''' </summary>
    Private Sub AggiungiAllegato(percorso As String)
        Dim nome As String = Path.GetFileName(percorso)
        Directory.CreateDirectory(foldertemp)
        File.Copy(percorso, foldertemp & nome, True)
        ListaInsAllegati.Add(nome)
        Dim row As New DataGridViewRow
        row.CreateCells(dgrAllegati)
        row.Cells(0).Value = 0
        row.Cells(1).Value = idOrdine
        row.Cells(3).Value = nome
        row.Cells(4).Value = DateOutput(Date.Now)
        row.Cells(5).Value = foldertemp & nome
        dgrAllegati.Rows.Add(row)
    End Sub

    ''' <summary>Opens the attachment with the program the system has for it.</summary>
    Private Sub dgrAllegati_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgrAllegati.CellDoubleClick
        Try
            If e.RowIndex = -1 Then Exit Sub
            Process.Start(TryParse(dgrAllegati.Rows(e.RowIndex).Cells(5).Value, ""))
        Catch ex As Exception
            mostraErrore(ex)
        End Try
    End Sub
#End Region

#Region "Messages"
    ''' <summary>
    ''' Adds the message, or changes the one being edited. Cells: 2 id (0 new), 3 case, 4 text,
    ''' 5 date, 6 "Inviato"/"Ricevuto", 7 e-mail, 8 direction (0 received, 1 sent).
    ''' </summary>
    Private Sub btnSalvaConversazione_Click(sender As Object, e As EventArgs) Handles btnSalvaConversazione.Click
        Try
            If Not DatiObbligatoriConversazioni() Then Exit Sub
            Dim row As New DataGridViewRow
            If RowIndexMessaggio = -1 Then
                row.CreateCells(dgrConversazioni)
                row.Cells(2).Value = 0
                row.Cells(3).Value = idOrdine
            Else
                row = dgrConversazioni.Rows(RowIndexMessaggio)
            End If
            row.Cells(4).Value = txtTestoMess.Text
            row.Cells(5).Value = DateLongOutput(dataMessaggio.Value)
            row.Cells(6).Value = If(rdbInviato.Checked, "Inviato", "Ricevuto")
            row.Cells(7).Value = txtMail.Text
            row.Cells(8).Value = If(rdbInviato.Checked, 1, 0)
            If RowIndexMessaggio = -1 Then dgrConversazioni.Rows.Add(row)
            ClearMessaggio()
        Catch ex As Exception
            mostraErrore(ex)
        End Try
    End Sub

    ''' <summary>Column 0 deletes a message (a stored one at the save), column 1 edits it.</summary>
    Private Sub dgrConversazioni_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgrConversazioni.CellClick
        Try
            If e.RowIndex = -1 Then Exit Sub
            If e.ColumnIndex = 0 Then
                If MessageBox.Show("Sicuro di voler procedere con la cancellazione?", projectName, MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.No Then Exit Sub
                Dim IdMessaggio As Integer = TryParse(dgrConversazioni.Rows(e.RowIndex).Cells(2).Value, 0)
                If IdMessaggio > 0 Then ListaDelMessaggi.Add(IdMessaggio)
                dgrConversazioni.Rows.RemoveAt(e.RowIndex)
                ClearMessaggio()
            End If
            If e.ColumnIndex = 1 Then fillMessaggio(e.RowIndex)
        Catch ex As Exception
            mostraErrore(ex)
        End Try
    End Sub

    Private Sub dgrConversazioni_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgrConversazioni.CellDoubleClick
        If e.RowIndex > -1 Then fillMessaggio(e.RowIndex)
    End Sub

    Private Sub fillMessaggio(rowindex As Integer)
        Dim row As DataGridViewRow = dgrConversazioni.Rows(rowindex)
        txtTestoMess.Text = TryParse(row.Cells(4).Value, "")
        dataMessaggio.Value = TryParse(row.Cells(5).Value, Date.Now)
        rdbInviato.Checked = TryParse(row.Cells(8).Value, 0) = 1
        rdbRicevuto.Checked = Not rdbInviato.Checked
        txtMail.Text = TryParse(row.Cells(7).Value, "")
        RowIndexMessaggio = rowindex
        btnSalvaConversazione.Text = "Modifica"
    End Sub

    Private Sub ClearMessaggio()
        RowIndexMessaggio = -1
        txtTestoMess.Text = ""
        dataMessaggio.Value = Date.Now
        rdbInviato.Checked = False
        rdbRicevuto.Checked = False
        btnSalvaConversazione.Text = "Aggiungi"
    End Sub
#End Region

End Class
