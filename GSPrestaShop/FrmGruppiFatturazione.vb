' Windows form for maintaining billing groups, where each group is a name plus a set of product
' lines with quantity, price, discount and VAT. One grid lists the groups, and opening a group
' loads its lines into the product grid. A line editor (product combo, quantity, price, discount,
' VAT) adds or updates rows in that grid only, and the totals boxes are recomputed from the grid.
' cmdSave writes the whole grid through Entity Framework in one transaction: it inserts when
' IdGruppoSel is 0 and updates otherwise. IdGruppoSel, RowIndexIndirizzo and ListaDelProdotti
' carry the state between the grid events and the save.
Imports System.Data.Entity.Infrastructure
Imports System.Linq.Expressions
Imports System.Data.Entity
Imports GestionaleSempliceDataModels.PrivateModels
Imports GestionaleSempliceDataModels

Public Class FrmGruppiFatturazione
    ''' <summary>
    ''' Id of the group open for editing; 0 means a new group, and cmdSave_Click chooses
    ''' InsertGruppo or ModificaGruppo from this value.
    ''' </summary>
    Public IdGruppoSel As Short
    Public FromOrdini As Boolean = False
    Private RowIndexEditing As Integer
    Private ColumnIndexEditing As Integer

    ''' <summary>
    ''' Holds IdGruppoFatDet ids, not product ids: detail rows removed from the grid of a saved
    ''' group, deleted from the database only when ModificaGruppo runs.
    ''' </summary>
    Private ListaDelProdotti As New List(Of Integer)
    Public Sub New()

        ' Chiamata necessaria per la finestra di progettazione.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni init dopo la chiamata a InitializeComponent().
        Me.CancelButton = btnChiudi
        ' Quantity, price and discount boxes share the same Utility KeyPress, Enter and Leave
        ' handlers, so quantity is handled with the same decimal text rules as the money fields.
        AddHandler txtSconto.KeyPress, AddressOf Utility.TextBox_KeyPressDecimal
        AddHandler txtSconto.Enter, AddressOf Utility.TextBox_EnterEuro
        AddHandler txtSconto.Leave, AddressOf Utility.TextBox_LeaveEuro
        AddHandler txtPrezzo.KeyPress, AddressOf Utility.TextBox_KeyPressDecimal
        AddHandler txtPrezzo.Enter, AddressOf Utility.TextBox_EnterEuro
        AddHandler txtPrezzo.Leave, AddressOf Utility.TextBox_LeaveEuro
        AddHandler txtQta.KeyPress, AddressOf Utility.TextBox_KeyPressDecimal
        AddHandler txtQta.Enter, AddressOf Utility.TextBox_EnterEuro
        AddHandler txtQta.Leave, AddressOf Utility.TextBox_LeaveEuro
    End Sub

