Imports GestionaleSempliceDataModels

''' <summary>
''' The sales documents (invoices, credit notes, quotes, receipts), newest first: a double click
''' opens one in Fattura, Nuovo starts one of the kinds the trial limits still allow. Fattura
''' reloads the list after each save. FrmEleOrdini and FrmEleDocTrasporto list the customer
''' orders and the transport documents the same way.
''' </summary>
Public Class FrmEleDocAttivi

    ''' <summary>
    ''' One item per entry of DocumentiNuovi, each carrying its tuple in Tag. The items are built
    ''' once in Load, and LoadGriglia only changes their visibility.
    ''' </summary>
    Private MenuNuovo As New ContextMenu

    ''' <summary>The document types listed (Ordine.tipologia).</summary>
    Protected Overridable Function Tipologie() As Byte()
        ' Subclasses override this to narrow the list. Here 3 and 10 are the types that
        ' DocumentiNuovi starts as Preventivo and Ricevuta fiscale.
        Return {1, 2, 3, 10}
    End Function

    ''' <summary>What Nuovo starts: the menu text, the document type and the invoice sub-type.</summary>
    Protected Overridable Function DocumentiNuovi() As List(Of Tuple(Of String, Integer, Byte))
        ' Item1 is the menu text, Item2 the Ordine.tipologia passed to Fattura, and Item3 the
        ' invoice sub-type (0 when none).
        Dim lista As New List(Of Tuple(Of String, Integer, Byte))
        Using db As New GSDataModel
            ' Each invoice sub-type becomes its own item of document type 1, ordered by id. For
            ' example, sub-types 1 and 2 give two invoice items ahead of the two fixed ones.
            For Each st In db.Bas_SottoTipoFattura.OrderBy(Function(c) c.IdSTFattura).ToList
                lista.Add(Tuple.Create(st.DesSTFattura, 1, st.IdSTFattura))
            Next
        End Using
        lista.Add(Tuple.Create("Preventivo", 3, CByte(0)))
        lista.Add(Tuple.Create("Ricevuta fiscale", 10, CByte(0)))
        Return lista
    End Function

    ''' <summary>
    ''' The columns are built here rather than in the designer, which is why LoadGriglia tests
    ''' Columns.Count to tell whether Load has run.
    ''' </summary>
    Private Sub FrmEleDocAttivi_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            BackColor = Utility.FormBackColor
            ' Hidden: 0 idOrdine, 1 tipologia, 2 invoice sub-type, read to open the document.
            For Each titolo In {"idOrdine", "tipologia", "IdSTFattura", "Data", "Numero", "Documento", "Cliente", "Totale", "Da saldare"}
                dgLista.Columns.Add(titolo, titolo)
            Next
            ' Columns 0 to 2 hold the ids read back by the double click, so their indices must
            ' stay in step with the titles above.
            For i As Integer = 0 To 2
                dgLista.Columns(i).Visible = False
            Next
            dgLista.Columns(5).Width = 180
            dgLista.Columns(6).Width = 260
            dgLista.Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgLista.Columns(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ' The menu must exist before LoadGriglia, which sets each item's visibility.
            For Each d In DocumentiNuovi()
                MenuNuovo.MenuItems.Add(New MenuItem(d.Item1, AddressOf MenuNuovoClick) With {.Tag = d})
            Next
            LoadGriglia()
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    ''' <summary>Reloads the list; a list never shown (no columns yet) is left alone.</summary>
    Public Sub LoadGriglia()
        Try
            If dgLista.Columns.Count = 0 Then Exit Sub
            For Each m As MenuItem In MenuNuovo.MenuItems
                ' Visibility is re-checked on every reload, so an item hides as soon as
                ' Utility.CountCodAttivi no longer accepts its document type.
                m.Visible = Utility.CountCodAttivi(CType(m.Tag, Tuple(Of String, Integer, Byte)).Item2)
            Next
            ' With no item left, Nuovo itself is hidden.
            cmdNuovo.Visible = MenuNuovo.MenuItems.Cast(Of MenuItem).Any(Function(m) m.Visible)

            Dim tipi As Byte() = Tipologie()
            dgLista.Rows.Clear()
            Using db As New GSDataModel
                ' Keyed by type id, this labels the rows that have no invoice sub-type.
                Dim nomi = db.Bas_TipologiaDocumento.ToDictionary(Function(t) CInt(t.IdTipoDoc), Function(t) t.DesTipoDoc)
                ' Documents on the same date are ordered by number, highest first.
                Dim lista = (From o In db.Ordine Where tipi.Contains(o.tipologia)
                             Order By o.dataOrdine Descending, o.numero Descending
                             Select o.idOrdine, o.tipologia, o.IdSTFattura, o.dataOrdine, o.Protocollo, o.totale, o.ImportoDaSaldare,
                                 SottoTipo = o.Bas_SottoTipoFattura.DesSTFattura, o.Cliente.ragioneSociale, o.Cliente.cognome, o.Cliente.nome).ToList
                For Each o In lista
                    ' A null sub-type is stored as 0, and the Documento column falls back to the
                    ' type name. The name parts are joined with spaces and trimmed, so a customer
                    ' with only a company name shows just that. Null amounts show as 0 with two
                    ' decimals.
                    dgLista.Rows.Add(o.idOrdine, o.tipologia, Utility.TryParse(o.IdSTFattura, 0), Utility.DateOutput(o.dataOrdine), o.Protocollo,
                                     If(o.SottoTipo, nomi(o.tipologia)), (o.ragioneSociale & " " & o.cognome & " " & o.nome).Trim,
                                     Utility.EuroOut(Utility.tryparseDecimal(o.totale, 0), 2), Utility.EuroOut(Utility.tryparseDecimal(o.ImportoDaSaldare, 0), 2))
                Next
            End Using
            dgLista.ClearSelection()
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    Private Sub dgLista_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgLista.CellDoubleClick
        ' Row -1 is the header.
        If e.RowIndex = -1 Then Exit Sub
        Dim riga = dgLista.Rows(e.RowIndex)
        ApriDocumento(Utility.TryParse(riga.Cells(0).Value, 0), Utility.TryParse(riga.Cells(1).Value, 0), Utility.TryParse(riga.Cells(2).Value, CByte(0)))
    End Sub

    Private Sub cmdNuovo_Click(sender As Object, e As EventArgs) Handles cmdNuovo.Click
        ' With a single allowed kind, the document opens at once. Otherwise the menu drops down
        ' just below the button.
        Dim voci = MenuNuovo.MenuItems.Cast(Of MenuItem).Where(Function(m) m.Visible).ToList
        If voci.Count = 1 Then
            MenuNuovoClick(voci(0), Nothing)
        Else
            MenuNuovo.Show(cmdNuovo, New Point(0, cmdNuovo.Height))
        End If
    End Sub

    Private Sub MenuNuovoClick(sender As Object, e As EventArgs)
        Dim d = CType(CType(sender, MenuItem).Tag, Tuple(Of String, Integer, Byte))
        ' Id 0 makes Fattura start a new document of the chosen type and sub-type.
        ApriDocumento(0, d.Item2, d.Item3)
    End Sub

    Private Sub ApriDocumento(idOrdine As Integer, tipologia As Integer, IdSottoTipoFattura As Byte)
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim frm As New Fattura
            frm.idOrdine = idOrdine
            frm.tipologia = tipologia
            frm.IdSottoTipoFattura = IdSottoTipoFattura
            ' The dialog is modal, so the reload runs only once Fattura is closed. The cursor is
            ' restored in Finally, even when opening fails.
            frm.ShowDialog()
            LoadGriglia()
        Catch ex As Exception
            Utility.mostraErrore(ex)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

End Class
