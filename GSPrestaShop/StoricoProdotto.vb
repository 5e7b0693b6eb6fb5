Imports GestionaleSempliceDataModels

''' <summary>
''' The stock history of one product and combination: each movement by date, loads and unloads
''' apart, with the stock after it; the stock at the end stands below the list.
''' </summary>
Public Class StoricoProdotto

    ''' <summary>
    ''' The caller sets idProduct, idProductAttributeSel and nome before the form loads. Load then
    ''' builds the grid columns and fills them with movements, oldest first, with idMovimento
    ''' breaking ties on the same date. A running stock is kept as each row is added, and the last
    ''' value becomes the label. Any error during load is shown through Utility.mostraErrore rather
    ''' than raised.
    ''' </summary>
    Public idProduct As Integer
    Public idProductAttributeSel As Integer
    Public nome As String

    Private Sub StoricoProdotto_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Me.BackColor = Utility.FormBackColor
            lblProdotto.Text = nome
            InitGriglia()
            LoadStorico()
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    Private Sub InitGriglia()
        dgrStorico.Columns.Clear()
        Colonna("Data", 90, "dd/MM/yyyy")
        Colonna("Tipo movimento", 110)
        Colonna("Causale", 180)
        Colonna("Documento", 160)
        Colonna("Carico", 60, "#,##0.##")
        Colonna("Scarico", 60, "#,##0.##")
        Colonna("Giacenza", 70, "#,##0.##")
    End Sub

    Private Sub Colonna(intestazione As String, larghezza As Integer, Optional formato As String = Nothing)
        Dim c As New DataGridViewTextBoxColumn With {.HeaderText = intestazione, .Width = larghezza}
        If formato IsNot Nothing Then
            c.DefaultCellStyle.Format = formato
            ' Only the numeric formats begin with "#", so the quantity columns are right-aligned
            ' and the date column keeps the default alignment.
            If formato.StartsWith("#") Then c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        End If
        dgrStorico.Columns.Add(c)
    End Sub

    Private Sub LoadStorico()
        Dim id As Long = idProduct
        Using gs As New GSDataModel()
            ' The combination must match exactly, so other combinations of the same product are
            ' left out.
            Dim movimenti = gs.MovimentoMagazzino.Where(Function(m) m.idProdotto = id AndAlso m.Id_Product_Attribute = idProductAttributeSel) _
                .OrderBy(Function(m) m.data).ThenBy(Function(m) m.idMovimento) _
                .Select(Function(m) New With {m.data, .tipo = m.TipoMovimento.causale, m.causale, m.DesMovimento, m.qta, m.segno}).ToList()
            Dim giacenza As Decimal = 0
            For Each m In movimenti
                Dim qta As Decimal = Utility.tryparseDecimal(m.qta, 0)
                ' segno read as True is a load that adds to stock; False or an unreadable value is
                ' an unload that subtracts. Example: loads of 10 and 5, then an unload of 3, give
                ' 10, 15 and 12.
                Dim carico As Boolean = Utility.TryParse(m.segno, False)
                giacenza += If(carico, qta, -qta)
                dgrStorico.Rows.Add(m.data, m.tipo, m.causale, m.DesMovimento, If(carico, CObj(qta), Nothing), If(carico, Nothing, CObj(qta)), giacenza)
            Next
            ' With no movements the loop never runs and the label shows "Giacenza: 0".
            lblGiacenza.Text = "Giacenza: " & giacenza.ToString("#,##0.##")
        End Using
    End Sub

End Class
