' Shows order-product lines awaiting fulfilment in a paged, sortable grid and starts the
' fulfilment e-mail window for all lines or for ticked ones. Every filter control and the paging
' buttons call LoadGriglia, which sends the current filters, the page and the sort expression to
' the stored procedure Sel_ListaEvasioneProdottiPaging and rebuilds the rows. InitGriglia must run
' before LoadGriglia fills anything, because row cells are written by position and must match the
' column order built there. The shared state is the orderBy string, the page textbox Txt_NPage and
' the column Tags, which hold each column's sort expression.
Imports System.Data.SqlClient
Imports GestionaleSempliceDataModels

Public Class FrmEleEvasione
    Inherits DevComponents.DotNetBar.Office2007Form

    'perchè l'indice è 2? nella on change non è vero proprio...
    Dim indexIdSottoTipoFattura As Int32 = 2

    Dim orderBy As String = "idProdOrdine|ASC"

    Dim MenuDocumenti As New ContextMenu

#Region " Windows Form Designer generated code "

    Public Sub New()

        InitializeComponent()
    End Sub

#End Region


    ''' <summary>
    ''' Filled by btnSelezione_Click with the idProdOrdine values of the ticked rows just before
    ''' FrmEvasioneMail is opened in selection mode.
    ''' </summary>
    Public Property ListaMailEvasione As List(Of Int32)

