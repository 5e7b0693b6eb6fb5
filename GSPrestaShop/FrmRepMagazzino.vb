' Shows a paged warehouse stock report, one grid row per result row of the stored procedure
' dbo.Sel_ReportGiacenzaMagazzinoPaging, with quantity, prices and purchase costs, and can export
' the same result to an xlsx file. On load the two filter combos are filled and the grid columns
' are built. The search button, the paging event of GSGrid and the export event all go through
' EseguiQuery, which sends the current page, page size, sort string and filter text to the
' procedure. LoadGriglia then copies each result row into the grid cells by position and reads the
' total hit count from the first row for paging, so the column order built in InitGriglia must
' match the cell order written there.
Imports System.Data.SqlClient
Imports DevComponents.DotNetBar


Public Class FrmRepMagazzino
#Region "Dichiarazioni"
    Dim idProdottoSel As Integer
    Dim idProdottoAttributoSel As Integer
    ' --- Gestione ordinamenti
    Dim orderBy As String = "WPL.name|ASC"
    Dim idNumber As Integer
    Dim IndexProdottoAttributo As Integer = 8

#End Region ' Dichiarazioni

#Region "Procedure"

    ''' <summary>
    ''' Opens FrmCercaProdotti modally, passing this form, the reference language and 1.
    ''' </summary>
    Private Sub btnCercaProdotti_Click(sender As Object, e As EventArgs)
        Dim FRicerca As New FrmCercaProdotti(Me, Utility.LinguadiRiferimento, 1)
        FRicerca.ShowDialog()
    End Sub
    ''' <summary>
    ''' Reloads the page GSGrid is already on, without resetting NumeroPagina as the search button
    ''' does. LoadGriglia sets the wait cursor and restores it only when it finishes normally, so
    ''' the cursor is reset here before the error is shown.
    ''' </summary>
    Private Sub GsGrid_ReloadGriglia() Handles GSGrid.ReloadGrigliaPaginazione
        Try
            LoadGriglia()
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            Utility.mostraErrore(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the filter combos. Each key in cbo_CercaPer is an SQL column expression, and
    ''' EseguiQuery appends the selected value of cbo_Cercatipo straight after it, so together they
    ''' form one filter fragment.
    ''' </summary>
    Sub loadCboFiltri()
        Try
            cbo_Cercatipo.Items.Clear()
            cbo_Cercatipo.DisplayMember = "Value"
            cbo_Cercatipo.ValueMember = "Key"
            ' Match types come from Utility.LoadTipoFiltro. EseguiQuery expects their values to
            ' hold the placeholder "+++", which it replaces with the search text.
            cbo_Cercatipo.DataSource = Utility.LoadTipoFiltro()
            cbo_CercaPer.Items.Clear()
            cbo_CercaPer.DisplayMember = "Value"
            cbo_CercaPer.ValueMember = "Key"

            Dim listaFiltri As New List(Of GestionaleSempliceDataModels.PrivateModels.KeyValuePairString)
            listaFiltri.Add(New GestionaleSempliceDataModels.PrivateModels.KeyValuePairString With {.Key = " WPL.name ", .Value = "Nome"})
            listaFiltri.Add(New GestionaleSempliceDataModels.PrivateModels.KeyValuePairString With {.Key = " p.riferimento", .Value = "Riferimento Prodotto"})
            listaFiltri.Add(New GestionaleSempliceDataModels.PrivateModels.KeyValuePairString With {.Key = " WPA.reference ", .Value = "Riferimento Combinazione"})
            listaFiltri.Add(New GestionaleSempliceDataModels.PrivateModels.KeyValuePairString With {.Key = " p.ean ", .Value = "Codice a Barre Prodotto"})
            listaFiltri.Add(New GestionaleSempliceDataModels.PrivateModels.KeyValuePairString With {.Key = " WPA.ean13 ", .Value = "Codice a Barre Combinazione"})
            cbo_CercaPer.DataSource = listaFiltri

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Inizializza le colonne della datagriglia
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitGriglia()
        ' The grid is the direct child of GSGrid named "dgLista". Find with False does not search
        ' deeper, and indexing (0) throws if no such control exists.
        Dim dg As DataGridView = CType((GSGrid.Controls.Find("dgLista", False))(0), DataGridView)
        Dim objStyleNumber As New DataGridViewCellStyle
        objStyleNumber.Alignment = DataGridViewContentAlignment.MiddleRight
        dg.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        ' Rows and columns are cleared so the grid is rebuilt from nothing each time this runs.
        dg.Rows.Clear()
        dg.Columns.Clear()
        Dim col As New DataGridViewTextBoxColumn
        col = New DataGridViewTextBoxColumn
        ' Hidden column at index 0 that holds idProdotto.
        col.HeaderText = "Id"
        col.Visible = False
        dg.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        col.HeaderText = "Prodotto"
        ' Tag holds a sort string in the same "column|direction" form as orderBy. Combinazione has
        ' no Tag, and the last three columns have an empty one.
        col.Tag = "WPL.name|ASC"
        col.Width = 250
        dg.Columns.Add(col)
        ' Columns(1) is the column just added, so these fixed indexes hold only while the add
        ' order stays the same.
        dg.Columns(1).DefaultCellStyle.WrapMode = DataGridViewTriState.True

        col = New DataGridViewTextBoxColumn
        col.HeaderText = "Combinazione"
        col.Width = 250
        dg.Columns.Add(col)
        dg.Columns(2).DefaultCellStyle.WrapMode = DataGridViewTriState.True

        col = New DataGridViewTextBoxColumn
        col.HeaderText = "Quantità"
        col.DefaultCellStyle = objStyleNumber
        col.Tag = "WPSA.quantity|ASC"
        dg.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        col.HeaderText = "Riferimento"
        col.Tag = "riferimento|ASC"
        dg.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        col.HeaderText = "Codice a Barre"
        col.Tag = "p.ean|ASC"
        dg.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        col.HeaderText = "Negozio"
        col.Tag = "WS.name|ASC"
        col.Width = 150
        dg.Columns.Add(col)
        ' Index 6 is the Negozio column.
        dg.Columns(6).DefaultCellStyle.WrapMode = DataGridViewTriState.True

        col = New DataGridViewTextBoxColumn
        ' All four price and cost columns share the Tag "prezzo|ASC".
        col.HeaderText = "Prezzo (ie)"
        col.DefaultCellStyle = objStyleNumber
        col.Tag = "prezzo|ASC"
        dg.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        col.HeaderText = "Prezzo (ii)"
        col.Width = 80
        col.DefaultCellStyle = objStyleNumber
        col.Tag = "prezzo|ASC"
        dg.Columns.Add(col)


        col = New DataGridViewTextBoxColumn
        col.HeaderText = "Costo (ie)"
        col.DefaultCellStyle = objStyleNumber
        col.Tag = "prezzo|ASC"
        dg.Columns.Add(col)


        col = New DataGridViewTextBoxColumn
        col.HeaderText = "Costo (ii)"
        col.Width = 80
        col.DefaultCellStyle = objStyleNumber
        col.Tag = "prezzo|ASC"
        dg.Columns.Add(col)


        col = New DataGridViewTextBoxColumn
        col.HeaderText = "Costo Totale Acquisti (ie)"
        col.DefaultCellStyle = objStyleNumber
        col.Tag = ""
        dg.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        col.HeaderText = "Quantità Acquistate"
        col.DefaultCellStyle = objStyleNumber
        col.Tag = ""
        dg.Columns.Add(col)

        col = New DataGridViewTextBoxColumn
        col.HeaderText = "Costo Medio Acquisti (ie)"
        col.DefaultCellStyle = objStyleNumber
        col.Tag = ""
        dg.Columns.Add(col)
    End Sub

    ''' <summary>
    ''' Builds the filter and runs the paged query. With a non-blank search text, the filter is the
    ''' selected column key followed by the match type with "+++" replaced by the text. Single
    ''' quotes are doubled first, so O'Neil is inserted as O''Neil. A blank text sends an empty
    ''' filter.
    ''' </summary>
    Private Function EseguiQuery() As DataSet
        Try
            Dim Filtri As String = ""
            If txtCerca.Text.Trim <> "" Then
                Filtri = cbo_CercaPer.SelectedValue.ToString & cbo_Cercatipo.SelectedValue.ToString.Replace("+++", txtCerca.Text.Replace("'", "''"))
            End If
            Dim dsRis As New DataSet
            ' The stored procedure receives every setting through parameters. @AddCombinazioni and
            ' @FlgMovMagazzino are sent as the fixed values 1 and -1.
            Dim da As New SqlClient.SqlDataAdapter("dbo.Sel_ReportGiacenzaMagazzinoPaging", GestionaleSempliceDataModels.CurrentSession.DbConnection)
            da.SelectCommand.CommandType = CommandType.StoredProcedure
            da.SelectCommand.Parameters.AddWithValue("@intPage", GSGrid.NumeroPagina)
            da.SelectCommand.Parameters.AddWithValue("@intPageSize", GSGrid.RecordPerPagina)
            da.SelectCommand.Parameters.AddWithValue("@OrderBY", Utility.TryParse(orderBy, "").Replace("|", " "))
            da.SelectCommand.Parameters.AddWithValue("@varchar", Filtri)
            da.SelectCommand.Parameters.AddWithValue("@IdLang", Utility.LinguadiRiferimento)
            da.SelectCommand.Parameters.AddWithValue("@AddCombinazioni", 1)
            da.SelectCommand.Parameters.AddWithValue("@FlgMovMagazzino", -1)
            da.SelectCommand.Parameters.AddWithValue("@IdShop", Utility.ShopdiRiferimento)

            ' If the connection is closed, the adapter opens it for the fill and closes it again.
            ' Any exception is rethrown to the caller, which shows it.
            da.Fill(dsRis)

            Return dsRis
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Refills the grid with the current page. DoEvents lets the wait cursor appear before the
    ''' query blocks the UI thread.
    ''' </summary>
    Sub LoadGriglia()
        Me.Cursor = Cursors.WaitCursor
        Application.DoEvents()
        Dim dg As DataGridView = CType((GSGrid.Controls.Find("dgLista", False))(0), DataGridView)
        ' With no columns, InitGriglia has not run yet, so the method stops here instead of
        ' creating cells for a grid that has no columns.
        If dg.Columns.Count = 0 Then
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        Dim dsRis As DataSet = EseguiQuery()

        ' Old rows are cleared only after the query succeeds. If EseguiQuery throws, the grid
        ' keeps the previous page.
        dg.Rows.Clear()
        If Not (dsRis Is Nothing) Then
            If dsRis.Tables.Count > 0 Then
                If dsRis.Tables(0).Rows.Count > 0 Then
                    For Each row As DataRow In dsRis.Tables(0).Rows
                        Dim objRow As New DataGridViewRow
                        Dim i As Integer
                        ' CreateCells makes one cell per grid column, 14 in all. i then walks them
                        ' from 0 to 13 in the same order as InitGriglia.
                        objRow.CreateCells(dg)
                        i = 0
                        ' Null or unreadable values fall back to "" for text and 0 for quantity.
                        objRow.Cells(i).Value = Utility.TryParse(row("idProdotto"), "")
                        i += 1
                        objRow.Cells(i).Value = Utility.TryParse(row("Nome"), "")
                        i += 1
                        objRow.Cells(i).Value = Utility.TryParse(row("Combinazione"), "")
                        i += 1
                        objRow.Cells(i).Value = Utility.TryParse(row("quantity"), 0)
                        i += 1
                        objRow.Cells(i).Value = Utility.TryParse(row("riferimento"), "")
                        i += 1
                        objRow.Cells(i).Value = Utility.TryParse(row("ean"), "")
                        i += 1
                        objRow.Cells(i).Value = Utility.TryParse(row("DesShop"), "")
                        i += 1
                        ' Money values are parsed to Decimal with a default of 0 and formatted by
                        ' EuroOut with "2", so a null shows as a formatted zero rather than an
                        ' empty cell.
                        objRow.Cells(i).Value = Utility.EuroOut(Utility.tryparseDecimal(row("prezzo"), 0), "2")
                        i += 1
                        objRow.Cells(i).Value = Utility.EuroOut(Utility.tryparseDecimal(row("prezzoii"), 0), "2")
                        i += 1
                        objRow.Cells(i).Value = Utility.EuroOut(Utility.tryparseDecimal(row("CostoAcquisto"), 0), "2")
                        i += 1
                        objRow.Cells(i).Value = Utility.EuroOut(Utility.tryparseDecimal(row("CostoAcquistoii"), 0), "2")
                        i += 1
                        objRow.Cells(i).Value = Utility.EuroOut(Utility.tryparseDecimal(row("CostoTotaleAcq"), 0), "2")
                        i += 1
                        objRow.Cells(i).Value = Utility.EuroOut(Utility.tryparseDecimal(row("QtaAcquistate"), 0), "2")
                        i += 1
                        objRow.Cells(i).Value = Utility.EuroOut(Utility.tryparseDecimal(row("CostoMedioAcq"), 0), "2")
                        dg.Rows.Add(objRow)

                    Next
                End If
            End If
        End If

        Dim intResults As Integer = 0
        If dsRis.Tables(0).Rows.Count > 0 Then
            ' intTotalHits is read from the first row as the number of matching records across all
            ' pages. With no rows it stays 0.
            intResults = SupportUtility.Utilities.TryParse(dsRis.Tables(0).Rows(0)("intTotalHits"), 0)
        End If
        ' RecordTotali is set before SetPagine is called, so paging uses the count from this
        ' query.
        GSGrid.RecordTotali = intResults
        GSGrid.SetPagine()
        dg.ClearSelection()

        Me.Cursor = Cursors.Default
        Application.DoEvents()
    End Sub

#End Region ' Procedure


    ''' <summary>
    ''' The combos are filled before the grid columns are built. No query runs until search or
    ''' paging.
    ''' </summary>
    Private Sub FrmRepMagazzino_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        loadCboFiltri()
        InitGriglia()
    End Sub


    ''' <summary>
    ''' Initializes a new instance of the <see cref="FrmRepMagazzino"/> class.
    ''' </summary>
    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Goes back to page 1 so a new filter never asks for a page past the end of a smaller result.
    ''' </summary>
    Private Sub btn_cerca_Click(sender As Object, e As EventArgs) Handles btn_cerca.Click
        Try
            GSGrid.NumeroPagina = 1
            LoadGriglia()
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Exports the result of EseguiQuery with the same page, page size, filter and sort as the
    ''' grid. The file therefore holds the rows of the current page, not every match.
    ''' </summary>
    Private Sub CmdEsporta_Click(sender As Object, e As EventArgs) Handles GSGrid.CmdEsportaClick
        Try
            Me.Cursor = Cursors.WaitCursor

            Dim dsRis As DataSet = EseguiQuery()
            If Not (dsRis Is Nothing) AndAlso dsRis.Tables.Count > 0 AndAlso dsRis.Tables(0).Rows.Count > 0 Then

                Dim saveFileDialog1 As New SaveFileDialog()
                Dim strFileName As String
                ' Setto filtri e finestra
                With saveFileDialog1
                    .Filter = "Xlsx file|*.xlsx"
                    .Title = "Salva l'export come..."
                    ' Mostro dialog e in caso esco
                    If Not .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                        ' Leaving here still runs the Finally block, which restores the cursor.
                        Exit Sub
                    End If
                    strFileName = .FileName
                End With

                If strFileName = "" Then
                    MessageBox.Show("Attenzione, indicare il nome del file!", Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If

                ' Field names the result-table column to read for each sheet column. idProdotto
                ' and ean are not exported. Every money and quantity-purchased column uses the
                ' "#,##0.00" format.
                Dim listaCampi As New List(Of GSPrestaShop.Stampe.FieldStampa)
                listaCampi.Add(New GSPrestaShop.Stampe.FieldStampa With {.Header = "Prodotto", .Field = "Nome", .HAlign = OfficeOpenXml.Style.ExcelHorizontalAlignment.Left})
                listaCampi.Add(New GSPrestaShop.Stampe.FieldStampa With {.Header = "Combinazione", .Field = "Combinazione", .HAlign = OfficeOpenXml.Style.ExcelHorizontalAlignment.Left})
                listaCampi.Add(New GSPrestaShop.Stampe.FieldStampa With {.Header = "Quantità", .Field = "quantity", .HAlign = OfficeOpenXml.Style.ExcelHorizontalAlignment.Right})
                listaCampi.Add(New GSPrestaShop.Stampe.FieldStampa With {.Header = "Riferimento", .Field = "riferimento", .HAlign = OfficeOpenXml.Style.ExcelHorizontalAlignment.Left})
                listaCampi.Add(New GSPrestaShop.Stampe.FieldStampa With {.Header = "Negozio", .Field = "DesShop", .HAlign = OfficeOpenXml.Style.ExcelHorizontalAlignment.Left})
                listaCampi.Add(New GSPrestaShop.Stampe.FieldStampa With {.Header = "Prezzo (ie)", .Field = "prezzo", .Format = "#,##0.00", .HAlign = OfficeOpenXml.Style.ExcelHorizontalAlignment.Right})
                listaCampi.Add(New GSPrestaShop.Stampe.FieldStampa With {.Header = "Prezzo (ii)", .Field = "prezzoii", .Format = "#,##0.00", .HAlign = OfficeOpenXml.Style.ExcelHorizontalAlignment.Right})
                listaCampi.Add(New GSPrestaShop.Stampe.FieldStampa With {.Header = "Costo (ie)", .Field = "CostoAcquisto", .Format = "#,##0.00", .HAlign = OfficeOpenXml.Style.ExcelHorizontalAlignment.Right})
                listaCampi.Add(New GSPrestaShop.Stampe.FieldStampa With {.Header = "Costo (ii)", .Field = "CostoAcquistoii", .Format = "#,##0.00", .HAlign = OfficeOpenXml.Style.ExcelHorizontalAlignment.Right})
                listaCampi.Add(New GSPrestaShop.Stampe.FieldStampa With {.Header = "Costo Totale Acquisti (ie)", .Field = "CostoTotaleAcq", .Format = "#,##0.00", .HAlign = OfficeOpenXml.Style.ExcelHorizontalAlignment.Right})
                listaCampi.Add(New GSPrestaShop.Stampe.FieldStampa With {.Header = "Quantità Acquistate (ii)", .Field = "QtaAcquistate", .Format = "#,##0.00", .HAlign = OfficeOpenXml.Style.ExcelHorizontalAlignment.Right})
                listaCampi.Add(New GSPrestaShop.Stampe.FieldStampa With {.Header = "Costo Medio Acquisti (ie)", .Field = "CostoMedioAcq", .Format = "#,##0.00", .HAlign = OfficeOpenXml.Style.ExcelHorizontalAlignment.Right})

                ' Writes the sheet from the result table in landscape orientation. The success
                ' message is shown only if this returns without an exception.
                Stampe.StampaXlsx.Stampa(strFileName, listaCampi, dsRis.Tables(0), OfficeOpenXml.eOrientation.Landscape)
                Me.Cursor = Cursors.Default
                MessageBox.Show("Export completato con successo!", Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                ' Reached when the query returns no table or no rows, so no save dialog is shown.
                MessageBox.Show("Attenzione, Nessun elemento da stampare!", Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            Utility.mostraErrore(ex)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
End Class
