Imports GSBLL.Utenti
Imports GSModel.Utenti

Public Class FrmGestioneUtenti

    ''' <summary>
    ''' Created only in code, never placed on the form; it is set as the form's CancelButton and its
    ''' Click handler closes the form.
    ''' </summary>
    Private btnEsci As Button
    ''' <summary>
    ''' Grid row index of the user being edited, or -1 when the next save inserts a new user;
    ''' ClearForm resets it and fillDettaglio sets it.
    ''' </summary>
    Private RowEdit As Integer

#Region "Proprieta"

    ''' <summary>
    ''' Repository for user records: it supplies the grid list, looks up a user by id and adds or
    ''' updates records.
    ''' </summary>
    Dim repoUt As New BLLDatUtenti

    Property Tabella As Utility.Tabella


#End Region

#Region "Init"

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.btnEsci = New System.Windows.Forms.Button()
        ' The handler is attached by hand because the button is not declared WithEvents, so a
        ' Handles clause cannot be used.
        AddHandler Me.btnEsci.Click, AddressOf Me.btnEsci_Click
        MyBase.CancelButton = Me.btnEsci
    End Sub

    Private Sub FrmGestioneUtenti_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ' The grid columns must exist before LoadLista runs, because LoadLista returns early
            ' when the grid has no columns.
            InitGriglia()

            LoadLista()
            ClearForm()
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Rebuilds the columns in a fixed order that LoadLista, the click handlers, fillDettaglio and
    ''' DatiObbligatori all index by position: 0 id (hidden), 1 delete image (hidden), 2 edit image,
    ''' 3 Utente, 4 Password (hidden), 5 Attivo.
    ''' </summary>
    Private Sub InitGriglia()
        dgrLista.Rows.Clear()
        dgrLista.Columns.Clear()

        Dim H_GridViewCellStyle As New DataGridViewCellStyle
        H_GridViewCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        Dim H_Column As New DataGridViewTextBoxColumn
        H_Column = New DataGridViewTextBoxColumn
        H_Column.HeaderText = "id"
        H_Column.Visible = False
        dgrLista.Columns.Add(H_Column)

        Dim dgvDeleteColumn As New DataGridViewImageColumn
        With dgvDeleteColumn
            .Width = 20
            .Image = My.Resources.cancella
            .Description = "Elimina"

            dgrLista.Columns.Add(dgvDeleteColumn)
            ' The delete column is hidden after it is added, so it still takes index 1 and the
            ' later columns keep their positions.
            .Visible = False
        End With

        Dim dgvEditColumn As New DataGridViewImageColumn
        With dgvEditColumn
            .Width = 20
            .Image = My.Resources.edit
            .Description = "Modifica"

            dgrLista.Columns.Add(dgvEditColumn)

        End With

        H_Column = New DataGridViewTextBoxColumn
        H_Column.HeaderText = "Utente"
        H_Column.Width = 200
        dgrLista.Columns.Add(H_Column)

        H_Column = New DataGridViewTextBoxColumn
        H_Column.HeaderText = "Password"
        H_Column.Width = 150
        H_Column.Visible = False
        dgrLista.Columns.Add(H_Column)

        H_Column = New DataGridViewTextBoxColumn
        H_Column.HeaderText = "Attivo"
        H_Column.Width = 100
        H_Column.Visible = True
        dgrLista.Columns.Add(H_Column)

    End Sub
    Private Sub LoadLista()
        Try
            ' The count is reset first, so the label reads 0 if the method returns early or an
            ' error is caught before the end.
            lbl_numvoci.Text = 0
            If dgrLista.Columns.Count = 0 Then
                Exit Sub
            End If

            dgrLista.Rows.Clear()

            For Each item In repoUt.GetAll
                Dim NuovaRiga As New DataGridViewRow
                NuovaRiga.CreateCells(dgrLista)
                ' k steps past the two image columns: 0 for the id, then 0+3=3 for the user name,
                ' 4 for the password and 5 for the active flag, matching InitGriglia.
                Dim k As Integer = 0
                NuovaRiga.Cells(k).Value = item.IdUtente
                k += 3
                NuovaRiga.Cells(k).Value = item.Utente
                k += 1
                NuovaRiga.Cells(k).Value = item.Password
                k += 1
                NuovaRiga.Cells(k).Value = item.Attivo

                dgrLista.Rows.Add(NuovaRiga)
            Next

            ' Leaves no row selected after the refill.
            dgrLista.ClearSelection()
            lbl_numvoci.Text = dgrLista.Rows.Count
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    Private Sub dgrLista_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgrLista.CellDoubleClick
        Try
            ' RowIndex -1 means the header row was clicked, which has no user to load.
            If e.RowIndex = -1 Then Exit Sub

            fillDettaglio(e.RowIndex)
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub
    Private Sub dgrLista_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgrLista.CellClick
        Try
            If e.RowIndex = -1 Then Exit Sub

            ' Only a click on the edit image column (index 2) opens the user for editing; a click
            ' on any other cell does nothing here.
            If e.ColumnIndex = 2 Then
                fillDettaglio(e.RowIndex)
            End If
        Catch ex As Data.Entity.Infrastructure.DbUpdateException
            ' A database update exception is reported with this fixed message; any other exception
            ' goes to the generic error display.
            MessageBox.Show("Impossibile eliminare la voce!", Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    Private Sub cmdSaveIndirizzi_Click(sender As Object, e As EventArgs) Handles cmdSaveIndirizzi.Click
        Try
            ' In edit mode the stored password must be entered before anything else is checked; a
            ' mismatch clears the field and stops the save.
            If RowEdit <> -1 Then
                'controllo modifica password

                Dim key As Long = Utility.TryParse(dgrLista.Rows(RowEdit).Cells(0).Value, 0)
                Dim u As DTOUtente = repoUt.Get(key)
                ' The grid's hidden password column is not used here: the password is read fresh
                ' from the repository through the id in cell 0.
                If Not txtOldPwd.Text.Equals(u.Password, StringComparison.CurrentCulture) Then
                    MessageBox.Show("Per effettuare la modifica inserire la password valida!", Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    txtOldPwd.Text = ""
                    Exit Sub
                End If
            End If

            If Not DatiObbligatori() Then
                Exit Sub
            End If
            ' Stays -1 for a new user; in edit mode it is replaced by the id from column 0 of the
            ' edited row.
            Dim key1 As Integer = -1 'nuovo inserimento
            If RowEdit = -1 Then
                InserisciVoce()
            Else
                key1 = Utility.TryParse(dgrLista.Rows(RowEdit).Cells(0).Value, 0)
                ModificaVoce(key1)
            End If

            ' The list is reloaded and the form reset even when ModificaVoce returned without
            ' saving.
            LoadLista()
            ClearForm()

            txtOldPwd.Visible = False
            lblOldPwd.Visible = False
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    Private Sub CancellaVoce(ByVal key As Integer)
        Try

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub InserisciVoce()
        Try
            Dim u As New DTOUtente

            ' The user name and password are read from the form; the new password box supplies the
            ' password.
            u.Utente = Utility.TryParse(txtUtente.Text, "")
            u.Password = Utility.TryParse(txtNewPwd.Text, "")
            ' The checkbox state is stored as a byte flag through Utility.BoolToByte.
            u.FlgAttivo = Utility.BoolToByte(chkAttivo.Checked, 0)

            repoUt.Add(u)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Private Sub ModificaVoce(ByVal key As Integer)
        Try
            Dim u As DTOUtente = repoUt.Get(key)
            ' The user with id 1 may change its password but not its name, and cannot be made
            ' inactive; in that case a message is shown and nothing is written.
            If key = 1 Then
                If u.Utente <> Utility.TryParse(txtUtente.Text, "") Or chkAttivo.Checked = False Then

                    MessageBox.Show("Impossibile modificare il nome utente e/o lo stato per questo utente", Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Error)

                    Exit Sub
                End If
            End If

            u.Utente = Utility.TryParse(txtUtente.Text, "")
            u.Password = Utility.TryParse(txtNewPwd.Text, "")
            u.FlgAttivo = Utility.BoolToByte(chkAttivo.Checked, 0)

            ' The fetched record is changed in place and passed back with its id.
            repoUt.Update(u, key)


        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub ClearForm()
        ' -1 puts the form back in insert mode, which cmdSaveIndirizzi_Click and DatiObbligatori
        ' both check.
        RowEdit = -1
        txtNewPwd.Text = ""
        txtOldPwd.Text = ""
        txtConfermaPwd.Text = ""
        txtUtente.Text = ""

        chkAttivo.Checked = False
        lblOldPwd.Visible = False
        txtOldPwd.Visible = False

        cmdSaveIndirizzi.Text = "Aggiungi"

    End Sub
    ''' <summary>
    ''' Copies the chosen row into the edit fields and records its index in RowEdit; the index stays
    ''' valid only until LoadLista rebuilds the rows.
    ''' </summary>
    Private Sub fillDettaglio(ByVal rowindex As Integer)
        Try
            RowEdit = rowindex
            ' The password column is hidden, so this branch is skipped and the old-password box
            ' stays as ClearForm left it.
            If dgrLista.Columns(4).Visible Then
                txtOldPwd.Text = dgrLista.Rows(rowindex).Cells(4).Value.ToString()
            End If
            txtUtente.Text = dgrLista.Rows(rowindex).Cells(3).Value.ToString()

            If dgrLista.Columns(5).Visible Then
                ' The checkbox is ticked only when the cell's value equals the text "Si".
                chkAttivo.Checked = (dgrLista.Rows(rowindex).Cells(5).Value = "Si")
            End If

            cmdSaveIndirizzi.Text = "Modifica"
            ' Showing the old-password box marks edit mode, where the stored password must be
            ' entered before saving.
            txtOldPwd.Visible = True
            lblOldPwd.Visible = True
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Collects every validation error into one message instead of stopping at the first, and
    ''' returns False after showing them.
    ''' </summary>
    Private Function DatiObbligatori() As Boolean
        Dim res As String = ""
        Dim NumVoci As Integer = 0
        Dim riga As String = ""

        riga = "Utente"
        If Utility.TryParse(txtUtente.Text, "") = "" Then
            res += vbCrLf & " - " & "Inserire Utente"
        End If

        If Utility.TryParse(txtNewPwd.Text, "") = "" Then
            res += vbCrLf & " - " & "Inserire Password"
        End If

        If Utility.TryParse(txtConfermaPwd.Text, "") = "" Then
            res += vbCrLf & " - " & "Inserire Conferma Password"
        End If

        ' The two passwords are compared only when both are filled in, so an empty box gets just
        ' its "Inserire" message.
        If Utility.TryParse(txtNewPwd.Text, "") <> "" And Utility.TryParse(txtConfermaPwd.Text, "") <> "" Then
            If Not txtNewPwd.Text.Equals(txtConfermaPwd.Text, StringComparison.CurrentCulture) Then

                res += vbCrLf & " - " & "Le due Password inserite sono differenti"
            End If
        End If

        For itemlista As Integer = 0 To dgrLista.Rows.Count - 1
            'metto il controllo anche sulla dianmica
            If (dgrLista.Rows(itemlista).Cells(3).Value.ToString.ToUpper = Utility.TryParse(txtUtente.Text, "").ToUpper()) AndAlso Not (RowEdit = itemlista) Then

                res += vbCrLf & " - " & "Utente già presente"
                Exit For
            End If
        Next
        If Not res.Equals("") Then
            MessageBox.Show("Impossibile procedere:" & res, Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        Return True

    End Function

    Private Sub btnAnnulla_Click(sender As Object, e As EventArgs) Handles btnAnnulla.Click
        ' Cancels the current entry or edit by resetting the form to insert mode, without saving.
        ClearForm()
    End Sub

    Private Sub btnEsci_Click(ByVal sender As Object, ByVal e As EventArgs)
        Me.Close()
    End Sub
End Class
