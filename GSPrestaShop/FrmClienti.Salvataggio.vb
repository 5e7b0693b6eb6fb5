' Code-behind for the customer form that saves a customer and its addresses, deletes customers,
' pages and sorts the customer list, and edits addresses in a side grid. The address editor writes
' a ClsIndirizzi object into cell 0 of a dgrIndirizzi row, and cmdSave_Click later reads those
' objects back to insert or update IndirizzoCliente records. The address ids in ListaDelIndirizzi
' are deleted in the same transaction. The ModificaIndirizzo flag, set by typing in the address
' editor, makes the customer save try to flush the pending address first. IdNumber chooses between
' update and insert.
Imports GestionaleSempliceDataModels
Imports ServiceManager
Imports GSModel.Clienti
Imports System.Data.Entity
Imports GestionaleSempliceDataModels.Service


Partial Public Class FrmClienti
    Inherits DevComponents.DotNetBar.Office2007Form

    ''' <summary>
    ''' Reads every field, then writes the customer, its addresses and the queued address deletions
    ''' in one database transaction. Afterwards it reloads either the customer list or only the
    ''' addresses, depending on _FromOthers, and refreshes the shared customer lists.
    ''' </summary>
    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click

        Try

            ' An address still being edited in the detail panel is committed to the grid first, so
            ' it is included in this save.
            If ModificaIndirizzo = True Then
                cmdSaveIndirizzi_Click(Nothing, Nothing) 'Salvo l'indirizzo in corso di modifica prima di salvare il cliente.
            End If

            ' If the address could not be stored in the grid, for example because its required
            ' fields fail validation, the flag stays set and the customer save stops here.
            If ModificaIndirizzo = True Then 'NN elimino la modifica dell'indirizzo posso cliccare su salva senza premere nel tasto Aggiorna del dettaglio Indirizzo
                Return
            End If

            If Not DatiObbligatoriCliente() Then
                Return
            End If

            ' Combo items are Tuple(Of Short, String). The Short key is narrowed to Byte, so keys
            ' must stay within 0 to 255.
            Dim tipologia As Byte = CType(cboTipologia.SelectedItem, Tuple(Of Short, String)).Item1
            Dim titolo As String = TryParse(cboTitolo.Text, "")
            ' Three-state value: Nothing when neither radio button is checked, True for male,
            ' False for female.
            Dim genere As Object = IIf(Not radMale.Checked And Not radFemale.Checked, Nothing, radMale.Checked)
            Dim nome As String = TryParse(txtNome.Text, "")
            Dim cognome As String = TryParse(txtCognome.Text, "")
            ' Round-tripping through the short date string drops the time part of the picker
            ' value, using the current culture's format.
            Dim dataNascita As Date = Convert.ToDateTime(Nascita.Value.ToShortDateString)
            Dim ragSoc As String = TryParse(txtRagioneSociale.Text, "")
            Dim partitaIva As String = TryParse(txtPiva.Text, "")
            Dim cf As String = TryParse(txtCodiceFiscale.Text, "")
            Dim telefono As String = TryParse(txtTelefono.Text, "")
            Dim CodiceCliente As String = TryParse(txt_CodiceCliente.Text, "")
            Dim fax As String = TryParse(txtfax.Text, "")
            Dim cell As String = TryParse(txtCell.Text, "")
            Dim email As String = TryParse(txtEmail.Text, "")
            Dim pec As String = TryParse(txtPec.Text, "")
            Dim sitoWeb As String = TryParse(txtSito.Text, "")
            ' A missing or unparsable price list gives 0, which is turned into NULL when the
            ' customer is written.
            Dim idListino As Short = TryParse(cboListino.SelectedValue, 0)

            Dim IDestinatario As String
            IDestinatario = TryParse(txt_IDestinatario.Text, "")

            Dim FEFlgViaPec As Byte = BoolToByte(Chk_FEsuPec.Checked, 0)

            ' 0 stands for no birthplace and is stored as NULL further down.
            Dim idComuneNasc As Integer = TryParse(cboComuneNascita.SelectedValue, 0)
            Dim note As String = txtNote.Text

            ' A positive IdNumber means an existing customer is being edited. Zero, or the -1 that
            ' another screen passes to add a customer, means insert.
            If IdNumber > 0 Then

                ' Update path. The context and transaction are disposed on exit, so nothing
                ' persists without the Commit below.
                Using db As New GSDataModel

                    Using dbContextTransaction As DbContextTransaction = db.Database.BeginTransaction()
                        Try
                            ' The customer is loaded into the context, so the property assignments
                            ' that follow are tracked and written by SaveChanges.
                            Dim cliente = db.Cliente.FirstOrDefault(Function(c) c.idCliente = IdNumber)

                            cliente.titolo = titolo
                            cliente.nome = nome
                            cliente.cognome = cognome
                            cliente.ragioneSociale = ragSoc
                            cliente.piva = partitaIva
                            cliente.cf = cf
                            cliente.nascita = dataNascita
                            ' IIf returns Object, and a boxed Nothing converts to an empty
                            ' Integer?. For example, idComuneNasc = 0 stores NULL and 1234 stores
                            ' 1234.
                            cliente.IdComuneNasc = CType(IIf(idComuneNasc = 0, Nothing, idComuneNasc), Integer?)
                            cliente.tel = telefono
                            cliente.fax = fax
                            cliente.cell = cell
                            cliente.email = email
                            cliente.tipologia = tipologia
                            cliente.genere = genere 'sesso
                            cliente.pec = pec
                            cliente.website = sitoWeb
                            cliente.note = note
                            cliente.idListino = CType(IIf(idListino = 0, Nothing, idListino), Short?)
                            cliente.IdNazione = Nothing

                            cliente.attivo = True
                            cliente.CodCliente = CodiceCliente
                            cliente.FEFlgViaPec = FEFlgViaPec
                            cliente.FECodIdentificativoDestinatario = IDestinatario

                            ' Every grid row carries its ClsIndirizzi object in cell 0. An Id
                            ' above 0 marks an address already in the database, and 0 or below
                            ' marks one added in this session.
                            For i As Integer = 0 To dgrIndirizzi.RowCount - 1
                                Dim ObjIndirizzo As ClsIndirizzi
                                ObjIndirizzo = dgrIndirizzi.Rows.Item(i).Cells(0).Value
                                If ObjIndirizzo.Id > 0 Then
                                    ' The existing record is looked up among this customer's
                                    ' addresses and updated in place.
                                    Dim IndirizzoCli As IndirizzoCliente = cliente.IndirizzoCliente.FirstOrDefault(Function(c) c.idIndirizzoCliente = ObjIndirizzo.Id)

                                    IndirizzoCli.indirizzo = ObjIndirizzo.Indirizzo
                                    IndirizzoCli.note = ObjIndirizzo.Note
                                    IndirizzoCli.idCliente = IdNumber
                                    IndirizzoCli.idComune = ObjIndirizzo.IdComune
                                    IndirizzoCli.predefinito = ObjIndirizzo.predefinito
                                    IndirizzoCli.attivo = True

                                    IndirizzoCli.Nome = ObjIndirizzo.Nome
                                    IndirizzoCli.Cognome = ObjIndirizzo.Cognome
                                    IndirizzoCli.Company = ObjIndirizzo.Company
                                    IndirizzoCli.PIva = ObjIndirizzo.PIva
                                    IndirizzoCli.CodFis = ObjIndirizzo.CodFisc
                                    IndirizzoCli.indirizzo2 = ObjIndirizzo.Indirizzo2
                                    ' A nation id of 0 means none and becomes NULL.
                                    IndirizzoCli.IdNazione = CType(IIf(ObjIndirizzo.IdNazione = 0, Nothing, ObjIndirizzo.IdNazione), Short?)
                                    IndirizzoCli.Tel = ObjIndirizzo.Tel
                                    IndirizzoCli.Cel = ObjIndirizzo.Cel

                                Else
                                    ' New address records are linked to the customer through
                                    ' idCliente = IdNumber and inserted on SaveChanges.
                                    Dim IndirizzoCli As New IndirizzoCliente
                                    IndirizzoCli.indirizzo = ObjIndirizzo.Indirizzo
                                    IndirizzoCli.note = ObjIndirizzo.Note
                                    IndirizzoCli.idCliente = IdNumber
                                    IndirizzoCli.idComune = ObjIndirizzo.IdComune
                                    IndirizzoCli.predefinito = ObjIndirizzo.predefinito
                                    IndirizzoCli.attivo = True

                                    IndirizzoCli.Nome = ObjIndirizzo.Nome
                                    IndirizzoCli.Cognome = ObjIndirizzo.Cognome
                                    IndirizzoCli.Company = ObjIndirizzo.Company
                                    IndirizzoCli.PIva = ObjIndirizzo.PIva
                                    IndirizzoCli.CodFis = ObjIndirizzo.CodFisc
                                    IndirizzoCli.indirizzo2 = ObjIndirizzo.Indirizzo2
                                    IndirizzoCli.IdNazione = CType(IIf(ObjIndirizzo.IdNazione = 0, Nothing, ObjIndirizzo.IdNazione), Short?)
                                    IndirizzoCli.Tel = ObjIndirizzo.Tel
                                    IndirizzoCli.Cel = ObjIndirizzo.Cel

                                    db.IndirizzoCliente.Add(IndirizzoCli)
                                End If
                            Next

                            ' Ids of addresses removed from the grid. Each one is deleted inside
                            ' the same transaction as the updates.
                            For Each Idindirizzo In ListaDelIndirizzi
                                db.IndirizzoCliente.Remove(db.IndirizzoCliente.FirstOrDefault(Function(c) c.idIndirizzoCliente = Idindirizzo))
                            Next

                            ' One SaveChanges sends the updates, inserts and deletes together.
                            ' Commit then makes them permanent.
                            db.SaveChanges()
                            dbContextTransaction.Commit()

                        Catch ex As Entity.Infrastructure.DbUpdateException
                            'errore se elimina indirizzo già associato a documenti fiscali
                            MessageBox.Show("Impossibile eliminare alcuni indirizzi perchè già associati a documenti fiscali!", projectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            ' Leaving here skips the success message and the list reloads. The
                            ' transaction is disposed without Commit, so none of the changes
                            ' persist.
                            Exit Sub
                        Catch ex As Exception
                            ' Other failures are rolled back and rethrown to the outer handler,
                            ' which shows the error.
                            dbContextTransaction.Rollback()
                            Throw
                        End Try
                    End Using
                End Using
                MessageBox.Show("Modifica effettuata con successo!", projectName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else

                ' Insert path, used when IdNumber is 0 or negative.
                Using db As New GSDataModel

                    Using dbContextTransaction As DbContextTransaction = db.Database.BeginTransaction()
                        Try
                            Dim cliente As New Cliente

                            cliente.titolo = titolo
                            cliente.nome = nome
                            cliente.cognome = cognome
                            cliente.ragioneSociale = ragSoc
                            cliente.piva = partitaIva
                            cliente.cf = cf
                            cliente.nascita = dataNascita
                            cliente.IdComuneNasc = CType(IIf(idComuneNasc = 0, Nothing, idComuneNasc), Integer?)
                            cliente.tel = telefono
                            cliente.fax = fax
                            cliente.cell = cell
                            cliente.email = email
                            cliente.tipologia = tipologia
                            cliente.genere = genere 'sesso
                            cliente.pec = pec
                            cliente.website = sitoWeb
                            cliente.note = note
                            cliente.IdNazione = Nothing
                            cliente.attivo = True
                            cliente.idListino = CType(IIf(idListino = 0, Nothing, idListino), Short?)
                            cliente.CodCliente = CodiceCliente
                            cliente.FEFlgViaPec = FEFlgViaPec
                            cliente.FECodIdentificativoDestinatario = IDestinatario
                            db.Cliente.Add(cliente)

                            ' The first SaveChanges inserts the customer so the database-generated
                            ' idCliente is available. The addresses below need it as their foreign
                            ' key.
                            db.SaveChanges()
                            ' IdNumber now holds the new id, so a later save of this form takes
                            ' the update path.
                            IdNumber = cliente.idCliente

                            For i As Integer = 0 To dgrIndirizzi.RowCount - 1
                                Dim ObjIndirizzo As ClsIndirizzi
                                ObjIndirizzo = dgrIndirizzi.Rows.Item(i).Cells(0).Value
                                If ObjIndirizzo.Id > 0 Then
                                    Dim IndirizzoCli As IndirizzoCliente = cliente.IndirizzoCliente.FirstOrDefault(Function(c) c.idIndirizzoCliente = ObjIndirizzo.Id)

                                    IndirizzoCli.indirizzo = ObjIndirizzo.Indirizzo
                                    IndirizzoCli.note = ObjIndirizzo.Note
                                    IndirizzoCli.idCliente = IdNumber
                                    IndirizzoCli.idComune = ObjIndirizzo.IdComune
                                    IndirizzoCli.predefinito = ObjIndirizzo.predefinito
                                    IndirizzoCli.attivo = True

                                    IndirizzoCli.Nome = ObjIndirizzo.Nome
                                    IndirizzoCli.Cognome = ObjIndirizzo.Cognome
                                    IndirizzoCli.Company = ObjIndirizzo.Company
                                    IndirizzoCli.PIva = ObjIndirizzo.PIva
                                    IndirizzoCli.CodFis = ObjIndirizzo.CodFisc
                                    IndirizzoCli.indirizzo2 = ObjIndirizzo.Indirizzo2
                                    IndirizzoCli.IdNazione = CType(IIf(ObjIndirizzo.IdNazione = 0, Nothing, ObjIndirizzo.IdNazione), Short?)
                                    IndirizzoCli.Tel = ObjIndirizzo.Tel
                                    IndirizzoCli.Cel = ObjIndirizzo.Cel

                                Else
                                    Dim IndirizzoCli As New IndirizzoCliente
                                    IndirizzoCli.indirizzo = ObjIndirizzo.Indirizzo
                                    IndirizzoCli.note = ObjIndirizzo.Note
                                    ' Uses the id generated by the first SaveChanges.
                                    IndirizzoCli.idCliente = IdNumber
                                    IndirizzoCli.idComune = ObjIndirizzo.IdComune
                                    IndirizzoCli.predefinito = ObjIndirizzo.predefinito
                                    IndirizzoCli.attivo = True

                                    IndirizzoCli.Nome = ObjIndirizzo.Nome
                                    IndirizzoCli.Cognome = ObjIndirizzo.Cognome
                                    IndirizzoCli.Company = ObjIndirizzo.Company
                                    IndirizzoCli.PIva = ObjIndirizzo.PIva
                                    IndirizzoCli.CodFis = ObjIndirizzo.CodFisc
                                    IndirizzoCli.indirizzo2 = ObjIndirizzo.Indirizzo2
                                    IndirizzoCli.IdNazione = CType(IIf(ObjIndirizzo.IdNazione = 0, Nothing, ObjIndirizzo.IdNazione), Short?)
                                    IndirizzoCli.Tel = ObjIndirizzo.Tel
                                    IndirizzoCli.Cel = ObjIndirizzo.Cel

                                    db.IndirizzoCliente.Add(IndirizzoCli)
                                End If
                            Next

                            For Each Idindirizzo In ListaDelIndirizzi
                                db.IndirizzoCliente.Remove(db.IndirizzoCliente.FirstOrDefault(Function(c) c.idIndirizzoCliente = Idindirizzo))
                            Next

                            ' The second SaveChanges writes the addresses. Commit covers both the
                            ' customer insert and the address writes.
                            db.SaveChanges()
                            dbContextTransaction.Commit()

                        Catch ex As Exception
                            ' Resets IdNumber to its default of 0 after the rollback, so a retry
                            ' inserts again instead of updating an id that was never committed.
                            IdNumber = Nothing
                            dbContextTransaction.Rollback()
                            Throw
                        End Try
                    End Using
                End Using
                MessageBox.Show("Inserimento effettuato con successo!", projectName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            ' Opened from another screen, only the addresses are reloaded. Otherwise the whole
            ' customer list is reloaded.
            If _FromOthers = False Then
                LoadGriglia()
            Else
                LoadIndirizzi()
            End If

            ' Other open lists of customers are refreshed so they show the change.
            Utility.RefreshListeClienti()
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try


    End Sub

    ''' <summary>
    ''' Subtracting from the label text converts it to a number implicitly, so "3" becomes 2. Val
    ''' turns the result back into text, and the grid is reloaded for that page.
    ''' </summary>
    Private Sub Btn_PagePrev_Click(sender As Object, e As EventArgs) Handles Btn_PagePrev.Click
        lbl_npage.Text = Val(lbl_npage.Text - 1)
        LoadGriglia()
    End Sub

    Private Sub Btn_PageNext_Click(sender As Object, e As EventArgs) Handles Btn_PageNext.Click
        ' Same conversion in the other direction: "3" becomes 4.
        lbl_npage.Text = Val(lbl_npage.Text + 1)
        LoadGriglia()
    End Sub

    ''' <summary>
    ''' Deletes the current customer through the repository after a Yes/No confirmation, then
    ''' refreshes the lists.
    ''' </summary>
    Private Sub cmdDelete_Click(sender As Object, e As EventArgs) Handles cmdDelete.Click
        Try


            ' Only an existing customer, with a positive IdNumber, can be deleted. Otherwise the
            ' click does nothing.
            If IdNumber > 0 Then
                Dim response As System.Windows.Forms.DialogResult = MessageBox.Show("Sicuro di voler procedere con la cancellazione del cliente?", projectName, MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                If response = DialogResult.No Then
                    Exit Sub
                End If
                _RepoCliente.Delete(CLng(IdNumber))

                LoadGriglia()
                Utility.RefreshListeClienti()
            End If
        Catch ex As Entity.Infrastructure.DbUpdateException
            MessageBox.Show("Impossibile eliminare la voce!", projectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        Catch ex As Exception
            Utility.mostraErrore(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Discards whatever is in the address editor. Grid rows stay as they are.
    ''' </summary>
    Private Sub btnAnnulla_Click(sender As Object, e As EventArgs) Handles btnAnnulla.Click
        ClearIndirizzo()
    End Sub

    ''' <summary>
    ''' Column tags hold the sort expression with a "|ASC" or "|DESC" suffix, and columns without a
    ''' tag are not sortable.
    ''' </summary>
    Private Sub dgLista_ColumnHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgLista.ColumnHeaderMouseClick
        Try
            Dim str As String = Utility.TryParse(dgLista.Columns(e.ColumnIndex).Tag, "")
            If str = "" Then Return
            ' The current tag drives this load. The suffix is flipped only afterwards, so the next
            ' click sorts the other way. For example, a tag of "nome|ASC" sorts ascending now and
            ' becomes "nome|DESC".
            orderBy = dgLista.Columns(e.ColumnIndex).Tag
            LoadGriglia()


            If Utility.TryParse(dgLista.Columns(e.ColumnIndex).Tag, "").IndexOf("|DESC") > -1 Then
                dgLista.Columns(e.ColumnIndex).Tag = dgLista.Columns(e.ColumnIndex).Tag.ToString.Replace("|DESC", "|ASC")
            ElseIf Utility.TryParse(dgLista.Columns(e.ColumnIndex).Tag, "").IndexOf("|ASC") > -1 Then
                dgLista.Columns(e.ColumnIndex).Tag = dgLista.Columns(e.ColumnIndex).Tag.ToString.Replace("|ASC", "|DESC")
            End If

        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Highlights in yellow whatever is still required. An address needs either a company name or
    ''' both first and last name.
    ''' </summary>
    Private Sub VisualizzaObbligatorietaCampiIndirizzo()
        ' With only the first name filled, company name stays yellow. Because company name is
        ' empty, the first and last name boxes are yellow too.
        If Utility.TryParse(txtCognomeAdd.Text, "") <> "" And Utility.TryParse(txtNomeAdd.Text, "") <> "" Then
            txtRagSocAdd.BackColor = Color.White
        Else
            txtRagSocAdd.BackColor = Color.Yellow
        End If

        If Utility.TryParse(txtRagSocAdd.Text, "") <> "" Then
            txtCognomeAdd.BackColor = Color.White
            txtNomeAdd.BackColor = Color.White
        Else
            txtCognomeAdd.BackColor = Color.Yellow
            txtNomeAdd.BackColor = Color.Yellow
        End If
    End Sub

    ''' <summary>
    ''' Copies the address editor into the grid, either as a new row or over the row being edited.
    ''' Nothing reaches the database until cmdSave_Click.
    ''' </summary>
    Private Sub cmdSaveIndirizzi_Click(sender As Object, e As EventArgs) Handles cmdSaveIndirizzi.Click
        Try
            If Not DatiObbligatoriIndirizzo() Then
                Exit Sub
            End If

            Dim ObjIndirizzo As New ClsIndirizzi
            'Prendo la riga selezionata
            Dim row As New DataGridViewRow

            ' RowIndexIndirizzo = -1 means a new address. Any other value is the grid row loaded
            ' for editing, whose ClsIndirizzi in cell 0 is reused so it keeps its database Id.
            If RowIndexIndirizzo = -1 Then
                ' Gives the detached row the grid's column layout before any cells are filled.
                row.CreateCells(dgrIndirizzi)
            Else
                row = dgrIndirizzi.Rows.Item(RowIndexIndirizzo)
                ObjIndirizzo = row.Cells(0).Value
            End If
            Dim IsPredefinito As Boolean = False
            With ObjIndirizzo
                .Nome = Utility.TryParse(txtNomeAdd.Text, "")
                .Cognome = Utility.TryParse(txtCognomeAdd.Text, "")
                .Company = Utility.TryParse(txtRagSocAdd.Text, "")
                .PIva = Utility.TryParse(txtPivaAdd.Text, "")
                .CodFisc = Utility.TryParse(txtCodFiscAdd.Text, "")

                .Comune = CboComRes.Text
                .IdComune = CInt(CboComRes.SelectedValue)
                .Indirizzo = Utility.TryParse(txtIndirizzo1.Text, "")
                .Indirizzo2 = Utility.TryParse(txtIndirizzo2.Text, "")
                .Cap = Utility.TryParse(txtCapIndirizzi.Text, "")
                .SigProv = Utility.TryParse(txtProvIndirizzi.Text, "")
                .Nazione = CboNazione.Text
                ' Stored as Short so the save code can map 0 to NULL.
                .IdNazione = CShort(CboNazione.SelectedValue)
                .Tel = Utility.TryParse(txtTelAdd.Text, "")
                .Cel = Utility.TryParse(txtCellAdd.Text, "")
                .Note = Utility.TryParse(txtNoteIndirizzoIndirizzi.Text, "")
                .predefinito = chkIndirizzoPredefinito.Checked
                IsPredefinito = .predefinito
            End With

            ' Cell layout: index 0 holds the object and indexes 1 and 2 are skipped. Indexes 3 to
            ' 17 are Cognome, Nome, Company, PIva, CodFisc, Indirizzo, Indirizzo2, Comune, Cap,
            ' SigProv, IdNazione, Nazione, Tel, Cel and the default flag. Reordering the grid
            ' columns requires changing these offsets.
            Dim Ord As Integer = 0
            ' This object is what cmdSave_Click later reads back, so cell 0 must always hold it.
            row.Cells.Item(Ord).Value = ObjIndirizzo
            Ord += 3
            row.Cells.Item(Ord).Value = ObjIndirizzo.Cognome
            Ord += 1
            row.Cells.Item(Ord).Value = ObjIndirizzo.Nome
            Ord += 1
            row.Cells.Item(Ord).Value = ObjIndirizzo.Company
            Ord += 1
            row.Cells.Item(Ord).Value = ObjIndirizzo.PIva
            Ord += 1
            row.Cells.Item(Ord).Value = ObjIndirizzo.CodFisc
            Ord += 1
            row.Cells.Item(Ord).Value = ObjIndirizzo.Indirizzo
            Ord += 1
            row.Cells.Item(Ord).Value = ObjIndirizzo.Indirizzo2
            Ord += 1
            row.Cells.Item(Ord).Value = ObjIndirizzo.Comune
            Ord += 1
            row.Cells.Item(Ord).Value = ObjIndirizzo.Cap
            Ord += 1
            row.Cells.Item(Ord).Value = ObjIndirizzo.SigProv
            Ord += 1
            row.Cells.Item(Ord).Value = ObjIndirizzo.IdNazione
            Ord += 1
            row.Cells.Item(Ord).Value = ObjIndirizzo.Nazione
            Ord += 1
            row.Cells.Item(Ord).Value = ObjIndirizzo.Tel
            Ord += 1
            row.Cells.Item(Ord).Value = ObjIndirizzo.Cel
            Ord += 1
            ' The default flag is shown as text "Si" or "No".
            If ObjIndirizzo.predefinito Then
                row.Cells.Item(Ord).Value = "Si"
            Else
                row.Cells.Item(Ord).Value = "No"
            End If

            ' An edited row already belongs to the grid, so only new rows are added.
            If RowIndexIndirizzo = -1 Then dgrIndirizzi.Rows.Add(row)

            ' Empties the editor after the row is stored.
            ClearIndirizzo()
        Catch ex As Exception
            mostraErrore(ex)
        End Try
    End Sub

    Private Sub dgrIndirizzi_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgrIndirizzi.CellDoubleClick
        Try

            ' Row index -1 is the header row, which has no address to load.
            If e.RowIndex = -1 Then Return

            ' Loads the clicked row into the editor, making it the row that the next address save
            ' overwrites.
            fillIndirizzo(e.RowIndex)
        Catch ex As Exception
            mostraErrore(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The postal code is cleared on every nation change because its format depends on the nation.
    ''' </summary>
    Private Sub CboNazione_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboNazione.SelectedIndexChanged
        txtCapIndirizzi.Text = ""
        ' Italy gets a five-character code restricted to integer keystrokes, and any other nation
        ' allows up to 50 characters of any kind.
        If CboNazione.SelectedValue = Utility.IdNazioneItalia Then
            txtCapIndirizzi.MaxLength = 5
            AddHandler txtCapIndirizzi.KeyPress, AddressOf Utility.TextBox_KeyPressInteger
        Else
            txtCapIndirizzi.MaxLength = 50
            RemoveHandler txtCapIndirizzi.KeyPress, AddressOf Utility.TextBox_KeyPressInteger
        End If
    End Sub

    ''' <summary>
    ''' Typing in the address name marks an edit as pending, which cmdSave_Click flushes before
    ''' saving the customer.
    ''' </summary>
    Private Sub txtNomeAdd_TextChanged(sender As Object, e As EventArgs) Handles txtNomeAdd.TextChanged
        ModificaIndirizzo = True
    End Sub

End Class
