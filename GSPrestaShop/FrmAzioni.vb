' Creates or edits an action (reminder, SMS or e-mail) addressed to customers or suppliers, and
' manages file attachments for e-mail actions. A nonzero idazione puts the form in edit mode: the
' load handler reads the record and its attachments through stored procedures, and locks the
' fields when a preload date is stored. Recipients and message text come from child dialogs, which
' call back into ValorizzaDestinatari and ValorizzaTesto. New attachments wait in a temporary
' folder, tracked in lists, until the save writes the records through the entity context and then
' moves, copies or deletes the files. Closing without a completed save deletes those temporary
' copies.
Imports GestionaleSempliceDataModels
Imports GSModel
Imports WinHtmlEditor
Imports System.IO
Imports System.Data.SqlClient

Public Class FrmAzioni
    Private btnEsci As Button
    Private flgClientioForn As String = ""
    ''' <summary>
    ''' Set by LoadAzione and left at Nothing when the record's preload column is empty; any other
    ''' value makes the load handler lock every editable field and the save button.
    ''' </summary>
    Private dataPreCarico As DateTime
    ''' <summary>
    ''' Becomes True only after a save finishes; FormClosing reads it to decide whether the
    ''' temporary attachment copies must be removed.
    ''' </summary>
    Private salvato As Boolean = False
    ''' <summary>
    ''' Bare file names (no folder) of attachments copied into foldertemp during this session,
    ''' waiting to be moved or copied into the permanent action folder on save.
    ''' </summary>
    Private ListaInsAllegati As New List(Of String)
    ''' <summary>
    ''' Ids of saved attachments the user removed from the grid; they are deleted from the context
    ''' only when an existing e-mail action is saved.
    ''' </summary>
    Private ListaDelAllegati As New List(Of String)
    ''' <summary>
    ''' Full paths of permanent attachment files to delete from disk once SaveChanges has succeeded.
    ''' </summary>
    Private ListaPercorsoAllegati As New List(Of String)
    ''' <summary>
    ''' Paths are built by plain concatenation with this folder, so its value must end with a
    ''' directory separator.
    ''' </summary>
    Private foldertemp As String = ClsCurrent.CurrentPathAllTmp
    ''' <summary>
    ''' Recipients chosen in the search dialog; in edit mode LoadAzione adds the single recipient of
    ''' the loaded row, and on insert one Dat_Azioni row is written per entry.
    ''' </summary>
    Private listadestinatari As New List(Of ClsDestinatariAzione)
    ''' <summary>
    ''' Zero means insert mode; the caller sets it before showing the form to edit an action. During
    ''' an insert it is overwritten with the id of each new row in turn.
    ''' </summary>
    Public Property idazione As Long = 0

    Private Sub btnAnnulla_Click(sender As Object, e As EventArgs) Handles btnAnnulla.Click
        ' salvato is still False here, so the closing handler that follows also deletes any
        ' temporary attachment copies.
        ClearForm()
        Me.Close()
    End Sub

    Private Sub btnEsci_Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        ' Aggiungere eventuali inizializzazioni dopo la chiamata a InitializeComponent().
        btnEsci = New Button
        AddHandler btnEsci.Click, AddressOf btnEsci_Click

    End Sub

    ''' <summary>
    ''' Any error while deleting temporary files is ignored so the form can always close.
    ''' </summary>
    Private Sub FrmAzioni_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            If Not salvato Then
                EliminaAllegatiTemporanei()
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Order matters: LoadTipoAzioni binds the combo before LoadAzione selects a value in it, and
    ''' the grid columns must exist before LoadGrigliaAllegati, which exits when there are none.
    ''' </summary>
    Private Sub FrmAzioni_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.BackColor = Utility.FormBackColor
        LoadTipoAzioni()
        If idazione <> 0 Then
            cmdSaveIndirizzi.Text = "Modifica"
            txtEsitoAzione.Visible = True
            lblEsito.Visible = True
            dtDataEvasione.Visible = True
            lblDataEvasione.Visible = True
            ' In edit mode recipients and type are fixed, because the record holds a single
            ' recipient and the update path changes only that row.
            btnSelDest.Enabled = False
            cboTipologia.Enabled = False
            LoadAzione(idazione)

            ' Called explicitly after LoadAzione so the layout (subject box, HTML editor,
            ' attachments tab) matches the loaded type.
            cboTipologia_SelectedIndexChanged(Nothing, Nothing)
            ' Comparing a DateTime with Nothing compares it with DateTime.MinValue, so any stored
            ' preload date makes the whole action read-only.
            If dataPreCarico <> Nothing Then
                dtDataEvasione.Enabled = False
                txtEsitoAzione.Enabled = False
                txtNome.Enabled = False
                txtOggetto.Enabled = False
                txtTesto.Enabled = False
                dtDataAzione.Enabled = False
                btnSelTesto.Enabled = False
                cmdSaveIndirizzi.Enabled = False
            Else
                ' Only reminders let the user enter an outcome and a completion date; other types
                ' show those fields disabled.
                If cboTipologia.SelectedValue = GSModel.Enum.TipoAzione.Promemoria Then
                    txtEsitoAzione.Enabled = True
                    dtDataEvasione.Enabled = True
                Else
                    txtEsitoAzione.Enabled = False
                    dtDataEvasione.Enabled = False
                End If
                txtNome.Enabled = True
                txtOggetto.Enabled = True
                txtTesto.Enabled = True
                dtDataAzione.Enabled = True
                btnSelTesto.Enabled = True
                cmdSaveIndirizzi.Enabled = True
            End If
        Else
            cmdSaveIndirizzi.Text = "Inserisci"
            txtEsitoAzione.Visible = False
            lblEsito.Visible = False
            dtDataEvasione.Visible = False
            lblDataEvasione.Visible = False
            btnSelDest.Enabled = True
        End If
        ' Columns are rebuilt on every load; rows are read only for an existing action, since a
        ' new one has no attachments yet.
        InitGrigliaAllegati()
        If idazione <> 0 Then
            LoadGrigliaAllegati(idazione)
        End If

    End Sub

    ''' <summary>
    ''' Fills the controls from the first row returned by the stored procedure; any failure,
    ''' including an id that returns no rows, is shown through mostraErrore and leaves the controls
    ''' partly filled.
    ''' </summary>
    Private Sub LoadAzione(idaz As Long)
        Try

            Dim sqlDs As New DataSet
            Dim sqlDa As SqlDataAdapter

            sqlDa = New SqlDataAdapter("dbo.Sel_Dat_AzioneByID", CurrentSession.DbConnection)
            sqlDa.SelectCommand.CommandType = CommandType.StoredProcedure
            sqlDa.SelectCommand.Parameters.AddWithValue("@idazione", idaz)
            sqlDa.Fill(sqlDs)

            ' Only Rows(0) is read; further rows are ignored.
            Dim drDettaglio As DataRow = sqlDs.Tables(0).Rows(0)

            Utility.SetDropDownValuePair(cboTipologia, Utility.TryParse(drDettaglio.Item("idTipoAzione"), 0))
            dtDataAzione.Value = Utility.TryParse(drDettaglio.Item("DataAzione"), #1/1/1900 1:01:01 AM#)
            txtNome.Text = Utility.TryParse(drDettaglio.Item("NomeAzione"), "")
            txtDestinatario.Text = Utility.TryParse(drDettaglio.Item("Destinatario"), "")
            txtOggetto.Text = Utility.TryParse(drDettaglio.Item("OggettoAzione"), "")
            txtTesto.Text = Utility.TryParse(drDettaglio.Item("TestoAzione"), "")
            ' The same text goes to the plain box and the HTML editor; the type decides which one
            ' is visible and which one the save reads.
            HtmlEditor1.BodyInnerHTML = Utility.TryParse(drDettaglio.Item("TestoAzione"), "")

            txtEsitoAzione.Text = Utility.TryParse(drDettaglio.Item("DesEsitoAzione"), "")
            ' With no completion date the picker still shows the current time truncated to
            ' minutes, but the next lines leave it unchecked, so saving writes Nothing unless the
            ' user ticks it.
            dtDataEvasione.Value = Utility.TryParse(drDettaglio.Item("DataEvasione"), New DateTime(Now.Year, Now.Month, Now.Day, Now.Hour, Now.Minute, 0))
            If Utility.TryParse(drDettaglio.Item("DataEvasione"), "") = "" Then
                dtDataEvasione.Checked = False
            Else
                dtDataEvasione.Checked = True
            End If


            ' IdDest is the sum of idCliente and idFornitore, each defaulting to 0, so it holds
            ' whichever one is filled: idCliente 15 with an empty idFornitore gives IdDest 15 and
            ' IsCliente True.
            listadestinatari.Add(New ClsDestinatariAzione With {.IdDest = Utility.TryParse(drDettaglio.Item("idCliente"), 0) + Utility.TryParse(drDettaglio.Item("idFornitore"), 0), .IsCliente = IIf(Utility.TryParse(drDettaglio.Item("idCliente"), "") <> "", True, False), .Cellulare = Utility.TryParse(drDettaglio.Item("Cellulare"), ""), .Email = Utility.TryParse(drDettaglio.Item("Email"), "")})

            ' An empty column leaves dataPreCarico equal to Nothing, which the load handler reads
            ' as editable.
            If Utility.TryParse(drDettaglio.Item("dataPreCarico"), "") = "" Then
                dataPreCarico = Nothing
            Else
                dataPreCarico = Utility.TryParse(drDettaglio.Item("dataPreCarico"), #1/1/1900 1:01:01 AM#)
            End If

        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Binds the combo to the key/value list from the business layer, Key being the type id.
    ''' Validation and save cast SelectedItem to KeyPairValues(Of Byte), and DatiObbligatori treats
    ''' index 0 as no selection, so the first entry is never a valid type.
    ''' </summary>
    Public Sub LoadTipoAzioni()
        cboTipologia.DisplayMember = "Value"
        cboTipologia.ValueMember = "Key"
        Dim repoTPAzioni As New GSBLL.TabelleDiBase.BLLBasTipoAzioni
        cboTipologia.DataSource = repoTPAzioni.getListaPerDropDown
        repoTPAzioni = Nothing
    End Sub

    ''' <summary>
    ''' The search dialog gets this form as owner so it can call ValorizzaDestinatari back, plus the
    ''' current selection and the chosen type id.
    ''' </summary>
    Private Sub btnSelDest_Click(sender As Object, e As EventArgs) Handles btnSelDest.Click

        Dim FSelDest As New FrmCercaClientiFornitori(Me)
        If listadestinatari.Count > 0 Then
            ' The same list instance is handed over, not a copy, so changes made by the dialog
            ' reach this form directly.
            FSelDest.listaselezionati = listadestinatari
        End If
        FSelDest.IDTipoAzione = cboTipologia.SelectedValue
        FSelDest.ShowDialog()

    End Sub

    ''' <summary>
    ''' Replaces the recipient list and rebuilds the summary text. Customers show surname, name and
    ''' company name, suppliers only the company name; name and company get a leading space only
    ''' when non-empty. A customer "X"/"Y" with no company and a supplier "Z" build ", X Y, Z",
    ''' which Mid trims to " X Y, Z".
    ''' </summary>
    Public Sub ValorizzaDestinatari(listaselezionati As List(Of ClsDestinatariAzione))
        Try
            listadestinatari = listaselezionati
            Dim riga As String = ""
            Dim rSociale As String = ""
            Dim nome As String = ""

            For Each d As ClsDestinatariAzione In listadestinatari
                rSociale = d.RagSoc
                nome = d.Nome
                If nome = "" Then
                    nome = ""
                Else
                    nome = " " & nome
                End If

                If rSociale = "" Then
                    rSociale = ""
                Else
                    rSociale = " " & rSociale
                End If


                If d.IsCliente Then
                    riga &= ", " & d.Cognome & nome & rSociale

                Else
                    riga &= ", " & d.RagSoc

                End If

            Next

            ' Mid from position 2 drops only the first comma of the leading ", ", so the text
            ' begins with a space; on an empty list it returns an empty string.
            riga = Mid(riga, 2)
            txtDestinatario.Text = riga

        Catch ex As Exception
            Utility.mostraErrore(ex)

        End Try
    End Sub

    ''' <summary>
    ''' Callback for the text search dialog; writes the chosen text to both editors so it appears
    ''' whichever one the current type shows.
    ''' </summary>
    Public Sub ValorizzaTesto(ByVal strTesto As String)
        Try
            txtTesto.Text = strTesto
            HtmlEditor1.BodyInnerHTML = strTesto
        Catch ex As Exception
            Utility.mostraErrore(ex)

        End Try
    End Sub

    ''' <summary>
    ''' Resets the visible fields and recipients; errors are ignored because the form closes right
    ''' after.
    ''' </summary>
    Private Sub ClearForm()
        Try
            txtDestinatario.Text = ""
            txtNome.Text = ""
            txtTesto.Text = ""
            cboTipologia.SelectedIndex = 0
            HtmlEditor1.BodyInnerHTML = ""
            listadestinatari.Clear()


        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The dialog receives this form so it can call ValorizzaTesto with the selected text.
    ''' </summary>
    Private Sub btnSelTesto_Click(sender As Object, e As EventArgs) Handles btnSelTesto.Click
        Try
            Dim FSelTesto As New FrmCercaTestiAzioni(Me)
            FSelTesto.ShowDialog()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' With idazione nonzero the existing row is updated; otherwise one action per recipient is
    ''' inserted in a serializable transaction. After either path the list and welcome screens are
    ''' refreshed, salvato is set and the form closes; any exception is shown by mostraErrore and
    ''' the form stays open.
    ''' </summary>
    Private Sub cmdSaveIndirizzi_Click(sender As Object, e As EventArgs) Handles cmdSaveIndirizzi.Click
        Try
            If Not DatiObbligatori() Then Exit Sub
            Dim nomeazione As String = Utility.TryParse(txtNome.Text, "")
            ' Seconds are dropped so the stored time is a whole minute: 10:15:42 becomes 10:15:00.
            Dim dataazinet As DateTime = New DateTime(dtDataAzione.Value.Year, dtDataAzione.Value.Month, dtDataAzione.Value.Day, dtDataAzione.Value.Hour, dtDataAzione.Value.Minute, 0)
            Dim testo As String
            ' E-mail actions store the complete HTML from the editor; other types store the plain
            ' text box.
            If CType(cboTipologia.SelectedItem, KeyPairValues(Of Byte)).Key = GSModel.Enum.TipoAzione.Email Then
                testo = Utility.TryParse(HtmlEditor1.BodyHtmlComplete, "")
            Else
                testo = Utility.TryParse(txtTesto.Text, "")
            End If
            Dim oggetto As String = Utility.TryParse(txtOggetto.Text, "")
            Dim IdtipoAzi As Short = Utility.TryParse(cboTipologia.SelectedValue, 0)
            ' Insertion time also truncated to minutes; on update it replaces the previously
            ' stored value.
            Dim datains As New DateTime(System.DateTime.Now.Year, System.DateTime.Now.Month, System.DateTime.Now.Day, System.DateTime.Now.Hour, System.DateTime.Now.Minute, 0)
            Dim listaAllegatiAzioni = New List(Of Dat_AllegatiAzione)

            Me.Cursor = Cursors.WaitCursor

            If Not idazione = 0 Then
                ' Update path: no explicit transaction, all entity changes are written by the
                ' single SaveChanges below.
                Using dectx = New GSDataModel
                    Try
                        ' FirstOrDefault gives Nothing for a missing id, so the next line throws
                        ' and the outer handler shows the error.
                        Dim dataaz = (From c In dectx.Dat_Azioni Where c.IdAzione = idazione).FirstOrDefault
                        dataaz.DataAzione = dataazinet
                        dataaz.TestoAzione = testo
                        dataaz.NomeAzione = nomeazione
                        dataaz.IdTipoAzione = IdtipoAzi
                        dataaz.OggettoAzione = oggetto
                        dataaz.DataIns = datains
                        ' An unchecked picker clears the completion date.
                        If dtDataEvasione.Checked Then
                            dataaz.DataEvasione = Utility.TryParse(dtDataEvasione.Value, #1/1/1900 1:01:01 AM#)
                        Else
                            dataaz.DataEvasione = Nothing
                        End If

                        dataaz.DesEsitoAzione = Utility.TryParse(txtEsitoAzione.Text, "")

                        '************SE DATA MODIFICABILE 
                        If cboTipologia.SelectedValue = GSModel.Enum.TipoAzione.Email Then
                            If dgrAllegati.Rows.Count > 0 Then
                                'Se ho allegati
                                For Each row As DataGridViewRow In dgrAllegati.Rows
                                    Dim idAllegato = Utility.TryParse(row.Cells(0).Value, 0)
                                    Dim DataCaricamento = Utility.TryParse(row.Cells(4).Value, #1/1/1900#)
                                    Dim Percorso = "Azioni\" & idazione.ToString & "\" & Utility.TryParse(row.Cells(3).Value, "")

                                    ' Matching is by id only, so two new rows, both with id 0,
                                    ' each create their own record.
                                    Dim AllegatoAzioneExist = dataaz.Dat_AllegatiAzione.Where(Function(c) c.IdAllegato = idAllegato).FirstOrDefault
                                    If AllegatoAzioneExist Is Nothing Then
                                        AllegatoAzioneExist = New Dat_AllegatiAzione
                                        AllegatoAzioneExist.IdAzione = idazione
                                        AllegatoAzioneExist.Percorso = Percorso
                                        AllegatoAzioneExist.DataCaricamento = DataCaricamento
                                        listaAllegatiAzioni.Add(AllegatoAzioneExist)
                                    Else
                                        AllegatoAzioneExist.IdAzione = idazione
                                        AllegatoAzioneExist.Percorso = Percorso
                                        AllegatoAzioneExist.DataCaricamento = DataCaricamento
                                    End If
                                Next

                                ' Only the new entities need adding; the modified ones are already
                                ' tracked through dataaz.
                                dectx.Dat_AllegatiAzione.AddRange(listaAllegatiAzioni)

                                ' Temporary files are moved into the action's folder, created when
                                ' missing; a name already present in the target folder is not
                                ' moved. The move runs before SaveChanges.
                                For Each NomeFile As String In ListaInsAllegati
                                    If IO.File.Exists(foldertemp & NomeFile) = True Then
                                        Dim filepathAll = ClsCurrent.CurrentAllegatiFilePath & "Azioni\" & idazione.ToString & "\"
                                        If IO.File.Exists(filepathAll & NomeFile) = False Then
                                            If IO.Directory.Exists(filepathAll) = False Then
                                                IO.Directory.CreateDirectory(filepathAll)
                                            End If
                                            IO.File.Move(foldertemp & NomeFile, filepathAll & NomeFile)
                                        End If
                                    End If
                                Next
                                ListaInsAllegati.Clear()
                            End If

                            ' Deletions recorded by the grid are applied even when no rows remain;
                            ' each id is looked up in the context and removed before saving.
                            For Each NomeFile As String In ListaDelAllegati
                                dectx.Dat_AllegatiAzione.Remove(dectx.Dat_AllegatiAzione.Where(Function(c) c.IdAllegato = NomeFile).FirstOrDefault)
                            Next

                            ListaDelAllegati.Clear()
                        End If


                        dectx.SaveChanges()

                        ' Files on disk are deleted only after SaveChanges succeeded, so a failed
                        ' save keeps them.
                        For Each Percorso As String In ListaPercorsoAllegati
                            If IO.File.Exists(Percorso) Then
                                My.Computer.FileSystem.DeleteFile(Percorso)
                            End If
                        Next
                        ListaPercorsoAllegati.Clear()

                        Me.Cursor = Cursors.Default
                        MessageBox.Show("Azione modificata con successo!", Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Catch ex As Exception
                        ' Rethrown so the outer handler shows the error and the form stays open.
                        Throw
                    End Try

                End Using

            Else
                ' Insert path: every recipient becomes its own row inside one serializable
                ' transaction, so all rows and attachment records are committed together or not at
                ' all.
                Using dectx = New GSDataModel
                    Using dbContextTransaction = dectx.Database.BeginTransaction(IsolationLevel.Serializable)
                        Try
                            Dim count As Integer = 0
                            ' A reminder with no recipient gets a placeholder entry with IdDest 0,
                            ' so one row is still written, linked to neither customer nor
                            ' supplier.
                            If listadestinatari.Count = 0 AndAlso Utility.TryParse(cboTipologia.SelectedValue, 0) = GSModel.Enum.TipoAzione.Promemoria Then
                                listadestinatari.Add(New ClsDestinatariAzione With {.IdDest = 0})
                            End If
                            For Each c In listadestinatari

                                Dim dataaz = New Dat_Azioni
                                dataaz.DataAzione = dataazinet
                                dataaz.TestoAzione = testo
                                dataaz.NomeAzione = nomeazione
                                dataaz.IdTipoAzione = IdtipoAzi
                                dataaz.OggettoAzione = oggetto
                                dataaz.DataIns = datains
                                With dataaz
                                    .Email = Utility.TryParse(c.Email, "")
                                    .Cellulare = Utility.TryParse(c.Cellulare, "")

                                    ' E-mail actions receive a fixed account id; the other types
                                    ' get none.
                                    If Utility.TryParse(cboTipologia.SelectedValue, 0) = GSModel.Enum.TipoAzione.Email Then
                                        .IdAccountEmail = 2
                                    Else
                                        .IdAccountEmail = Nothing
                                    End If

                                    ' IdDest 0 leaves both links empty; otherwise IsCliente
                                    ' decides which foreign key receives the id.
                                    If c.IdDest = 0 Then
                                        .IdCliente = Nothing
                                        .IdFornitore = Nothing
                                    Else
                                        If c.IsCliente Then
                                            .IdCliente = Utility.TryParse(c.IdDest, 0)
                                            .IdFornitore = Nothing
                                        Else
                                            .IdCliente = Nothing
                                            .IdFornitore = Utility.TryParse(c.IdDest, 0)
                                        End If
                                    End If

                                End With
                                dectx.Dat_Azioni.Add(dataaz)
                                ' Saving inside the loop gives the generated IdAzione needed for
                                ' this row's attachment paths and folder; the transaction still
                                ' keeps it uncommitted.
                                dectx.SaveChanges()
                                idazione = dataaz.IdAzione

                                '************SE DATA MODIFICABILE 
                                If cboTipologia.SelectedValue = GSModel.Enum.TipoAzione.Email Then
                                    If dgrAllegati.Rows.Count > 0 Then
                                        'Se ho allegati
                                        For Each row As DataGridViewRow In dgrAllegati.Rows
                                            Dim idAllegato As Long = Utility.TryParse(row.Cells(0).Value, 0)
                                            Dim DataCaricamento = Utility.TryParse(row.Cells(4).Value, #1/1/1900#)
                                            ' Every recipient's action gets its own attachment
                                            ' records and folder: three recipients with two
                                            ' attachments give six records in three folders.
                                            Dim Percorso = "Azioni\" & idazione.ToString & "\" & Utility.TryParse(row.Cells(3).Value, "")

                                            Dim AllegatoAzioneExist As New Dat_AllegatiAzione
                                            AllegatoAzioneExist.IdAzione = idazione
                                            AllegatoAzioneExist.Percorso = Percorso
                                            AllegatoAzioneExist.DataCaricamento = DataCaricamento
                                            listaAllegatiAzioni.Add(AllegatoAzioneExist)
                                        Next

                                        dectx.Dat_AllegatiAzione.AddRange(listaAllegatiAzioni)

                                        For Each NomeFile As String In ListaInsAllegati
                                            If IO.File.Exists(foldertemp & NomeFile) = True Then
                                                Dim filepathAll = ClsCurrent.CurrentAllegatiFilePath & "Azioni\" & dataaz.IdAzione.ToString & "\"
                                                If IO.File.Exists(filepathAll) = False Then
                                                    If IO.Directory.Exists(filepathAll) = False Then
                                                        IO.Directory.CreateDirectory(filepathAll)
                                                    End If
                                                    ' Copied rather than moved because the same
                                                    ' temporary file is needed again for the next
                                                    ' recipient; the temporary copies are deleted only
                                                    ' after commit.
                                                    IO.File.Copy(foldertemp & NomeFile, filepathAll & NomeFile)
                                                End If
                                            End If
                                        Next
                                        ' Cleared so the next recipient's AddRange does not add
                                        ' these entities a second time.
                                        listaAllegatiAzioni.Clear()
                                    End If

                                End If


                                count += 1
                            Next

                            dectx.SaveChanges()
                            dbContextTransaction.Commit()

                            ' Temporary copies are removed only once all copies and the commit
                            ' have succeeded.
                            For Each NomeFile In ListaInsAllegati
                                If IO.File.Exists(foldertemp & NomeFile) = True Then
                                    IO.File.Delete(foldertemp & NomeFile)
                                End If
                            Next

                            ListaDelAllegati.Clear()
                            ListaInsAllegati.Clear()
                            ListaPercorsoAllegati.Clear()

                            ListaDelAllegati.Clear()

                            Me.Cursor = Cursors.Default
                            MessageBox.Show("Azione inserita con successo!", Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Catch ex As Exception
                            ' Rolls back every row written in the loop, then rethrows to the outer
                            ' handler.
                            dbContextTransaction.Rollback()
                            Throw
                        End Try
                    End Using

                End Using

            End If

            ' Refreshes the list and welcome screens; setting salvato before Close stops
            ' FormClosing from running EliminaAllegatiTemporanei.
            FrmEleAzioni.LoadGriglia()
            Benvenuto.LoadAzioni()
            salvato = True
            Me.Close()

        Catch ex As Exception
            Utility.mostraErrore(ex)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Gathers every missing field into one message so the user sees all problems at once; returns
    ''' False when anything is missing or an exception occurs.
    ''' </summary>
    Private Function DatiObbligatori() As Boolean

        Try
            Dim msg As String = ""
            ' Index 0 of the type list counts as no selection.
            If Utility.TryParse(cboTipologia.SelectedIndex, 0) <= 0 Then msg += vbCrLf & " - Selezionare una Tipologia"
            If Utility.TryParse(txtNome.Text, "") = "" Then msg += vbCrLf & " - Fornire un nome per l'Azione"

            If CType(cboTipologia.SelectedItem, KeyPairValues(Of Byte)).Key <> GSModel.Enum.TipoAzione.Email Then
                If Utility.TryParse(txtTesto.Text, "") = "" Then msg += vbCrLf & " - Fornire un testo per il messaggio"
            Else
                If Utility.TryParse(HtmlEditor1.BodyHtmlComplete, "") = "" Then msg += vbCrLf & " - Fornire un testo per il messaggio"
            End If

            ' Reminders are the only type allowed without recipients.
            If Utility.TryParse(cboTipologia.SelectedValue, 0) <> GSModel.Enum.TipoAzione.Promemoria Then
                If listadestinatari.Count < 1 Then msg += vbCrLf & " - Selezionare almeno un Destinatario"
            End If
            If Not msg.Equals("") Then
                MessageBox.Show("Impossibile procedere a causa dei seguenti motivi:" & msg, Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If

            Return True

        Catch ex As Exception
            Utility.mostraErrore(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' E-mail enables the subject, shows the HTML editor and adds the attachments tab; other types
    ''' show the plain text box, remove the tab and clear the subject. Any exception, such as the
    ''' cast failing while nothing is selected, is ignored.
    ''' </summary>
    Private Sub cboTipologia_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboTipologia.SelectedIndexChanged

        Try
            If CType(cboTipologia.SelectedItem, KeyPairValues(Of Byte)).Key = GSModel.Enum.TipoAzione.Email Then
                txtOggetto.Enabled = True
                txtTesto.Visible = False
                HtmlEditor1.Visible = True

                ' The page count check keeps the attachments tab from being added twice when
                ' switching back to e-mail.
                If TabConAzioni.TabPages.Count < 2 Then
                    TabConAzioni.Controls.Add(PagAllegati)
                End If
            Else
                txtOggetto.Enabled = False
                txtTesto.Visible = True
                HtmlEditor1.Visible = False

                TabConAzioni.Controls.Remove(PagAllegati)
                txtOggetto.Text = ""
            End If

            ' SMS text is limited to 1000 characters, every other type to 8000.
            If CType(cboTipologia.SelectedItem, KeyPairValues(Of Byte)).Key = GSModel.Enum.TipoAzione.Sms Then
                txtTesto.MaxLength = 1000
            Else
                txtTesto.MaxLength = 8000
            End If

        Catch ex As Exception

        End Try

    End Sub

