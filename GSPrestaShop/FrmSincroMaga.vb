' Sends pending stock movements from the local database to an online shop through a plugin that is
' loaded when the form opens. LoadGriglia fills a grid with the pending movements, and Sincronizza
' hands them to the plugin one at a time, always taking the top row. After the last row it asks
' the plugin to synchronise the whole stock. A BackgroundWorker repeats Sincronizza on the UI
' thread at an interval in minutes while the auto checkbox is on, and the checkbox and interval
' combo save their values as settings. Status text and import records raised by the plugin come
' back through two event handlers.
Imports System.ComponentModel
Imports System.Web
Imports System.Data.SqlClient
Imports GestionaleSempliceDataModels
Imports System.Threading
Imports GSPInterface.ImportPrestaShop


Public Class FrmSincroMaga
    ''' <summary>
    ''' Drives the timed runs; its handlers are attached in Form_Load only when the plugin loads, so
    ''' with no plugin it is never started.
    ''' </summary>
    Private bwVikRental As New BackgroundWorker()
    ''' <summary>
    ''' Stays Nothing when loading fails; the form then disables the controls that could reach
    ''' Sincronizza.
    ''' </summary>
    Private ptrPlugin As IImportPrestaShop
    ''' <summary>
    ''' Reads both settings once, when the worker starts, so a later interval change only applies
    ''' after a restart; if either setting is missing the loop is skipped and e.Cancel stays False,
    ''' so RunWorkerCompleted does not restart it.
    ''' </summary>
    Private Sub bwVikRental_DoWork(sender As Object, e As DoWorkEventArgs)
        Try

            Dim set1 As New Setting("CONNWEBOPP")
            Dim str_son As String = Utility.TryParse(set1.getValore(), "")
            set1 = New Setting("INTSINCROMAGA")
            ' Example: "5" gives 5 * 60000 = 300000 ms, a five-minute pause; a non-numeric value
            ' gives 0 and the worker ends at once.
            Dim int_son As Int32 = Utility.TryParse(set1.getValore(), 0)
            If int_son > 0 AndAlso str_son <> "" Then
                While bwVikRental.CancellationPending = False
                    ' Runs on the UI thread, as a click on the button would, and is skipped while a
                    ' run is already in progress there (the button is then disabled).
                    Me.Invoke(New MethodInvoker(Sub() If btnsincornizza.Enabled Then Sincronizza()))

                    ' The cancel flag is only checked after this sleep, so unchecking the box can
                    ' leave the worker busy for up to one full interval.
                    Thread.Sleep(int_son * 60000)

                End While
                ' Tells RunWorkerCompleted that the loop ended on a cancel.
                e.Cancel = True
            End If

        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Raised on the UI thread, so it can read the checkbox directly.
    ''' </summary>
    Private Sub bwVikRental_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs)
        Try
            ' The box was unchecked and checked again while the worker was busy: the worker could
            ' not be started then, so it starts again now.
            If e.Cancelled AndAlso chk_ImportAuto.Checked Then bwVikRental.RunWorkerAsync()
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Runs entirely on the UI thread, whether called from the button or from the worker through
    ''' Invoke.
    ''' </summary>
    Private Sub Sincronizza()
        Try
            Try
                Dim url_son As String = ""
                Dim rundal_son As String = ""
                Dim set1 As New Setting("CONNWEBOPP")
                Dim str_son As String = Utility.TryParse(set1.getValore(), "")
                ' An empty connection setting leaves through Exit Sub, but the outer Finally still
                ' runs, so the controls are reset and the order list is refreshed even though
                ' nothing was sent.
                If str_son <> "" Then
                    Dim vetson2() As String = str_son.Split(Char.Parse(";"))
                    For intson = 0 To vetson2.Length - 1
                        Dim vetson3() As String = vetson2(intson).Split(Char.Parse("="))
                        Select Case vetson3(0)
                            Case "urlsite"
                                url_son = vetson3(1)
                            Case "rundal"
                                rundal_son = vetson3(1)
                        End Select
                    Next
                Else
                    Exit Sub
                End If

                ' Disabling the button also makes the worker's timed call skip while this run is
                ' in progress.
                chk_ImportAuto.Enabled = False
                Cursor = Cursors.WaitCursor
                btnsincornizza.Enabled = False
                btnsincornizza.Text = "Sincronizzazione in corso..."
                cboIntervallo.Enabled = False
                ' Lets the disabled controls and wait cursor repaint before the long blocking work
                ' starts.
                Application.DoEvents()
                UpdateStatoImport("")

                ' Reloads from the database so only movements still pending are sent.
                LoadGriglia()
                Dim int_row As Int32 = dgLista.Rows.Count
                ' The loop sends the top row, removes the top row and re-counts, ending when the
                ' grid is empty.
                While int_row > 0


                    Dim dr As DataGridViewRow = dgLista.Rows(0)
                    ' Arguments by column: IdMovimento (6), id_product (7), id_product_attribute
                    ' (8), id_shop (9), id_shop_group (10), quantity (5), segno (11).
                    ptrPlugin.SincronizzaMovimento(Utility.TryParse(dr.Cells(6).Value, 0), dr.Cells(7).Value.ToString, dr.Cells(8).Value.ToString, dr.Cells(9).Value.ToString, dr.Cells(10).Value.ToString, dr.Cells(5).Value.ToString, dr.Cells(11).Value.ToString)

                    ' When the row has a combination, the movement is sent a second time with 0 in
                    ' the combination position. For example, attribute "12" gives one call with
                    ' "12" and then one with 0.
                    If Utility.TryParse(dr.Cells(8).Value.ToString, 0) > 0 Then
                        ptrPlugin.SincronizzaMovimento(Utility.TryParse(dr.Cells(6).Value, 0), dr.Cells(7).Value.ToString, 0, dr.Cells(9).Value.ToString, dr.Cells(10).Value.ToString, dr.Cells(5).Value.ToString, dr.Cells(11).Value.ToString)

                    End If

                    dgLista.Rows.RemoveAt(0)

                    int_row = dgLista.Rows.Count


                    ' A two-second pause after each row, which blocks the UI; ten rows take at
                    ' least twenty seconds.
                    Threading.Thread.Sleep(2000)

                End While
                ' Reached only when no row raised an exception.
                ptrPlugin.SincronizzaMagazzino()
            Catch ex As Exception
                Utility.mostraErrore(ex)
            End Try

        Finally
            ' Runs on success, on error and on the early exit, so the form is never left disabled.
            btnsincornizza.Enabled = True
            btnsincornizza.Text = "Sincronizza Ora"
            FrmEleOrdini.LoadGriglia()
            UpdateStatoImport("")
            cboIntervallo.Enabled = True
            chk_ImportAuto.Enabled = True
            Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Also the handler for the plugin's status event; DoEvents forces a repaint because the caller
    ''' is blocking the UI thread.
    ''' </summary>
    Private Sub UpdateStatoImport(ByVal s As String)
        Try
            lbl_import.Text = s
            Application.DoEvents()
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handler for the plugin's import event. The object must be a Dat_StoricoImport, otherwise
    ''' DirectCast throws and the error is shown.
    ''' </summary>
    Private Sub UpdateImportObject(NewOrder As Object)
        Try

            Dim param As New DataGridViewRow
            param.CreateCells(dgLista)
            Dim Import As Dat_StoricoImport = DirectCast(NewOrder, Dat_StoricoImport)


            ' Stamped before display and save, so the grid row and the stored record carry the
            ' same time.
            Import.DataImport = Date.Now

            param.Cells(0).Value = Utility.DateLongOutput(Import.DataImport)
            param.Cells(1).Value = Import.NumeroOrdine
            param.Cells(2).Value = Utility.DateLongOutput(Import.DataOrdine)
            param.Cells(3).Value = Import.StatoOrdine

            ' Only the first four cells are filled; the new row goes on top of the grid.
            dgLista.Rows.Insert(0, param)
            dgLista.ClearSelection()


            ' A fresh context for each record, saved at once.
            Using db As New GSDataModel
                db.Dat_StoricoImport.Add(Import)
                db.SaveChanges()
            End Using
            Application.DoEvents()

        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try

    End Sub


    ''' <summary>
    ''' InitGriglia must run before LoadGriglia, because LoadGriglia returns early while the grid
    ''' has no columns.
    ''' </summary>
    Private Sub Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            InitGriglia()
            LoadGriglia()
            ptrPlugin = LoadAssembly.LoadAssemblyImportPrestaShop
            If ptrPlugin IsNot Nothing Then
                AddHandler ptrPlugin.UpdateStatusText, AddressOf UpdateStatoImport
                AddHandler ptrPlugin.UpdateImportObject, AddressOf UpdateImportObject

                bwVikRental.WorkerSupportsCancellation = True
                bwVikRental.WorkerReportsProgress = True
                AddHandler bwVikRental.DoWork, AddressOf bwVikRental_DoWork
                AddHandler bwVikRental.RunWorkerCompleted, AddressOf bwVikRental_RunWorkerCompleted
                Dim set1 As New Setting("INTSINCROMAGA")
                cboIntervallo.Text = set1.getValore()
                set1 = New Setting("ATTIVASINCROMAGA")
                If set1.getValore() = "True" Then
                    ' If the box was unchecked, this raises CheckedChanged, which saves the
                    ' setting and starts the worker; the IsBusy test then stops a second
                    ' RunWorkerAsync, which would throw.
                    chk_ImportAuto.Checked = True
                    If Not bwVikRental.IsBusy() Then
                        bwVikRental.RunWorkerAsync()
                    End If

                End If
                cboIntervallo.Enabled = chk_ImportAuto.Checked
            Else
                ' No plugin: manual and timed runs are both blocked.
                btnsincornizza.Enabled = False
                chk_ImportAuto.Enabled = False
                cboIntervallo.Enabled = False

            End If

        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Defines the twelve columns whose positions LoadGriglia and Sincronizza use by index, so
    ''' their order must stay in step with both; columns 6 to 11 are hidden and only carry ids and
    ''' the sign for the plugin.
    ''' </summary>
    Private Sub InitGriglia()
        Try

            Me.dgLista.Rows.Clear()
            Me.dgLista.Columns.Clear()

            Me.dgLista.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
            Dim styleRight As New DataGridViewCellStyle With {
                .Alignment = DataGridViewContentAlignment.MiddleRight
            }

            Dim txtCol As New DataGridViewTextBoxColumn With {
                .HeaderText = "Data Movimento",
                    .Width = 100
                }
            Me.dgLista.Columns.Add(txtCol)

            txtCol = New DataGridViewTextBoxColumn With {
                .HeaderText = "Negozio",
                    .Width = 200
                }
            Me.dgLista.Columns.Add(txtCol)

            txtCol = New DataGridViewTextBoxColumn With {
                .HeaderText = "Prodotto",
                    .Width = 200
                }
            Me.dgLista.Columns.Add(txtCol)
            Me.dgLista.Columns(2).DefaultCellStyle.WrapMode = DataGridViewTriState.True

            txtCol = New DataGridViewTextBoxColumn With {
                .HeaderText = "Combinazione",
                    .Width = 200
                }
            Me.dgLista.Columns.Add(txtCol)
            Me.dgLista.Columns(3).DefaultCellStyle.WrapMode = DataGridViewTriState.True

            txtCol = New DataGridViewTextBoxColumn With {
                .HeaderText = "Movimento",
                    .Width = 100
                }
            Me.dgLista.Columns.Add(txtCol)

            txtCol = New DataGridViewTextBoxColumn With {
                .HeaderText = "Quantità",
                    .Width = 800
                }
            Me.dgLista.Columns.Add(txtCol)

            txtCol = New DataGridViewTextBoxColumn With {
                .HeaderText = "IdMovimento",
                    .Visible = False
                }
            Me.dgLista.Columns.Add(txtCol)

            txtCol = New DataGridViewTextBoxColumn With {
                .HeaderText = "id_product",
                    .Visible = False
                }
            Me.dgLista.Columns.Add(txtCol)

            txtCol = New DataGridViewTextBoxColumn With {
                .HeaderText = "id_product_attribute",
                    .Visible = False
                }
            Me.dgLista.Columns.Add(txtCol)

            txtCol = New DataGridViewTextBoxColumn With {
                .HeaderText = "id_shop",
                    .Visible = False
                }
            Me.dgLista.Columns.Add(txtCol)

            txtCol = New DataGridViewTextBoxColumn With {
                .HeaderText = "id_shop_group",
                    .Visible = False
                }
            Me.dgLista.Columns.Add(txtCol)

            txtCol = New DataGridViewTextBoxColumn With {
                .HeaderText = "segno",
                    .Visible = False
                }
            Me.dgLista.Columns.Add(txtCol)

        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try

    End Sub


    ''' <summary>
    ''' Public, and also called by Sincronizza before each run to reload the pending list.
    ''' </summary>
    Public Sub LoadGriglia()

        Try
            ' Guards against running before InitGriglia has built the columns.
            If Me.dgLista.Columns.Count = 0 Then Exit Sub

            Dim DsGrid As New DataSet
            ' The stored procedure returns the pending movements with names in the reference
            ' language passed as @IdLang.
            Dim objDataAdapter As New SqlClient.SqlDataAdapter("dbo.Sel_ListaMovimentiDaSincronizzare", CurrentSession.DbConnection)
            objDataAdapter.SelectCommand.CommandType = CommandType.StoredProcedure
            objDataAdapter.SelectCommand.Parameters.AddWithValue("@IdLang", Utility.LinguadiRiferimento)
            objDataAdapter.Fill(DsGrid)

            Dim quantity As Int32 = 0, segno As Int32 = 0
            Me.dgLista.Rows.Clear()
            If Not DsGrid Is Nothing Then
                If DsGrid.Tables.Count > 0 Then
                    If DsGrid.Tables(0).Rows.Count > 0 Then

                        For Each drGriglia As DataRow In DsGrid.Tables(0).Rows
                            Dim param As New DataGridViewRow
                            quantity = Utility.TryParse(drGriglia("quantity"), 0)
                            segno = Utility.TryParse(drGriglia("segno"), 0)
                            ' A negative quantity is made positive and its sign is flipped.
                            ' Example: quantity -3 with segno 1 becomes quantity 3 with segno 0,
                            ' shown as "Scarico".
                            If quantity < 0 Then
                                If segno = 1 Then
                                    segno = 0
                                Else
                                    segno = 1
                                End If
                                quantity = quantity * -1
                            End If

                            param.CreateCells(Me.dgLista)

                            Dim col As Int32 = 0
                            ' A missing date is shown as 1 January 1900.
                            param.Cells(col).Value = Utility.DateLongOutput(Utility.TryParse(drGriglia("DataMov"), New Date(1900, 1, 1)))
                            col += 1
                            param.Cells(col).Value = Utility.TryParse(drGriglia("nomeShop"), "")
                            col += 1
                            param.Cells(col).Value = Utility.TryParse(drGriglia("nomeProdotto"), "")
                            col += 1
                            param.Cells(col).Value = Utility.TryParse(drGriglia("Combinazione"), "")
                            col += 1
                            ' Only segno 1 is shown as "Carico"; any other value is shown as
                            ' "Scarico".
                            param.Cells(col).Value = IIf(segno = 1, "Carico", "Scarico")
                            col += 1
                            param.Cells(col).Value = quantity
                            col += 1
                            param.Cells(col).Value = Utility.TryParse(drGriglia("IdMovimento"), 0)
                            col += 1
                            param.Cells(col).Value = Utility.TryParse(drGriglia("id_product"), "")
                            col += 1
                            param.Cells(col).Value = Utility.TryParse(drGriglia("id_product_attribute"), "")
                            col += 1
                            param.Cells(col).Value = Utility.TryParse(drGriglia("id_shop"), "")
                            col += 1
                            param.Cells(col).Value = Utility.TryParse(drGriglia("id_shop_group"), "")
                            col += 1
                            ' The normalised sign is what the plugin receives as the last
                            ' argument.
                            param.Cells(col).Value = segno
                            Me.dgLista.Rows.Add(param)

                        Next


                    End If

                End If
            End If
            dgLista.ClearSelection()

        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Saves the interval on every change; a worker that is already looping keeps the old interval
    ''' until it is restarted.
    ''' </summary>
    Private Sub cboIntervallo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboIntervallo.SelectedIndexChanged
        Try
            Dim set1 As New Setting("INTSINCROMAGA", cboIntervallo.Text)
            set1.save()
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    Private Sub chk_ImportAuto_CheckedChanged(sender As Object, e As EventArgs) Handles chk_ImportAuto.CheckedChanged
        Try
            ' Saving the state lets Form_Load restart timed runs the next time the form opens.
            Dim set1 As New Setting("ATTIVASINCROMAGA", chk_ImportAuto.Checked)
            set1.save()
            If chk_ImportAuto.Checked = False Then
                ' Only requests a stop; the worker ends after its current sleep.
                bwVikRental.CancelAsync()
            Else
                ' A busy worker that was cancelled is started again by RunWorkerCompleted.
                If Not bwVikRental.IsBusy() Then
                    bwVikRental.RunWorkerAsync()
                End If
            End If
            cboIntervallo.Enabled = chk_ImportAuto.Checked
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A manual run uses the same path as a timed one.
    ''' </summary>
    Private Sub btnsincornizza_Click(sender As Object, e As EventArgs) Handles btnsincornizza.Click
        Try
            Sincronizza()
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

End Class
