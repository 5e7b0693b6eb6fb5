' Produces a PDF summary of the purchase expense register for a date range, and then opens the
' file. StampaRegistroSpese loads a DataSet from a stored procedure and hands it to one of two
' layout routines: one lists each invoice, the other groups documents by expense account. Each
' layout routine creates the PdfSharp document, page and graphics fields, builds MigraDoc tables
' and draws them at fixed coordinates, and breaks pages by hand by counting rows against a
' per-page limit. On each new page it redraws the title and the header, draws the previous page's
' table and footer through printfooter, and starts a fresh table. The entry point then saves
' whatever document the layout routine left in mydoc.
Imports System.IO
Imports System.Data.SqlClient
Imports MigraDocCore.DocumentObjectModel
Imports MigraDocCore.Rendering
Imports PdfSharpCore.Drawing
Imports PdfSharpCore.Pdf
Imports GestionaleSempliceDataModels

Imports MigraDocCore.DocumentObjectModel.Tables
Public Class StampaRegistriSpese
    ''' <summary>
    ''' Top Y of the title; the logo and header are drawn 30 points lower, and printfooter places
    ''' the footer at page height minus Yrow minus 10.
    ''' </summary>
    Dim Yrow As Double = 30
    ''' <summary>
    ''' Reset to 1 at the start of each StampaRegistroSpese call and incremented by printfooter
    ''' after every footer it draws.
    ''' </summary>
    Public Property numeroPagina As Integer = 1
    Dim PagineTot As Integer = 2

    Dim totaleImponibile As Decimal = 0
    Dim totaleAnticipazioni As Decimal = 0
    Dim totaleIva As Decimal = 0
    Dim XNFatt As Double = 30
    ''' <summary>
    ''' Passed to checkfiledir before saving; the file itself is written to the filesalv argument.
    ''' </summary>
    Dim pathassoluto As String = ClsCurrent.CurrentPathFilePdf
    ''' <summary>
    ''' The logo is drawn only when this file exists.
    ''' </summary>
    Dim immagine As String = ClsCurrent.CurrentPathImgAziendale

    ''' <summary>
    ''' Created by CreaRiepilogo or CreaRiepilogoPerConto and saved by StampaRegistroSpese, so a
    ''' layout routine must run before the save.
    ''' </summary>
    Dim mydoc As PdfDocument
    Dim mypag As PdfPage
    ''' <summary>
    ''' Replaced with a new graphics object for every page added, so each render call draws onto the
    ''' current page.
    ''' </summary>
    Dim mygfx As XGraphics


    Dim XIndirizzo As Double = 320
    Dim XmargineS As Double = 30
    Dim XmargineD As Double = 30
    Dim logoH As Integer = 100

    Dim wIntCed As Double = 265
    Dim wIntCes As Double = 260
    ''' <summary>
    ''' Width returned by StampaLogoCedente, used to push the header text right by wlogo + 10; being
    ''' a field, it keeps its last value when the logo file is absent.
    ''' </summary>
    Dim wlogo As Double = 0
    Dim interlinea As Integer = 10
    ''' <summary>
    ''' In CreaRiepilogo one invoice takes a 60-point detail row (hsezreg - hsezsubreg) plus a
    ''' 15-point total row, so 75 is the height budget per invoice when computing rows per page.
    ''' </summary>
    Dim hsezreg As Integer = 75
    Dim hsezsubreg As Integer = 15

    ''' <summary>
    ''' Column X positions are running sums of the widths (30, 130, 330, 480); CreaTabella uses only
    ''' the widths, which total 520 points.
    ''' </summary>
    Dim Xprot As Integer = XmargineS
    Dim Wprot As Integer = 100
    Dim Xdoc As Integer = Xprot + Wprot
    Dim Wdoc As Integer = 200
    Dim Xcon As Integer = Xdoc + Wdoc
    Dim Wcon As Integer = 150
    Dim Ximp As Integer = Xcon + Wcon
    Dim Wimp As Integer = 70

    ''' <summary>
    ''' perconto chooses the grouped-by-account layout; elem is shown in the title with "|" replaced
    ''' by a space, and the four characters after its first "|" are passed to printfooter.
    ''' </summary>
    Sub StampaRegistroSpese(dataDal As Date, dataAl As Date, perconto As Boolean, elem As String, filesalv As String)
        Try
            numeroPagina = 1
            Dim dsDati As New DataSet
            ' Only the two dates are sent. The layouts read table 0 (invoices), table 1 (detail
            ' lines carrying IdFatturaAcquisto and idContoSpese) and table 2 (per-account totals)
            ' from the result sets.
            Dim dn As New SqlDataAdapter("dbo.Sel_Lista_Documenti_RegistroIvaAcq_PerConto", GestionaleSempliceDataModels.CurrentSession.DbConnection)
            dn.SelectCommand.CommandType = CommandType.StoredProcedure
            dn.SelectCommand.Parameters.AddWithValue("@dataDal", dataDal)
            dn.SelectCommand.Parameters.AddWithValue("@dataAl", dataAl)
            dn.Fill(dsDati)

            ' Layout runs only when the procedure returned at least one result set.
            If Not dsDati Is Nothing AndAlso dsDati.Tables.Count > 0 Then
                If perconto Then
                    CreaRiepilogoPerConto(dsDati, elem)
                Else
                    CreaRiepilogo(dsDati, elem)
                End If
            End If
            checkfiledir(pathassoluto)
            mydoc.Save(filesalv)
            ' Opens the saved PDF with the application associated with the file type.
            Process.Start(filesalv)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' Draws one table block per invoice: a detail row listing each expense line, then a bold total
    ''' row, and a final row with the overall taxable amount.
    ''' </summary>
    Private Sub CreaRiepilogo(ByVal ds As DataSet, ByVal elem As String)
        Try
            Dim gradiente As Boolean = True
            Dim misura As Integer = 8
            Dim misurasiz As Integer = 8


            ' A new PdfDocument replaces any document left by a previous call.
            mydoc = New PdfDocument
            mypag = mydoc.AddPage()
            mygfx = XGraphics.FromPdfPage(mypag)
            '''''''''''''strutture documento
            Dim myDocument As New Document
            Dim mySection As Section = myDocument.AddSection
            Dim render As New DocumentRenderer(myDocument)
            Dim righe As Decimal = 1.0
            Dim descrizione As String = ""
            Dim cont As Integer = 0
            Dim par = mySection.AddParagraph
            par.Format.Alignment = ParagraphAlignment.Right
            par.AddFormattedText("Riepilogo Registro Spese " & elem.Replace("|", " "), TextFormat.Underline)

            ' PrepareDocument is called before every RenderObject so that objects just added to
            ' the section are laid out.
            render.PrepareDocument()
            render.RenderObject(mygfx, XmargineS, Yrow, mygfx.PageSize.Width - XmargineS - XmargineD, par)

            '''''stampa intestazioni''''''''''''''''''
            Dim stampaIntest As New Stampa()
            If File.Exists(immagine) Then
                wlogo = stampaIntest.StampaLogoCedente(mygfx, XmargineS, Yrow + 30)
            End If
            stampaIntest.StampaIntestazioneCedente(Nothing, mygfx, XmargineS + wlogo + 10, Yrow + 30, wIntCed)

            ' CreaTabella
            Dim tab As Table
            tab = CreaTabella(mySection)
            ' For an 842-point-high page, (842 - 60 - 200) / 75 = 7.76, which is floored to 7
            ' invoices per page.
            Dim maxrighe As Integer = Math.Floor((mygfx.PageSize.Height - 60 - 200) / hsezreg)
            Dim row As Row
            Dim tmptotimp As Decimal = 0

            gradiente = False


            For Each dr2 As Object In ds.Tables(0).Rows '
                cont = cont + 1
                ' The page is full. The table so far is drawn below the header at Y 200 and the
                ' footer is added, then a new page gets the title, logo, header and an empty
                ' table.
                If cont > maxrighe Then
                    render.PrepareDocument()
                    render.RenderObject(mygfx, XmargineS, 200, mygfx.PageSize.Width - XmargineS - XmargineD, tab)
                    ' If elem has no "|", InStr returns 0 and Mid starts at 1, taking the first
                    ' four characters; for "ABC|XYZW" the result is "XYZW".
                    printfooter(Mid(elem, InStr(elem, "|") + 1, 4), mygfx, mySection, render)
                    mypag = mydoc.AddPage()
                    mygfx = XGraphics.FromPdfPage(mypag)
                    par = mySection.AddParagraph
                    par.Format.Alignment = ParagraphAlignment.Right
                    par.AddFormattedText("Riepilogo Registro Spese " & elem.Replace("|", " "), TextFormat.Underline)

                    render.PrepareDocument()
                    render.RenderObject(mygfx, XmargineS, Yrow, mygfx.PageSize.Width - XmargineS - XmargineD, par)

                    '''''stampa intestazioni''''''''''''''''''
                    If File.Exists(immagine) Then
                        wlogo = stampaIntest.StampaLogoCedente(mygfx, XmargineS, Yrow + 30)
                    End If
                    stampaIntest.StampaIntestazioneCedente(Nothing, mygfx, XmargineS + wlogo + 10, Yrow + 30, wIntCed)

                    tab = CreaTabella(mySection)
                    ' Set to 1 rather than 0 because the current invoice becomes the first one on
                    ' the new page.
                    cont = 1
                End If
                row = tab.AddRow

                row.Borders.Top.Visible = True
                row.Format.Font.Size = misurasiz


                ' Column 0 shows the number and date; column 1 shows type, number and date, with
                ' the counterpart on a second paragraph.
                row.Cells(0).AddParagraph(TryParse(dr2("numerof"), "") & "   " & DateOutput(dr2("dataf")))
                row.Cells(1).AddParagraph(TryParse(dr2("tipof"), "") & " " & TryParse(dr2("numerof"), "") & " del " & DateOutput(dr2("dataf")))
                row.Cells(1).AddParagraph(TryParse(dr2("contropartef"), ""))
                ' Detail lines for this invoice are found by filtering table 1 on its id. Each
                ' line stacks an account name in column 2 and its taxable amount in column 3
                ' inside the same row.
                Dim rowsForType As DataRow() = ds.Tables(1).Select("IdFatturaAcquisto = " & dr2("IdFatturaAcquisto").ToString())
                For Each rows As DataRow In rowsForType
                    row.Cells(2).AddParagraph(TryParse(rows("contospese"), "Non Specificato"))
                    row.Cells(3).AddParagraph(EuroOut(rows("imponibile"), "2"))
                Next

                row = tab.AddRow

                row.Format.Font.Size = misurasiz
                row.Height = hsezsubreg
                row.Borders.Bottom.Visible = True
                row.Format.Font.Bold = True


                row.Cells(1).Format.Alignment = ParagraphAlignment.Right
                row.Cells(1).AddParagraph("Totale")
                ' The invoice total shown is the total minus tax, for example 122 - 22 = 100.
                row.Cells(3).AddParagraph(EuroOut(dr2("totalef") - dr2("impostaf"), "2"))
                ''fine stampa totali row
                tmptotimp = dr2("ImponibileTotalef") '''mandare a video solo il totale
            Next
            ''''riga imponibile finale
            row = tab.AddRow

            row.Format.Font.Size = misurasiz + 1
            row.Borders.Bottom.Visible = False
            row.Format.Font.Bold = True
            row.Cells(1).Format.Alignment = ParagraphAlignment.Right
            row.Cells(1).AddParagraph("Totale Imponibile")
            row.Cells(3).AddParagraph(EuroOut(tmptotimp, "2"))
            'fine imponibile finale

            render.PrepareDocument()
            ' Draws the last page's table and footer; earlier pages were drawn at each page break.
            render.RenderObject(mygfx, XmargineS, 200, mygfx.PageSize.Width - XmargineS - XmargineD, tab)
            printfooter(Mid(elem, InStr(elem, "|") + 1, 4), mygfx, mySection, render)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Groups by expense account. For each row of table 2 it adds a header row with the account
    ''' name, one row per matching document from table 1, and a total row. cont counts every row
    ''' added, so one account may span pages.
    ''' </summary>
    Private Sub CreaRiepilogoPerConto(ByVal ds As DataSet, ByVal elem As String)
        Try
            Dim gradiente As Boolean = True
            Dim misura As Integer = 8
            Dim misurasiz As Integer = 8


            mydoc = New PdfDocument
            mypag = mydoc.AddPage()
            mygfx = XGraphics.FromPdfPage(mypag)
            '''''''''''''strutture documento
            Dim myDocument As New Document
            Dim mySection As Section = myDocument.AddSection
            Dim render As New DocumentRenderer(myDocument)
            Dim righe As Decimal = 1.0
            Dim descrizione As String = ""
            Dim cont As Integer = 0
            Dim par = mySection.AddParagraph
            par.Format.Alignment = ParagraphAlignment.Right
            par.AddFormattedText("Riepilogo Registro Spese " & elem.Replace("|", " "), TextFormat.Underline)

            render.PrepareDocument()
            render.RenderObject(mygfx, XmargineS, Yrow, mygfx.PageSize.Width - XmargineS - XmargineD, par)

            '''''stampa intestazioni''''''''''''''''''
            Dim stampaIntest As New Stampa()
            If File.Exists(immagine) Then
                wlogo = stampaIntest.StampaLogoCedente(mygfx, XmargineS, Yrow + 30)
            End If
            stampaIntest.StampaIntestazioneCedente(Nothing, mygfx, XmargineS + wlogo + 10, Yrow + 30, wIntCed)

            ' CreaTabella
            Dim tab As Table
            tab = CreaTabellaperConto(mySection)
            ' Rows here have no fixed height, so the budget uses the 15-point subrow height after
            ' reserving 60 more points: (842 - 320) / 15 = 34.8, giving 34 rows.
            Dim maxrighe As Integer = Math.Floor((mygfx.PageSize.Height - 60 - 200 - 60) / hsezsubreg)
            Dim row As Row
            Dim tmptotimp As Decimal = 0

            gradiente = False


            For Each dr2 As Object In ds.Tables(2).Rows '
                cont = cont + 1

                ' Checked when each account starts. The check inside the document loop below
                ' handles an account that overflows partway through.
                If cont > maxrighe Then
                    render.PrepareDocument()
                    render.RenderObject(mygfx, XmargineS, 200, mygfx.PageSize.Width - XmargineS - XmargineD, tab)
                    printfooter(Mid(elem, InStr(elem, "|") + 1, 4), mygfx, mySection, render)
                    mypag = mydoc.AddPage()
                    mygfx = XGraphics.FromPdfPage(mypag)
                    par = mySection.AddParagraph
                    par.Format.Alignment = ParagraphAlignment.Right
                    ' Continuation pages use a title with "(Ragg. per Conto)", while the first
                    ' page's title does not have it.
                    par.AddFormattedText("Riepilogo Registro Spese (Ragg. per Conto)" & elem.Replace("|", " "), TextFormat.Underline)

                    render.PrepareDocument()
                    render.RenderObject(mygfx, XmargineS, Yrow, mygfx.PageSize.Width - XmargineS - XmargineD, par)

                    '''''stampa intestazioni''''''''''''''''''
                    If File.Exists(immagine) Then
                        wlogo = stampaIntest.StampaLogoCedente(mygfx, XmargineS, Yrow + 30)
                    End If
                    stampaIntest.StampaIntestazioneCedente(Nothing, mygfx, XmargineS + wlogo + 10, Yrow + 30, wIntCed)

                    tab = CreaTabellaperConto(mySection)
                    cont = 1
                End If
                row = tab.AddRow

                row.Borders.Top.Visible = True
                row.Format.Font.Size = misurasiz

                row.Cells(0).AddParagraph(TryParse(dr2("ContoSpese"), "Non Specificato"))
                ' Documents for this account are selected from table 1 by idContoSpese.
                Dim rowsForType As DataRow() = ds.Tables(1).Select("idContoSpese = " & dr2("idContoSpese").ToString())

                For Each rows As DataRow In rowsForType
                    row = tab.AddRow
                    row.Borders.Top.Visible = True
                    row.Format.Font.Size = misurasiz

                    row.Cells(1).AddParagraph(TryParse(rows("tipof"), "") & " " & TryParse(rows("numerof"), "") & " del " & DateOutput(rows("dataf")) & " " & TryParse(rows("controparte"), ""))
                    row.Cells(2).AddParagraph(EuroOut(rows("imponibile"), "2"))
                    cont = cont + 1
                    ' The row just added belongs to the table drawn on the current page; the new
                    ' table starts with only its heading row, hence cont = 1.
                    If cont > maxrighe Then
                        render.PrepareDocument()
                        render.RenderObject(mygfx, XmargineS, 200, mygfx.PageSize.Width - XmargineS - XmargineD, tab)
                        printfooter(Mid(elem, InStr(elem, "|") + 1, 4), mygfx, mySection, render)
                        mypag = mydoc.AddPage()
                        mygfx = XGraphics.FromPdfPage(mypag)
                        par = mySection.AddParagraph
                        par.Format.Alignment = ParagraphAlignment.Right
                        par.AddFormattedText("Riepilogo Registro Spese (Ragg. per Conto)" & elem.Replace("|", " "), TextFormat.Underline)

                        render.PrepareDocument()
                        render.RenderObject(mygfx, XmargineS, Yrow, mygfx.PageSize.Width - XmargineS - XmargineD, par)

                        '''''stampa intestazioni''''''''''''''''''
                        If File.Exists(immagine) Then
                            wlogo = stampaIntest.StampaLogoCedente(mygfx, XmargineS, Yrow + 30)
                        End If
                        stampaIntest.StampaIntestazioneCedente(Nothing, mygfx, XmargineS + wlogo + 10, Yrow + 30, wIntCed)

                        tab = CreaTabellaperConto(mySection)
                        cont = 1
                    End If
                Next

                row = tab.AddRow
                row.Format.Font.Size = misurasiz
                row.Height = hsezsubreg
                row.Borders.Bottom.Visible = True
                row.Format.Font.Bold = True

                row.Cells(1).Format.Alignment = ParagraphAlignment.Right
                row.Cells(1).AddParagraph("Totale")
                ' The account total comes from imponibiletot in table 2, not from summing the
                ' detail rows printed above.
                row.Cells(2).AddParagraph(EuroOut(dr2("imponibiletot"), "2"))

                ' The total row is counted, but the page-full check for it only happens when the
                ' next account starts.
                cont = cont + 1
                ' Unlike CreaRiepilogo, the grand total is accumulated across all accounts.
                tmptotimp += dr2("imponibiletot")


                ''fine stampa totali row
            Next
            ''''riga imponibile finale
            row = tab.AddRow

            row.Format.Font.Size = misurasiz + 1
            row.Borders.Bottom.Visible = False
            row.Format.Font.Bold = True
            row.Cells(1).Format.Alignment = ParagraphAlignment.Right
            row.Cells(1).AddParagraph("Totale Imponibile")
            row.Cells(2).AddParagraph(EuroOut(tmptotimp, "2"))
            'fine imponibile finale

            render.PrepareDocument()
            render.RenderObject(mygfx, XmargineS, 200, mygfx.PageSize.Width - XmargineS - XmargineD, tab)
            printfooter(Mid(elem, InStr(elem, "|") + 1, 4), mygfx, mySection, render)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Builds the four-column invoice table (100/200/150/70 points) with a bold heading row. Every
    ''' row defaults to exactly 60 points (75 - 15) unless a row sets its own height.
    ''' </summary>
    Private Function CreaTabella(ByVal sec As Section) As Table
        Dim misurasiz As Integer = 8

        Dim tab As Table
        tab = sec.AddTable
        tab.Borders.Visible = False
        tab.BottomPadding = 2
        tab.TopPadding = 2
        tab.LeftPadding = 4
        tab.RightPadding = 4
        ' With HeightRule Exactly, rows do not grow to fit their content.
        tab.Rows.HeightRule = RowHeightRule.Exactly
        tab.Rows.Height = hsezreg - hsezsubreg
        tab.Rows.VerticalAlignment = MigraDocCore.DocumentObjectModel.Tables.VerticalAlignment.Top
        tab.AddColumn(Wprot) 'protocollo
        tab.Columns(0).Format.Alignment = ParagraphAlignment.Left
        tab.AddColumn(Wdoc) 'documento
        tab.Columns(1).Format.Alignment = ParagraphAlignment.Left
        tab.AddColumn(Wcon) 'contropartita
        tab.Columns(2).Format.Alignment = ParagraphAlignment.Right
        tab.AddColumn(Wimp) 'imponibile
        tab.Columns(3).Format.Alignment = ParagraphAlignment.Right

        Dim row = tab.AddRow()
        row.HeadingFormat = True 'per stampare l'intestazione su più pagine
        row.Height = 20
        row.Format.Font.Bold = True
        row.Format.Font.Size = misurasiz

        row.Borders.Bottom.Visible = True
        row.Cells(0).AddParagraph("Protocollo")
        row.Cells(1).AddParagraph("Documento")
        row.Cells(2).AddParagraph("Conto Spese")
        row.Cells(3).AddParagraph("Imponibile")

        Return (tab)
    End Function

    ''' <summary>
    ''' Builds the three-column account table (150/300/70 points, the same 520-point total width).
    ''' No height rule is set, so rows take the height of their content.
    ''' </summary>
    Private Function CreaTabellaperConto(ByVal sec As Section) As Table
        Dim misurasiz As Integer = 8
        Dim Xcont As Integer = XmargineS
        Dim Wcont As Integer = 150
        Dim Xdoc As Integer = Xcont + Wcont
        Dim Wdoc As Integer = 300
        Dim Ximp As Integer = Xdoc + Wdoc
        Dim Wimp As Integer = 70
        Dim tab As Table
        tab = sec.AddTable
        tab.Borders.Visible = False
        tab.BottomPadding = 2
        tab.TopPadding = 2
        tab.LeftPadding = 4
        tab.RightPadding = 4
        tab.Rows.VerticalAlignment = MigraDocCore.DocumentObjectModel.Tables.VerticalAlignment.Top
        tab.AddColumn(Wcont) 'contropartita
        tab.Columns(0).Format.Alignment = ParagraphAlignment.Left
        tab.AddColumn(Wdoc) 'documento
        tab.Columns(1).Format.Alignment = ParagraphAlignment.Left
        tab.AddColumn(Wimp) 'imponibile
        tab.Columns(2).Format.Alignment = ParagraphAlignment.Right

        Dim row = tab.AddRow()
        row.HeadingFormat = True 'per stampare l'intestazione su più pagine
        row.Height = 20
        row.Format.Font.Bold = True
        row.Format.Font.Size = misurasiz

        row.Borders.Bottom.Visible = True
        row.Cells(0).AddParagraph("Conto Spese")
        row.Cells(1).AddParagraph("Documento")
        row.Cells(2).AddParagraph("Imponibile")

        Return (tab)
    End Function

    ''' <summary>
    ''' Adds a "Pag. n" paragraph to the shared section and draws it 200 points wide at the left
    ''' margin. With Yrow 30 it sits at page height - 40, for example 802 on an 842-point page. It
    ''' then advances numeroPagina for the next page.
    ''' </summary>
    Private Sub printfooter(ByVal anno As String, ByVal mygfx As XGraphics, ByVal sec As Section, render As DocumentRenderer)


        Dim pa As Paragraph = sec.AddParagraph

        pa.AddText("Pag. " & numeroPagina)

        render.PrepareDocument()
        render.RenderObject(mygfx, XmargineS, mygfx.PageSize.Height - Yrow - 10, 200, pa)
        numeroPagina = numeroPagina + 1
    End Sub

End Class