#Region "Garnde"
    ''' <summary>
    ''' Builds six columns that the rest of the form reads by index: 0 attachment id (hidden), 1
    ''' action id (hidden), 2 delete image, 3 file name, 4 upload date, 5 full path. Changing their
    ''' order breaks loading, inserting, deleting, saving and temp cleanup.
    ''' </summary>
    Private Sub InitGrigliaAllegati()
        dgrAllegati.Rows.Clear()

        dgrAllegati.Columns.Clear()

        Dim columnstyle As New DataGridViewCellStyle
        columnstyle.Alignment = DataGridViewContentAlignment.MiddleRight
        Dim c As New DataGridViewTextBoxColumn
        c = New DataGridViewTextBoxColumn
        c.HeaderText = "idAllegato"
        c.Visible = False
        dgrAllegati.Columns.Add(c)

        c = New DataGridViewTextBoxColumn
        c.HeaderText = "idAzione"
        c.Visible = False
        dgrAllegati.Columns.Add(c)

        Dim cImg As New DataGridViewImageColumn
        cImg.Width = 20
        cImg.Image = My.Resources.cancella
        cImg.Description = "Elimina"
        dgrAllegati.Columns.Add(cImg)

        c = New DataGridViewTextBoxColumn
        c.HeaderText = "File"
        dgrAllegati.Columns.Add(c)
        c.Width = 150

        c = New DataGridViewTextBoxColumn
        c.HeaderText = "Data Caricamento"
        c.DefaultCellStyle = columnstyle
        c.Width = 150
        dgrAllegati.Columns.Add(c)

        c = New DataGridViewTextBoxColumn
        c.HeaderText = "Percorso"
        c.DefaultCellStyle = columnstyle
        c.Width = 350
        dgrAllegati.Columns.Add(c)


    End Sub

    ''' <summary>
    ''' Fills the grid from the stored procedure; does nothing when the columns have not been built
    ''' yet.
    ''' </summary>
    Private Sub LoadGrigliaAllegati(idazione As Long)
        'codice che inserisce i dati nella grigia 
        If dgrAllegati.Columns.Count = 0 Then Exit Sub

        dgrAllegati.Rows.Clear()
        Dim sqlDt As New DataTable
        Dim sqlDa As SqlDataAdapter

        sqlDa = New SqlDataAdapter("dbo.Sel_Lista_AllegatiAzione", CurrentSession.DbConnection)
        sqlDa.SelectCommand.CommandType = CommandType.StoredProcedure
        sqlDa.SelectCommand.Parameters.AddWithValue("@idAzione", idazione)
        sqlDa.Fill(sqlDt)
        Dim percorso As String = ""
        If Not sqlDt Is Nothing AndAlso sqlDt.Rows.Count > 0 Then
            For Each row As DataRow In sqlDt.Rows
                Dim dGRIC As New DataGridViewRow
                dGRIC.CreateCells(dgrAllegati)
                Dim ncellagr As Integer = 0

                percorso = Utility.TryParse(row("percorso"), "")
                dGRIC.Cells(ncellagr).Value = Utility.TryParse(row("IdAllegato"), 0)
                ncellagr += 1
                dGRIC.Cells(ncellagr).Value = Utility.TryParse(row("idAzione"), 0)
                ' Skips column 2, the delete image, which has no value.
                ncellagr += 2 'per facendomi gli spazi d'ampiezza del plugimage
                ' Keeps the text after the last backslash: "Azioni\12\doc.pdf" gives "doc.pdf";
                ' with no backslash LastIndexOf is -1 and the whole string is kept.
                dGRIC.Cells(ncellagr).Value = percorso.Substring(percorso.LastIndexOf("\") + 1, percorso.Length - percorso.LastIndexOf("\") - 1)
                ncellagr += 1
                dGRIC.Cells(ncellagr).Value = Utility.DateOutput(row("datacaricamento"))
                ncellagr += 1
                dGRIC.Cells(ncellagr).Value = ClsCurrent.CurrentAllegatiFilePath & percorso
                dgrAllegati.Rows.Add(dGRIC)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Copies the chosen file into the temporary folder and adds a grid row whose id cells stay
    ''' empty, so the save treats it as new; the name is recorded in ListaInsAllegati.
    ''' </summary>
    Private Sub cmdInsAllegato_Click(sender As Object, e As EventArgs) Handles cmdInsAllegato.Click

        Try
            Dim filepathlocal As String = ""
            Dim filePath As String = ""
            Dim percorsoget As String = ""
            Dim nomefile As String = ""
            Dim cartellatemp As String = foldertemp

            ofdCaricaAllegato.FileName = ""
            If ofdCaricaAllegato.ShowDialog() = DialogResult.OK Then

                filepathlocal = Utility.TryParse(ofdCaricaAllegato.FileName, "").Trim

                nomefile = Path.GetFileName(filepathlocal)

                filePath = cartellatemp & nomefile
                percorsoget = "Azioni\" & idazione.ToString & "\" & nomefile
                txtPercorsoAllegato.Text = filepathlocal

                ' A file of the same name already waiting in the temporary folder is refused,
                ' because both the temporary and the action folders key files only by name.
                If File.Exists(filePath) = True Or File.Exists(foldertemp & nomefile) = True Then
                    MessageBox.Show("Attenzione file già presente, cambiare nome al file per poterlo allegare.", Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    txtPercorsoAllegato.Text = ""
                    Exit Sub
                ElseIf File.Exists(filepathlocal) Then

                    If Not System.IO.Directory.Exists(foldertemp) Then
                        System.IO.Directory.CreateDirectory(foldertemp)
                    End If
                    IO.File.Copy(filepathlocal, foldertemp & nomefile)

                    Dim dGRIC As New DataGridViewRow
                    dGRIC.CreateCells(dgrAllegati)
                    Dim ncellagr As Integer = 3 '3 perche parto dalle ultime 3 colonne

                    dGRIC.Cells(ncellagr).Value = nomefile
                    ncellagr += 1
                    ' The upload date shown is today's date without time.
                    dGRIC.Cells(ncellagr).Value = Utility.DateOutput(New Date(Now.Year, Now.Month, Now.Day))
                    ncellagr += 1
                    ' Until saved, column 5 holds the temporary path; after a reload it holds the
                    ' permanent path.
                    dGRIC.Cells(ncellagr).Value = foldertemp & nomefile
                    dgrAllegati.Rows.Add(dGRIC)

                    ListaInsAllegati.Add(nomefile)

                End If

            End If
        Catch ex As Exception
            Utility.mostraErrore(ex)
        Finally
            txtPercorsoAllegato.Text = ""
        End Try
    End Sub

    ''' <summary>
    ''' Only a click on the delete image (column 2) of a data row acts, after confirmation; the row
    ''' is then removed from the grid in every case. Errors are ignored.
    ''' </summary>
    Private Sub dgrAllegati_CellClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgrAllegati.CellClick

        Try
            If e.RowIndex = -1 Then Exit Sub

            If e.ColumnIndex = 2 Then
                Dim result As DialogResult = MessageBox.Show("Sicuro di voler procedere con la cancellazione?", Utility.projectName, MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                If result = DialogResult.No Then Exit Sub

                Dim idAllegato As Integer = Utility.TryParse(dgrAllegati.Rows(e.RowIndex).Cells(0).Value, 0)
                ' Saved attachment: its id is queued for removal on save, and its file is queued
                ' for disk deletion only when the lookup finds no matching record for this action
                ' and path.
                If idAllegato > 0 Then
                    ListaDelAllegati.Add(idAllegato)

                    If TrovaAllegatoAzione("Azioni\" & idazione.ToString & "\" & Utility.TryParse(dgrAllegati.Rows(e.RowIndex).Cells(3).Value, "")) = False Then
                        ListaPercorsoAllegati.Add(Utility.TryParse(dgrAllegati.Rows(e.RowIndex).Cells(5).Value, ""))
                    End If

                Else
                    'se allegato da cancellare non è sul db, lo elimino subito
                    If File.Exists(Utility.TryParse(dgrAllegati.Rows(e.RowIndex).Cells(5).Value, "")) Then
                        ' Unsaved attachment: the temporary copy is deleted at once, since no
                        ' record refers to it.
                        System.IO.File.Delete(Utility.TryParse(dgrAllegati.Rows(e.RowIndex).Cells(5).Value, ""))
                    End If

                End If
                dgrAllegati.Rows.RemoveAt(e.RowIndex)
            Else
                Exit Sub
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns True when the stored procedure returns at least one row for the current idazione and
    ''' the given relative path; Fill opens and closes the connection itself when it is closed.
    ''' </summary>
    Private Function TrovaAllegatoAzione(percorso As String) As Boolean
        TrovaAllegatoAzione = False
        Dim sqlDt As New DataTable
        Dim sqlDa As SqlDataAdapter

        sqlDa = New SqlDataAdapter("dbo.Sel_Azioni_ByPercorsoAllegato", CurrentSession.DbConnection)
        sqlDa.SelectCommand.CommandType = CommandType.StoredProcedure
        sqlDa.SelectCommand.Parameters.AddWithValue("@idazione", idazione)
        sqlDa.SelectCommand.Parameters.AddWithValue("@percorso", percorso)
        sqlDa.Fill(sqlDt)

        If Not sqlDt Is Nothing AndAlso sqlDt.Rows.Count > 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Deletes the temporary copy of each file listed in the grid; only the temporary folder is
    ''' checked, so permanent files are untouched. Errors are rethrown, and FormClosing ignores
    ''' them.
    ''' </summary>
    Private Sub EliminaAllegatiTemporanei()
        Try
            For Each row In dgrAllegati.Rows
                ' The path is the temporary folder plus the file name from column 3.
                Dim PercorsoAllTemp As String = Utility.TryParse(foldertemp & row.Cells(3).Value, "")
                If File.Exists(PercorsoAllTemp) = True Then
                    System.IO.File.Delete(PercorsoAllTemp)
                End If
            Next
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#End Region

End Class
