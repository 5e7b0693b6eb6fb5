' Shows a paged list of withdrawal ("Recesso") documents, filled from the stored procedure
' dbo.Sel_ListaRecessoPaging at 50 rows per page, and lets the user filter, sort, open, delete,
' print and follow linked documents. InitGriglia must run before LoadGriglia, because LoadGriglia
' and the click handlers read and write cells by fixed column position: 0 id, 1 tipologia, 2–4
' print/delete/duplicate images, 5 date, 6 recipient, 7 type, 8 number, 9 linked documents, 10–11
' e-mail, 12 outcome, 13 status, 14 notes. Every filter change resets the page to 1 and reloads.
' The form-level orderBy string is the sort state: header clicks write it, and LoadGriglia passes
' it to the procedure.
Imports GestionaleSempliceDataModels
Imports System.Data.Entity
Public Class FrmEleRecesso

    ''' <summary>
    ''' Cell index the duplicate handler reads to get the invoice sub-type for the new Fattura form.
    ''' </summary>
    Private indexIdSottoTipoFattura As Integer = 18
    ''' <summary>
    ''' Sort state in "expression|direction" form. LoadGriglia turns the pipe into a space, so the
    ''' default reaches the procedure as "dataOrdine DESC".
    ''' </summary>
    Dim orderBy As String = "dataOrdine|DESC"

    Private Sub Ordini_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            MyBase.BackColor = Utility.FormBackColor
            ' The number box reuses the shared filter handler, so typing in it reloads from page 1
            ' like the other filters.
            AddHandler txt_numeroFattura.TextChanged, AddressOf AggiornaLista_CheckedChanged

            InitGriglia()
            LoadGriglia()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Reused for every linked-document click. It is emptied before new items are added, so items
    ''' from an earlier row never remain.
    ''' </summary>
    Dim MenuDocumenti As New ContextMenu
    Dim MenuNuovo As New ContextMenu

    ''' <summary>
    ''' Opens an empty sales invoice (idOrdine 0). Its sub-type comes from the sender's Tag, or 0
    ''' when the Tag is not numeric.
    ''' </summary>
    Private Sub MenuNuovoClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim IdDocumento As Int32 = Utility.TryParse(sender.Tag, 0)
            Dim frmFatture As New Fattura
            frmFatture.idOrdine = 0
            frmFatture.tipologia = PrivateModels.Enum.TipologiaDocumenti.FatturadiVendita
            frmFatture.IdSottoTipoFattura = IdDocumento
            frmFatture.ShowDialog()
        Catch ex As Exception
            Utility.mostraErrore(ex)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Resets to page 1 before reloading, so a narrower result set is not read at a page number
    ''' past its last page.
    ''' </summary>
    Private Sub AggiornaLista_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Txt_NPage.Text = "1"
        LoadGriglia()
    End Sub


    ''' <summary>
    ''' The sender is either a menu item or, for a single linked document, the grid cell itself. In
    ''' both cases the Tag holds the order id.
    ''' </summary>
    Private Sub MenuClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim idDocumento As Int64 = Utility.TryParse(sender.Tag, 0)

            Using db As New GSDataModel
                ' If no order matches, ordine is Nothing, and reading its tipologia below throws;
                ' the Catch reports it through mostraErrore.
                Dim ordine = db.Ordine.FirstOrDefault(Function(c) c.idOrdine = idDocumento)

                Dim frmFatture As New Fattura
                frmFatture.idOrdine = idDocumento
                frmFatture.tipologia = ordine.tipologia
                frmFatture.IdSottoTipoFattura = Utility.TryParse(ordine.IdSTFattura, 0)
                frmFatture.ShowDialog()
            End Using
        Catch ex As Exception
            Utility.mostraErrore(ex)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub


     ''' <summary>
     ''' Clearing rows and columns first lets the grid be rebuilt without duplicating columns. The
     ''' order of Columns.Add fixes the indexes used everywhere else in the form.
     ''' </summary>
     Private Sub InitGriglia()
        dgLista.Rows.Clear()
        dgLista.Columns.Clear()


        Dim s1 As New DataGridViewCellStyle
        s1.Alignment = DataGridViewContentAlignment.MiddleRight

        Dim c1 As New DataGridViewTextBoxColumn
        c1 = New DataGridViewTextBoxColumn
        c1.HeaderText = "idOrdine"
        c1.Visible = False
        dgLista.Columns.Add(c1)

        c1 = New DataGridViewTextBoxColumn
        c1.HeaderText = "tipologia"
        c1.Visible = False
        dgLista.Columns.Add(c1)

        ' The print and duplicate image columns are hidden, but they still take indexes 2 and 4.
        ' Only delete (index 3) is visible.
        Dim p As New DataGridViewImageColumn
        p.Width = 20
        p.Image = My.Resources.printer
        p.Description = "Stampa"
        p.Visible = False
        dgLista.Columns.Add(p)

        p = New DataGridViewImageColumn
        p.Width = 20
        p.Image = My.Resources.cancella
        p.Description = "Elimina"
        p.Visible = True
        dgLista.Columns.Add(p)

        p = New DataGridViewImageColumn
        p.Width = 20
        p.Image = My.Resources.duplica
        p.Description = "Duplica"
        p.Visible = False
        dgLista.Columns.Add(p)


        c1 = New DataGridViewTextBoxColumn
        c1.HeaderText = "Data Documento"
        c1.Width = 100
        ' A column's Tag is its sort key: an expression sent to the procedure, a pipe, then the
        ' direction. Columns without a Tag cannot be sorted.
        c1.Tag = "dataOrdine|ASC"
        dgLista.Columns.Add(c1)

        c1 = New DataGridViewTextBoxColumn
        c1.HeaderText = "Destinatario"
        c1.Width = 300
        ' This Tag holds a SQL expression, not a field name. It reaches @OrderBY as written once
        ' the pipe becomes a space.
        c1.Tag = "isnull(cognome,'') + ' ' + isnull(Cliente.nome,'') + ' ' + isnull(Cliente.ragioneSociale,'') |ASC"
        dgLista.Columns.Add(c1)


        c1 = New DataGridViewTextBoxColumn
        c1.HeaderText = "Tipologia"
        c1.Tag = "BT.DesTipoDoc + ' ' + isnull(BST.DesSTFattura,'')|ASC"
        c1.Visible = False
        dgLista.Columns.Add(c1)


        c1 = New DataGridViewTextBoxColumn
        c1.HeaderText = "Numero"
        c1.Tag = "Numero|ASC"
        c1.DefaultCellStyle = s1
        c1.Width = 100
        dgLista.Columns.Add(c1)


        ' This link column is index 9, the index CellClick checks to open the linked-document
        ' menu.
        Dim c42 As New DataGridViewLinkColumn
        c42.HeaderText = "Doc.Collegati"
        c42.Text = ""
        c42.Width = 150
         dgLista.Columns.Add(c42)

        c1 = New DataGridViewTextBoxColumn
        c1.HeaderText = "Ultima e-mail inviata"
        c1.Width = 180
        c1.Tag = "o.DatSendMail|ASC"
        c1.Visible = False
        dgLista.Columns.Add(c1)


        c1 = New DataGridViewTextBoxColumn
        c1.HeaderText = "E-mail inviata a"
        c1.Width = 180
        c1.Tag = "o.EmailCliente|ASC"
        c1.Visible = False
        dgLista.Columns.Add(c1)

        c1 = New DataGridViewTextBoxColumn
        c1.HeaderText = "Esito Recesso"
        c1.Width = 150
        dgLista.Columns.Add(c1)

        c1 = New DataGridViewTextBoxColumn
        c1.HeaderText = "Stato Pratica"
        c1.Width = 150
        dgLista.Columns.Add(c1)

        c1 = New DataGridViewTextBoxColumn
        c1.HeaderText = "Note"
        c1.Tag = "o.Note|ASC"
        c1.Width = 300
        dgLista.Columns.Add(c1)

    End Sub

    ''' <summary>
    ''' Builds the query parameters from the filters, fills the rows, then updates the hit count,
    ''' the page total and the paging buttons.
    ''' </summary>
    Sub LoadGriglia()
        Try
            cmdNuovo.Visible = Utility.CountCodAttivi(PrivateModels.Enum.TipologiaDocumenti.Recesso)
            ' Without columns the cell writes below would fail, so the method does nothing until
            ' InitGriglia has run.
            If dgLista.Columns.Count = 0 Then Exit Sub

            Dim Searchvarchar As String = ""

            ' Single characters and the placeholder text are not used as a search. Single quotes
            ' are doubled before the text is passed.
            If txtdestinatario.Text.Length > 1 AndAlso txtdestinatario.Text <> "Cerca Cognome Nome Ragione Sociale" Then
                Searchvarchar = txtdestinatario.Text.Replace("'", "''")
            End If

            ' Always sent as -1; no control in this form changes it.
            Dim Saldato As Integer = -1

            Dim myData As New DataSet
            Dim sqlCmd As New SqlClient.SqlDataAdapter("dbo.Sel_ListaRecessoPaging", GestionaleSempliceDataModels.CurrentSession.DbConnection)

            sqlCmd.SelectCommand.CommandType = CommandType.StoredProcedure
            ' Val gives 0 for non-numeric page text instead of throwing.
            sqlCmd.SelectCommand.Parameters.AddWithValue("@intPage", Val(Txt_NPage.Text))
            sqlCmd.SelectCommand.Parameters.AddWithValue("@intPageSize", 50)
            ' For example, "Numero|ASC" is sent as "Numero ASC".
            sqlCmd.SelectCommand.Parameters.AddWithValue("@OrderBY", Utility.TryParse(orderBy, "").Replace("|", " "))
            sqlCmd.SelectCommand.Parameters.AddWithValue("@varchar", Searchvarchar)
            sqlCmd.SelectCommand.Parameters.AddWithValue("@Saldato", Saldato)



            ' An unchecked date picker sends DBNull, leaving that end of the range open.
            If dtDal.Checked Then
                sqlCmd.SelectCommand.Parameters.AddWithValue("@DataDal", dtDal.Value)
            Else
                sqlCmd.SelectCommand.Parameters.AddWithValue("@DataDal", DBNull.Value)
            End If

            If DtAl.Checked Then
                sqlCmd.SelectCommand.Parameters.AddWithValue("@DataAl", DtAl.Value)
            Else
                sqlCmd.SelectCommand.Parameters.AddWithValue("@DataAl", DBNull.Value)
            End If


            sqlCmd.SelectCommand.Parameters.AddWithValue("@NumDoc", Utility.TryParse(txt_numeroFattura.Text, ""))

            sqlCmd.Fill(myData)

            ' Clearing before refilling means an empty result leaves an empty grid, not the
            ' previous page.
            dgLista.Rows.Clear()

            If Not myData Is Nothing AndAlso myData.Tables.Count > 0 AndAlso myData.Tables(0).Rows.Count > 0 Then

                For Each dr As DataRow In myData.Tables(0).Rows
                    Dim iTipologia As Integer = Utility.TryParse(dr("Tipologia"), 0)
                    Dim riga As New DataGridViewRow
                    ' CreateCells gives the row one cell per grid column in column order, so the
                    ' idriga offsets below must match InitGriglia.
                    riga.CreateCells(dgLista)

                    Dim idriga As Integer = 0

                    riga.Cells(idriga).Value = Utility.TryParse(dr("idOrdine"), 0)

                    idriga = idriga + 1
                    riga.Cells(idriga).Value = iTipologia

                    ' Skips the three image columns (2, 3, 4). For example, 1 + 4 = 5, which is
                    ' the "Data Documento" column.
                    idriga = idriga + 4


                    ' A missing or unparsable date becomes 1900-01-01 before it is formatted.
                    riga.Cells(idriga).Value = Utility.DateOutput(Utility.TryParse(dr("dataOrdine"), CDate("1900-01-01")))

                    idriga = idriga + 1
                    riga.Cells(idriga).Value = Utility.TryParse(dr("Destinatario"), "")

                    idriga = idriga + 1
                    ' The type column always shows the fixed text "Recesso", whatever the row
                    ' holds.
                    riga.Cells(idriga).Value = "Recesso"

                    idriga = idriga + 1
                    riga.Cells(idriga).Value = Utility.TryParse(dr("protocollo"), "")


                    idriga = idriga + 1
                    ' The value is "display text|tag". The tag is a list that CellClick splits
                    ' later. Text with no pipe just sets the link text, and any parts after the
                    ' second are ignored.
                    Dim Collegati As String = Utility.TryParse(dr("DesDocCollegatiPost"), "")

                    If (Collegati = "") Then
                    Else
                        ' The column's own link cell: Mono adds no row whose cell was replaced.
                        Dim c9 As DataGridViewCell = riga.Cells(idriga)
                        Dim temp = Collegati.Split("|")
                        If temp.Length = 1 Then
                            c9.Value = temp(0)
                        Else
                            c9.Value = temp(0)
                            c9.Tag = temp(1)
                        End If
                    End If

                    idriga = idriga + 1
                    ' A missing send date falls back to a fixed placeholder date-time before
                    ' formatting.
                    riga.Cells(idriga).Value = Utility.DateLongOutput(Utility.TryParse(dr("DatSendMail"), CDate("1900-01-01 01:01:01")))

                    idriga = idriga + 1
                    riga.Cells(idriga).Value = Utility.TryParse(dr("EmailCliente"), "")

                    idriga = idriga + 1
                    riga.Cells(idriga).Value = ValutaEsitoRecesso(Utility.TryParse(dr("EsitoRecesso"), 0))

                    idriga = idriga + 1
                    ' The status comes from several columns of the row, not from one field.
                    riga.Cells(idriga).Value = ValutaStatoPratica(dr)

                    idriga = idriga + 1
                    riga.Cells(idriga).Value = Utility.TryParse(dr("Note"), "")

                    dgLista.Rows.Add(riga)
                Next
            End If

            Try
                ' The total comes from the first row. With no rows, Rows(0) throws and the inner
                ' Catch shows 0 documents and 0 pages.
                Dim TotHits As Integer = Val(myData.Tables(0).Rows(0).Item("intTotalHits"))
                lblNumDocumenti.Text = TotHits.ToString()
                ' For example, 120 hits give Ceiling(120 / 50) = 3 pages.
                txt_pagTot.Text = CStr(Math.Ceiling(TotHits / 50))
            Catch ex As Exception
                txt_pagTot.Text = "0"
                lblNumDocumenti.Text = "0"
            End Try

            Btn_PagePrev.Enabled = (Val(Txt_NPage.Text) <> 1)
            ' Next is off once the current page reaches the total. With 0 pages it is also off.
            Btn_PageNext.Enabled = (Not (Val(Txt_NPage.Text) >= Val(txt_pagTot.Text)))

            dgLista.ClearSelection()



        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The checks run in increasing order of progress, and each later match overwrites Temp, so the
    ''' last true condition wins. Missing dates default to 2100-01-01, which gives a negative day
    ''' difference, so that step never matches.
    ''' </summary>
    Private Function ValutaStatoPratica(dr As DataRow) As String
        Try
            Dim Temp As String = "Pratica Creata"
            If Utility.TryParse(dr("IdIncTras"), 0) > 0 Then
                Temp = "In Spedizione"
            End If
            ' DateDiff(Day, x, today) >= 0 means x is today or earlier. A transport start of
            ' yesterday gives 1, so the status becomes "Recesso Spedito".
            If DateDiff(DateInterval.Day, Utility.TryParse(dr("DataOraIniTrasp"), CDate("2100-01-01")), New Date(Now.Year, Now.Month, Now.Day)) >= 0 Then
                Temp = "Recesso Spedito"
            End If
            If DateDiff(DateInterval.Day, Utility.TryParse(dr("DataArrivo"), CDate("2100-01-01")), New Date(Now.Year, Now.Month, Now.Day)) >= 0 Then
                Temp = "In Magazzino"
            End If
            ' Arrived goods with an empty "prodottisenzaconformita" value move past "In Magazzino"
            ' to customer credit handling.
            If DateDiff(DateInterval.Day, Utility.TryParse(dr("DataArrivo"), CDate("2100-01-01")), New Date(Now.Year, Now.Month, Now.Day)) >= 0 And Utility.TryParse(dr("prodottisenzaconformita"), "") = "" Then
                Temp = "Gestione Credito Cliente"
            End If
            If Utility.TryParse(dr("Notacredito"), 0) > 0 Then
                Temp = "Emessa Nota Credito"
            End If
            ' A rejected outcome overrides every earlier status. An unparsable EsitoRecesso
            ' defaults to 3, so it also shows as rejected.
            If Utility.TryParse(dr("EsitoRecesso"), 3) = 3 Then
                Temp = "Recesso Respinto"
            End If
            Return Temp
        Catch ex As Exception
            Return "Stato indeterminato"
        End Try
    End Function

    ''' <summary>
    ''' Maps outcome codes 1, 2 and 3 to text. Any other code, including 0 for a missing value,
    ''' gives an empty string.
    ''' </summary>
    Private Function ValutaEsitoRecesso(iesito As Integer) As String
        Try
            Dim Temp As String = ""
            Select Case iesito
                Case 1
                    Temp = "In Valutazione"
                Case 2
                    Temp = "Accettato"
                Case 3
                    Temp = "Respinto"
            End Select

            Return Temp
        Catch ex As Exception
            Return "Stato indeterminato"
        End Try
    End Function

    Private Sub Btn_PagePrev_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_PagePrev.Click
        ' Moves back one page and reloads. The button is only enabled when the page is not 1.
        Txt_NPage.Text = Val(CDbl(Txt_NPage.Text) - 1)
        LoadGriglia()
    End Sub

    Private Sub Btn_PageNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_PageNext.Click
        Txt_NPage.Text = Val(CDbl(Txt_NPage.Text) + 1)
        LoadGriglia()
    End Sub

    Private Sub txtdestinatario_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtdestinatario.TextChanged
        Try
            ' AndAlso binds tighter than OrElse, so this reloads when the text has at least 2
            ' characters and is not the placeholder, or when it is empty. One typed letter alone
            ' does not reload.
            If txtdestinatario.Text.Length > 1 AndAlso txtdestinatario.Text <> "Cerca Cognome Nome Ragione Sociale" OrElse txtdestinatario.Text.Length = 0 Then
                Txt_NPage.Text = "1"
                LoadGriglia()
            End If
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    Private Sub txtdestinatario_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtdestinatario.Click
        ' Clears the placeholder on click, so the user's first characters are not added to it.
        If txtdestinatario.Text = "Cerca Cognome Nome Ragione Sociale" Then
            txtdestinatario.Text = ""
        End If
    End Sub

    Private Sub dgLista_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLista.CellDoubleClick
        ' Ignores header clicks (row index -1).
        If e.RowIndex = -1 Then Exit Sub

        Try
            Me.Cursor = Cursors.WaitCursor
            Dim frm1 As New FrmRecesso
            ' Opens the withdrawal editor for the row, using the id and tipologia from hidden
            ' cells 0 and 1.
            frm1.idOrdine = Utility.TryParse(dgLista.Rows(e.RowIndex).Cells(0).Value, 0)
            frm1.tipologia = Utility.TryParse(dgLista.Rows(e.RowIndex).Cells(1).Value, 0)
            frm1.ShowDialog()
        Catch ex As Exception
            Utility.mostraErrore(ex)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Chooses the action by column index, following the layout from InitGriglia.
    ''' </summary>
    Private Sub dgLista_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLista.CellClick
        If e.RowIndex = -1 Then Exit Sub

        Try
            'Creo Fattura
            If e.ColumnIndex = 9 Then
                Dim c As Int32 = e.ColumnIndex
                MenuDocumenti.MenuItems.Clear()

                ' The Tag holds "label!id" entries separated by "?". A Tag with no "?" is one id,
                ' which opens directly through MenuClick.
                Dim Collegati As String = Utility.TryParse(CType(dgLista.Rows(e.RowIndex).Cells(c), DataGridViewLinkCell).Tag, "")
                If Collegati = "" Then Exit Sub

                Dim temp1 = Collegati.Split("?")
                If temp1.Length = 1 Then
                    MenuClick(dgLista.Rows(e.RowIndex).Cells(c), Nothing)
                    Exit Sub
                End If


                ' The last element after Split is skipped, since it is empty after a trailing "?".
                ' For example, "A!15?B!16?" gives three parts and two menu items, tagged 15 and
                ' 16.
                For i As Integer = 0 To temp1.Length - 2
                    Dim temp = temp1(i).Split("!")
                    Dim MItem As New MenuItem(temp(0), AddressOf MenuClick)
                    MItem.Tag = temp(1)
                    MenuDocumenti.MenuItems.Add(MItem)
                Next


                ' The menu appears at the cursor, shifted 70 pixels up.
                MenuDocumenti.Show(Me, New Point(Cursor.Position.X, Cursor.Position.Y - 70))
            End If

            'Duplica Ordine
            If e.ColumnIndex = 4 Then
                Dim img As Bitmap = dgLista.Rows(e.RowIndex).Cells(4).Value
                If img.Flags = 2 Then Exit Sub
                Me.Cursor = Cursors.WaitCursor

                Dim frm100 As New Fattura
                frm100.Duplica = True
                ' Opens Fattura in duplicate mode with the row's id, tipologia and sub-type.
                frm100.idOrdine = Utility.TryParse(dgLista.Rows(e.RowIndex).Cells(0).Value, 0)
                frm100.tipologia = Utility.TryParse(dgLista.Rows(e.RowIndex).Cells(1).Value, 0)
                frm100.IdSottoTipoFattura = Utility.TryParse(dgLista.Rows(e.RowIndex).Cells(indexIdSottoTipoFattura).Value, 0)
                frm100.ShowDialog()

            End If

            'Elimina Ordine
            If e.ColumnIndex = 3 Then
                Dim Res As DialogResult = MessageBox.Show("Sicuro di voler procedere con la cancellazione?", Utility.projectName, MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                If Res = Windows.Forms.DialogResult.No Then Exit Sub
                ' Deletes using the row's id and tipologia, then reloads this list and the
                ' warehouse, payment and order lists, which can show data linked to the deleted
                ' document.
                ClsOrdini.DeleteRecesso(Utility.TryParse(dgLista.Rows(e.RowIndex).Cells(0).Value, 0), Utility.TryParse(dgLista.Rows(e.RowIndex).Cells(1).Value, 0))
                LoadGriglia()

                FrmMagazzino.LoadGriglia()
                FrmElePagamenti.LoadGriglia()
                FrmEleOrdini.LoadGriglia()
            End If

            'Stampa Pdf
            If e.ColumnIndex = 2 Then
                Dim Res As DialogResult = MessageBox.Show("Sicuro di voler procedere con la stampa?", Utility.projectName, MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                If Res = Windows.Forms.DialogResult.No Then Exit Sub

                Dim FilePath As String = ClsCurrent.CurrentPathFilePdf
                If Not System.IO.File.Exists(FilePath) Then System.IO.Directory.CreateDirectory(FilePath)


                ' Builds the PDF name from the type text, the number with "\" turned into "-" and
                ' special characters replaced, and the document date.
                Dim s1 As String = Utility.DateOutput(Utility.TryParse(dgLista.Rows(e.RowIndex).Cells(5).Value, CDate("1900-01-01")))
                Dim NumDoc As String = Replace(Utility.TryParse(dgLista.Rows(e.RowIndex).Cells(8).Value, ""), "\", "-")
                Dim st1 As String = Utility.TryParse(dgLista.Rows(e.RowIndex).Cells(7).Value, "")
                Dim FileName As String = FilePath & st1 & " " & Utility.SostituisciCarattereSpeciale(NumDoc) & " del " & Utility.DateOutput(s1) & ".pdf"
                Me.Cursor = Cursors.WaitCursor

                Dim stampaLayout As New StampaDocumentiDaLayout
                stampaLayout.StampaDocumento(Utility.TryParse(dgLista.Rows(e.RowIndex).Cells(0).Value, 0), Utility.TryParse(dgLista.Rows(e.RowIndex).Cells(1).Value, 0), FileName, Nothing, Nothing, Nothing, 0, True)
                Me.Cursor = Cursors.Default

            End If

        Catch sex As SqlClient.SqlException
            ' Any SqlException from the branches above ends here with the deletion-failure
            ' message.
            MessageBox.Show("Impossibile eliminare la voce!", Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch ex As Exception
            Utility.mostraErrore(ex)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' CheckedChanged fires for the button losing the check and for the one gaining it.
        ' Reloading only on the checked one avoids a double load.
        If CType(sender, RadioButton).Checked Then
            LoadGriglia()
        End If
    End Sub

    Private Sub OptSaldato_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If CType(sender, RadioButton).Checked Then
            LoadGriglia()
        End If
    End Sub

    Private Sub optDaSaldare_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If CType(sender, RadioButton).Checked Then
            LoadGriglia()
        End If
    End Sub

    Private Sub dtDal_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtDal.ValueChanged
        ' Reloads only when the range is valid. An inverted range shows a message and keeps the
        ' current list.
        If ControlloDate() Then
            LoadGriglia()
        End If
    End Sub

    Private Sub DtAl_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DtAl.ValueChanged
        If ControlloDate() Then
            LoadGriglia()
        End If
    End Sub

    ''' <summary>
    ''' Compares date parts only. An unchecked end becomes 1900-01-01 or 2200-01-01, so a range that
    ''' is open on one side always passes.
    ''' </summary>
    Private Function ControlloDate()

        Dim CDal As New Date(1900, 1, 1), Cal As New Date(2200, 1, 1)
        If dtDal.Checked Then CDal = New DateTime(dtDal.Value.Year, dtDal.Value.Month, dtDal.Value.Day)
        If DtAl.Checked Then Cal = New DateTime(DtAl.Value.Year, DtAl.Value.Month, DtAl.Value.Day)

        If CDal > Cal Then
            MessageBox.Show("Attenzione la data dal deve essere minore della data al", Utility.projectName, MessageBoxButtons.OK)
            Return False
        End If

        Return True

    End Function

    Private Sub cmdNuovo_Click(sender As System.Object, e As System.EventArgs) Handles cmdNuovo.Click

        Try
            Me.Cursor = Cursors.WaitCursor
            Dim NuovoRecesso As New FrmRecesso
            NuovoRecesso.tipologia = PrivateModels.Enum.TipologiaDocumenti.Recesso
            NuovoRecesso.ShowDialog()
            ' Disposes the dialog after ShowDialog returns, since a modal form is not disposed
            ' when it closes.
            NuovoRecesso.Dispose()

        Catch ex As Exception
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    Private Sub dgLista_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgLista.ColumnHeaderMouseClick
        Try
            ' Columns without a sort Tag are not sortable, so the click is ignored.
            If Utility.TryParse(dgLista.Columns(e.ColumnIndex).Tag, "") = "" Then Exit Sub
            orderBy = dgLista.Columns(e.ColumnIndex).Tag
            LoadGriglia()

            ' Flips the stored direction after loading, so the next click reverses it. Clicking
            ' Numero first sorts "Numero ASC" and leaves the Tag as "Numero|DESC".
            If Utility.TryParse(dgLista.Columns(e.ColumnIndex).Tag, "").IndexOf("|DESC") > -1 Then
                dgLista.Columns(e.ColumnIndex).Tag = dgLista.Columns(e.ColumnIndex).Tag.ToString.Replace("|DESC", "|ASC")
            ElseIf Utility.TryParse(dgLista.Columns(e.ColumnIndex).Tag, "").IndexOf("|ASC") > -1 Then
                dgLista.Columns(e.ColumnIndex).Tag = dgLista.Columns(e.ColumnIndex).Tag.ToString.Replace("|ASC", "|DESC")
            End If

        Catch ex As Exception
        End Try

    End Sub


End Class
