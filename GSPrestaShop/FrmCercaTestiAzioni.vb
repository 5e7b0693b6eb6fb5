' Shows a paged, read-only list of action texts read from the database and sends the one the user
' picks back to the form that opened it. On load the form builds the single grid column and wires
' the date pickers and the client radio button to a search that starts again from page one. Every
' load goes through LoadGriglia, which reads the page from lbl_npage and the sort from orderBy,
' and writes the page count to lbl_totpage. A double-click hands the chosen text to the caller,
' which must be a FrmAzioni, and closes the form.
Imports System.Data.SqlClient

Imports GestionaleSempliceDataModels
Imports DevComponents.DotNetBar
Public Class FrmCercaTestiAzioni
    ''' <summary>
    ''' Created in code and never placed on the form; it exists to be the form's CancelButton, and
    ''' its click closes the form.
    ''' </summary>
    Dim btnEsci As System.Windows.Forms.Button

    Dim RowEdit As Integer
    ''' <summary>
    ''' Sort expression sent to the procedure; column tags use "|" where a space belongs, e.g.
    ''' "DataAzione|DESC" becomes "DataAzione DESC" at query time.
    ''' </summary>
    Dim orderBy As String = "DataAzione DESC"
    ''' <summary>
    ''' Form that receives the chosen text on double-click.
    ''' </summary>
    Dim _formCalled As Form

    Public Sub New(ByVal formCalled As Form)
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        btnEsci = New System.Windows.Forms.Button
        AddHandler btnEsci.Click, AddressOf btnEsci_Click
        Me.CancelButton = btnEsci
        _formCalled = formCalled
    End Sub

    Private Sub Frm_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            MyBase.BackColor = Utility.FormBackColor
            ' Columns must exist before any handler loads rows, since LoadGriglia exits while the
            ' grid has none.
            Call InitGriglia()


            AddHandler dtpDataDal.ValueChanged, AddressOf FunctionCerca
            AddHandler dtpDataAl.ValueChanged, AddressOf FunctionCerca

            ' CheckedChanged fires on both check and uncheck, so switching to the other radio
            ' button also reloads through this handler.
            AddHandler rdbCLienti.CheckedChanged, AddressOf FunctionCerca
            ' Set after the handler is attached so that, if this changes the state, the first load
            ' runs here.
            rdbCLienti.Checked = True
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    Private Sub FunctionCerca(sender As Object, e As EventArgs)
        Try
            lbl_npage.Text = "1"
            LoadGriglia()
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub


    Private Sub InitGriglia()
        Dim dgvCellStyle As New System.Windows.Forms.DataGridViewCellStyle()
        With dgvCellStyle
            .Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        End With

        '******************************************************************************************
        'init griglia
        dgLista.Rows.Clear()
        dgLista.Columns.Clear()
        '******************************************************************************************

        'Testo
        Dim col As New DataGridViewTextBoxColumn
        col = New DataGridViewTextBoxColumn()
        ' One column as wide as the grid; its empty Tag makes header clicks do nothing.
        col.Width = dgLista.Width
        col.HeaderText = "Testo"
        col.Tag = ""
        col.Visible = True
        Me.dgLista.Columns.Add(col)


    End Sub

    Public Sub LoadGriglia()
        ' Guards against calls made before InitGriglia.
        If Me.dgLista.Columns.Count = 0 Then Exit Sub

        ' 0 for clients, 1 for suppliers; if neither is checked it keeps its default 0.
        Dim filtroCliFor As Int16
        If rdbCLienti.Checked = True Then
            filtroCliFor = 0
        Else
            If rdbFornitori.Checked = True Then
                filtroCliFor = 1
            End If
        End If

        Dim dataTableRic As New DataSet

        ' Paging happens in the stored procedure, which gets the page number and a size of 50 and
        ' returns one page with the total hit count on each row.
        Dim sqlQueryTesti As New SqlClient.SqlDataAdapter("Sel_TestoAzioniPaging", CurrentSession.DbConnection)

        sqlQueryTesti.SelectCommand.CommandType = CommandType.StoredProcedure
        sqlQueryTesti.SelectCommand.Parameters.AddWithValue("@intPage", Val(lbl_npage.Text))
        sqlQueryTesti.SelectCommand.Parameters.AddWithValue("@intPageSize", 50)
        sqlQueryTesti.SelectCommand.Parameters.AddWithValue("@OrderBY", Utility.TryParse(orderBy, "").Replace("|", " "))
        ' An unchecked picker sends DBNull, leaving that side of the date range open.
        If dtpDataDal.Checked Then
            sqlQueryTesti.SelectCommand.Parameters.AddWithValue("@DataDal", dtpDataDal.Value)
        Else
            sqlQueryTesti.SelectCommand.Parameters.AddWithValue("@DataDal", DBNull.Value)
        End If

        If dtpDataAl.Checked Then
            sqlQueryTesti.SelectCommand.Parameters.AddWithValue("@DataAl", dtpDataAl.Value)
        Else
            sqlQueryTesti.SelectCommand.Parameters.AddWithValue("@DataAl", DBNull.Value)
        End If
        sqlQueryTesti.SelectCommand.Parameters.AddWithValue("@selCLiFor", filtroCliFor)


        sqlQueryTesti.Fill(dataTableRic)

        dgLista.Rows.Clear()
        If Not dataTableRic Is Nothing Then
            If dataTableRic.Tables.Count > 0 Then
                For Each dr As DataRow In dataTableRic.Tables(0).Rows
                    Dim nuovaRiga As New DataGridViewRow()
                    nuovaRiga.CreateCells(dgLista)
                    Dim count As Integer = 0

                    nuovaRiga.Cells(count).Value = Utility.TryParse(dr("TestoAzione"), "")
                    dgLista.Rows.Add(nuovaRiga)
                Next
            End If
        End If

        Dim totRighe As Integer = 0

        Try
            ' Total pages come from the first row's hit count, e.g. 120 hits give Ceiling(120/50)
            ' = 3; an empty result throws here and shows 0 pages.
            totRighe = Val(dataTableRic.Tables(0).Rows(0)("intTotalHits"))
            lbl_totpage.Text = Math.Ceiling(totRighe / 50)
        Catch ex As Exception
            lbl_totpage.Text = 0
        End Try

        ' Prev is off on page 1; Next is off once the page reaches the total, which also covers
        ' the 0-page empty case.
        Btn_PagePrev.Enabled = Not (Val(lbl_npage.Text) = 1)
        Btn_PageNext.Enabled = Not (Val(lbl_npage.Text) >= Val(lbl_totpage.Text))

        dgLista.ClearSelection()
    End Sub

    Private Sub Btn_PagePrev_Click(sender As Object, e As EventArgs) Handles Btn_PagePrev.Click
        ' The label text is converted for the arithmetic, so "2" becomes 1.
        lbl_npage.Text = Val(lbl_npage.Text - 1)
        Call LoadGriglia()
    End Sub


    Private Sub Btn_PageNext_Click(sender As Object, e As EventArgs) Handles Btn_PageNext.Click
        lbl_npage.Text = Val(lbl_npage.Text + 1)
        Call LoadGriglia()
    End Sub

    Private Sub dgLista_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgLista.CellDoubleClick
        Try

            ' Row -1 is the header.
            If e.RowIndex = -1 Then Exit Sub

            Dim dati As String = Utility.TryParse(dgLista.Rows(e.RowIndex).Cells(0).Value, "")
            ' The cast fails for any caller other than FrmAzioni; the error is shown and the form
            ' stays open.
            CType(_formCalled, FrmAzioni).ValorizzaTesto(dati)
            Me.Close()

        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub


    Private Sub dgLista_ColumnHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgLista.ColumnHeaderMouseClick
        Try
            If Utility.TryParse(dgLista.Columns(e.ColumnIndex).Tag, "") = "" Then
                Exit Sub
            End If
            orderBy = dgLista.Columns(e.ColumnIndex).Tag.ToString()

            Call LoadGriglia()
            ' After loading with the current tag, its direction is flipped so the next click sorts
            ' the other way; tags without "|ASC" or "|DESC" stay unchanged.
            If Utility.TryParse(dgLista.Columns(e.ColumnIndex).Tag, "").IndexOf("|DESC") > -1 Then
                dgLista.Columns(e.ColumnIndex).Tag = dgLista.Columns(e.ColumnIndex).Tag.ToString().Replace("|DESC", "|ASC")
            Else
                If Utility.TryParse(dgLista.Columns(e.ColumnIndex).Tag, "").IndexOf("|ASC") > -1 Then
                    dgLista.Columns(e.ColumnIndex).Tag = dgLista.Columns(e.ColumnIndex).Tag.ToString().Replace("|ASC", "|DESC")
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub
    Private Sub btnEsci_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

End Class
