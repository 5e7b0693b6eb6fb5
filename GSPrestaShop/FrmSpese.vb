' Manages expense entries: a grid filled from the Sel_ListaSpese stored procedure, plus an edit
' panel that inserts, updates or deletes Bas_Spese rows through GSDataModel. RowEdit links the two
' halves: -1 means the panel is adding a new entry, and any other value is the grid row being
' edited. Grid column indexes are fixed by InitGriglia and read by index everywhere else. After
' every change the grid is rebuilt or trimmed, RepoSpese.ResetRepoSpese is called, and the panel
' is cleared.
Imports GestionaleSempliceDataModels
Imports System.Data.Entity
Imports System.Data.SqlClient
Public Class FrmSpese

  ''' <summary>
  ''' Binds the VAT combo to ListaIvaID, showing each Value and storing its Key. It must run before
  ''' ClearForm, which selects key 0 in this list.
  ''' </summary>
  Public Sub LoadIva()
    cboIva.DisplayMember = "Value"
    cboIva.ValueMember = "Key"
    Dim ri As New RepoIva()
    cboIva.DataSource = ri.ListaIvaID
    ri = Nothing
  End Sub
  Private Sub dgrLista_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgrLista.CellDoubleClick
    Try
      ' Row index -1 is the header row.
      If e.RowIndex = -1 Then Exit Sub
      fillDettaglio(e.RowIndex)
    Catch ex As Exception
      mostraErrore(ex)
    End Try
  End Sub

  Private Sub dgrLista_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgrLista.CellClick
    Try
      If e.RowIndex = -1 Then Exit Sub
      ' Column 1 is the delete image column and column 2 is the edit image column, as set up in
      ' InitGriglia.
      If e.ColumnIndex = 1 Then

        Dim hs = TryParse(dgrLista.Rows(e.RowIndex).Cells(0).Value, 0)
        Using gs As New GSDataModel()
          ' Deletion is refused before the user is asked to confirm if any Ordine row still points
          ' at this expense id.
          Dim ordine = gs.Ordine.FirstOrDefault(Function(c) c.IdSpese = hs)
          If ordine IsNot Nothing Then
            MessageBox.Show("Impossibile cancellare questa spesa perchè ci sono dei documenti associati.", projectName, MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Exit Sub
          End If
          Dim dr As DialogResult = MessageBox.Show("Sicuro di voler procedere con la cancellazione?", projectName, MessageBoxButtons.YesNo, MessageBoxIcon.Information)
          If dr = DialogResult.No Then Exit Sub
          Dim myspesa = gs.Bas_Spese.FirstOrDefault(Function(c) c.IdSpese = hs)
          gs.Entry(myspesa).State = EntityState.Deleted

          gs.SaveChanges()
        End Using
        ' The grid row is removed in place instead of reloading the list, so the counter label is
        ' decremented by hand to match.
        dgrLista.Rows.RemoveAt(e.RowIndex)
        RepoSpese.ResetRepoSpese()
        lbl_numvoci.Text = (TryParse(lbl_numvoci.Text, 0) - 1).ToString
        ClearForm()
      End If
      If e.ColumnIndex = 2 Then
        fillDettaglio(e.RowIndex)
      End If
    Catch ex As SqlException
      MessageBox.Show("Impossibile eliminare la voce!", projectName, MessageBoxButtons.OK, MessageBoxIcon.Hand)
    Catch ex As Exception
      mostraErrore(ex)
    End Try
  End Sub

  Private Sub cmdSaveIndirizzi_Click(sender As Object, e As EventArgs) Handles cmdSaveIndirizzi.Click
    Try
      If Not DatiObbligatori() Then Exit Sub
      Using gs As New GSDataModel()
        ' RowEdit -1 inserts a new entry. Otherwise the record whose id is in hidden column 0 of
        ' the edited row is updated with the same four fields.
        If RowEdit = -1 Then
          Dim nuovaSpesa As Bas_Spese = New Bas_Spese With {
            .DesSpese = TryParse(txtNome.Text, ""),
          .Importo = tryparseDecimal(txtImporto.Text, 0),
          .FlgAttivo = BoolToByte(chkAttivo.Checked, 0),
          .IdIva = TryParseByte(cboIva.SelectedValue, 0)
      }
          gs.Bas_Spese.Add(nuovaSpesa)
        Else
          Dim hs = TryParse(dgrLista.Rows(RowEdit).Cells(0).Value, 0)
          Dim dato = gs.Bas_Spese.FirstOrDefault(Function(c) c.IdSpese = hs)
          With dato
            .Importo = tryparseDecimal(txtImporto.Text, 0)
            .DesSpese = TryParse(txtNome.Text, "")
            .FlgAttivo = BoolToByte(chkAttivo.Checked, 0)
            .IdIva = TryParseByte(cboIva.SelectedValue, 0)
          End With
        End If
        gs.SaveChanges()
      End Using
      ' The grid is reloaded from the stored procedure so a new entry shows its database id and
      ' VAT name.
      LoadLista()
      RepoSpese.ResetRepoSpese()
      ClearForm()

    Catch ex As Exception
      mostraErrore(ex)
    End Try
  End Sub
  Private Sub ClearForm()
    ' Resetting RowEdit to -1 puts the panel back in add mode, so the next save inserts.
    RowEdit = -1
    txtNome.Text = ""
    txtImporto.Text = ""
    chkAttivo.Checked = True
    SetDropDownValuePair(cboIva, 0)
    cmdSaveIndirizzi.Text = "Aggiungi"
  End Sub
  ''' <summary>
  ''' Column order fixes the indexes used elsewhere: 0 id (hidden), 1 delete, 2 edit, 3 description,
  ''' 4 amount, 5 VAT name, 6 active, 7 VAT id (hidden).
  ''' </summary>
  Private Sub InitGriglia()
    Me.dgrLista.Rows.Clear()
    Me.dgrLista.Columns.Clear()
    Dim dataGridCellStyle1 As DataGridViewCellStyle = New DataGridViewCellStyle
    dataGridCellStyle1.Alignment = DataGridViewContentAlignment.MiddleRight
    Dim dgc As New DataGridViewTextBoxColumn
    dgc = New DataGridViewTextBoxColumn
    dgc.HeaderText = "id"
    dgc.Visible = False
    dgrLista.Columns.Add(dgc)

    Dim ci As New DataGridViewImageColumn
    ci.Width = 20
    ci.Image = My.Resources.cancella
    ci.Description = "Elimina"
    dgrLista.Columns.Add(ci)

    ci = New DataGridViewImageColumn
    ci.Width = 20
    ci.Image = My.Resources.edit
    ci.Description = "Modifica"
    dgrLista.Columns.Add(ci)

    dgc = New DataGridViewTextBoxColumn
    dgc.HeaderText = "Descrizione"
    dgc.Width = 230
    dgrLista.Columns.Add(dgc)

    dgc = New DataGridViewTextBoxColumn
    dgc.HeaderText = "Importo"
    dgc.Width = 100
    dgc.DefaultCellStyle = dataGridCellStyle1
    dgrLista.Columns.Add(dgc)

    dgc = New DataGridViewTextBoxColumn
    dgc.HeaderText = "Iva"
    dgc.Width = 100
    dgrLista.Columns.Add(dgc)

    dgc = New DataGridViewTextBoxColumn
    dgc.HeaderText = "Attivo"
    dgc.Width = 100
    dgrLista.Columns.Add(dgc)

    dgc = New DataGridViewTextBoxColumn
    dgc.HeaderText = "idIva"
    dgc.Visible = False
    dgrLista.Columns.Add(dgc)

  End Sub
  Private Sub fillDettaglio(rowindex As Integer)
    Try
      RowEdit = rowindex
      txtNome.Text = TryParse(dgrLista.Rows(rowindex).Cells(3).Value, "")
      txtImporto.Text = TryParse(dgrLista.Rows(rowindex).Cells(4).Value, "")
      ' Active is read back by comparing the grid text with "Si", not from a stored flag. The VAT
      ' combo is then set from hidden column 7.
      chkAttivo.Checked = dgrLista.Rows(rowindex).Cells(6).Value.ToString = "Si"
      SetDropDownValuePair(cboIva, TryParse(dgrLista.Rows(rowindex).Cells(7).Value, 0))
      cmdSaveIndirizzi.Text = "Modifica"
    Catch ex As Exception
      mostraErrore(ex)
    End Try
  End Sub
  Private btnEsci As Button
  Dim RowEdit As Integer
  Public IdTipologia As Integer
  ''' <summary>
  ''' Collects every failed check into one message, shows it once, and returns False. It returns
  ''' True only when nothing was added.
  ''' </summary>
  Private Function DatiObbligatori() As Boolean
    Dim res As String = ""
    Dim cont As Integer = 0

    If TryParse(txtNome.Text, "") = "" Then
      res &= vbCrLf & " - Inserire Descrizione"
    End If

    ' An amount that does not parse falls back to 0, so it is rejected the same way as a zero
    ' amount.
    If tryparseDecimal(txtImporto.Text, 0) = 0 Then
      res &= vbCrLf & " - Importo"
    End If

    ' Fails when no VAT rate is selected: the blank item of ListaIvaID has the key 0.
    If TryParse(cboIva.SelectedValue, 0) = 0 Then
      res &= vbCrLf & " - Selezionare Iva"
    End If

    ' Descriptions must be unique within the grid, compared exactly against column 3. The row
    ' being edited is skipped, so editing row 2 "Trasporto" and keeping the name passes. A new
    ' entry named "Trasporto" has RowEdit -1, so it matches row 2 and fails.
    For i = 0 To dgrLista.Rows.Count - 1
      If TryParse(dgrLista.Rows(i).Cells(3).Value, "") = TryParse(txtNome.Text, "") Then
        If Not RowEdit = i Then
          res &= vbCrLf & " - Descrizione già presente "
          Exit For
        End If
      End If
    Next

    If Not res.Equals("") Then
      MessageBox.Show("Impossibile procedere:" & res, projectName, MessageBoxButtons.OK, MessageBoxIcon.Hand)
      Return False
    End If
    Return True
  End Function
  ''' <summary>
  ''' Returns True when the stored procedure's first result table has at least one row. If an error
  ''' occurs, it shows the error and the function keeps its default False.
  ''' </summary>
  Private Function CheckIfExistsDocumentiAssociati(ByVal IdnumDoc As Integer) As Boolean
    Try
      Dim ds As DataSet
      Dim da As SqlDataAdapter
      ds = New DataSet()
      da = New SqlDataAdapter("dbo.Sel_CheckExistsDocAssociato", CurrentSession.DbConnection)
      da.SelectCommand.CommandType = CommandType.StoredProcedure
      da.SelectCommand.Parameters.AddWithValue("@IdNumDoc", IdnumDoc)
      da.Fill(ds)
      CheckIfExistsDocumentiAssociati = (Not ds Is Nothing AndAlso ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0)

    Catch ex As Exception
      mostraErrore(ex)
    End Try
  End Function

  Private Sub LoadLista()
    Try
      lbl_numvoci.Text = "0"
      ' With no columns yet (before InitGriglia) the rows cannot be built, so the counter stays at
      ' 0.
      If dgrLista.Columns.Count = 0 Then Exit Sub
      dgrLista.Rows.Clear()
      Dim ds As New DataSet()
      Dim da As New SqlDataAdapter("dbo.Sel_ListaSpese", CurrentSession.DbConnection)
      da.SelectCommand.CommandType = CommandType.StoredProcedure
      da.Fill(ds)
      If Not ds Is Nothing AndAlso ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then

        For Each dr As DataRow In ds.Tables(0).Rows
          Dim dRow As New DataGridViewRow
          Dim i As Integer
          ' CreateCells sizes the row to the grid's eight columns. Cells are then filled by index.
          dRow.CreateCells(dgrLista)
          i = 0
          dRow.Cells(i).Value = TryParse(dr("idspese"), 0)
          ' Skips the two image columns, 1 and 2, which keep the images assigned to their columns.
          i += 3
          dRow.Cells(i).Value = TryParse(dr("DesSpese"), "")
          i += 1 : dRow.Cells(i).Value = EuroOut(tryparseDecimal(dr("Importo"), 0), "2")
          i += 1 : dRow.Cells(i).Value = TryParse(dr("NomeIVA"), "")
          i += 1 : dRow.Cells(i).Value = ConvertBitToString(TryParse(dr("FlgAttivo"), 0))
          i += 1 : dRow.Cells(i).Value = TryParse(dr("idIva"), 0)
          dgrLista.Rows.Add(dRow)
        Next
      End If
      dgrLista.ClearSelection()
      ' The counter counts grid rows, so an empty result shows 0.
      lbl_numvoci.Text = dgrLista.Rows.Count.ToString

    Catch ex As Exception
      mostraErrore(ex)
    End Try
  End Sub
  Private Sub Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    Try
      ' The amount box reuses the shared decimal and euro handlers for key filtering and
      ' formatting on focus enter and leave.
      AddHandler Me.txtImporto.KeyPress, AddressOf TextBox_KeyPressDecimal
      AddHandler Me.txtImporto.Enter, AddressOf TextBox_EnterEuro
      AddHandler Me.txtImporto.Leave, AddressOf TextBox_LeaveEuro

      ' Order matters: columns must exist before LoadLista fills rows, and the VAT list must be
      ' bound before ClearForm selects key 0.
      InitGriglia()

      LoadLista()
      LoadIva()
      ClearForm()
    Catch ex As Exception
      mostraErrore(ex)
    End Try
  End Sub

  Private Sub btnAnnulla_Click(sender As Object, e As EventArgs) Handles btnAnnulla.Click
    ClearForm()
  End Sub

  Private Sub btnEsci_Click(sender As Object, e As EventArgs)
    Me.Close()
  End Sub

  Public Sub New()

    ' This call is required by the designer.
    InitializeComponent()
    ' btnEsci is created in code only and set as the form's CancelButton, the button the form
    ' clicks on Escape. Its Click handler closes the form.
    btnEsci = New Button
    AddHandler btnEsci.Click, AddressOf btnEsci_Click

    ' Add any initialization after the InitializeComponent() call.
    Me.CancelButton = btnEsci
  End Sub
End Class
