' Prints and exports for the VAT settlement form. The print handlers read the current filters
' (partition and year, or the date panel, plus sign and amount) straight from the controls.
' Periodo and ChiediFilePdf name and choose the PDF file, and the printing classes draw it. The
' invoice export runs Sel_ExportZucchetti and takes a progressive number, typed in or from
' CalcolaProgressivoExport. It then hands everything to ptrPlugin.Export, and on success marks the
' invoices through AggiornaFattureEsportate and refreshes the last-export box. The document-type
' check boxes decide whether the numbering combo is offered.
Imports System.IO
Imports GSPInterface.ExportFatture
Imports GestionaleSempliceDataModels

Partial Public Class FrmProsLiqIVA
    Inherits DevComponents.DotNetBar.Office2007Form

#Region "Toolstrip Menu"

    'Stampa Documenti per Commercialista
    Private Sub DocumentiPerCommercialistaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DocumentiPerCommercialistaToolStripMenuItem.Click

        Dim ds As DataSet
        Dim SegnoImporto As String
        Dim nomefile As String
        Dim percorso As String
        Dim dlg As SaveFileDialog
        Dim doc As StampaDocumentiDaLayout
        Dim _pdfDocument As PdfSharpCore.Pdf.PdfDocument
        Dim _page As PdfSharpCore.Pdf.PdfPage
        Dim _xgr As PdfSharpCore.Drawing.XGraphics
        Dim i As Integer, tot As Integer

        Try

            'Lancio la query.
            ds = ExecureDataset()

            ' A missing dataset, or one with no tables, ends here with a message before any dialog
            ' opens.
            If ds Is Nothing OrElse ds.Tables.Count = 0 Then
                MessageBox.Show("Nessun documento da stampare!", Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            SegnoImporto = Utility.TryParse(cboSegnoImporto.Text, "")

            ' The suggested name follows the active filter. In date mode Format(…, "00") pads day
            ' and month, so day 5 of month 3 reads "05-03". Otherwise the partition text and the
            ' selected year are appended.
            nomefile = "Documenti per Commercialista "
            If ckbSelezionaDate.Checked Then
                nomefile = nomefile & "dal " & Format(dtpDataDal.Value.Day, "00") & "-" & Format(dtpDataDal.Value.Month, "00") & "-" & dtpDataDal.Value.Year.ToString & " al " & Format(dtpDataAl.Value.Day, "00") & "-" & Format(dtpDataAl.Value.Month, "00") & "-" & dtpDataAl.Value.Year.ToString
            Else
                nomefile = nomefile & cboPartizione.Text & " " & cboAnno.SelectedValue
            End If
            If SegnoImporto <> "" Then
                nomefile = nomefile & " (filtro importo attivo)"
            End If

            nomefile = nomefile & ".pdf"
            ' The company's PDF folder is created when missing, so the dialog can open inside it.
            percorso = ClsCurrent.CurrentPathFilePdf
            dlg = New SaveFileDialog()

            If Not IO.Directory.Exists(percorso) Then
                IO.Directory.CreateDirectory(percorso)
            End If

            dlg.InitialDirectory = percorso & nomefile
            dlg.Filter = "pdf files (*.pdf)|*.pdf"
            dlg.AddExtension = True
            dlg.DefaultExt = "pdf"
            dlg.FileName = nomefile

            ' Only on OK is anything drawn. The chosen path replaces the suggested name and is
            ' used both for drawing and for saving.
            If dlg.ShowDialog() = DialogResult.OK Then
                nomefile = dlg.FileName

                Me.Cursor = Cursors.WaitCursor

                ' One layout printer and one PdfDocument serve every row, so all the documents end
                ' up in a single PDF. Each row gets its own new page and XGraphics before
                ' StampaDocumento draws the order given by idOrdine and idTipologia.
                doc = New StampaDocumentiDaLayout
                _pdfDocument = New PdfSharpCore.Pdf.PdfDocument
                i = 0
                tot = ds.Tables(0).Rows.Count()

                For Each row In ds.Tables(0).Rows

                    i += 1
                    _page = _pdfDocument.AddPage()
                    _xgr = PdfSharpCore.Drawing.XGraphics.FromPdfPage(_page)

                    doc.StampaDocumento(row("idOrdine"), row("idTipologia"), nomefile, _pdfDocument, _page, _xgr, 0, True)

                Next

                Me.Cursor = Cursors.Default

                ' The file is written only after every row has been drawn. An exception while
                ' drawing leaves no file and goes to the Catch below.
                _pdfDocument.Save(nomefile)
                Process.Start(nomefile)

            End If

        Catch ex As Exception
            ' Messages carrying the "###" marker are shown with the marker removed; any other
            ' error, such as a file that can't be written, is shown as it is.
            If ex.Message.IndexOf("###") > -1 Then
                MessageBox.Show(Replace(ex.Message, "###", ""), Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                Utility.mostraErrore(ex)
            End If
        Finally
            ' Runs on success, on cancel and on error, so the wait cursor never stays on.
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Writes the settlement summary. Amounts are read back from the labels already shown on the
    ''' form, and text that doesn't parse counts as 0.
    ''' </summary>
    Private Sub ProspettoLiquidazioneToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProspettoLiquidazioneToolStripMenuItem.Click
        Try
            Dim file As String = ChiediFilePdf("Prospetto Liquidazione IVA ")
            If file = "" Then Exit Sub
            ' Each row is "label|amount"; the balance and the total say in which column they go.
            Dim debito As Boolean = IvaTotale > 0
            Dim proRata As Decimal = Utility.tryparseDecimal(lblproRata.Text, 0)
            Dim acconto As Decimal = Utility.tryparseDecimal(lblAcconto.Text, 0)
            ' Optional rows are passed as "" so the printer can skip them: prorata and advance
            ' when zero, previous balance when zero, surcharge and amount to pay unless in debit.
            ' The previous balance uses the opposite sign rule to the total: a negative
            ' SaldoPrecedente is marked "deb".
            Call New StampaProsLiqIVA().StampaProspetto("Tot. Iva Vendite|" & Utility.tryparseDecimal(lblTotIVAdebito.Text, 0),
                                                        "Tot. Iva Acquisti|" & Utility.tryparseDecimal(lblTotIVAcredito.Text, 0),
                                                        If(proRata = 0, "", lnkProrata.Text & "|" & proRata),
                                                        If(acconto = 0, "", lnkAcconto.Text & "|" & acconto),
                                                        If(SaldoPrecedente = 0, "", lnkSaldoPrecedente.Text & "|" & Math.Abs(SaldoPrecedente) & If(SaldoPrecedente < 0, "|deb", "|cred")),
                                                        lblDesTotIVA.Text & "|" & Math.Abs(IvaTotale) & If(debito, "|deb", "|cred"),
                                                        If(debito AndAlso PercMaggiorazione <> 0, lnk_Magg.Text & "|" & Utility.tryparseDecimal(lblMaggio.Text, 0), ""),
                                                        If(debito, lbldesimpdaversare.Text & "|" & Utility.tryparseDecimal(lblimpdaversare.Text, 0), ""),
                                                        file, Periodo(), 1)
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    ''' <summary>Analitico lists every invoice (tiporiepilogo 1), Sintetico only the rate summary.</summary>
    Private Sub RegistroIvaAcquisti_Click(sender As Object, e As EventArgs) Handles RegistroIvaAnaliticoToolStripMenuItem.Click, SinteticoToolStripMenuItem.Click
        Try
            Dim file As String = ChiediFilePdf("Registro IVA Acquisti ")
            If file = "" Then Exit Sub
            Dim dal, al As Date
            ' With the date panel hidden, dal and al keep the Date default value, and the
            ' partition and year arguments carry the filter instead.
            If pnlDate.Visible Then dal = dtpDataDal.Value.Date : al = dtpDataAl.Value.Date
            ' The register type comes from which menu item raised the event: 1 for the analytic
            ' item, 2 for the other one. The amount filter passes through EuroIn before it is
            ' parsed to a decimal.
            Call New StampaRegIvaAcq().StampaRegistro(Utility.tryparseDecimal(lblTotIVAcredito.Text, 0), dal, al, Utility.TryParse(cboPartizione.SelectedValue, 0), Utility.TryParse(cboAnno.SelectedValue, 0),
                                                      Utility.TryParse(cboSegnoImporto.Text, ""), Utility.tryparseDecimal(Utility.EuroIn(txt_Importo.Text), 0), If(sender Is RegistroIvaAnaliticoToolStripMenuItem, 1, 2), Periodo(), file)
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    Private Sub RegistroIvaVendite_Click(sender As Object, e As EventArgs) Handles RegistroIvaVenditeAnaliticoToolStripMenuItem.Click, RegistroIvaVenditeSinteticoToolStripMenuItem.Click
        Try
            Dim file As String = ChiediFilePdf("Registro IVA Vendite ")
            If file = "" Then Exit Sub
            Dim dal, al As Date
            If pnlDate.Visible Then dal = dtpDataDal.Value.Date : al = dtpDataAl.Value.Date
            ' Same pattern as the purchases register, but the total comes from the debit-VAT label
            ' and an extra "" argument comes before the register type.
            Call New StampaRegIvaVendite().StampaRegistro(Utility.tryparseDecimal(lblTotIVAdebito.Text, 0), dal, al, Utility.TryParse(cboPartizione.SelectedValue, 0), Utility.TryParse(cboAnno.SelectedValue, 0),
                                                          Utility.TryParse(cboSegnoImporto.Text, ""), Utility.tryparseDecimal(Utility.EuroIn(txt_Importo.Text), 0), "", If(sender Is RegistroIvaVenditeAnaliticoToolStripMenuItem, 1, 2), Periodo(), file)
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    ''' <summary>The period as the prints head it: "partition|year", or "dal .. al ..|year" for dates.</summary>
    Private Function Periodo() As String
        ' In date mode the year after the pipe is taken from the start date only, so a range
        ' spanning two years carries the first year.
        If ckbSelezionaDate.Checked Then Return "dal " & Utility.DateOutput(dtpDataDal.Value) & " al " & Utility.DateOutput(dtpDataAl.Value) & "|" & dtpDataDal.Value.Year
        Return cboPartizione.Text & "|" & Utility.TryParse(cboAnno.SelectedValue, 0)
    End Function

    ''' <summary>The PDF file chosen in the company's folder of PDFs; "" when the dialog is cancelled.</summary>
    Private Function ChiediFilePdf(nome As String) As String
        Dim percorso As String = ClsCurrent.CurrentPathFilePdf
        If Not IO.Directory.Exists(percorso) Then IO.Directory.CreateDirectory(percorso)
        ' The pipe from Periodo becomes a space in the suggested name: partition "P" and year "Y"
        ' give "Registro IVA Acquisti P Y.pdf". Using disposes the dialog once the choice is read.
        Using dlg As New SaveFileDialog With {.InitialDirectory = percorso, .Filter = "pdf files (*.pdf)|*.pdf", .AddExtension = True, .DefaultExt = "pdf", .FileName = nome & Periodo().Replace("|", " ") & ".pdf"}
            Return If(dlg.ShowDialog() = DialogResult.OK, dlg.FileName, "")
        End Using
    End Function

#End Region

#Region "Raggruppa Dati"

    Private Sub TSM_ExportFattureZucchetti_Click(sender As Object, e As EventArgs) Handles TSM_ExportFattureZucchetti.Click

        Dim idpartizione As Integer
        Dim nomeanno As Integer
        Dim segnoImporto As String
        Dim importo As Decimal
        Dim dataDal As Date
        Dim dataAl As Date
        Dim ImpostDirExport As New Setting("ZucchettiFilePath")
        Dim codditta As Setting
        Dim DirExport As String = ""
        Dim dsDatiZucchetti As New DataSet
        Dim SoloFattureErrore As Boolean = False
        Dim NomeCartella As String = ""
        Dim ErrLog As String = ""
        Dim Progressivo As Integer

        ' Without a loaded plugin the menu item does nothing and shows no message.
        If ptrPlugin Is Nothing Then Exit Sub

        Try

            'Controllo se c'è almeno un documento da esportare
            If Not dgrVendite.Rows.Count > 0 Then Exit Sub

            'Controllo se sono presenti filtri non utilizzabili per l'export verso il commercialista
            If ControllaSegnoImporto() Then
                MessageBox.Show("Attenzione! Non è possibile applicare i filtri ""Segno"" ed ""Importo"" per l'export verso il Commercialista." & vbCrLf & "Deselezionare i filtri e riprovare.", Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            'Inizializza valori
            nomeanno = Utility.TryParse(cboAnno.SelectedValue, 0)
            idpartizione = Utility.TryParse(cboPartizione.SelectedValue, 0)
            segnoImporto = Utility.TryParse(cboSegnoImporto.Text, "")
            importo = Utility.EuroIn(Utility.tryparseDecimal(txt_Importo.Text, 0.0))
            ' In date mode the dates are rebuilt without their time part. Otherwise both partition
            ' and year must be non-zero, or the handler exits with no message.
            If pnlDate.Visible = True Then
                dataDal = New Date(dtpDataDal.Value.Year, dtpDataDal.Value.Month, dtpDataDal.Value.Day)
                dataAl = New Date(dtpDataAl.Value.Year, dtpDataAl.Value.Month, dtpDataAl.Value.Day)
            Else
                'Verifica partizione e anno
                If nomeanno = 0 OrElse idpartizione = 0 Then Exit Sub
            End If

            'Estraggo la ditta Zucchetti
            codditta = New Setting("ZUCC_CodDitta")

            'IMPOSTAZIONE PERCORSO CARTELLA DI EXPORT FILE ZUCCHETTI
            'Controlla se nella tabella settings é stato impostata una cartella di destinazione per l'export delle fatture.
            'Ogni database avrà una cartella di destinazione propria.
            DirExport = Utility.TryParseDefault(ImpostDirExport.getValore(), Application.StartupPath & "\ExpZucchetti\") & ClsCurrent.CurrentDBAliasName & "\"

            dsDatiZucchetti = New DataSet

            Me.Cursor = Cursors.WaitCursor

            '=====================================================================
            'Verifica che tutti gli ordini selezionati possano essere smistati.
            '=====================================================================
            Dim da As New SqlClient.SqlDataAdapter("dbo.Sel_ExportZucchetti", CurrentSession.DbConnection)
            da.SelectCommand.CommandType = CommandType.StoredProcedure
            da.SelectCommand.Parameters.AddWithValue("@Partizione", idpartizione)
            da.SelectCommand.Parameters.AddWithValue("@Anno", nomeanno)
            ' In partition mode both date parameters are DBNull. @flgriesporta is the re-export
            ' check box converted to an integer.
            If pnlDate.Visible = True Then
                da.SelectCommand.Parameters.AddWithValue("@datdal", dataDal)
                da.SelectCommand.Parameters.AddWithValue("@datal", dataAl)
            Else
                da.SelectCommand.Parameters.AddWithValue("@datdal", DBNull.Value)
                da.SelectCommand.Parameters.AddWithValue("@datal", DBNull.Value)
            End If
            da.SelectCommand.Parameters.AddWithValue("@flgriesporta", Utility.BoolToInt(ckbRiesporta.Checked, 0))

            da.Fill(dsDatiZucchetti)

            'Imposto il progressivo immesso manualmente
            If ckb_ProgressivoManuale.Checked = True Then
                ' A manual progressive is accepted whenever it parses to a non-zero number. Zero
                ' or text that doesn't parse stops the export, and Finally still restores the
                ' cursor.
                If Not Utility.TryParse(txt_ProgressivoManuale.Text, 0) = 0 Then
                    Progressivo = Utility.TryParse(txt_ProgressivoManuale.Text, 0)
                Else
                    MessageBox.Show("Impossibile effettuare l'export:" & vbCrLf & "il progressivo inserito deve essere un numero compreso tra 1 e 99.", Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
            Else
                Progressivo = CalcolaProgressivoExport()
            End If

            If Not dsDatiZucchetti Is Nothing AndAlso dsDatiZucchetti.Tables.Count > 0 Then
                ' The second result set, Tables(1), holds the invoices to export. When it is
                ' empty, all of them were exported before.
                If dsDatiZucchetti.Tables(1).Rows.Count > 0 Then
                    '=====================================================================
                    'Se arrivo qui, posso fare l'export
                    '=====================================================================
                    '(la variabile DirExport viene restituita correttamente valorizzata dalla funziona export.)
                    DirExport = ptrPlugin.Export(dsDatiZucchetti, DirExport, Progressivo, Utility.TryParse(codditta.getValore(), 0), SoloFattureErrore, NomeCartella)
                    If SoloFattureErrore = True Then
                        ' The log path is rebuilt from the same base folder as DirExport. Its
                        ' subfolder is the first 8 characters of NomeCartella, and the file is
                        ' ErrLog_ followed by NomeCartella and .txt.
                        MessageBox.Show("Export non riuscito." & vbCrLf & "Bonificare gli errori mostrati nel file: " & Utility.TryParseDefault(ImpostDirExport.getValore(), Application.StartupPath & "\ExpZucchetti\") & ClsCurrent.CurrentDBAliasName & "\" & Microsoft.VisualBasic.Left(NomeCartella, 8) & "\ErrLog_" & NomeCartella & ".txt, quindi riprovare.", Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        'Cancello la cartella di export se presente.
                        IO.Directory.Delete(Microsoft.VisualBasic.Left(DirExport, InStr(DirExport, "\IM000000.D")), True)
                    Else
                        ' Invoices are marked as exported, with the folder name, only after an
                        ' export without errors.
                        Call AggiornaFattureEsportate(dsDatiZucchetti, NomeCartella)
                        MessageBox.Show("Fatture esportate con successo." & vbCrLf & "Il file di export creato è al seguente indirizzo: " & DirExport, Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Information)

                        'Imposto lo stato dell'ultimo export effettuato
                        Me.txt_Ultimoexport.Text = UltimoExport()

                    End If
                Else
                    MessageBox.Show("Tutte le fatture risultano precedentemente esportate. Export non effettuato.", Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If

        Catch ex As Exception
            ' Errors here are shown as their bare message, not through Utility.mostraErrore.
            MessageBox.Show(ex.Message, Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    Private Function ControllaSegnoImporto() As Boolean

        Dim res As Boolean = False
        Dim segnoImporto As String

        segnoImporto = Utility.TryParse(cboSegnoImporto.Text, "")

        ' Blank spaces in the amount box don't count as a filter, because the text is trimmed
        ' first.
        If segnoImporto <> "" Or txt_Importo.Text.Trim <> "" Then
            res = True
        End If

        Return res

    End Function

    Private Sub ckbSelezionaDate_CheckedChanged(sender As Object, e As EventArgs) Handles ckbSelezionaDate.CheckedChanged
        ' Date mode resets partition and year to 0 and locks them, and both pickers start at today
        ' with no time. Unchecking unlocks the combos but leaves them at 0, so a partition and a
        ' year must be chosen again.
        If ckbSelezionaDate.Checked = True Then
            pnlDate.Visible = True
            cboPartizione.SelectedValue = 0
            cboAnno.SelectedValue = 0
            cboPartizione.Enabled = False
            cboAnno.Enabled = False
            dtpDataDal.Value = New Date(Now.Year, Now.Month, Now.Day)
            dtpDataAl.Value = New Date(Now.Year, Now.Month, Now.Day)
        Else
            pnlDate.Visible = False
            cboPartizione.Enabled = True
            cboAnno.Enabled = True
        End If
    End Sub

    Private Function ControllaDate() As Boolean

        Dim res As Boolean = False

        If pnlDate.Visible Then
            ' DateDiff by day counts calendar-day boundaries, so equal dates with different times
            ' give 0 and pass. Only Al earlier than Dal fails, with a message.
            If DateDiff(DateInterval.Day, dtpDataDal.Value, dtpDataAl.Value) < 0 Then
                MessageBox.Show("Data Al minore di Data Dal. ", Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                res = False
            Else
                res = True
            End If
        Else
            res = True
        End If

        Return res

    End Function

    Private Sub AggiornaFattureEsportate(ByVal DsZucc As DataSet, ByVal updateExp As String)

        Dim i As Integer = 1
        Dim c_CodGruppoOrdine As String = "" 'Si concatenano gli id degli ordini trovati nel dataset di Zucchetti.
        Dim pZucchetti As DataSet

        ' The counter i keeps the last id without a trailing comma: rows with ids 12, 15 and 20
        ' give "12,15,20".
        For Each roWold As DataRow In DsZucc.Tables(1).Rows

            c_CodGruppoOrdine = c_CodGruppoOrdine & Utility.TryParse(roWold("idordine"), "")
            If i < DsZucc.Tables(1).Rows.Count Then c_CodGruppoOrdine = c_CodGruppoOrdine & ","
            i += 1

        Next

        pZucchetti = New DataSet

        ' The update runs as the adapter's select command. Fill executes it, and any rows it
        ' returns are discarded. @dataprog receives the folder name produced by the export.
        Dim da As New SqlClient.SqlDataAdapter("dbo.Update_FattureEsportateZucchetti", CurrentSession.DbConnection)
        da.SelectCommand.CommandType = CommandType.StoredProcedure
        da.SelectCommand.Parameters.AddWithValue("@gruppo", c_CodGruppoOrdine)
        da.SelectCommand.Parameters.AddWithValue("@dataprog", updateExp)

        da.Fill(pZucchetti)

    End Sub

    Private Function CalcolaProgressivoExport() As Integer

        Try
            Dim DataProgessivo As String
            Dim Progressivo As Integer

            Dim ds As New DataSet
            Dim da As New SqlClient.SqlDataAdapter("dbo.Sel_DatExportZucchetti", CurrentSession.DbConnection)
            da.SelectCommand.CommandType = CommandType.StoredProcedure

            da.Fill(ds)

            ' With no stored export the value defaults to "0000000000", whose last two digits give
            ' 00 and so a first progressive of 1.
            If Utility.DatasetIsFull(ds) Then
                DataProgessivo = ds.Tables(0).Rows(0).Item(0).ToString
            Else
                DataProgessivo = "0000000000"
            End If

            ' The progressive is the last two characters of the stored value, plus one. For
            ' example, "…07" gives 8, and 99 wraps to 1. CInt throws when those two characters
            ' aren't digits, and the Catch rethrows it to the caller.
            Progressivo = CInt(Microsoft.VisualBasic.Right(DataProgessivo, 2))
            If Progressivo = 99 Then Progressivo = 0
            Return Progressivo + 1
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Private Function UltimoExport() As String

        Try
            Dim DataProgressivo As String = ""

            Dim ds As New DataSet
            Dim da As New SqlClient.SqlDataAdapter("dbo.Sel_DatExportZucchetti", CurrentSession.DbConnection)
            da.SelectCommand.CommandType = CommandType.StoredProcedure

            da.Fill(ds)

            If Utility.DatasetIsFull(ds) Then
                DataProgressivo = ds.Tables(0).Rows(0).Item(0).ToString
                ' Shown as the first eight characters, a dash and the last two, so "AAAAAAAABB"
                ' becomes "AAAAAAAA-BB". With no row the result is "".
                DataProgressivo = Microsoft.VisualBasic.Left(DataProgressivo, 8) & "-" & Microsoft.VisualBasic.Right(DataProgressivo, 2)
            End If

            Return DataProgressivo
        Catch ex As Exception
            Throw ex
        End Try

    End Function

#End Region

    Private Sub ckb_ProgressivoManuale_CheckedChanged(sender As Object, e As EventArgs) Handles ckb_ProgressivoManuale.CheckedChanged

        ' Without a plugin the box keeps its current ReadOnly state whatever the check box says.
        If ptrPlugin Is Nothing Then Exit Sub

        If ckb_ProgressivoManuale.Checked Then
            txt_ProgressivoManuale.ReadOnly = False
        Else
            txt_ProgressivoManuale.ReadOnly = True
        End If

    End Sub

    Private Sub btn_cerca_Click(sender As Object, e As EventArgs) Handles btn_cerca.Click
        Try
            ' Errors raised while reloading the list are shown instead of propagating out of the
            ' click handler.
            Load_Lsw()
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    Private Sub chkFatture_CheckedChanged(sender As Object, e As EventArgs) Handles chkFatture.CheckedChanged
        ControlloSeAbilitiareFiltroNumDoc()
    End Sub

    Private Sub chkNote_CheckedChanged(sender As Object, e As EventArgs) Handles chkNote.CheckedChanged
        ControlloSeAbilitiareFiltroNumDoc()
    End Sub

    Private Sub chk_RicFisc_CheckedChanged(sender As Object, e As EventArgs) Handles chk_RicFisc.CheckedChanged
        ControlloSeAbilitiareFiltroNumDoc()
    End Sub

    ''' <summary>
    ''' The numbering combo is shown only when exactly one numbering applies, and its list comes
    ''' from the active numberings of the last document type matched.
    ''' </summary>
    Private Sub ControlloSeAbilitiareFiltroNumDoc()

        Try
            Dim nrCk As Integer = 0
            Dim TipoDoc As PrivateModels.Enum.TipologiaDocumenti

            If chkFatture.Checked Then
                nrCk += 1
                TipoDoc = PrivateModels.Enum.TipologiaDocumenti.FatturadiVendita
            End If
            If chkNote.Checked Then
                ' Credit notes numbered on their own count as a separate type. Otherwise they
                ' share the invoice numbering and the count is forced to 1, so invoices plus notes
                ' still show the invoice numbering. If receipts are also ticked, the count becomes
                ' 2 and the combo is hidden.
                If NumeraSeparatamenteNCF Then
                    TipoDoc = PrivateModels.Enum.TipologiaDocumenti.NotadiCredito
                    nrCk += 1
                Else
                    TipoDoc = PrivateModels.Enum.TipologiaDocumenti.FatturadiVendita
                    nrCk = 1
                End If

            End If
            If chk_RicFisc.Checked Then
                nrCk += 1
                TipoDoc = PrivateModels.Enum.TipologiaDocumenti.RicevutaFiscale
            End If

            If nrCk = 1 Then
                cboNumerazione.Visible = True
                cboNumerazione.DisplayMember = "NameNumDoc"
                cboNumerazione.ValueMember = "IdNumDoc"
                Dim repoNumerazione As New RepoNumerazioneDocumenti
                cboNumerazione.DataSource = repoNumerazione.ListaNumerazioneDocumentiAttivi(TipoDoc)
                repoNumerazione = Nothing
            Else
                ' Hiding the combo also resets its selection to 0, so a hidden numbering no longer
                ' holds a selection.
                cboNumerazione.Visible = False
                cboNumerazione.SelectedValue = 0
            End If
        Catch ex As Exception
        End Try

    End Sub

End Class