#Region "INIT"


    ''' <summary>
    ''' Sets up the combo filters, the page size and the supplier list, then builds the columns and
    ''' loads the first page.
    ''' </summary>
    Private Sub Ordini_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.BackColor = Utility.FormBackColor

            'Init Combo Evasi 
            cboEva.Items.Clear()
            ' In each of the four status combos, the index is sent to the procedure unchanged: 0
            ' is the blank entry, 1 the positive state and 2 the negative one.
            cboEva.Items.Add(" ")
            cboEva.Items.Add("Evasi")
            cboEva.Items.Add("Non Evasi")
            ' Setting SelectedIndex fires the change handlers, which call LoadGriglia. The
            ' column-count guard there makes those calls return until InitGriglia has created
            ' columns.
            cboEva.SelectedIndex = 0

            'Init Combo Confermati 
            cboCon.Items.Clear()
            cboCon.Items.Add(" ")
            cboCon.Items.Add("Confermati")
            cboCon.Items.Add("Non Confermati")
            cboCon.SelectedIndex = 0

            'Init Combo Disponibili 
            cboDis.Items.Clear()
            cboDis.Items.Add(" ")
            cboDis.Items.Add("Disponibili")
            cboDis.Items.Add("Non Disponibili")
            cboDis.SelectedIndex = 0

            'Init Combo Ritirati
            cboRit.Items.Clear()
            cboRit.Items.Add(" ")
            cboRit.Items.Add("Ritirati")
            cboRit.Items.Add("Non Ritirati")
            'Inserito per default filtro righe non ritirate
            cboRit.SelectedIndex = 2

            ' The default page size is sent as @intPageSize and is also the divisor for the page
            ' count.
            txtNumRighe.Text = "50"

            LoadFornitori()
            ' Index 0 turns the supplier filter off in LoadGriglia. Any other index adds a
            ' condition on PO.idFornitore.
            cboProvenienzaFornitore.SelectedIndex = 0

            InitGriglia()
            LoadGriglia()

        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Any refresh triggered here starts again from page 1, because the old page number may no
    ''' longer exist under new criteria.
    ''' </summary>
    Private Sub AggiornaLista_CheckedChanged(sender As Object, e As EventArgs)
        Txt_NPage.Text = "1"
        LoadGriglia()
    End Sub

    ''' <summary>
    ''' Binds the supplier list so SelectedValue yields the Key member, which LoadGriglia parses as
    ''' the supplier id. Setting DataSource can fire SelectedIndexChanged.
    ''' </summary>
    Public Sub LoadFornitori()
        Me.cboProvenienzaFornitore.DisplayMember = "Value"
        Me.cboProvenienzaFornitore.ValueMember = "Key"
        Dim rep As New GestionaleSempliceDataModels.RepoFornitori
        Me.cboProvenienzaFornitore.DataSource = rep.ListaFornitori
        rep = Nothing
    End Sub

    ''' <summary>
    ''' Builds the columns in a fixed order that LoadGriglia relies on. Index 0 is the hidden id, 1
    ''' is the checkbox, 13 is the hidden Stato Evasione, and 16 to 18 are hidden. A Tag holds the
    ''' SQL sort expression; an empty or missing Tag makes the header unsortable.
    ''' </summary>
    Private Sub InitGriglia()

        ' Rows are cleared before columns so no rows remain while the columns are rebuilt.
        dgLista.Rows.Clear()
        dgLista.Columns.Clear()
        dgLista.ReadOnly = False

        Dim column As New DataGridViewTextBoxColumn

        'Id Prodotto Ordine 
        column = New DataGridViewTextBoxColumn()
        ' Column 0 holds idProdOrdine. It is read by the double-click detail and by
        ' btnSelezione_Click.
        column.HeaderText = "idProdottoOrdine"
        column.Visible = False
        dgLista.Columns.Add(column)

        'Sel 
        Dim ckb As New DataGridViewCheckBoxColumn
        ckb.Width = 30
        ' Column 1 is the only editable column; the ticks feed btnSelezione_Click.
        dgLista.Columns.Add(ckb)

        'Nome documento
        column = New DataGridViewTextBoxColumn()
        column.HeaderText = "Ordine"
        column.ReadOnly = True
        column.Width = 150
        column.Tag = "O.Protocollo|ASC"
        column.ReadOnly = True
        dgLista.Columns.Add(column)

        'Cliente
        column = New DataGridViewTextBoxColumn()
        column.HeaderText = "Cliente"
        column.ReadOnly = True
        column.Width = 150
        ' The Tag concatenates surname, name and company name with null guards, so sorting follows
        ' the same composite text for people and companies.
        column.Tag = "isnull(C.cognome,'') + ' ' + isnull(C.nome,'') + ' ' + isnull(C.ragioneSociale,'')|ASC"
        dgLista.Columns.Add(column)

        'ProdottoOrdine 
        column = New DataGridViewTextBoxColumn()
        column.HeaderText = "Descrizione"
        column.ReadOnly = True
        column.Width = 425
        column.Tag = "PO.nome|ASC"
        dgLista.Columns.Add(column)

        'riferimento 
        column = New DataGridViewTextBoxColumn()
        column.HeaderText = "Riferimento Prodotto"
        column.Tag = "PO.riferimento|ASC"
        column.ReadOnly = True
        column.Width = 100
        dgLista.Columns.Add(column)

        'CodRifForn 
        column = New DataGridViewTextBoxColumn()
        column.HeaderText = "Riferimento Fornitore"
        column.ReadOnly = True
        column.Tag = "PO.CodRifFornitore|ASC"
        column.Width = 100
        dgLista.Columns.Add(column)

        'produttore 
        column = New DataGridViewTextBoxColumn()
        column.HeaderText = "Fornitore"
        column.ReadOnly = True
        column.Tag = "isnull(F.cognome,'') + ' ' + isnull(F.nome,'') + ' ' + isnull(F.ragioneSociale,'') |ASC"
        column.Width = 150
        dgLista.Columns.Add(column)

        'dataSca 
        column = New DataGridViewTextBoxColumn()
        column.HeaderText = "Data Consegna"
        column.Width = 80
        column.ReadOnly = True
        column.Tag = "PO.DataSca|ASC"
        dgLista.Columns.Add(column)

        'DataEva 
        column = New DataGridViewTextBoxColumn()
        column.HeaderText = "Data Evasione"
        column.Width = 80
        column.ReadOnly = True
        column.Tag = "dataEva|ASC"
        dgLista.Columns.Add(column)

        'Card 
        column = New DataGridViewTextBoxColumn()
        column.HeaderText = "Data Conferma"
        column.Width = 80
        column.ReadOnly = True
        column.Tag = "dataCon|ASC"
        dgLista.Columns.Add(column)

        'Card 
        column = New DataGridViewTextBoxColumn()
        column.HeaderText = "Data Disponibilità"
        column.Width = 80
        column.ReadOnly = True
        column.Tag = "dataDis|ASC"
        dgLista.Columns.Add(column)

        'Card 
        column = New DataGridViewTextBoxColumn()
        column.HeaderText = "Data Ritiro"
        column.Width = 80
        column.ReadOnly = True
        column.Tag = "dataRit|ASC"
        dgLista.Columns.Add(column)

        'Card 
        column = New DataGridViewTextBoxColumn()
        column.HeaderText = "Stato Evasione"
        column.Tag = "" ' da valutare per ordinare per data (campo null o meno 
        column.Visible = False
        column.ReadOnly = True
        column.Width = 80

        dgLista.Columns.Add(column)


        Dim column0 As New DataGridViewTextBoxColumn()
        column0.HeaderText = "Conferma da Fornitore"
        column0.Tag = "CodProdFornitore|ASC"
        column0.Width = 80
        column0.ReadOnly = True

        ' Column 14 has its own variable, but it is still added in position right after Stato
        ' Evasione. LoadGriglia reaches it by jumping its index by two.
        dgLista.Columns.Add(column0)

        'note 
        column = New DataGridViewTextBoxColumn()
        column.HeaderText = "Note"
        column.Width = 150
        column.ReadOnly = True
        column.Tag = ""
        dgLista.Columns.Add(column)


        'note 
        column = New DataGridViewTextBoxColumn()
        column.HeaderText = "CognomeCliente"
        column.Width = 100
        column.ReadOnly = True
        column.Visible = False
        dgLista.Columns.Add(column)

        'qta 
        column = New DataGridViewTextBoxColumn()
        column.HeaderText = "Qta"
        column.Width = 50
        column.ReadOnly = True
        column.Visible = False
        dgLista.Columns.Add(column)

        'prod 
        column = New DataGridViewTextBoxColumn()
        column.HeaderText = "Produttore"
        column.Width = 50
        column.ReadOnly = True
        column.Visible = False
        dgLista.Columns.Add(column)

    End Sub

    ''' <summary>
    ''' Opens the product fulfilment detail for the double-clicked row, using the id in hidden
    ''' column 0.
    ''' </summary>
    Private Sub dgLista_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgLista.CellDoubleClick

        Try

            ' Double-clicks on the checkbox column only toggle the tick and do not open the
            ' detail.
            If (e.ColumnIndex = 1) Then
                Exit Sub
            End If

            Dim frmDet As New FrmProdottiEvasione


            frmDet.IdProdottoOrdine = Utility.TryParse(dgLista.Rows(e.RowIndex).Cells(0).Value, 0)
            ' The wait cursor stays on while the modal detail is open. Finally restores it once
            ' the dialog closes or an error occurs.
            Me.Cursor = Cursors.WaitCursor
            frmDet.ShowDialog()

        Catch ex As Exception
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Sorts by the clicked column and then flips the direction stored in its Tag, so the next
    ''' click on the same header reverses the order. Example: the first click on Descrizione sends
    ''' "PO.nome ASC" and leaves the Tag as "PO.nome|DESC"; the second click sends "PO.nome DESC"
    ''' and restores "|ASC".
    ''' </summary>
    Private Sub dgLista_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgLista.ColumnHeaderMouseClick
        Try
            ' Columns with an empty or missing Tag, such as the hidden ones and Note, are ignored.
            If Utility.TryParse(dgLista.Columns(e.ColumnIndex).Tag, "") = "" Then Return

            orderBy = CType(dgLista.Columns(e.ColumnIndex).Tag, String)

            LoadGriglia()

            If (Utility.TryParse(dgLista.Columns(e.ColumnIndex).Tag, "").IndexOf("|DESC") > -1) Then
                dgLista.Columns(e.ColumnIndex).Tag = dgLista.Columns(e.ColumnIndex).Tag.ToString.Replace("|DESC", "|ASC")
            ElseIf (Utility.TryParse(dgLista.Columns(e.ColumnIndex).Tag, "").IndexOf("|ASC") > -1) Then
                dgLista.Columns(e.ColumnIndex).Tag = dgLista.Columns(e.ColumnIndex).Tag.ToString.Replace("|ASC", "|DESC")
            End If
        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Queries one page of lines with every current filter, rebuilds the grid rows, then updates
    ''' the total count, the page count and the enabled state of the paging buttons.
    ''' </summary>
    Sub LoadGriglia()

        Try

            ' This guard skips the calls raised by control setup in the Load handler before
            ' InitGriglia has added the columns.
            If (dgLista.Columns.Count = 0) Then
                Exit Sub
            End If

            'Filtro prodotti per provenenza fornitore
            Dim varchar As String = ""
            If cboProvenienzaFornitore.SelectedIndex <> 0 Then
                ' The supplier condition is passed as SQL text in @varchar, not as a typed
                ' parameter. An empty string means no supplier filter.
                varchar = " and PO.idFornitore = " & Utility.TryParse(cboProvenienzaFornitore.SelectedValue, 0) & " "
            End If

            Dim ds As New DataSet()
            Dim sc As String = CurrentSession.DbConnection
            Dim cmd As String = ("dbo.Sel_ListaEvasioneProdottiPaging")
            Dim da As New SqlDataAdapter(cmd, sc)
            da.SelectCommand.CommandType = CommandType.StoredProcedure
            ' Val turns a non-numeric page number into 0 rather than failing.
            da.SelectCommand.Parameters.AddWithValue("@intPage", Val(Txt_NPage.Text))
            da.SelectCommand.Parameters.AddWithValue("@intPageSize", Utility.TryParse(txtNumRighe.Text, 0))
            da.SelectCommand.Parameters.AddWithValue("@OrderBY", Utility.TryParse(orderBy, "").Replace("|", " "))
            da.SelectCommand.Parameters.AddWithValue("@varchar", varchar)
            da.SelectCommand.Parameters.AddWithValue("@ckEva", Utility.TryParse(cboEva.SelectedIndex, 0))
            da.SelectCommand.Parameters.AddWithValue("@ckCon", Utility.TryParse(cboCon.SelectedIndex, 0))
            da.SelectCommand.Parameters.AddWithValue("@ckDis", Utility.TryParse(cboDis.SelectedIndex, 0))
            da.SelectCommand.Parameters.AddWithValue("@ckRit", Utility.TryParse(cboRit.SelectedIndex, 0))

            ' An unchecked date picker sends DBNull, which leaves that end of the range open.
            If DtDal.Checked Then
                da.SelectCommand.Parameters.AddWithValue("@DataDal", DtDal.Value)
            Else
                da.SelectCommand.Parameters.AddWithValue("@DataDal", DBNull.Value)
            End If

            If DtAl.Checked Then
                da.SelectCommand.Parameters.AddWithValue("@DataAl", DtAl.Value)
            Else
                da.SelectCommand.Parameters.AddWithValue("@DataAl", DBNull.Value)
            End If

            da.SelectCommand.Parameters.AddWithValue("@NumOrd", Utility.TryParse(txtOrdine.Text, ""))

            ' The number of days is added to today's date. For example, 3 sends today plus three
            ' days as @dataSca; empty or non-numeric text sends DBNull.
            If (IsNumeric(txtGgSca.Text)) Then
                'ricerco data di consegna partendo da ieri (mettendo +1 qui prendo anche oggi) 
                Dim dat As Date = Today.AddDays(Utility.TryParse(txtGgSca.Text, 0))
                da.SelectCommand.Parameters.AddWithValue("@dataSca", dat)
            Else
                da.SelectCommand.Parameters.AddWithValue("@dataSca", DBNull.Value)
            End If

            da.SelectCommand.Parameters.AddWithValue("@CodRifForn", Utility.TryParse(txtCodRifForn.Text, ""))
            da.SelectCommand.Parameters.AddWithValue("@Cliente", Utility.TryParse(txtCliente.Text, ""))

            ' If Fill throws, control goes to the outer Catch before the rows are cleared, so the
            ' previous page stays visible.
            da.Fill(ds)

            dgLista.Rows.Clear()

            If (Not ds Is Nothing AndAlso ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0) Then
                For Each myRow As DataRow In ds.Tables(0).Rows

                    Dim newRow As New DataGridViewRow()

                    ' CreateCells gives the row one cell per grid column, so each index below must
                    ' match the column order built in InitGriglia.
                    newRow.CreateCells(dgLista)
                    Dim index As Int32 = 0

                    'idProdottoOrdine
                    newRow.Cells(index).Value = Utility.TryParse(myRow("idProdOrdine"), 0)

                    index += 1

                    'ckb: CreateCells already made the checkbox column's cell (under Mono, Cells(i) = cell
                    ' inserts one more cell and shifts the row)

                    index += 1

                    'Documento
                    newRow.Cells(index).Value = Utility.TryParse(myRow("Protocollo"), "") & " del " & Utility.DateOutput(myRow("dataOrdine"))

                    index += 1

                    'Cliente
                    newRow.Cells(index).Value = Utility.TryParse(myRow("Cliente"), "")

                    index += 1

                    'prodotto ordine
                    newRow.Cells(index).Value = Utility.TryParse(myRow("Nome"), "")

                    index += 1

                    'rif
                    newRow.Cells(index).Value = Utility.TryParse(myRow("riferimento"), "")

                    index += 1

                    'codRifForn 
                    newRow.Cells(index).Value = Utility.TryParse(myRow("CodRifFornitore"), "")

                    index += 1

                    'produttore
                    newRow.Cells(index).Value = Utility.TryParse(myRow("Fornitore"), "")
                    index += 1

                    'dataSca
                    newRow.Cells(index).Value = Utility.DateOutput(Utility.TryParse(myRow("dataSca"), New Date(1900, 1, 1)))

                    index += 1

                    'DataEva
                    newRow.Cells(index).Value = Utility.DateOutput(Utility.TryParse(myRow("dataEva"), New Date(1900, 1, 1)))
                    index += 1


                    'Card
                    newRow.Cells(index).Value = Utility.DateOutput(Utility.TryParse(myRow("dataCon"), New Date(1900, 1, 1)))
                    index += 1

                    'Card
                    newRow.Cells(index).Value = Utility.DateOutput(Utility.TryParse(myRow("dataDis"), New Date(1900, 1, 1)))
                    index += 1

                    'Card
                    newRow.Cells(index).Value = Utility.DateOutput(Utility.TryParse(myRow("dataRit"), New Date(1900, 1, 1)))
                    ' The index jumps by two to skip column 13, Stato Evasione, which is never
                    ' filled.
                    index += 2

                    'CodProdForn
                    newRow.Cells(index).Value = Utility.TryParse(myRow("CodProdFornitore"), "")
                    index += 1

                    'note
                    newRow.Cells(index).Value = Utility.TryParse(myRow("Note"), "")
                    index += 1

                    'CognomeCliente 
                    newRow.Cells(index).Value = Utility.TryParse(myRow("CognomeCliente"), "")
                    index += 1

                    'Qta
                    newRow.Cells(index).Value = Utility.TryParse(myRow("qta"), "")
                    index += 1

                    'produttore 
                    newRow.Cells(index).Value = Utility.TryParse(myRow("Produttore"), "")

                    Dim converter = New System.Drawing.ColorConverter()

                    ' The row is highlighted only when a delivery date exists and there is no
                    ' availability date. The gap gg runs from the collection date, or today when
                    ' there is none, to the delivery date. Example: with no collection date and
                    ' delivery due two days from today, gg is 2, which is at most 3, so the row
                    ' turns lavender.
                    If Not Utility.TryParse(myRow("dataSca"), "") = "" Then

                        Dim gg As Integer = DateDiff(DateInterval.Day, Utility.TryParse(myRow("dataRit"), New Date(Now.Year, Now.Month, Now.Day)), Utility.TryParse(myRow("dataSca"), New Date(1900, 1, 1)))

                        If gg <= 3 And Utility.TryParse(myRow("dataDis"), "") = "" Then
                            newRow.DefaultCellStyle.BackColor = CType(converter.ConvertFromString("#EEDDFF"), System.Drawing.Color)
                            newRow.DefaultCellStyle.ForeColor = Color.Black
                        End If

                    End If


                    dgLista.Rows.Add(newRow)


                Next

            End If


            Try
                ' The total number of matches is read from the first returned row. When no rows
                ' come back, Rows(0) throws and the Catch sets both counters to 0.
                Dim TotalNumberOfHits As Int32 = Val(ds.Tables(0).Rows(0)("intTotalHits"))

                lblNumDocumenti.Text = TotalNumberOfHits.ToString

                'Correzione formule paginazione che non permettevano al tasto succ. di essere abilitato quando necessario
                txt_pagTot.Text = Math.Ceiling(TotalNumberOfHits / Utility.TryParse(txtNumRighe.Text, 0))
            Catch
                txt_pagTot.Text = "0"
                lblNumDocumenti.Text = "0"
            End Try

            Dim numericPage As Double = Val(Txt_NPage.Text)
            ' Prev is off only on page 1. Next is off once the current page reaches the total, and
            ' also when the total is 0.
            Btn_PagePrev.Enabled = (Not numericPage = 1)
            Btn_PageNext.Enabled = (Not numericPage >= Val(txt_pagTot.Text))
            dgLista.ClearSelection()


        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try

    End Sub


    Private Sub Btn_PagePrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_PagePrev.Click
        ' Prev is disabled on page 1 by LoadGriglia, so this decrement does not go below 1 from
        ' the button.
        Txt_NPage.Text = Val(CDbl(Txt_NPage.Text) - 1)
        LoadGriglia()
    End Sub

    Private Sub Btn_PageNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_PageNext.Click
        Txt_NPage.Text = Val(CDbl(Txt_NPage.Text) + 1)
        LoadGriglia()
    End Sub

    ''' <summary>
    ''' One handler serves both the fulfilled and the confirmed combos. Each filter handler checks
    ''' the date range first and reloads from page 1 only if the range is valid.
    ''' </summary>
    Private Sub cboEva_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboEva.SelectedIndexChanged, cboCon.SelectedIndexChanged
        If ControlloDate() Then
            Txt_NPage.Text = "1"
            LoadGriglia()
        End If
    End Sub

    Private Sub cboDis_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboDis.SelectedIndexChanged
        If ControlloDate() Then
            Txt_NPage.Text = "1"
            LoadGriglia()
        End If
    End Sub

    Private Sub cboRit_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboRit.SelectedIndexChanged
        If ControlloDate() Then
            Txt_NPage.Text = "1"
            LoadGriglia()
        End If
    End Sub


    Private Sub dtDal_ValueChanged(sender As Object, e As EventArgs) Handles dtDal.ValueChanged
        If ControlloDate() Then
            Txt_NPage.Text = "1"
            LoadGriglia()
        End If
    End Sub

    Private Sub DtAl_ValueChanged(sender As Object, e As EventArgs) Handles DtAl.ValueChanged
        If ControlloDate() Then
            Txt_NPage.Text = "1"
            LoadGriglia()
        End If
    End Sub
    ''' <summary>
    ''' Compares only the calendar days of the two pickers. An unchecked picker is replaced by
    ''' 1/1/1900 or 1/1/2200, so a single bound never fails the check. Example: "from" checked on
    ''' day 10 and "to" unchecked compares day 10 with 2200 and passes.
    ''' </summary>
    Private Function ControlloDate() As Boolean
        Dim dDal As Date = New Date(1900, 1, 1)
        Dim dAl As Date = New Date(2200, 1, 1)

        If dtDal.Checked Then dDal = New Date(dtDal.Value.Year, dtDal.Value.Month, dtDal.Value.Day)
        If DtAl.Checked Then dAl = New Date(DtAl.Value.Year, DtAl.Value.Month, DtAl.Value.Day)

        If (dDal > dAl) Then
            MessageBox.Show("Attenzione la data dal deve essere minore della data al", Utility.projectName, MessageBoxButtons.OK)
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Reloads on every keystroke in the order-number box, always restarting from page 1.
    ''' </summary>
    Private Sub txtOrdine_TextChanged(sender As Object, e As EventArgs) Handles txtOrdine.TextChanged
        If ControlloDate() Then
            Txt_NPage.Text = "1"
            LoadGriglia()
        End If
    End Sub

    Private Sub txtCodRifForn_TextChanged(sender As Object, e As EventArgs) Handles txtCodRifForn.TextChanged
        If ControlloDate() Then
            Txt_NPage.Text = "1"
            LoadGriglia()
        End If
    End Sub

    Private Sub txtCliente_TextChanged(sender As Object, e As EventArgs) Handles txtCliente.TextChanged
        If ControlloDate() Then
            Txt_NPage.Text = "1"
            LoadGriglia()
        End If
    End Sub
    Private Sub cboProvenienzaFornitore_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboProvenienzaFornitore.SelectedIndexChanged
        If ControlloDate() Then
            Txt_NPage.Text = "1"
            LoadGriglia()
        End If
    End Sub

    Private Sub txtGgSca_TextChanged(sender As Object, e As EventArgs) Handles txtGgSca.TextChanged
        ' Partial input that is not numeric is ignored. Empty text reloads with no delivery-date
        ' filter, because LoadGriglia then sends DBNull.
        If IsNumeric(txtGgSca.Text) Or txtGgSca.Text = "" Then
            If ControlloDate() Then
                Txt_NPage.Text = "1"
                LoadGriglia()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the fulfilment e-mail window for all lines, with no selection, only when the
    ''' SMTPAbilitaEva setting parses as True. The grid is reloaded after the dialog closes so
    ''' changed states show.
    ''' </summary>
    Private Sub cmdEvadi_Click(sender As Object, e As EventArgs) Handles cmdEvadi.Click
        'Apertura maschera invio e-mail evasione ordini 
        Dim set1 As New Setting("SMTPAbilitaEva")
        If Utility.TryParse(set1.getValore(), False) Then
            Dim edit As New FrmEvasioneMail
            edit.ShowDialog()
            LoadGriglia()
        Else
            MessageBox.Show("Impossibile procedere con l'evasione per i seguenti motivi:" & vbNewLine &
                            " - Invio E-mail a fornitori disabilitato. Abilitare l'invio e-mail dalla finestra Opzioni", Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    ''' <summary>
    ''' Collects the ids of the ticked rows from column 0 and opens the e-mail window in selection
    ''' mode. The grid is reloaded afterwards.
    ''' </summary>
    Private Sub btnSelezione_Click(sender As Object, e As EventArgs) Handles btnSelezione.Click
        Dim SelMade As Boolean = False
        Dim SelProd As New List(Of Integer)
        With dgLista
            Dim id As String = ""
            For i = 0 To .Rows.Count - 1
                ' Column 1 is the checkbox column. A cell the user never ticked does not count as
                ' True here.
                If CType(.Rows(i).Cells(1), DataGridViewCheckBoxCell).Value = True Then

                    SelMade = True
                    SelProd.Add(CInt(.Rows(i).Cells(0).Value))
                End If
            Next
        End With
        If SelMade Then
            ListaMailEvasione = SelProd
            Dim edit As New FrmEvasioneMail
            edit.Selezione = True
            edit.ShowDialog()
            LoadGriglia()
        Else
            MessageBox.Show("Nessun prodotto selezionato!", Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub
End Class
