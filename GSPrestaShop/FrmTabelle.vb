Imports System.Data.SqlClient
Imports GestionaleSempliceDataModels

''' <summary>
''' Adds and edits the entries of one of the transport tables (Utility.Tabella) that the document
''' screens pick from; each may have one default entry. FrmNumerazioneDocumenti edits the
''' numbering series the same way.
''' </summary>
Public Class FrmTabelle

    ''' <summary>
    ''' Holds a Utility.Tabella value set by the opener before the form loads. ImpostaTabella picks
    ''' the table and columns from it.
    ''' </summary>
    Public Tabella As Integer

    ' The table and its columns, set by ImpostaTabella; ColFiltro/ValoreFiltro keep the list to
    ' the rows of one kind, and FlagUnico clears the flag of the others when one is flagged.
    Protected NomeTabella, ColId, ColDes, ColFlag, ColFiltro As String
    Protected ValoreFiltro As Integer
    Protected FlagUnico As Boolean = True
    ''' <summary>
    ''' -1 means the next save inserts a new entry. Otherwise it is the grid row being edited, and
    ''' the save updates the id held in that row.
    ''' </summary>
    Private RowEdit As Integer = -1

    ''' <summary>
    ''' This is Overridable, so a derived form can name other columns or set ColFiltro and
    ''' ValoreFiltro. The base cases never set ColFiltro, so Filtro returns an empty string for
    ''' them.
    ''' </summary>
    Protected Overridable Sub ImpostaTabella()
        Select Case Tabella
            Case Utility.Tabella.AspettoBeni
                Imposta("Aspetto dei beni", "Bas_AspettoBeni", "IdApsBeni", "DesAspBeni", "FlgPredefinito")
            Case Utility.Tabella.CausaliTrasporto
                Imposta("Causali di trasporto", "Bas_CausaliTrasporto", "IdCauTras", "DesCauTras", "FlgPredefinito")
            Case Utility.Tabella.IncaricatoTrasporto
                Imposta("Incaricati del trasporto", "Bas_IncaricatoTrasporto", "IdIncTras", "DesIncTras", "FlgPredefinito")
            Case Utility.Tabella.PortoTrasporto
                Imposta("Porto", "Bas_PortoTrasporto", "IdPorto", "DesPorto", "FlgPredefinito")
            Case Utility.Tabella.Vettore
                Imposta("Vettori", "Vettore", "idVettore", "nome", "predefinito")
        End Select
    End Sub

    Protected Sub Imposta(titolo As String, tabella As String, id As String, des As String, flag As String)
        Text = titolo
        NomeTabella = tabella
        ColId = id
        ColDes = des
        ColFlag = flag
    End Sub

    Private Sub FrmTabelle_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            BackColor = Utility.FormBackColor
            ' This must run before LoadLista, which builds its query from the names set here. The
            ' grid's column order (id, description, flag) matches Rows.Add and the Cells(0..2)
            ' indexes used below.
            ImpostaTabella()
            dgrLista.Columns.Add("id", "id")
            dgrLista.Columns(0).Visible = False
            dgrLista.Columns.Add("des", "Descrizione")
            dgrLista.Columns(1).Width = 330
            dgrLista.Columns.Add("flag", chkFlag.Text)
            LoadLista()
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    Private Function Comando(sql As String, cn As SqlConnection) As SqlCommand
        Dim cmd As New SqlCommand(sql, cn)
        cmd.Parameters.AddWithValue("@filtro", ValoreFiltro)
        Return cmd
    End Function

    Private Function Filtro() As String
        ' For example, ColFiltro "Tipo" gives " WHERE Tipo = @filtro". With no filter column,
        ' every row of the table is read or updated.
        Return If(ColFiltro Is Nothing, "", " WHERE " & ColFiltro & " = @filtro")
    End Function

    Private Sub LoadLista()
        Dim dt As New DataTable
        Using cn As New SqlConnection(CurrentSession.DbConnection)
            ' Table and column names are joined into the SQL text, while values go in as
            ' parameters. The list is sorted by description.
            Dim da As New SqlDataAdapter(Comando("SELECT " & ColId & ", " & ColDes & ", " & ColFlag & " FROM " & NomeTabella & Filtro() & " ORDER BY " & ColDes, cn))
            da.Fill(dt)
        End Using
        dgrLista.Rows.Clear()
        For Each dr As DataRow In dt.Rows
            ' Column 2 shows the bit as text. The double-click handler reads the flag back as
            ' checked only when that text is "Si".
            dgrLista.Rows.Add(dr(0), Utility.TryParse(dr(1), ""), Utility.ConvertBitToString(Utility.BoolToInt(dr(2), 0)))
        Next
        dgrLista.ClearSelection()
    End Sub

    Private Sub dgrLista_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgrLista.CellDoubleClick
        ' A double-click on the header row comes with index -1 and is ignored.
        If e.RowIndex = -1 Then Exit Sub
        RowEdit = e.RowIndex
        txtDescrizione.Text = Utility.TryParse(dgrLista.Rows(e.RowIndex).Cells(1).Value, "")
        chkFlag.Checked = Utility.TryParse(dgrLista.Rows(e.RowIndex).Cells(2).Value, "") = "Si"
        cmdSalva.Text = "Modifica"
    End Sub

    Private Sub cmdSalva_Click(sender As Object, e As EventArgs) Handles cmdSalva.Click
        Try
            If txtDescrizione.Text.Trim = "" Then
                MessageBox.Show("Inserire i seguenti dati:" & vbCrLf & " - Descrizione", Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            Using cn As New SqlConnection(CurrentSession.DbConnection)
                cn.Open()
                ' When the new entry is flagged, the other entries (within the same filter) are
                ' unflagged first, on the same connection. An unflagged save leaves the others as
                ' they are.
                If FlagUnico AndAlso chkFlag.Checked Then
                    Comando("UPDATE " & NomeTabella & " SET " & ColFlag & " = 0" & Filtro(), cn).ExecuteNonQuery()
                End If
                Dim cmd As SqlCommand
                If RowEdit = -1 Then
                    ' The filter column is written as @filtro, so a new entry belongs to the
                    ' current kind. With no filter on Bas_PortoTrasporto this becomes INSERT INTO
                    ' Bas_PortoTrasporto (DesPorto, FlgPredefinito) VALUES (@des, @flag).
                    cmd = Comando("INSERT INTO " & NomeTabella & " (" & ColDes & ", " & ColFlag & If(ColFiltro Is Nothing, "", ", " & ColFiltro) &
                                  ") VALUES (@des, @flag" & If(ColFiltro Is Nothing, "", ", @filtro") & ")", cn)
                Else
                    cmd = Comando("UPDATE " & NomeTabella & " SET " & ColDes & " = @des, " & ColFlag & " = @flag WHERE " & ColId & " = @id", cn)
                    ' The id comes from the hidden column 0 of the row chosen by double-click.
                    cmd.Parameters.AddWithValue("@id", dgrLista.Rows(RowEdit).Cells(0).Value)
                End If
                cmd.Parameters.AddWithValue("@des", txtDescrizione.Text.Trim)
                cmd.Parameters.AddWithValue("@flag", Utility.BoolToInt(chkFlag.Checked, 0))
                cmd.ExecuteNonQuery()
            End Using
            ' The form returns to insert mode. The list is then reloaded so it shows the saved
            ' entry and any cleared flags.
            RowEdit = -1
            txtDescrizione.Text = ""
            chkFlag.Checked = False
            cmdSalva.Text = "Aggiungi"
            LoadLista()
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

End Class
