' Builds the per-rate VAT breakdown and the VAT settlement totals shown on the form, and saves the
' values the user types in for the settlement. Load_Aliquote runs one stored procedure for the
' sales register and one for the purchase register and lays out rate, VAT owed and VAT credit as
' three line-aligned multi-line labels. AggiornaTotali combines the label totals with the advance,
' pro rata, surcharge and previous balance to show either VAT to pay or a credit. The link
' handlers ask for a value, upsert it into Dat_LiquidazioneIVA under a code for the selected year
' and partition, update the shared field or label and then recompute. Label texts such as
' lblTotIVAdebito, lblTotIVAcredito and lblAcconto serve as inputs, so they must be filled before
' either computation runs.
Imports System.Linq
Imports DevComponents.DotNetBar
Imports GestionaleSempliceDataModels

Partial Public Class FrmProsLiqIVA
    Inherits DevComponents.DotNetBar.Office2007Form

    Private Sub Load_Aliquote()
        ' Unselected year or partition parse to 0, which is used below as the "nothing chosen"
        ' marker.
        Dim anno As Integer = Utility.TryParse(cboAnno.SelectedValue, 0)
        Dim partizione As Integer = Utility.TryParse(cboPartizione.SelectedValue, 0)

        Dim segno As String = Utility.TryParse(CObj(cboSegnoImporto.Text), "")
        ' The amount filter goes through EuroIn before parsing, and an unreadable amount falls
        ' back to zero.
        Dim importo As Decimal = Utility.tryparseDecimal(Utility.EuroIn(txt_Importo.Text), Decimal.Zero)


        Dim DataAl As Date
        Dim DataDal As Date

        ' With the date panel shown, the date range filters the data and year and partition are
        ' not checked. The dates are rebuilt from year, month and day only, which drops any time
        ' part of the picker values.
        If pnlDate.Visible = True Then
            DataDal = New Date(dtpDataDal.Value.Year, dtpDataDal.Value.Month, dtpDataDal.Value.Day)
            DataAl = New Date(dtpDataAl.Value.Year, dtpDataAl.Value.Month, dtpDataAl.Value.Day)
        Else
            ' Without a date range, both year and partition are required, otherwise nothing is
            ' loaded and the labels keep their old text.
            If anno = 0 OrElse partizione = 0 Then Return
        End If

        ' VENDITE CON I SUOI PAGAMENTI
        Dim dtlvendite As New DataSet
        ' Both procedures get the same filters, with DBNull dates when no range is used. The sales
        ' call also passes an empty @Descr, which the purchase call does not.
        Dim daVendite As New SqlClient.SqlDataAdapter("dbo.Sel_Lista_Documenti_RegistroIvaVendite", CurrentSession.DbConnection)
        daVendite.SelectCommand.CommandType = CommandType.StoredProcedure
        daVendite.SelectCommand.Parameters.AddWithValue("@Partizione", partizione)
        daVendite.SelectCommand.Parameters.AddWithValue("@Anno", anno)
        daVendite.SelectCommand.Parameters.AddWithValue("@Descr", "")
        daVendite.SelectCommand.Parameters.AddWithValue("@Segno", segno)
        daVendite.SelectCommand.Parameters.AddWithValue("@Importo", importo)
        If pnlDate.Visible = True Then
            daVendite.SelectCommand.Parameters.AddWithValue("@datdal", DataDal)
            daVendite.SelectCommand.Parameters.AddWithValue("@datal", DataAl)
        Else
            daVendite.SelectCommand.Parameters.AddWithValue("@datdal", DBNull.Value)
            daVendite.SelectCommand.Parameters.AddWithValue("@datal", DBNull.Value)
        End If

        daVendite.Fill(dtlvendite)

        ' ACQUISTI CON I LORO PAGAMENTI
        Dim dtlacquisti As New DataSet
        Dim daAcquisti As New SqlClient.SqlDataAdapter("dbo.Sel_Lista_Documenti_RegistroIvaAcq", CurrentSession.DbConnection)
        daAcquisti.SelectCommand.CommandType = CommandType.StoredProcedure
        daAcquisti.SelectCommand.Parameters.AddWithValue("@Partizione", partizione)
        daAcquisti.SelectCommand.Parameters.AddWithValue("@Anno", anno)
        daAcquisti.SelectCommand.Parameters.AddWithValue("@Segno", segno)
        daAcquisti.SelectCommand.Parameters.AddWithValue("@Importo", importo)
        If pnlDate.Visible = True Then
            daAcquisti.SelectCommand.Parameters.AddWithValue("@datdal", DataDal)
            daAcquisti.SelectCommand.Parameters.AddWithValue("@datal", DataAl)
        Else
            daAcquisti.SelectCommand.Parameters.AddWithValue("@datdal", DBNull.Value)
            daAcquisti.SelectCommand.Parameters.AddWithValue("@datal", DBNull.Value)
        End If

        daAcquisti.Fill(dtlacquisti)

        ' Three parallel lists, one entry per VAT rate, kept at the same index. The rate text is
        ' the lookup key for both sales and purchases.
        Dim tblAliquoteVendite As New List(Of String)
        Dim tblImpostaSubVend As New List(Of String)
        Dim tblimpostaSubAcq As New List(Of String)

        ' Starts from the total VAT owed shown on the form. The per-rate amounts are subtracted
        ' below, so what is left is the part not assigned to any rate.
        Dim sumimpostaSubVend As Decimal = Utility.tryparseDecimal(lblTotIVAdebito.Text, Decimal.Zero)
        Dim i As Integer = 0

        ' VENDITE	
        If dtlvendite IsNot Nothing Then
            If dtlvendite.Tables.Count > 0 Then
                ' Only the fourth result table of the procedure is read; it holds one row per rate
                ' with the "iva" and "impostaSub" columns.
                If dtlvendite.Tables(3).Rows.Count > 0 Then
                    For Each rvendita As DataRow In dtlvendite.Tables(3).Rows
                        tblAliquoteVendite.Insert(i, Utility.EuroOut(Utility.tryparseDecimal(rvendita("iva"), Decimal.Zero), "2"))
                        tblImpostaSubVend.Insert(i, Utility.EuroOut(Utility.tryparseDecimal(rvendita("impostaSub"), Decimal.Zero), "2"))
                        ' Each sales rate first gets a zero purchase amount, which a purchase row
                        ' with the same rate replaces later.
                        tblimpostaSubAcq.Insert(i, "0,00")

                        i = i + 1
                    Next
                End If
            End If
        End If


        ' SOMMO L'IVA RELATIVA ADDENTRO ALL'IVA ALLA VENDITA PER VEDERE SE C'è OPPURE SE NON SONO SUL REG. ORDINARIO 
        ' COSI VALUTO SUBITO IL DA FARE 
        For i = 0 To tblAliquoteVendite.Count - 1
            ' When this loop ends, i equals the list count, so the purchase rates inserted at i
            ' later are appended at the end.
            sumimpostaSubVend = sumimpostaSubVend - Utility.tryparseDecimal(tblImpostaSubVend(i), Decimal.Zero)
        Next
        ' The remainder goes to the 22,00 rate, matched by its text. Example: owed total 1000,
        ' rows 22,00 = 800 and 10,00 = 150, so the remainder is 50 and the 22,00 row becomes 850.
        ' With no 22,00 row, the remainder is not shown.
        If tblAliquoteVendite.IndexOf("22,00") >= 0 Then
            tblImpostaSubVend(tblAliquoteVendite.IndexOf("22,00")) = Utility.EuroOut(Utility.tryparseDecimal(tblImpostaSubVend(tblAliquoteVendite.IndexOf("22,00")), Decimal.Zero) + sumimpostaSubVend, "2")
        End If

        'ACQUISTI	
        Dim sumimpostaSubAcq As Decimal = Utility.tryparseDecimal(lblTotIVAcredito.Text, Decimal.Zero)

        ' sumimpostaSubAcq starts from the credit total label, but each purchase row overwrites it
        ' with that row's "ivatot". After the loop it holds the last row's value, or the label
        ' total when there are no rows.
        If dtlacquisti IsNot Nothing Then
            If dtlacquisti.Tables.Count > 0 Then
                Dim index As Integer = 0
                For Each racq As DataRow In dtlacquisti.Tables(3).Rows
                    sumimpostaSubAcq = Utility.EuroOut(Utility.tryparseDecimal(racq("ivatot"), Decimal.Zero), "2")
                    ' The purchase rate is formatted the same way as the sales keys so that equal
                    ' rates find the same index.
                    index = tblAliquoteVendite.IndexOf(Utility.EuroOut(Utility.tryparseDecimal(racq("iva"), Decimal.Zero), "2"))
                    If index >= 0 Then
                        tblimpostaSubAcq(index) = Utility.EuroOut(Utility.tryparseDecimal(racq("impostaSub"), Decimal.Zero), "2")

                    Else
                        ' A rate that only appears in purchases is appended, with "-" in the sales
                        ' column so the three lists stay the same length.
                        tblAliquoteVendite.Insert(i, Utility.EuroOut(Utility.tryparseDecimal(racq("iva"), Decimal.Zero), "2"))
                        tblimpostaSubAcq.Insert(i, Utility.EuroOut(Utility.tryparseDecimal(racq("impostaSub"), Decimal.Zero), "2"))
                        tblImpostaSubVend.Insert(i, "-")

                        i = i + 1

                    End If
                Next
            End If
        End If

        ' Same remainder step as for sales: whatever the per-rate credits leave over is added to
        ' the 22,00 row.
        For i = 0 To tblAliquoteVendite.Count - 1
            sumimpostaSubAcq = sumimpostaSubAcq - Utility.tryparseDecimal(tblimpostaSubAcq(i), Decimal.Zero)
        Next
        If tblAliquoteVendite.IndexOf("22,00") >= 0 Then
            tblimpostaSubAcq(tblAliquoteVendite.IndexOf("22,00")) = Utility.EuroOut(Utility.tryparseDecimal(tblimpostaSubAcq(tblAliquoteVendite.IndexOf("22,00")), Decimal.Zero) + sumimpostaSubAcq, "2")
        End If

        Dim strliste As String = "", strlista2 As String = "", strlista3 As String = ""
        ' The lists are joined with CR LF so that line n of each label belongs to the same rate.
        ' With no rates, all three labels are cleared.
        If tblAliquoteVendite.Count > 0 Then
            strliste = tblAliquoteVendite(0)
            strlista2 = tblImpostaSubVend(0)
            strlista3 = tblimpostaSubAcq(0)

            For i = 1 To tblAliquoteVendite.Count - 1
                strliste = strliste + Chr(13) + Chr(10) + tblAliquoteVendite(i)
                strlista2 = strlista2 + Chr(13) + Chr(10) + tblImpostaSubVend(i)
                strlista3 = strlista3 + Chr(13) + Chr(10) + tblimpostaSubAcq(i)
            Next
        End If

        lblAliva.Text = strliste
        lblIvaDeb.Text = strlista2
        lblIvaCred.Text = strlista3
    End Sub

    Private Sub InitListe()
        ' Columns are cleared along with rows, so the method can run again without duplicating
        ' columns.
        dgrVendite.Rows.Clear()
        dgrVendite.Columns.Clear()
        dgrAcquisti.Rows.Clear()
        dgrAcquisti.Columns.Clear()

        ' One right-aligned style object is shared by every numeric column of both grids.
        Dim numStyle As New DataGridViewCellStyle()
        numStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        'colonne del dato vendite
        Dim txtCol As DataGridViewTextBoxColumn
        ' The columns have no data binding, so their order (date, number, document, party, amount
        ' due, VAT) is the order in which cell values must be supplied.
        txtCol = New DataGridViewTextBoxColumn
        txtCol.HeaderText = "Data"
        dgrVendite.Columns.Add(txtCol)

        txtCol = New DataGridViewTextBoxColumn
        txtCol.HeaderText = "N."
        txtCol.DefaultCellStyle = numStyle

        txtCol.Width = 100
        dgrVendite.Columns.Add(txtCol)

        txtCol = New DataGridViewTextBoxColumn
        txtCol.HeaderText = "Documento"
        txtCol.Width = 150

        dgrVendite.Columns.Add(txtCol)

        txtCol = New DataGridViewTextBoxColumn
        txtCol.HeaderText = "Cliente"
        txtCol.Width = 250

        dgrVendite.Columns.Add(txtCol)
        txtCol = New DataGridViewTextBoxColumn
        txtCol.HeaderText = "Tot.dovuto"
        txtCol.DefaultCellStyle = numStyle

        txtCol.Width = 100

        dgrVendite.Columns.Add(txtCol)

        txtCol = New DataGridViewTextBoxColumn
        txtCol.HeaderText = "Iva a debito"
        txtCol.DefaultCellStyle = numStyle

        txtCol.Width = 100

        dgrVendite.Columns.Add(txtCol)

        'colonne del dato acquisti
        With dgrAcquisti
            txtCol = New DataGridViewTextBoxColumn
            txtCol.HeaderText = "Data"
            .Columns.Add(txtCol)

            txtCol = New DataGridViewTextBoxColumn
            txtCol.HeaderText = "N."
            txtCol.DefaultCellStyle = numStyle
            txtCol.Width = 100
            .Columns.Add(txtCol)

            txtCol = New DataGridViewTextBoxColumn
            txtCol.HeaderText = "Documento"
            txtCol.Width = 150
            .Columns.Add(txtCol)

            txtCol = New DataGridViewTextBoxColumn
            txtCol.HeaderText = "Fornitore"
            txtCol.Width = 250

            .Columns.Add(txtCol)
            txtCol = New DataGridViewTextBoxColumn
            txtCol.HeaderText = "Tot.dovuto"
            txtCol.DefaultCellStyle = numStyle
            txtCol.Width = 100
            .Columns.Add(txtCol)

            txtCol = New DataGridViewTextBoxColumn
            txtCol.HeaderText = "Iva a credito"
            txtCol.DefaultCellStyle = numStyle
            txtCol.Width = 100
            .Columns.Add(txtCol)
        End With
    End Sub

    Private Sub AggiornaTotali()
        Dim anno As Integer = Utility.TryParse(cboAnno.SelectedValue, 0)
        Dim partizione As Integer = Utility.TryParse(cboPartizione.SelectedValue, 0)

        Dim TotDebito As Decimal = Utility.tryparseDecimal(lblTotIVAdebito.Text, Decimal.Zero)
        Dim TotCredito As Decimal = Utility.tryparseDecimal(lblTotIVAcredito.Text, Decimal.Zero)

        Dim proRata As Decimal = 0
        Dim Acconto As Decimal = Utility.tryparseDecimal(lblAcconto.Text, Decimal.Zero)
        Dim SaldoPrec As Decimal = Utility.tryparseDecimal(lblSaldoPrec.Text, Decimal.Zero)

        ' Example: debit 1000, credit 600, advance 100 gives 300 before the adjustments.
        IvaTotale = TotDebito - TotCredito - Acconto

        ' The pro rata share of the credit is added back to the amount owed. With a 10% pro rata
        ' and a 600 credit that is 60, so the total becomes 360.
        proRata = TotCredito * PercProRata / 100
        lblproRata.Text = Utility.EuroOut(proRata, "2")
        ' Next the SaldoPrecedente field is subtracted, not lblSaldoPrec, because the label holds
        ' only the absolute value. A carried-over credit of 50 turns 360 into 310.
        IvaTotale = IvaTotale + proRata

        'SALDO VERSATO
        IvaTotale = IvaTotale - SaldoPrecedente

        ' Exactly zero falls into the credit branch.
        If IvaTotale > 0 Then

            lblDesTotIVA.Text = "Iva a debito"
            lblDesTotIVA.ForeColor = Color.Red
            lblTotIVA.ForeColor = Color.Red
            lblTotIVA.Text = Utility.EuroOut(IvaTotale, "2")
            ' The total label moves to a different horizontal position depending on whether it
            ' shows debit or credit.
            lblTotIVA.Location = New Point(128, lblTotIVA.Location.Y)

            ' The surcharge applies only to VAT owed. At 1%, 310 gives 3,10, and 313,10 is shown
            ' as the amount to pay.
            Dim magg As Decimal = IvaTotale * PercMaggiorazione / 100
            lblMaggio.Text = Utility.EuroOut(magg, "2")
            lblimpdaversare.Text = Utility.EuroOut(IvaTotale + magg, "2")

            ' a debito ci sono le maggiorazioni
            lblMaggio.Visible = True
            lnk_Magg.Visible = True
            lbldesimpdaversare.Visible = True
            lblimpdaversare.Visible = True

        Else
            lblDesTotIVA.Text = "Iva a credito"
            lblDesTotIVA.ForeColor = Color.Black
            lblTotIVA.ForeColor = Color.Black
            ' A credit is shown as a positive number; the black color and the description tell it
            ' apart from a debit.
            lblTotIVA.Text = Utility.EuroOut(IvaTotale * -1, "2")
            lblTotIVA.Location = New Point(226, lblTotIVA.Location.Y)


            ' Integer 0 is assigned to Text and converted to "0", so these labels read as zero on
            ' later parses.
            lblMaggio.Text = 0
            lblimpdaversare.Text = 0

            ' a credito non ci sono le maggiorazioni 
            lblMaggio.Visible = False
            lnk_Magg.Visible = False
            lbldesimpdaversare.Visible = False
            lblimpdaversare.Visible = False

        End If
    End Sub

    Private Sub lnkProrata_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkProrata.LinkClicked
        Dim anno As Integer = Utility.TryParse(cboAnno.SelectedValue, 0)
        Dim partizione As Integer = Utility.TryParse(cboPartizione.SelectedValue, 0)

        ' Nothing is asked or saved until both year and partition are selected.
        If anno = 0 OrElse partizione = 0 Then Return

        ' InputBox returns an empty string on Cancel, which is treated as no change.
        Dim valore As String = InputBox("Inserire percentuale Pro rata", Utility.projectName)
        If valore = "" Then Return
        Dim ValPro As Decimal
        Dim proRata As Decimal = 0
        Try
            ValPro = Decimal.Parse(valore)
            ' The link text and PercProRata change before the save. A database error is therefore
            ' caught by the same handler and reported as a wrong value, while the new percentage
            ' stays in memory.
            lnkProrata.Text = "Pro rata( " & ValPro & "%)"
            PercProRata = ValPro
            ' SALVO LA PRORATA
            Using db As New GSDataModel
                ' Upsert keyed by code "PROR", year and partition: the existing row is reused, or
                ' a new one is added, and then Importo is overwritten.
                Dim Liq = (From g In db.Dat_LiquidazioneIVA Where g.CodicePartLiqIva = "PROR" AndAlso g.AnnoPartLiqIva = anno AndAlso g.IdPartLiqIva = partizione).FirstOrDefault()
                If Liq Is Nothing Then
                    Liq = New Dat_LiquidazioneIVA With {.AnnoPartLiqIva = anno, .IdPartLiqIva = partizione, .CodicePartLiqIva = "PROR"} : db.Dat_LiquidazioneIVA.Add(Liq)
                End If
                Liq.Importo = ValPro
                db.SaveChanges()
            End Using

            ' The totals are recomputed only after a successful save.
            AggiornaTotali()
        Catch ex As Exception
            MessageBox.Show("Valore non corretto", Utility.projectName, MessageBoxButtons.OK)
        End Try

    End Sub

    Private Sub lnkAcconto_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkAcconto.LinkClicked
        Dim anno As Integer = Utility.TryParse(cboAnno.SelectedValue, 0)
        Dim partizione As Integer = Utility.TryParse(cboPartizione.SelectedValue, 0)

        If anno = 0 OrElse partizione = 0 Then Return

        Dim valore As String = InputBox("Inserire acconto già versato", Utility.projectName)
        If valore = "" Then Return
        Dim ValAcc As Decimal = 0
        ' SaldoPrec is read from the credit total label here but never used afterwards.
        Dim SaldoPrec As Decimal = Utility.tryparseDecimal(lblTotIVAcredito.Text, Decimal.Zero)
        Try
            ValAcc = Decimal.Parse(valore)


            lblAcconto.Text = Utility.EuroOut(ValAcc, "2")

            ' SALVO L'ACCONTO
            Using db As New GSDataModel
                ' The same upsert as for pro rata, under code "SALDOACC". lblAcconto, set just
                ' above, is the value AggiornaTotali subtracts.
                Dim Liq = (From g In db.Dat_LiquidazioneIVA Where g.CodicePartLiqIva = "SALDOACC" AndAlso g.AnnoPartLiqIva = anno AndAlso g.IdPartLiqIva = partizione).FirstOrDefault()
                If Liq Is Nothing Then
                    Liq = New Dat_LiquidazioneIVA With {.AnnoPartLiqIva = anno, .IdPartLiqIva = partizione, .CodicePartLiqIva = "SALDOACC"} : db.Dat_LiquidazioneIVA.Add(Liq)
                End If
                Liq.Importo = ValAcc
                db.SaveChanges()
            End Using

            AggiornaTotali()
        Catch ex As Exception
            MessageBox.Show("Valore non corretto", Utility.projectName, MessageBoxButtons.OK)
        End Try

    End Sub

    ''' <summary>
    ''' Same flow as the pro rata link, stored under the code "MAG": the surcharge in percent on the
    ''' VAT owed (1% for those who settle quarterly).
    ''' </summary>
    Private Sub lnk_Magg_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnk_Magg.LinkClicked
        Dim valore As Decimal
        ' The value is already saved by the time this returns True, so the link text and
        ' percentage only update after a successful save.
        If Not ChiediDatoLiquidazione("Inserire percentuale maggiorazione", "MAG", valore) Then Return
        lnk_Magg.Text = "Maggiorazione ( " & valore & "%)"
        ' AggiornaTotali uses this percentage only when the total is a debit.
        PercMaggiorazione = valore
        AggiornaTotali()
    End Sub

    ''' <summary>
    ''' Same flow, stored under "SALPR": a positive balance is a credit carried over, which lowers the
    ''' VAT owed; a negative one is a debt, which raises it.
    ''' </summary>
    Private Sub lnkSaldoPrecedente_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnkSaldoPrecedente.LinkClicked
        Dim valore As Decimal
        If Not ChiediDatoLiquidazione("Inserire saldo precedente (negativo se a debito)", "SALPR", valore) Then Return
        SaldoPrecedente = valore
        ' The label shows the magnitude, while the sign stays in SaldoPrecedente. Example: -200
        ' shows 200 and raises the total owed by 200.
        lblSaldoPrec.Text = Utility.EuroOut(Math.Abs(valore), 2)
        AggiornaTotali()
    End Sub

    ''' <summary>
    ''' Asks for a value and stores it under the code for the selected year and partition. False when
    ''' either is not selected, on an empty answer (Cancel) or on a value that is not a number.
    ''' </summary>
    Private Function ChiediDatoLiquidazione(domanda As String, codice As String, ByRef valore As Decimal) As Boolean
        Dim anno As Integer = Utility.TryParse(cboAnno.SelectedValue, 0)
        Dim partizione As Integer = Utility.TryParse(cboPartizione.SelectedValue, 0)
        ' Year and partition are part of the record key, so nothing can be stored without them.
        If anno = 0 OrElse partizione = 0 Then Return False

        Dim testo As String = InputBox(domanda, Utility.projectName)
        If testo = "" Then Return False
        ' Decimal.TryParse uses the current culture's number format. On failure it sets valore to
        ' 0, but the function returns False, so callers leave their state unchanged.
        If Not Decimal.TryParse(testo, valore) Then
            MessageBox.Show("Valore non corretto", Utility.projectName, MessageBoxButtons.OK)
            Return False
        End If
        Using db As New GSDataModel
            ' At most one row per code, year and partition is assumed; FirstOrDefault takes the
            ' first match if there are more.
            Dim Liq = (From g In db.Dat_LiquidazioneIVA Where g.CodicePartLiqIva = codice AndAlso g.AnnoPartLiqIva = anno AndAlso g.IdPartLiqIva = partizione).FirstOrDefault()
            If Liq Is Nothing Then
                Liq = New Dat_LiquidazioneIVA With {.AnnoPartLiqIva = anno, .IdPartLiqIva = partizione, .CodicePartLiqIva = codice} : db.Dat_LiquidazioneIVA.Add(Liq)
            End If
            ' An existing value is replaced, not added to, so entering a value again overwrites
            ' the previous one.
            Liq.Importo = valore
            db.SaveChanges()
        End Using
        Return True
    End Function

End Class