#Region "Grid Gruppi"

    ''' <summary>
    ''' Prepara le griglie e carica gruppi, prodotti e aliquote iva
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Fattura_Load() Handles MyBase.Load
        ' Order matters: both Load methods exit when their grid has no columns, so the Init
        ' methods must run first, and RowIndexIndirizzo must be -1 before any line is saved so the
        ' editor starts in add mode.
        Try
            InitGrigliaGruppi()
            InitGrigliaProdotti()
            LoadListaGruppi()
            LoadProdotti()
            RowIndexIndirizzo = -1
            LoadIva()
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    Private Sub dgrListaGruppi_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgrListaGruppi.CellDoubleClick
        Try
            ' A double click on the header row gives RowIndex -1 and is ignored; any other cell
            ' opens the group.
            If e.RowIndex = -1 Then Exit Sub
            loadDettagligruppo(e.RowIndex)

        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    Private Sub dgrListaGruppi_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgrListaGruppi.CellClick
        Try
            If e.RowIndex = -1 Then Exit Sub
            ' Column 1 is the delete image and column 2 the edit image, as built in
            ' InitGrigliaGruppi; column 0 holds the hidden group id.
            If e.ColumnIndex = 1 Then
                Dim res As DialogResult = MessageBox.Show("Sicuro di voler procedere con la cancellazione?", Utility.projectName, MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                If res = DialogResult.No Then Exit Sub
                Using ctx As New GSDataModel
                    Dim idGruppoEliminare As Integer = Utility.TryParse(dgrListaGruppi.Rows(e.RowIndex).Cells(0).Value, 0)
                    Dim gruppo As Bas_GruppiFatturazione = ctx.Bas_GruppiFatturazione.FirstOrDefault(Function(c) c.IdGruppoFat = idGruppoEliminare)
                    ' The detail lines are not removed here; if the database refuses the delete,
                    ' SaveChanges throws DbUpdateException, handled below with a plain message,
                    ' and the grid row stays.
                    ctx.Entry(gruppo).State = EntityState.Deleted
                    ctx.SaveChanges()
                End Using
                dgrListaGruppi.Rows.RemoveAt(e.RowIndex)
                ' Keeps the counter in step without reloading the list: for example, a label
                ' showing 5 becomes 4.
                lbl_numvoci.Text = (Utility.TryParse(lbl_numvoci.Text, 0) - 1).ToString
                RepoGruppiFatturazione.ResetGruppiFatturazione()
                ' The form is reset even if the deleted group was not the one open, so the editor
                ' never keeps a group id that may no longer exist.
                ClearForm()
            End If
            If e.ColumnIndex = 2 Then
                loadDettagligruppo(e.RowIndex)
            End If
        Catch ex As DbUpdateException
            MessageBox.Show("Impossibile eliminare la voce!", Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the group in the given grid row: takes the id from hidden cell 0 and the name from
    ''' cell 3, switches the save button to edit mode, then reloads the lines and the totals for
    ''' that id.
    ''' </summary>
    Private Sub loadDettagligruppo(ByVal rowindex As Integer)
        Try
            IdGruppoSel = Utility.TryParse(dgrListaGruppi.Rows(rowindex).Cells(0).Value, 0)
            ' The lines queued for deletion belong to the group on screen only.
            ListaDelProdotti.Clear()
            txtNomeGruppo.Text = Utility.TryParse(dgrListaGruppi.Rows(rowindex).Cells(3).Value, "")
            cmdSave.Text = "Modifica"
            ' Must come after IdGruppoSel is set, because the query filters on it.
            LoadListaDettagliGruppo()
            refreshTotali()
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the form to insert mode: IdGruppoSel set to Nothing becomes 0 for a Short, which
    ''' cmdSave_Click reads as a new group.
    ''' </summary>
    Private Sub ClearForm()
        IdGruppoSel = Nothing
        ListaDelProdotti.Clear()
        txtNomeGruppo.Text = ""
        ClearIndirizzo()
        dgrListaProdotti.Rows.Clear()
        cmdSave.Text = "Inserisci"
        txtTotaleFattura.Text = ""
        txtTotaleImponibile.Text = ""
        txtTotaleIva.Text = ""
    End Sub

    Private Sub btnChiudi_Click(sender As Object, e As EventArgs) Handles btnChiudi.Click
        ' Also reached with Esc, since the constructor makes btnChiudi the CancelButton.
        Me.Dispose()
    End Sub

   
    ''' <summary>
    '''  Carica la datagridview con l'elenco dei gruppi di fatturazione
    ''' </summary>
    Private Sub LoadListaGruppi()
        ' Without columns, CreateCells would build rows with no cells, so loading is skipped until
        ' InitGrigliaGruppi has run.
        If dgrListaGruppi.Columns.Count = 0 Then
            Exit Sub
        End If
        dgrListaGruppi.Rows.Clear()
        Using ctx As New GSDataModel
            Dim list As New List(Of Bas_GruppiFatturazione)
            list = ctx.Bas_GruppiFatturazione.Select(Function(o) o).ToList

            For Each l In list
                Dim row As DataGridViewRow = New DataGridViewRow
                row.CreateCells(dgrListaGruppi)
                Dim i As Int32 = 0
                row.Cells(i).Value = l.IdGruppoFat
                ' Jumps over the delete and edit image columns (1 and 2) to column 3, the visible
                ' group name.
                i = i + 3
                row.Cells(i).Value = l.DesGruppoFat
                dgrListaGruppi.Rows.Add(row)
            Next

            dgrListaGruppi.ClearSelection()
            ' The row count is the number of groups loaded, used as the counter that the delete
            ' handler decrements.
            lbl_numvoci.Text = dgrListaGruppi.Rows.Count
        End Using

    End Sub


    ''' <summary>
    ''' Builds the group grid columns in a fixed order that every index in this form relies on: 0
    ''' hidden id, 1 delete image, 2 edit image, 3 group name.
    ''' </summary>
    Private Sub InitGrigliaGruppi()
        dgrListaGruppi.Rows.Clear()
        dgrListaGruppi.Columns.Clear()
        Dim NewColumn As New DataGridViewTextBoxColumn() 'Id
        NewColumn = New DataGridViewTextBoxColumn()
        NewColumn.HeaderText = "IdGruppoFat"
        NewColumn.Visible = False
        dgrListaGruppi.Columns.Add(NewColumn)

        Dim deletecol As New DataGridViewImageColumn
        deletecol.Width = 20
        deletecol.Image = My.Resources.cancella
        deletecol.Description = "Elimina"
        dgrListaGruppi.Columns.Add(deletecol)

        Dim editcol As New DataGridViewImageColumn
        editcol.Width = 20
        editcol.Image = My.Resources.edit
        editcol.Description = "Modifica"
        dgrListaGruppi.Columns.Add(editcol)


        NewColumn = New DataGridViewTextBoxColumn()
        NewColumn.HeaderText = "Nome Gruppo"
        dgrListaGruppi.Columns.Add(NewColumn)
        NewColumn.Width = 300

    End Sub

#End Region

#Region "Grid Dettaglio"
    ''' <summary>
    ''' Builds the line grid in the order other methods index by number: 0 hidden detail id, 1
    ''' hidden product id, 2 lot, 3 expiry, 4 delete image, 5 edit image, 6 product, 7 quantity, 8
    ''' price, 9 discount %, 10 VAT, 11 taxable amount, 12 total, 13 hidden type.
    ''' </summary>
    Private Sub InitGrigliaProdotti()
        dgrListaProdotti.Rows.Clear()

        dgrListaProdotti.Columns.Clear()
        Dim styleCol As New DataGridViewCellStyle
        styleCol.Alignment = DataGridViewContentAlignment.MiddleRight

        Dim NewColumn As New DataGridViewTextBoxColumn()
        NewColumn = New DataGridViewTextBoxColumn()
        NewColumn.HeaderText = "IdGruppoFatDet"
        NewColumn.Visible = False
        dgrListaProdotti.Columns.Add(NewColumn)

        NewColumn = New DataGridViewTextBoxColumn()
        NewColumn.HeaderText = "idProdotto"
        NewColumn.Visible = False
        dgrListaProdotti.Columns.Add(NewColumn)

        NewColumn = New DataGridViewTextBoxColumn()
        NewColumn.HeaderText = "lotto"
        NewColumn.Visible = False
        dgrListaProdotti.Columns.Add(NewColumn)

        NewColumn = New DataGridViewTextBoxColumn()
        NewColumn.HeaderText = "scadenza"
        NewColumn.Visible = False
        dgrListaProdotti.Columns.Add(NewColumn)

        Dim deletecol As New DataGridViewImageColumn
        deletecol.Width = 20
        deletecol.Image = My.Resources.cancella
        deletecol.Description = "Elimina"
        dgrListaProdotti.Columns.Add(deletecol)

        Dim editcol As New DataGridViewImageColumn
        editcol.Width = 20
        editcol.Image = My.Resources.edit
        editcol.Description = "Modifica"
        dgrListaProdotti.Columns.Add(editcol)


        NewColumn = New DataGridViewTextBoxColumn()
        NewColumn.HeaderText = "Prodotto"
        dgrListaProdotti.Columns.Add(NewColumn)
        NewColumn.Width = 240

        NewColumn = New DataGridViewTextBoxColumn()
        NewColumn.HeaderText = "Q.ta"
        NewColumn.DefaultCellStyle = styleCol
        NewColumn.Width = 50
        dgrListaProdotti.Columns.Add(NewColumn)

        NewColumn = New DataGridViewTextBoxColumn()
        NewColumn.HeaderText = "Prezzo"
        NewColumn.DefaultCellStyle = styleCol
        NewColumn.Width = 100
        dgrListaProdotti.Columns.Add(NewColumn)

        NewColumn = New DataGridViewTextBoxColumn()
        NewColumn.HeaderText = "Sconto %"
        NewColumn.DefaultCellStyle = styleCol
        NewColumn.Width = 60
        dgrListaProdotti.Columns.Add(NewColumn)

        NewColumn = New DataGridViewTextBoxColumn()
        NewColumn.HeaderText = "Iva"
        NewColumn.DefaultCellStyle = styleCol
        NewColumn.Width = 80
        dgrListaProdotti.Columns.Add(NewColumn)

        NewColumn = New DataGridViewTextBoxColumn()
        NewColumn.HeaderText = "Tot. Imponibile"
        NewColumn.DefaultCellStyle = styleCol
        NewColumn.Width = 120
        dgrListaProdotti.Columns.Add(NewColumn)

        NewColumn = New DataGridViewTextBoxColumn()
        NewColumn.HeaderText = "Totale"
        NewColumn.DefaultCellStyle = styleCol
        NewColumn.Width = 120
        dgrListaProdotti.Columns.Add(NewColumn)

        NewColumn = New DataGridViewTextBoxColumn()
        NewColumn.HeaderText = "tipologia"
        NewColumn.Visible = False
        dgrListaProdotti.Columns.Add(NewColumn)
    End Sub


    ''' <summary>
    ''' Reads the lines of group IdGruppoSel joined with Prodotto, and fills the grid with the
    ''' amounts recomputed from price, quantity, discount and VAT rather than read from storage.
    ''' </summary>
    Private Sub LoadListaDettagliGruppo()
        If dgrListaProdotti.Columns.Count = 0 Then
            Exit Sub
        End If
        dgrListaProdotti.Rows.Clear()
        Using ctx As New GSDataModel
            Dim list As New List(Of DettagliFattura)
            list = (From o In ctx.Bas_GruppiFatturazioneProdotti
            Join p In ctx.Prodotto On o.idProdotto Equals p.idProdotto
           Where o.IdGruppoFat = IdGruppoSel
           Select New DettagliFattura With {.idDettaglioFattura = o.IdGruppoFatDet, .idProdotto = o.idProdotto,
                                                 .nome = p.nome + " " + p.riferimento,
                                                 .sconto = o.sconto, .qta = o.qta, .prezzo = o.prezzo, .iva = o.iva, .idtipo = p.tipologia}).ToList


            For Each l In list
                Dim row As DataGridViewRow = New DataGridViewRow
                row.CreateCells(dgrListaProdotti)
                Dim i As Int32 = 0
                row.Cells(i).Value = l.idDettaglioFattura         'idDettaglioFattura
                i = i + 1
                row.Cells(i).Value = l.idProdotto
                i = i + 1
                row.Cells(i).Value = ""           'lotto
                i = i + 1
                row.Cells(i).Value = ""        'scadenza

                ' Skips the delete and edit image columns 4 and 5 to land on column 6, the product
                ' name.
                i = i + 3
                row.Cells(i).Value = l.nome  'prodotto
                i = i + 1
                row.Cells(i).Value = l.qta  'qta
                i = i + 1
                row.Cells(i).Value = Utility.EuroOut(l.prezzo, "2")  'prezzo
                Dim dscp As Decimal = Utility.tryparseDecimal(l.sconto, 0)
                Dim prz As Decimal = Utility.tryparseDecimal(l.prezzo, 0) 'prezzo
                Dim ipva As Decimal = Utility.tryparseDecimal(l.iva, 0)
                Dim qta As Decimal = Utility.tryparseDecimal(l.qta, 0)
                row.Cells(9).Value = Utility.EuroOut(dscp, "2")      'sconto
                ' Example: price 10, quantity 2, discount 10 gives 20 × 0.9 = 18 as taxable
                ' amount; with no discount it stays 20.
                If dscp > 0 Then
                    row.Cells(11).Value = Utility.EuroOut((prz * qta) * (1 - (dscp / 100)), "2")     'imponibile
                Else
                    row.Cells(11).Value = Utility.EuroOut((prz * qta), "2")     'imponibile
                End If

                row.Cells(10).Value = ipva   'iva
                ' Total is taxable × (100 + VAT) / 100, read back from cells 11 and 10: taxable 18
                ' with VAT 22 gives 18 × 122 / 100 = 21.96.
                row.Cells(12).Value = Utility.EuroOut(((Utility.tryparseDecimal(row.Cells(11).Value, 0) * (100 + Utility.tryparseDecimal(row.Cells(10).Value, 0)) / 100)), "2")    'totale

                row.Cells(13).Value = l.idtipo
                dgrListaProdotti.Rows.Add(row)
            Next
            dgrListaProdotti.ClearSelection()
        End Using
    End Sub
    ''' <summary>
    ''' Loads one grid row into the line editor and records its index in RowIndexIndirizzo, so the
    ''' next cmdSaveIndirizzi_Click overwrites that row instead of adding one.
    ''' </summary>
    Private Sub fillIndirizzo(ByVal rowindex As Integer)
        Try
            ' Chosen by the product id of column 1.
            Utility.SetDropDownValuePair(CboProdotto, dgrListaProdotti.Rows(rowindex).Cells(1).Value)
            ' Locking the combo keeps the product of an existing line fixed;
            ' cmdSaveIndirizzi_Click then leaves cell 1 alone and ModificaGruppo never changes
            ' idProdotto on existing lines.
            CboProdotto.Enabled = False
            ' Setting these boxes fires their TextChanged handlers, which recompute txt_Imponibile
            ' and txt_Lordo for cmdSaveIndirizzi_Click to copy.
            txtQta.Text = dgrListaProdotti.Rows(rowindex).Cells(7).Value
            txtPrezzo.Text = dgrListaProdotti.Rows(rowindex).Cells(8).Value
            txtSconto.Text = dgrListaProdotti.Rows(rowindex).Cells(9).Value
            ' Cell 10 holds the VAT value itself, which is also the key of the cboIva items.
            Utility.SetDropDownValuePair(cboIva, Utility.tryparseDecimal(dgrListaProdotti.Rows(rowindex).Cells(10).Value, 0))

            RowIndexIndirizzo = rowindex

            cmdSaveIndirizzi.Text = "Modifica"
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sums columns 11 and 12 over all rows and takes VAT as their difference. Example: rows 18 /
    ''' 21.96 and 10 / 10 give taxable 28, total 31.96, VAT 3.96; with no rows all three show zero.
    ''' </summary>
    Private Sub refreshTotali()
        Dim ImponibileTotale As Decimal
        Dim totaleTotale As Decimal
        Try
            For Each r As DataGridViewRow In dgrListaProdotti.Rows
                ImponibileTotale += Utility.tryparseDecimal(r.Cells(11).Value, 0)
                totaleTotale += Utility.tryparseDecimal(r.Cells(12).Value, 0)
            Next
            txtTotaleImponibile.Text = Utility.EuroOut(ImponibileTotale, "2")
            txtTotaleIva.Text = Utility.EuroOut(totaleTotale - ImponibileTotale, "2")
            txtTotaleFattura.Text = Utility.EuroOut(totaleTotale, "2")
        Catch ex As Exception
            Utility.mostraErrore(ex)

        End Try
    End Sub
#End Region

#Region "Indirizzi"



    ''' <summary>
    ''' Writes the line editor into the grid only, with nothing saved to the database until cmdSave:
    ''' a new row when RowIndexIndirizzo is -1, otherwise the row being edited, in place.
    ''' </summary>
    Private Sub cmdSaveIndirizzi_Click(sender As Object, e As EventArgs) Handles cmdSaveIndirizzi.Click
        Try
            If Not DatiObbligatoriIndirizzo() Then
                Exit Sub
            End If
            ' Starts at cell 1 because cell 0, the detail id, is never written here; new rows keep
            ' it empty, which ModificaGruppo reads as 0 and inserts as a new line.
            Dim i As Integer = 1
            Dim row As New DataGridViewRow

            If RowIndexIndirizzo = -1 Then
                row.CreateCells(dgrListaProdotti)
            Else
                row = dgrListaProdotti.Rows(RowIndexIndirizzo)
            End If

            ' The combo is disabled only while editing an existing row (see fillIndirizzo), so the
            ' product id of such a row is kept.
            If CboProdotto.Enabled Then
                row.Cells(i).Value = Utility.TryParse(CboProdotto.SelectedValue, 0)
            End If         'Id
            i = i + 1
            row.Cells(i).Value = ""       'lotto
            i = i + 1
            row.Cells(i).Value = ""    'scadenza

            ' Skips the image columns 4 and 5 to reach column 6, the product name.
            i = i + 3
            row.Cells(i).Value = CboProdotto.Text  'prodotto
            i = i + 1
            row.Cells(i).Value = Utility.tryparseDecimal(txtQta.Text, 0)
            i = i + 1
            row.Cells(i).Value = txtPrezzo.Text
            row.Cells(9).Value = txtSconto.Text
            ' Taxable amount and total are copied from the text boxes filled by
            ' CalcolaImponibileDettaglio, not recalculated here.
            row.Cells(11).Value = txt_Imponibile.Text  'imponibile
            Dim idiva As Decimal = Utility.tryparseDecimal(cboIva.SelectedValue, -1)
            ' -1 is the value ClearIndirizzo selects for no VAT; DatiObbligatoriIndirizzo rejects
            ' that case before this point.
            If idiva > -1 Then
                row.Cells(10).Value = idiva
            Else
                row.Cells(10).Value = ""
            End If

            row.Cells(12).Value = txt_Lordo.Text

            Dim objProdotto As New ClsProdotto(Utility.TryParse(CboProdotto.SelectedValue, 0), Utility.LinguadiRiferimento, Utility.ShopdiRiferimento)
            row.Cells(13).Value = objProdotto.idTipologia

            ' An edited row is already in the grid and was changed through its cells, so only a
            ' new row is added.
            If RowIndexIndirizzo = -1 Then
                dgrListaProdotti.Rows.Add(row)
            End If
            ' Resetting the editor sets RowIndexIndirizzo back to -1, so the next save adds a new
            ' line.
            ClearIndirizzo()

            refreshTotali()
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Puts the line editor back into add mode: index -1, combo unlocked, fields emptied, VAT set
    ''' to the -1 entry and the button caption reset.
    ''' </summary>
    Private Sub ClearIndirizzo()
        RowIndexIndirizzo = -1
        CboProdotto.Enabled = True
        CboProdotto.Text = ""
        txtQta.Text = ""
        txtPrezzo.Text = ""
        txtSconto.Text = ""
        txt_Imponibile.Text = ""
        txt_Lordo.Text = ""
        Utility.SetDropDownValuePair(cboIva, Decimal.Parse("-1"))
        cmdSaveIndirizzi.Text = "Aggiungi"
    End Sub

    '---------- Validazioni ----------
    Private Function DatiObbligatoriIndirizzo() As Boolean
        Dim obbligatori As String = ""
        Dim idprodotto As Integer = 0
        ' Collects every missing field into one message instead of stopping at the first, so the
        ' user sees all problems at once.
        If CboProdotto.SelectedValue Is Nothing OrElse CboProdotto.SelectedValue = 0 Then
            obbligatori += vbCrLf + " - Prodotto"
        Else
            idprodotto = Utility.TryParse(CboProdotto.SelectedValue, 0)
        End If

        If Utility.tryparseDecimal(txtQta.Text, 0) = 0 Then
            obbligatori += vbCrLf + " - Quantità"
        End If
        If cboIva.SelectedValue Is Nothing OrElse cboIva.SelectedValue = -1 Then
            obbligatori += vbCrLf + " - Iva"
        End If
        '---------- Controllo di un prodotto già inserito
        If idprodotto > 0 Then
            For i = 0 To dgrListaProdotti.Rows.Count - 1
                ' Rejects a product already present in another row; the row being edited
                ' (RowIndexIndirizzo) is skipped so saving it unchanged still passes.
                If idprodotto = Utility.TryParse(dgrListaProdotti.Rows(i).Cells(1).Value, 0) And RowIndexIndirizzo <> i Then
                    obbligatori += vbCrLf + " - Prodotto già inserito"
                    Exit For
                End If
            Next

        End If
        If Not obbligatori.Equals("") Then
            MessageBox.Show("Inserire i seguenti dati:" + obbligatori, Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Else
            Return True
        End If
    End Function
#End Region
#Region "Prodotto Fattura"
    ''' <summary>
    ''' Binds the product combo to the key/value list from RepoProdotti; errors are rethrown for the
    ''' caller to show. Also called again after FrmProdotti closes so a newly created product
    ''' appears.
    ''' </summary>
    Public Sub LoadProdotti()
        Try
            CboProdotto.DisplayMember = "Value"
            CboProdotto.ValueMember = "Key"
            Dim repo As New RepoProdotti()
            CboProdotto.DataSource = repo.ListaProdottiFull
            repo = Nothing
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' When a product is picked, fills price, VAT and discount from ClsProdotto and sets quantity
    ''' to one. Any exception here is swallowed, so a failed lookup leaves the fields as they were.
    ''' </summary>
    Private Sub CboProdotto_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboProdotto.SelectedIndexChanged
        Try
            Dim idProdotto = Utility.TryParse(CboProdotto.SelectedValue, 0)
            If idProdotto = 0 Then
                Exit Sub
            End If
            Dim objProdotto As New ClsProdotto(idProdotto, Utility.LinguadiRiferimento, Utility.ShopdiRiferimento)
            txtPrezzo.Text = Utility.EuroOut(objProdotto.prezzo, "2")
            Utility.SetDropDownValuePair(cboIva, objProdotto.tassoIva)
            txtSconto.Text = Utility.EuroOut(objProdotto.sconto, "2")
            ' Setting these boxes fires their TextChanged handlers, which already recompute the
            ' amounts; the explicit call below does it once more with every field set.
            txtQta.Text = "1,00"
            CalcolaImponibileDettaglio()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Taxable = price × (1 − discount/100) × quantity; total = taxable × (100 + VAT)/100. Example:
    ''' 10, 10%, 2 and VAT 22 give 18 and 21.96. With VAT 0 or none selected, the total equals the
    ''' taxable amount.
    ''' </summary>
    Private Sub CalcolaImponibileDettaglio()
        txt_Imponibile.Text = Utility.EuroOut((Utility.tryparseDecimal(txtPrezzo.Text, 0) * (1 - (Utility.tryparseDecimal(txtSconto.Text, 0) / 100))) * Utility.tryparseDecimal(txtQta.Text, 0), "2")
        Dim iva As Decimal = Utility.tryparseDecimal(cboIva.SelectedValue, -1)
        If iva > 0 Then
            txt_Lordo.Text = Utility.EuroOut(Utility.tryparseDecimal(txt_Imponibile.Text, 0) * (100 + iva) / 100, "2")
        Else
            txt_Lordo.Text = txt_Imponibile.Text
        End If
    End Sub
#End Region

#Region "Note"
    ''' <summary>
    ''' -1 means the line editor adds a new row; any other value is the index of the product grid
    ''' row it overwrites.
    ''' </summary>
    Private RowIndexIndirizzo As Integer

    Private Sub dgrListaProdotti_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgrListaProdotti.CellDoubleClick
        Try
            If e.RowIndex = -1 Then Exit Sub
            fillIndirizzo(e.RowIndex)

        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    Private Sub dgrListaProdotti_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgrListaProdotti.CellClick
        Try
            If e.RowIndex = -1 Then Exit Sub
            ' Column 4 is the delete image. Only rows that have a detail id and belong to a saved
            ' group are queued for database deletion; a row added since the last save simply
            ' disappears from the grid.
            If e.ColumnIndex = 4 Then
                Dim res As DialogResult = MessageBox.Show("Sicuro di voler procedere con la cancellazione?", Utility.projectName, MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                If res = DialogResult.No Then Exit Sub
                Dim idProdotto As Integer
                idProdotto = Utility.TryParse(dgrListaProdotti.Rows(e.RowIndex).Cells(0).Value, 0)
                If IdGruppoSel > 0 AndAlso idProdotto > 0 Then
                    ListaDelProdotti.Add(idProdotto)
                End If
                dgrListaProdotti.Rows.RemoveAt(e.RowIndex)
            End If
            ' Runs after any click, so the editor never keeps an index that shifted when a row was
            ' removed; an edit click (column 5) reloads the row right after.
            ClearIndirizzo()
            refreshTotali()
            If e.ColumnIndex = 5 Then
                fillIndirizzo(e.RowIndex)
            End If


        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Quantity, discount, price and VAT each recompute the line amounts as soon as they change.
    ''' </summary>
    Private Sub txtQta_TextChanged(sender As Object, e As EventArgs) Handles txtQta.TextChanged
        CalcolaImponibileDettaglio()
    End Sub

    Private Sub txtSconto_TextChanged(sender As Object, e As EventArgs) Handles txtSconto.TextChanged
        CalcolaImponibileDettaglio()
    End Sub

    Private Sub cboIva_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboIva.SelectedIndexChanged
        CalcolaImponibileDettaglio()
    End Sub

    Private Sub txtPrezzo_TextChanged(sender As Object, e As EventArgs) Handles txtPrezzo.TextChanged
        CalcolaImponibileDettaglio()
    End Sub

    Private Sub CboProdotto_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles CboProdotto.Validating
        ' A typed text that matches no entry (index 0 or less) offers to create the product in
        ' FrmProdotti, starting from that text, then reloads the list.
        If CboProdotto.SelectedIndex <= 0 And CboProdotto.Text <> "" Then
            Dim res As DialogResult = MessageBox.Show("Prodotto non presente, lo si vuole inserire?", Utility.projectName, MessageBoxButtons.YesNo, MessageBoxIcon.Information)
            If res = DialogResult.No Then Exit Sub
            Dim frmProdotto As New FrmProdotti(CboProdotto.Text)
            frmProdotto.StartPosition = FormStartPosition.CenterScreen
            frmProdotto.FormBorderStyle = FormBorderStyle.FixedToolWindow
            frmProdotto.ShowIcon = False
            frmProdotto.ShowDialog()
            LoadProdotti()
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Controlla se tutti i dati obbligatori
    ''' sono stati inseriti
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function DatiObbligatoriFattura() As Boolean
        Dim obbligatori As String = ""

        If Utility.TryParse(txtNomeGruppo.Text, "") = "" Then
            obbligatori += vbCrLf + " - Nome Gruppo"
        End If
        Dim idNazione As Integer = 0
        ' A group must have at least one product line.
        If dgrListaProdotti.RowCount = 0 Then
            obbligatori += vbCrLf + " - Prodotti"
        End If
        For i = 0 To dgrListaGruppi.Rows.Count - 1
            ' Names must be unique among the listed groups; the row of the group being edited is
            ' skipped so it can keep its own name.
            If (Utility.TryParse(txtNomeGruppo.Text, "") = Utility.TryParse(dgrListaGruppi.Rows(i).Cells(3).Value, "")) And IdGruppoSel <> Utility.TryParse(dgrListaGruppi.Rows(i).Cells(0).Value, 0) Then
                obbligatori += vbCrLf + " - Nome Gruppo già inserito"
                Exit For
            End If

        Next

        If Not obbligatori.Equals("") Then
            MessageBox.Show("Inserire i seguenti dati:" + obbligatori, Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Else
            Return True
        End If
    End Function

    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click
        If Not DatiObbligatoriFattura() Then
            Exit Sub
        End If
        ' IdGruppoSel is 0 for a new group and is set to the group id by loadDettagligruppo.
        If IdGruppoSel = 0 Then
            InsertGruppo()
        Else
            ModificaGruppo()
        End If
        ' Runs after either path, including when the save showed an error, since both methods
        ' handle their own exceptions.
        RepoGruppiFatturazione.ResetGruppiFatturazione()
    End Sub

    ''' <summary>
    ''' Saves a new group and all grid lines inside one transaction, so the group and its lines are
    ''' committed together or not at all.
    ''' </summary>
    Private Sub InsertGruppo()
        Try
            Dim nomeGruppo As String = Utility.TryParse(txtNomeGruppo.Text, "")
            Using ctx As New GSDataModel
                Using DbTransaction = ctx.Database.BeginTransaction()
                    Try

                        Dim newGruppo As New Bas_GruppiFatturazione With {.DesGruppoFat = nomeGruppo}
                        ctx.Bas_GruppiFatturazione.Add(newGruppo)

                        ' The first SaveChanges is needed to get the generated IdGruppoFat that
                        ' the detail rows below must carry.
                        ctx.SaveChanges()


                        IdGruppoSel = newGruppo.IdGruppoFat
                        Dim listDettagli As New List(Of Bas_GruppiFatturazioneProdotti)()
                        For Each item As DataGridViewRow In dgrListaProdotti.Rows
                            ' Price is shown as a formatted amount in cell 8 and is parsed back to
                            ' a decimal here.
                            Dim prezzo As Decimal = Utility.tryparseDecimal(item.Cells(8).Value, 0)
                            Dim qta As Decimal = Utility.tryparseDecimal(item.Cells(7).Value, 0)
                            Dim sconto As Decimal = Utility.tryparseDecimal(item.Cells(9).Value, 0)
                            Dim iva As Decimal = Utility.tryparseDecimal(item.Cells(10).Value, 0)
                            ' The product id comes from the hidden cell 1, through ClsProdotto.
                            Dim objProdotto As New ClsProdotto(Utility.TryParse(item.Cells(1).Value, 0), Utility.LinguadiRiferimento, Utility.ShopdiRiferimento)
                            listDettagli.Add(New Bas_GruppiFatturazioneProdotti With {.IdGruppoFat = IdGruppoSel, .idProdotto = objProdotto.idProdotto, .iva = iva, .prezzo = prezzo, .qta = qta, .sconto = sconto})
                        Next

                        ctx.Bas_GruppiFatturazioneProdotti.AddRange(listDettagli)
                        ctx.SaveChanges()
                        ' Commits only after both SaveChanges calls succeed; on success the form
                        ' is cleared and the group list reloaded.
                        DbTransaction.Commit()
                    Catch ex As Exception
                        ' The rolled-back group no longer exists, so the form stays in insert mode.
                        IdGruppoSel = Nothing
                        DbTransaction.Rollback()
                        Throw
                    End Try
                End Using
            End Using
            MessageBox.Show("Gruppo creato con successo!", Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            ClearForm()
            LoadListaGruppi()
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Updates the open group in one transaction: renames it, updates lines that already have a
    ''' detail id, adds lines without one, and deletes the ids queued in ListaDelProdotti, all sent
    ''' with a single SaveChanges.
    ''' </summary>
    Private Sub ModificaGruppo()
        Try
            Dim nomeGruppo As String = Utility.TryParse(txtNomeGruppo.Text, "")
            Using ctx As New GSDataModel
                Using DbTransaction = ctx.Database.BeginTransaction()
                    Try

                        Dim MyGruppo As Bas_GruppiFatturazione = ctx.Bas_GruppiFatturazione.FirstOrDefault(Function(c) c.IdGruppoFat = Me.IdGruppoSel)
                        MyGruppo.DesGruppoFat = nomeGruppo

                        Dim listDettagli As New List(Of Bas_GruppiFatturazioneProdotti)()

                        For Each item As DataGridViewRow In dgrListaProdotti.Rows
                            ' New grid rows have an empty cell 0, parsed to 0, so no existing line
                            ' matches and they are inserted.
                            Dim idGruppoFatDet As Integer = Utility.TryParse(item.Cells(0).Value, 0)
                            Dim prezzo As Decimal = Utility.tryparseDecimal(item.Cells(8).Value, 0)
                            Dim qta As Decimal = Utility.tryparseDecimal(item.Cells(7).Value, 0)
                            Dim sconto As Decimal = Utility.tryparseDecimal(item.Cells(9).Value, 0)
                            Dim iva As Decimal = Utility.tryparseDecimal(item.Cells(10).Value, 0)

                            Dim objProdotto As New ClsProdotto(Utility.TryParse(item.Cells(1).Value, 0), Utility.LinguadiRiferimento, Utility.ShopdiRiferimento)

                            ' Existing lines are looked up in the group's own line collection, so
                            ' a detail id from another group is never updated.
                            Dim objDettaglioExist = MyGruppo.Bas_GruppiFatturazioneProdotti.FirstOrDefault(Function(c) c.IdGruppoFatDet = idGruppoFatDet)
                            If objDettaglioExist Is Nothing Then
                                listDettagli.Add(New Bas_GruppiFatturazioneProdotti With {.IdGruppoFat = IdGruppoSel, .idProdotto = objProdotto.idProdotto, .iva = iva, .prezzo = prezzo, .qta = qta, .sconto = sconto})
                            Else
                                ' The product of an existing line is not rewritten, because the
                                ' editor locks the product combo for existing rows.
                                With objDettaglioExist
                                    .IdGruppoFat = IdGruppoSel
                                    .iva = iva
                                    .prezzo = prezzo
                                    .qta = qta
                                    .sconto = sconto
                                End With
                            End If
                        Next
                        ctx.Bas_GruppiFatturazioneProdotti.AddRange(listDettagli)

                        '---- Cancellazione ----
                        For Each indexProdotto In ListaDelProdotti
                            ' The queued ids are IdGruppoFatDet values, looked up and removed in
                            ' the same context before the single SaveChanges.
                            Dim objdeleteDetti = ctx.Bas_GruppiFatturazioneProdotti.Remove(ctx.Bas_GruppiFatturazioneProdotti.FirstOrDefault(Function(c) c.IdGruppoFatDet = indexProdotto))

                        Next
                        ctx.SaveChanges()
                        DbTransaction.Commit()
                    Catch ex As Exception
                        DbTransaction.Rollback()
                        Throw

                    End Try
                End Using
            End Using

            MessageBox.Show("Gruppo modificato con successo!", Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            ClearForm()
            LoadListaGruppi()
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    Private Sub btnAnnulla_Click(sender As Object, e As EventArgs) Handles btnAnnulla.Click
        ClearForm()
    End Sub


    ''' <summary>
    ''' popola iva rate
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub LoadIva()
        Try
            cboIva.DisplayMember = "Value"
            cboIva.ValueMember = "Key"
            Dim repo As New RepoIva()
            cboIva.DataSource = repo.ListaIva
            repo = Nothing
        Catch ex As Exception
            Throw
        End Try
    End Sub
End Class
