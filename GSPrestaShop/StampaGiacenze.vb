' Produces a stock-on-hand PDF for a given date, using the dbo.joinGiacenze stored procedure with
' @fine as its input. Rows are split into pages of 35, and each page gets an underlined title, a
' MigraDoc table and a "Pagina n" footer, drawn onto PdfSharpCore pages. A single MigraDoc
' Document and Section collect every paragraph and table, and each object is drawn by calling
' PrepareDocument and then RenderObject at explicit coordinates. The finished file is saved under
' CurrentPathFilePdf with the date in its name and then opened.
Imports MigraDocCore
Imports MigraDocCore.Rendering
Imports MigraDocCore.DocumentObjectModel
Imports MigraDocCore.DocumentObjectModel.Styles
Imports MigraDocCore.DocumentObjectModel.Tables

Imports GestionaleSempliceDataModels


Public Class StampaGiacenze

    Private mydoc As PdfSharpCore.Pdf.PdfDocument
    Private mypag As PdfSharpCore.Pdf.PdfPage
    Private mygfx As PdfSharpCore.Drawing.XGraphics

    ''' <summary>
    ''' Incremented by printFooter after each footer is drawn. It is not reset, so a second call on
    ''' the same instance continues the numbering.
    ''' </summary>
    Private numeroPagina As Integer = 1
    Private PagineTot As Integer = 2
    Private Yrow As Double = 30

    ''' <summary>
    ''' The file name is appended directly to this path, so it must end with a directory separator.
    ''' </summary>
    Private pathassoluto As String = ClsCurrent.CurrentPathFilePdf
    Private immagine As String = ClsCurrent.CurrentPathAzienda

    Private XmargineS As Double = 30
    Private XmargineD As Double = 30



    Public Sub StampaDocumento(ByVal DataGiagenza As Date)


        Dim connection As New SqlClient.SqlConnection

        Dim fontsize As Integer = 8
        Dim fontsizeIntest As Integer = 8


        Try

            connection.ConnectionString = GestionaleSempliceDataModels.CurrentSession.DbConnection
            connection.Open()

            Dim ds As New DataSet

            Dim sqlDs As New SqlClient.SqlDataAdapter("dbo.joinGiacenze", connection)
            sqlDs.SelectCommand.CommandType = CommandType.StoredProcedure
            sqlDs.SelectCommand.Parameters.AddWithValue("@fine", DataGiagenza)

            sqlDs.Fill(ds)

            If Not ds Is Nothing AndAlso ds.Tables.Count > 0 Then

                Dim i As Integer = 0
                Dim j As Short = 0
                ' Number of data rows per page.
                Dim jj As Short = 35

                Dim nRowTot As Integer = ds.Tables(0).Rows.Count


                ' Ceiling division: 70 rows give 2 pages, 71 give 3, and 0 give 0.
                PagineTot = nRowTot \ jj
                If nRowTot Mod jj <> 0 Then
                    PagineTot = PagineTot + 1
                End If

                mydoc = New PdfSharpCore.Pdf.PdfDocument
                mypag = mydoc.AddPage()
                mygfx = PdfSharpCore.Drawing.XGraphics.FromPdfPage(mypag)

                ' Every title, table and footer is added to this one section, and the renderer
                ' redraws chosen objects onto the current page.
                Dim doc As New Document
                Dim Sec As Section = doc.AddSection
                Dim objRenderer As DocumentRenderer = New DocumentRenderer(doc)


                Dim paragr As Paragraph = Sec.AddParagraph
                paragr.Format.Alignment = ParagraphAlignment.Left

                paragr.Format.Font.Size = fontsize
                paragr.AddFormattedText("Giacenze di Magazzino al " & Utility.DateOutput(DataGiagenza), TextFormat.Underline)
                ' The layout is prepared again before each RenderObject so that objects just added
                ' to the section are measured.
                objRenderer.PrepareDocument()
                ' The title sits 15 points above the table's top (Y 15 against 30), with the page
                ' width minus both 30-point margins.
                objRenderer.RenderObject(mygfx, XmargineS, Yrow - 15, mygfx.PageSize.Width - XmargineS - XmargineD, paragr)

                Dim Tabella As Table = CreaTabella(Sec)


                ' i counts the data rows on the current page.
                For Each dr In ds.Tables(0).Rows


                    i = i + 1
                    ' For example, the 36th row first flushes the 35 rows already in the table and
                    ' prints the footer. It then opens a new page with a fresh title and table and
                    ' resets i to 1, so row 36 becomes the first row of page 2.
                    If i > jj Then

                        objRenderer.PrepareDocument()
                        objRenderer.RenderObject(mygfx, XmargineS, Yrow, mygfx.PageSize.Width - XmargineS - XmargineD, Tabella)

                        printFooter(mygfx, Sec, objRenderer)

                        mypag = mydoc.AddPage()
                        mygfx = PdfSharpCore.Drawing.XGraphics.FromPdfPage(mypag)

                        paragr = Sec.AddParagraph
                        paragr.Format.Alignment = ParagraphAlignment.Left

                        paragr.Format.Font.Size = fontsize
                        paragr.AddFormattedText("Giacenze di Magazzino al " & Utility.DateOutput(DataGiagenza), TextFormat.Underline)
                        objRenderer.PrepareDocument()
                        objRenderer.RenderObject(mygfx, XmargineS, Yrow - 15, mygfx.PageSize.Width - XmargineS - XmargineD, paragr)

                        Tabella = CreaTabella(Sec)
                        i = 1

                    End If

                    Dim row As Row = Tabella.AddRow

                    row.Cells(0).AddParagraph(clearString(Utility.TryParse(dr.Item("nome"), "")))
                    row.Cells(1).AddParagraph(Utility.TryParse(dr.Item("riferimento"), ""))
                    ' The format shows at least two and at most three decimals with grouping, so
                    ' 1234.5 prints as 1,234.50 and 1234.5678 as 1,234.568 (separators depend on
                    ' the culture).
                    row.Cells(2).AddParagraph(Utility.tryparseDecimal(dr.Item("giacenza"), 0).ToString("#,0.00#"))
                    row.Cells(3).AddParagraph(Utility.TryParse(dr.Item("sigla"), ""))
                    row.Cells(4).AddParagraph(Utility.tryparseDecimal(dr.Item("Valore"), 0).ToString("#,0.00#"))

                Next

                ' Draws the last, possibly partial, page. With no rows, page 1 gets only the
                ' title, the header row and the footer.
                objRenderer.PrepareDocument()
                objRenderer.RenderObject(mygfx, XmargineS, Yrow, mygfx.PageSize.Width - XmargineS - XmargineD, Tabella)
                printFooter(mygfx, Sec, objRenderer)


                ' Creates the output folder if it does not exist, so Save does not fail on a
                ' missing directory.
                If (System.IO.Directory.Exists(pathassoluto)) = False Then
                    System.IO.Directory.CreateDirectory(pathassoluto)
                End If


                mydoc.Save(pathassoluto & "giacenza_" & Utility.DateOutput(DataGiagenza) & ".pdf")
                Diagnostics.Process.Start(pathassoluto & "giacenza_" & Utility.DateOutput(DataGiagenza) & ".pdf")

            End If

        Catch ex As Exception
            Throw ex
        Finally
            If Not connection Is Nothing AndAlso connection.State = ConnectionState.Open Then
                connection.Close()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Adds a new bordered table to the section with five columns totalling 535 points and a bold
    ''' header row.
    ''' </summary>
    Private Function CreaTabella(sec As Section) As Table

        Dim fontsize As Integer = 8
        Dim fontsizeIntest As Integer = 8

        Dim Tabella As Table = sec.AddTable
        Tabella.Borders.Visible = True

        Tabella.BottomPadding = 2
        Tabella.TopPadding = 2
        Tabella.LeftPadding = 4
        Tabella.RightPadding = 4

        Tabella.Rows.VerticalAlignment = MigraDocCore.DocumentObjectModel.Tables.VerticalAlignment.Center


        ' A fixed 20-point height clips long text instead of growing the row. The header plus 35
        ' rows take 720 points from Y 30.
        Tabella.Rows.HeightRule = MigraDocCore.DocumentObjectModel.Tables.RowHeightRule.Exactly

        Tabella.Rows.Height = 20

        Tabella.AddColumn(280)
        Tabella.Columns(0).Format.Alignment = ParagraphAlignment.Left
        Tabella.AddColumn(90)
        Tabella.Columns(1).Format.Alignment = ParagraphAlignment.Right
        Tabella.AddColumn(50)
        Tabella.Columns(2).Format.Alignment = ParagraphAlignment.Right
        Tabella.AddColumn(50)
        Tabella.Columns(3).Format.Alignment = ParagraphAlignment.Right
        Tabella.AddColumn(65)
        Tabella.Columns(4).Format.Alignment = ParagraphAlignment.Right

        Dim rowIntest As Row = Tabella.AddRow
        ' The row is marked as a heading row, which MigraDoc repeats when a table breaks across
        ' pages.
        rowIntest.HeadingFormat = True
        rowIntest.Format.Font.Bold = True

        rowIntest.Format.Font.Size = fontsize

        rowIntest.Cells(0).AddParagraph("Prodotto")
        rowIntest.Cells(1).AddParagraph("Riferimento")
        rowIntest.Cells(2).AddParagraph("Qta")
        rowIntest.Cells(3).AddParagraph("u.m.")
        rowIntest.Cells(4).AddParagraph("Valore")

        Return Tabella


    End Function

    ''' <summary>
    ''' Draws "Pagina n" 40 points above the bottom edge (Yrow + 10) in a 200-point-wide box, then
    ''' advances the counter for the next page.
    ''' </summary>
    Private Sub printFooter(ByVal mygfx As PdfSharpCore.Drawing.XGraphics, ByVal sec As Section,
                            render As DocumentRenderer)

        Dim pFooter As Paragraph = sec.AddParagraph()
        pFooter.AddText("Pagina " & numeroPagina)

        render.PrepareDocument()
        render.RenderObject(mygfx, XmargineS, mygfx.PageSize.Height - Yrow - 10, 200, pFooter)
        numeroPagina = numeroPagina + 1


    End Sub

    ''' <summary>
    ''' Replaces tab characters with spaces so product names stay on one line in the fixed-height
    ''' cells.
    ''' </summary>
    Private Function clearString(str As String) As String
        Dim res As String = str.Replace("\r\n", " ")
        res = res.Replace("\t", " ")
        res = res.Replace(vbTab, " ")
        Return res
    End Function

End Class
