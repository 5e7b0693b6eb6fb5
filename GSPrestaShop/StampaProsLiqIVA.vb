' Builds a one-page PDF summary of a VAT settlement, saves it to the given path and opens it with
' the system's default handler. StampaProspetto draws an underlined title, the company logo and
' header through Stampa, and a rule. It then draws a three-column table built from pipe-delimited
' "label|amount|side" strings and finishes with printfooter. Both methods share the page graphics,
' the margins and numeroPagina, which the footer reads and then increments.
Imports GSPrestaShop.Utility
Imports PdfSharpCore
Imports PdfSharpCore.Drawing
Imports PdfSharpCore.Pdf
Imports System.IO

Imports MigraDocCore.DocumentObjectModel
Imports MigraDocCore.DocumentObjectModel.Styles
Imports MigraDocCore.DocumentObjectModel.Tables
Imports MigraDocCore.Rendering

Imports DevComponents.DotNetBar
Imports System.Drawing.Printing

Public Class StampaProsLiqIVA
    ''' <summary>
    ''' Top offset used for the title, shifted by 30 for the logo and header, and reused as the
    ''' footer's distance from the bottom edge.
    ''' </summary>
    Dim Yrow As Double = 30
    Public Property numeroPagina As Integer = 1
    Dim PagineTot As Integer = 2

    Dim totaleImponibile As Decimal = 0
    Dim totaleAnticipazioni As Decimal = 0
    Dim totaleIva As Decimal = 0
    Dim XNFatt As Double = 30
    ''' <summary>
    ''' Read once when the instance is created, so a later change to the current image path is not
    ''' seen by this instance.
    ''' </summary>
    Dim immagine As String = ClsCurrent.CurrentPathImgAziendale
    Dim mydoc As PdfDocument
    Dim mypag As PdfPage
    Dim mygfx As XGraphics
    Dim XIndirizzo As Double = 320
    Dim XmargineS As Double = 30
    Dim XmargineD As Double = 30
    Dim logoH As Integer = 100
    Dim wIntCed As Double = 265
    Dim wIntCes As Double = 260
    Dim wlogo As Double = 0


    ''' <summary>
    ''' Optional parts (proR, acc, magg, daVers) add no row when empty; saldo and totIva need a
    ''' third element. In elem, pipes become spaces in the title, and the four characters after the
    ''' first pipe label the footer.
    ''' </summary>
    Sub StampaProspetto(ByVal ivaDeb As String, ByVal ivaCred As String, ByVal proR As String, ByVal acc As String, ByVal saldo As String, ByVal totIva As String,
                        ByVal magg As String, ByVal daVers As String, ByVal fileSalv As String, ByVal elem As String, ByVal startpage As UInt16)
        Dim dimfont As Integer = 10
        Dim dimfontP As Integer = 9

        Dim drIva() As String
        Dim dsIva() As String
        Dim ddIva() As String

        mydoc = New PdfDocument()
        ' Create an empty page
        mypag = mydoc.AddPage()

        ' Get an XGraphics object for drawing
        mygfx = PdfSharpCore.Drawing.XGraphics.FromPdfPage(mypag)

        ' The MigraDoc document is only a container: each paragraph or table is rendered alone
        ' onto the PdfSharp page at absolute coordinates.
        Dim doc As Document = New Document
        Dim sec As Section = doc.AddSection()

        Dim render As DocumentRenderer = New DocumentRenderer(doc)
        numeroPagina = startpage

        Dim paragraph As Paragraph = sec.AddParagraph()

        paragraph.Format.Alignment = ParagraphAlignment.Right
        paragraph.AddFormattedText("Prospetto liquidazione IVA " & elem.Replace("|", " "), TextFormat.Underline)
        ' Preparing again before every RenderObject lets the renderer see content added to the
        ' section since the last preparation.
        render.PrepareDocument()
        render.RenderObject(mygfx, XmargineS, Yrow, mygfx.PageSize.Width - XmargineS - XmargineD, paragraph)
        Dim st As New Stampa

        ' Without the logo file wlogo is not set here, and the header starts 10 points right of
        ' the left margin plus whatever wlogo holds.
        If System.IO.File.Exists(immagine) Then
            wlogo = st.StampaLogoCedente(mygfx, XmargineS, Yrow + 30)
        End If
        Call st.StampaIntestazioneCedente(Nothing, mygfx, XmargineS + wlogo + 10, Yrow + 30, wIntCed)

        ' Separator at y=190, just above the table drawn at y=210.
        mygfx.DrawLine(XPens.Black, XmargineS, 190, mygfx.PageSize.Width - XmargineD, 190)

        '******************** Tabella *****
        Dim table As Table = sec.AddTable()
        table.Borders.Visible = False
        table.BottomPadding = 2
        table.TopPadding = 2
        table.LeftPadding = 4
        table.RightPadding = 4
        ' Rows stay exactly 20 points high whatever their content.
        table.Rows.HeightRule = RowHeightRule.Exactly
        table.Rows.Height = 20
        table.Rows.VerticalAlignment = VerticalAlignment.Top

        Dim cellWidth = (mygfx.PageSize.Width - 240 - XmargineS - XmargineD) / 2


        ' 255+140+140 gives 535 points, the width between the 30-point margins on an A4 page about
        ' 595 points wide.
        table.AddColumn(255)
        table.Columns.Item(0).Format.Alignment = ParagraphAlignment.Left
        table.AddColumn(140)
        table.Columns.Item(1).Format.Alignment = ParagraphAlignment.Right
        table.AddColumn(140)
        table.Columns.Item(2).Format.Alignment = ParagraphAlignment.Right


        Dim row As Row = table.AddRow()
        row.HeadingFormat = True
        row.Format.Font.Size = dimfont
        row.Format.Font.Bold = True
        row.Cells(0).AddParagraph("Riepilogo liquidazione")
        row.Cells(1).AddParagraph("Iva a Debito")
        row.Cells(2).AddParagraph("Iva a Credito")

        row = table.AddRow()
        ' CDec throws if the second element is missing or not a number.
        ddIva = ivaDeb.Split("|")
        row.Cells(0).AddParagraph("Tot. Iva Vendite")
        row.Cells(1).AddParagraph(EuroOutSimbolo(CDec(ddIva(1)), "2"))

        row = table.AddRow()
        drIva = ivaCred.Split("|")
        row.Cells(0).AddParagraph("Tot. Iva Acquisti")
        row.Cells(2).AddParagraph(EuroOutSimbolo(CDec(drIva(1)), "2"))

        If proR <> "" Then
            row = table.AddRow()
            Dim prIva() As String
            prIva = proR.Split("|")
            row.Cells(0).AddParagraph(TryParse(prIva(0), ""))
            row.Cells(2).AddParagraph(EuroOutSimbolo(CDec(prIva(1)), "2"))

        End If

        If acc <> "" Then
            row = table.AddRow()
            Dim apIva() As String
            apIva = acc.Split("|")
            row.Cells(0).AddParagraph(TryParse(apIva(0), ""))
            row.Cells(2).AddParagraph(EuroOutSimbolo(CDec(apIva(1)), "2"))

        End If

        If saldo <> "" Then
            row = table.AddRow()
            Dim sldIva() As String
            sldIva = saldo.Split("|")
            row.Cells(0).AddParagraph(TryParse(sldIva(0), ""))
            ' A third element of "deb" sends the amount to the Iva a Debito column and any other
            ' value to Iva a Credito. For example, "Saldo|120|deb" shows 120 under debit.
            If sldIva(2) = "deb" Then
                row.Cells(1).AddParagraph(EuroOutSimbolo(CDec(sldIva(1)), "2"))
            Else
                row.Cells(2).AddParagraph(EuroOutSimbolo(CDec(sldIva(1)), "2"))

            End If

        End If

        row = table.AddRow()
        dsIva = totIva.Split("|")
        row.Cells(0).AddParagraph(TryParse(dsIva(0), ""))
        If dsIva(2) = "deb" Then
            row.Cells(1).AddParagraph(EuroOutSimbolo(CDec(dsIva(1)), "2"))
        Else
            row.Cells(2).AddParagraph(EuroOutSimbolo(CDec(dsIva(1)), "2"))

        End If

        ' Surcharge and amount due always go in the debit column.
        If magg <> "" Then
            row = table.AddRow()
            Dim mggIva() As String
            mggIva = magg.Split("|")
            row.Cells(0).AddParagraph(TryParse(mggIva(0), ""))
            row.Cells(1).AddParagraph(EuroOutSimbolo(CDec(mggIva(1)), "2"))
        End If

        If daVers <> "" Then
            row = table.AddRow()
            Dim dvIva() As String
            dvIva = daVers.Split("|")
            row.Cells(0).AddParagraph(TryParse(dvIva(0), ""))
            row.Cells(1).AddParagraph(EuroOutSimbolo(CDec(dvIva(1)), "2"))
        End If

        render.PrepareDocument()
        ' Every row is drawn on this single page starting at y=210.
        render.RenderObject(mygfx, XmargineS, 210, mygfx.PageSize.Width - XmargineS - XmargineD, table)

        ' For elem "Q|ABCDEF", InStr gives 2, so Mid takes "ABCD". Without a pipe InStr gives 0
        ' and the first four characters are taken.
        Call printfooter(Mid(elem, InStr(elem, "|") + 1, 4), mygfx, sec, render)

        mydoc.Save(fileSalv)
        System.Diagnostics.Process.Start(fileSalv)
    End Sub
    Private Sub printfooter(ByVal anno As String, ByVal mygfx As XGraphics, ByVal sec As Section, ByVal render As DocumentRenderer)
        'Stampa piede pagina e numero pag
        Dim footer As Paragraph = sec.AddParagraph
        ' For anno "ABCD" and page 3 this prints "Pag. ABCD/3".
        footer.AddText("Pag. " & anno & "/" & numeroPagina)
        render.PrepareDocument()
        ' Placed 40 points above the bottom edge in a 200-point-wide box.
        render.RenderObject(mygfx, XmargineS, mygfx.PageSize.Height - Yrow - 10, 200, footer)
        ' Incremented so a later call on the same instance continues the numbering.
        numeroPagina = numeroPagina + 1

    End Sub

End Class
