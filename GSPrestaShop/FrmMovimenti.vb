' Windows form that maintains the movement types (codice, causale, sign and default flag) stored
' through the GSDataModel context. On load it builds the grid columns, fills one row per record
' ordered by codice, and resets the edit fields. A click on a grid row either deletes that record
' or copies its cells into the edit fields through fillDettaglio, which stores the row index in
' RowEdit. The save button inserts when RowEdit is -1 and otherwise updates the record whose id
' sits in hidden column 0. Saves and deletes then reset the form and call
' RefreshListaMovimentoMagazzino.
Imports GestionaleSempliceDataModels

Public Class FrmMovimenti
    ''' <summary>
    ''' Only the checkbox caption follows the chosen sign, so the default flag reads as applying to
    ''' loads (radUp) or to unloads (radDown).
    ''' </summary>
    Private Sub radUp_CheckedChanged(sender As Object, e As EventArgs) Handles radUp.CheckedChanged
        If radUp.Checked Then
            chkPredefinito.Text = "Predefinito per Carico"
        Else
            chkPredefinito.Text = "Predefinito per Scarico"
        End If
    End Sub


    Private Sub dgrLista_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgrLista.CellDoubleClick
        Try
            ' Row index -1 is the header row, which has no record to edit.
            If e.RowIndex = -1 Then Exit Sub
            fillDettaglio(e.RowIndex)
        Catch ex As Exception
            mostraErrore(ex)
        End Try
    End Sub

    Private Sub dgrLista_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgrLista.CellClick
        Try
            If e.RowIndex = -1 Then Exit Sub
            ' Column indices come from the order of the Add calls in InitGriglia: 0 hidden id, 1
            ' delete icon, 2 edit icon, 3 codice, 4 causale, 5 tipologia, 6 predefinito.
            If e.ColumnIndex = 1 Then
                '*** Cancella 
                Dim res As DialogResult = MessageBox.Show("Sicuro di voler procedere con la cancellazione?", projectName, MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                If res = DialogResult.No Then
                    Return
                End If
                Using db As New GSDataModel
                    ' The record id is read from hidden column 0, not from a visible cell.
                    Dim kb As Integer = TryParse(dgrLista.Rows(e.RowIndex).Cells(0).Value, 0)
                    Dim oMov As TipoMovimento = db.TipoMovimento.Where(Function(c) c.idTipoMovimento = kb).FirstOrDefault

                    ' If SaveChanges fails with a DbUpdateException, the catch below shows a
                    ' message and the grid row is kept, because RemoveAt runs only after a
                    ' successful save.
                    db.Entry(oMov).State = Entity.EntityState.Deleted
                    db.SaveChanges()
                End Using
                dgrLista.Rows.RemoveAt(e.RowIndex)
                ' The counter is adjusted locally instead of reloading the list, so a label of "5"
                ' becomes "4".
                lbl_numvoci.Text = (TryParse(lbl_numvoci.Text, 0) - 1).ToString
                ' ClearForm sets RowEdit back to -1, so a later save cannot update a row index
                ' that has shifted after the removal.
                ClearForm()
                RefreshListaMovimentoMagazzino()
            End If
            If e.ColumnIndex = 2 Then
                '*** Modifica
                fillDettaglio(e.RowIndex)
            End If
        Catch ex1 As Entity.Infrastructure.DbUpdateException
            MessageBox.Show("Impossibile eliminare la voce!", projectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch ex As Exception
            mostraErrore(ex)
        End Try
    End Sub

    Private Sub cmdSaveIndirizzi_Click(sender As Object, e As EventArgs) Handles cmdSaveIndirizzi.Click
        Try
            ' Saving stops here on an empty codice, a codice already shown in another row, or no
            ' sign selected.
            If Not DatiObbligatori() Then Exit Sub

            Using db As New GSDataModel
                ' kc stays -1 for an insert. On an edit it holds the edited id, so the
                ' default-reset query below skips that record.
                Dim kc As Integer = -1
                If RowEdit = -1 Then
                    Dim t As New TipoMovimento
                    t.codice = TryParse(Me.txtCodice.Text, "")
                    t.causale = TryParse(Me.txtCausale.Text, "")
                    t.segno = Me.radUp.Checked
                    t.predefinito = Me.chkPredefinito.Checked
                    db.TipoMovimento.Add(t)
                Else
                    '*** modifica
                    kc = TryParse(dgrLista.Rows(RowEdit).Cells(0).Value, 0)
                    ' The record is loaded and tracked by the context, so the property changes are
                    ' written by SaveChanges without setting its state.
                    With db.TipoMovimento.Where(Function(c) c.idTipoMovimento = kc).FirstOrDefault
                        .codice = TryParse(Me.txtCodice.Text, "")
                        .causale = TryParse(Me.txtCausale.Text, "")
                        .segno = Me.radUp.Checked
                        .predefinito = Me.chkPredefinito.Checked
                    End With
                End If
                If Me.chkPredefinito.Checked Then
                    ' Only records of the same sign compete for the default flag. FirstOrDefault
                    ' means at most one other default is turned off per save. A newly added record
                    ' is not yet in the database, so the query does not find it.
                    Dim old As TipoMovimento = db.TipoMovimento.Where(Function(c) c.idTipoMovimento <> kc AndAlso c.segno = Me.radUp.Checked AndAlso c.predefinito = True).FirstOrDefault

                    If (Not old Is Nothing) Then
                        With old
                            .predefinito = False
                            db.Entry(old).State = Entity.EntityState.Modified
                        End With
                    End If
                End If
                db.SaveChanges()
            End Using
            ' Reloading rebuilds the grid from the database, so row indices, hidden ids and the
            ' counter match the saved data.
            LoadLista()
            ClearForm()
            RefreshListaMovimentoMagazzino()

        Catch ex As Exception
            mostraErrore(ex)
        End Try
    End Sub

    Private Sub ClearForm()
        ' -1 means add mode. cmdSaveIndirizzi_Click and DatiObbligatori both read this value.
        RowEdit = -1
        txtCodice.Text = ""
        txtCausale.Text = ""
        chkPredefinito.Checked = False
        radUp.Checked = False
        radDown.Checked = False
        ' Re-enables the sign buttons that fillDettaglio disables while an existing record is
        ' being edited.
        radUp.Enabled = True
        radDown.Enabled = True
        cmdSaveIndirizzi.Text = "Aggiungi"
    End Sub

    Private Sub InitGriglia()
        dgrLista.Rows.Clear()
        ' Columns are rebuilt from scratch, so the cell indices used by the other methods always
        ' match this Add order.
        dgrLista.Columns.Clear()

        Dim dataGridViewCellStyle1 As New DataGridViewCellStyle()
        dataGridViewCellStyle1.Alignment = DataGridViewContentAlignment.MiddleRight

        Dim ColumnTxt As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn()
        ColumnTxt = New DataGridViewTextBoxColumn()
        ColumnTxt.HeaderText = "id"
        ColumnTxt.Visible = False
        dgrLista.Columns.Add(ColumnTxt)

        Dim ColumnIco As DataGridViewImageColumn = New DataGridViewImageColumn()
        ColumnIco.Width = 20
        ColumnIco.Image = My.Resources.cancella       ' aggiunge la parte restante cioè immagini e alla fine stringhe
        ColumnIco.Description = "Elimina"
        dgrLista.Columns.Add(ColumnIco)

        ColumnIco = New DataGridViewImageColumn()
        ColumnIco.Width = 20
        ColumnIco.Image = My.Resources.edit       ' aggiunge la parte restante cioè immagini e alla fine stringhe
        ColumnIco.Description = "Modifica"
        dgrLista.Columns.Add(ColumnIco)

        ColumnTxt = New DataGridViewTextBoxColumn()
        ColumnTxt.HeaderText = "Codice"
        ColumnTxt.Width = 100
        dgrLista.Columns.Add(ColumnTxt)

        ColumnTxt = New DataGridViewTextBoxColumn()
        ColumnTxt.HeaderText = "Causale"
        ColumnTxt.Width = 250
        dgrLista.Columns.Add(ColumnTxt)

        ColumnTxt = New DataGridViewTextBoxColumn()
        ColumnTxt.HeaderText = "Tipologia"
        ColumnTxt.Width = 100
        dgrLista.Columns.Add(ColumnTxt)

        ColumnTxt = New DataGridViewTextBoxColumn()
        ColumnTxt.HeaderText = "Predefinito"
        ColumnTxt.Width = 100
        dgrLista.Columns.Add(ColumnTxt)
    End Sub

    ''' <summary>
    ''' Index of the grid row being edited, or -1 when the fields describe a new record.
    ''' </summary>
    Private RowEdit As Integer

    Private Sub fillDettaglio(rowindex As Integer)
        Try
            ' The sign of an existing type cannot be changed while editing; only codice, causale
            ' and the default flag can.
            radUp.Enabled = False
            radDown.Enabled = False
            RowEdit = rowindex
            txtCausale.Text = TryParse(dgrLista.Rows(rowindex).Cells(4).Value, "")
            txtCodice.Text = TryParse(dgrLista.Rows(rowindex).Cells(3).Value, "")
            ' The sign is taken from the "Carico"/"Scarico" text that LoadLista writes into column
            ' 5, not read again from the database.
            If TryParse(dgrLista.Rows(rowindex).Cells(5).Value, "") = "Carico" Then
                radUp.Checked = True
                radDown.Checked = False
            Else
                radUp.Checked = False
                radDown.Checked = True
            End If
            ' The default flag is restored by comparing the text shown in column 6 with "Si".
            chkPredefinito.Checked = (TryParse(dgrLista.Rows(rowindex).Cells(6).Value, "") = "Si")
            cmdSaveIndirizzi.Text = "Modifica"
        Catch ex As Exception
            mostraErrore(ex)
        End Try
    End Sub
    Private Function DatiObbligatori() As Boolean
        Dim msg As String = ""
        Dim riga As Integer = 0
        If TryParse(txtCodice.Text, "") = "" Then msg = msg & vbCrLf & " - Inserire Codice"
        ' The duplicate check scans the grid rows in memory. The edited row is skipped, so saving
        ' an edit without changing its codice passes.
        For riga = 0 To dgrLista.Rows.Count - 1
            If TryParse(dgrLista.Rows(riga).Cells(3).Value, "") = TryParse(txtCodice.Text, "") Then
                If Not RowEdit = riga Then
                    msg = msg & vbCrLf & " - Codice già presente"
                    Exit For
                End If
            End If
        Next
        ' Each failed check appends its own line. For example, an empty codice with no sign
        ' selected gives a message with two reasons.
        If Not radUp.Checked AndAlso Not radDown.Checked Then msg = msg & vbCrLf & " - Selezionare una tipologia"

        If Not msg.Equals("") Then
            MessageBox.Show("Impossibile procedere:" & msg, projectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Else
            Return True
        End If
    End Function


    Private Sub LoadLista()
        Dim Lista As List(Of TipoMovimento)
        Try
            lbl_numvoci.Text = "0"
            ' Rows can only be built after InitGriglia has created the columns. Without them the
            ' counter stays "0".
            If dgrLista.Columns.Count = 0 Then Exit Sub
            dgrLista.Rows.Clear()

            Using db As New GSDataModel
                Lista = New List(Of TipoMovimento)
                Lista = (From o In db.TipoMovimento
                        Select o
                        Order By o.codice).ToList

                Dim Row As DataGridViewRow
                Dim kColumn As Integer


                For Each oMov As TipoMovimento In Lista
                    Row = New DataGridViewRow()
                    Row.CreateCells(dgrLista)
                    kColumn = 0
                    Row.Cells(kColumn).Value = TryParse(oMov.idTipoMovimento, 0)
                    ' The index jumps from 0 to 3, past the two icon columns, which keep the
                    ' images set on their columns.
                    kColumn += 3
                    Row.Cells(kColumn).Value = TryParse(oMov.codice, "")
                    kColumn += 1
                    Row.Cells(kColumn).Value = TryParse(oMov.causale, "")
                    kColumn += 1
                    ' segno True is shown as "Carico" and False as "Scarico". fillDettaglio and
                    ' DatiObbligatori both depend on these exact texts.
                    Row.Cells(kColumn).Value = IIf(TryParse(oMov.segno, False), "Carico", "Scarico")
                    kColumn += 1
                    ' predefinito is read through .Value, so a record with no value raises an
                    ' exception, which the catch passes to mostraErrore.
                    Row.Cells(kColumn).Value = ConvertBitToString(BoolToInt(oMov.predefinito.Value, 0))
                    dgrLista.Rows.Add(Row)
                Next
            End Using
            dgrLista.ClearSelection()
            ' The row count is converted to text for the counter label that the delete handler
            ' decrements.
            lbl_numvoci.Text = dgrLista.Rows.Count
        Catch ex As Exception
            mostraErrore(ex)
        End Try
    End Sub

    Private Sub TipiPagamento_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' The order matters: the columns must exist before LoadLista fills rows, and ClearForm
            ' then puts the form in add mode.
            InitGriglia()
            LoadLista()
            ClearForm()
        Catch ex As Exception
            mostraErrore(ex)
        End Try
    End Sub

    Private Sub btnAnnulla_Click(sender As Object, e As EventArgs) Handles btnAnnulla.Click
        ClearForm()
    End Sub

    ''' <summary>
    ''' This button is created in code, is never added to the form's controls, and serves only as
    ''' the form's CancelButton.
    ''' </summary>
    Dim btnEsci As Button
    Private Sub btnEsci_Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere il codice di inizializzazione dopo la chiamata a InitializeComponent.

        btnEsci = New Button
        ' The handler is attached with AddHandler because the field is not declared WithEvents.
        AddHandler btnEsci.Click, AddressOf btnEsci_Click
        Me.CancelButton = btnEsci

    End Sub
End Class
