' Both methods draw one bordered, single-column table straight onto an existing XGraphics surface
' and return the amount they printed. Each builds its own MigraDoc document and fills two styles
' from the font, style and alignment columns of the layout row drL: "Intestazione" for the heading
' row and "Descrizione" for the value row. The heading row's height follows the label font size,
' and the value row takes what remains of the layout height. StampaSpese reads its label and
' amount from the first row of dsSpese's first table, while StampaContributi reads them from dr.
Imports System.Drawing.Printing
Imports PdfSharpCore
Imports PdfSharpCore.Drawing
Imports PdfSharpCore.Pdf
Imports PdfSharpCore.Fonts
Imports MigraDocCore.DocumentObjectModel
Imports MigraDocCore.DocumentObjectModel.Styles
Imports MigraDocCore.DocumentObjectModel.Tables
Imports MigraDocCore.Rendering

Partial Public Class StampaDaLayout

    ''' <summary>
    ''' Returns the SpeseConIva value of the first spese row, or 0 when there is no row to read. drL
    ''' supplies position, size, fonts and borders, and dsSpese supplies the text.
    ''' </summary>
    Public Function StampaSpese(ByVal idtipologia As Integer, ByVal dr As DataRow, ByVal drL As DataRow, ByVal dsSpese As DataSet, ByVal gfx As XGraphics) As Decimal

        Dim document1 As New Document()
        Dim sect = document1.AddSection

        ' The renderer is bound to document1 here, but it only reads the styles and table later,
        ' in PrepareDocument, so all of them must be in place before that call.
        Dim renderer1 As New DocumentRenderer(document1)
        ' These stay strings so a unit suffix such as "mm" passes through to AddColumn and
        ' RenderObject as written.
        Dim PosX As String = Utility.TryParse(drL("PosX"), "")
        Dim PosY As String = Utility.TryParse(drL("PosY"), "")
        Dim Width As String = Utility.TryParse(drL("Width"), "")
        Dim Heigth As String = Utility.TryParse(drL("height"), "")
        Dim brd As String = Utility.TryParse(drL("Borders"), "")
        Dim stTitolo As Style = document1.AddStyle("Intestazione", "Heading1")

        stTitolo.Font.Name = Utility.TryParseDefault(drL("LabelFontName"), "Verdana")
        stTitolo.Font.Size = Utility.TryParseDefault(drL("LabelFontSize"), "6mm")

        ' The match is a plain substring test, so a value such as "Bold Italic" turns on both
        ' flags.
        If InStr(Utility.TryParse(drL("LabelFontStyle"), ""), "Bold") <> 0 Then
            stTitolo.Font.Bold = True
        Else
            stTitolo.Font.Bold = False
        End If
        If InStr(Utility.TryParse(drL("LabelFontStyle"), ""), "Italic") <> 0 Then
            stTitolo.Font.Italic = True
        Else
            stTitolo.Font.Italic = False
        End If
        ' Left is tested first, so a value containing both words aligns left; an empty or
        ' unmatched value centres the text.
        If InStr(Utility.TryParseDefault(drL("TextAlign"), ""), "Left") <> 0 Then
            stTitolo.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(Utility.TryParseDefault(drL("TextAlign"), ""), "Right") <> 0 Then
            stTitolo.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            stTitolo.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If

        Dim stDescrizione As Style = document1.AddStyle("Descrizione", "Normal")
        stDescrizione.Font.Name = Utility.TryParseDefault(drL("ElementFontName"), "Verdana")
        stDescrizione.Font.Size = Utility.TryParseDefault(drL("ElementFontSize"), "3mm")
        If InStr(Utility.TryParse(drL("ElementFontStyle"), ""), "Bold") <> 0 Then
            stDescrizione.Font.Bold = True
        Else
            stDescrizione.Font.Bold = False
        End If
        If InStr(Utility.TryParse(drL("ElementFontStyle"), ""), "Italic") <> 0 Then
            stDescrizione.Font.Italic = True
        Else
            stDescrizione.Font.Italic = False
        End If
        If InStr(Utility.TryParseDefault(drL("ElementTextAlign"), ""), "Left") <> 0 Then
            stDescrizione.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(Utility.TryParseDefault(drL("ElementTextAlign"), ""), "Right") <> 0 Then
            stDescrizione.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            stDescrizione.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If

        Dim tbl = sect.AddTable()
        ' Each side is shown only if its name appears in the Borders string, e.g. "Top Bottom"
        ' draws top and bottom lines only.
        tbl.Borders.Top.Visible = IIf(InStr(brd, "Top") <> 0, True, False)
        tbl.Borders.Bottom.Visible = IIf(InStr(brd, "Bottom") <> 0, True, False)
        tbl.Borders.Left.Visible = IIf(InStr(brd, "Left") <> 0, True, False)
        tbl.Borders.Right.Visible = IIf(InStr(brd, "Right") <> 0, True, False)

        tbl.BottomPadding = 2
        tbl.TopPadding = 2
        tbl.LeftPadding = 4
        tbl.RightPadding = 4


        tbl.Rows.VerticalAlignment = VerticalAlignment.Top
        ' With Exactly, rows keep the heights set below instead of growing with their text, so the
        ' table never spills outside its layout box.
        tbl.Rows.HeightRule = RowHeightRule.Exactly

        tbl.AddColumn(Width)

        Dim row As Row

        row = tbl.AddRow()
        row.HeadingFormat = True
        row.Style = "Intestazione"

        Dim nomeSpese As String = Utility.TryParse(dsSpese.Tables(0).Rows(0).Item("DesSpese"), "Spese")
        Dim ndef As String = " (Iva incl.)"

        ' The option is upper-cased first, so "noivadef" also drops the " (Iva incl.)" suffix from
        ' the heading.
        If InStr(Utility.TryParseDefault(drL("CustomOption"), "").ToUpper, "NOIVADEF") <> 0 Then ndef = ""


        row.Cells(0).AddParagraph(nomeSpese + ndef)

        ' The layout height is cut at the first "m", and its dot becomes a comma before parsing,
        ' e.g. "25.5mm" becomes "25,5". A Height value with no "m" makes IndexOf return -1, and
        ' Left then throws.
        Dim altezzaLabeltxt As Double = Utility.TryParse(Left(drL("Height"), drL("Height").ToString.IndexOf("m")).Replace(".", ","), 0.0)
        ' Heading row height is the label font size of the style plus 2 mm, e.g. "6mm" gives 8,
        ' also when the column is empty and the style takes its "6mm" default.
        Dim altezzaRigaLabel As Double = stTitolo.Font.Size.Millimeter + 2

        ' The number is turned back into a unit string, e.g. 8 becomes "8mm".
        row.Height = Utility.TryParse(altezzaRigaLabel, "") + "mm"


        ' A value of 1 draws a rule between the heading and the amount; any other value, or one
        ' that fails to parse as 1, leaves it off.
        If Utility.TryParse(drL("GrigliaTabella"), 0) = 1 Then
            row.Borders.Bottom.Visible = True
        Else
            row.Borders.Bottom.Visible = False
        End If

        row = tbl.AddRow()
        row.Style = "Descrizione"
        ' The value row gets the rest of the layout height, e.g. Height "25mm" with label size
        ' "6mm" gives 25 - 8 = 17mm, so the two rows together fill exactly 25mm.
        row.Height = Utility.TryParse(altezzaLabeltxt - altezzaRigaLabel, "") + "mm"
        Dim ImportoConIVA As Decimal = 0
        ' Without a spese row the value cell stays empty and the method returns 0.
        If dsSpese IsNot Nothing AndAlso dsSpese.Tables.Count > 0 AndAlso dsSpese.Tables(0).Rows.Count > 0 Then
            ImportoConIVA = Utility.tryparseDecimal(dsSpese.Tables(0).Rows(0).Item("SpeseConIva"), 0D)
            row.Cells(0).AddParagraph(Utility.EuroOutSimbolo(ImportoConIVA, "2"))

        End If

        ' Only tbl is rendered, at PosX/PosY with the layout width, onto the caller's page;
        ' document1 itself is never written out as a page.
        renderer1.PrepareDocument()
        renderer1.RenderObject(gfx, PosX, PosY, Width, tbl)

        Return ImportoConIVA

    End Function
    ''' <summary>
    ''' Same layout as StampaSpese. The heading shows the contribution description followed by its
    ''' percentage, and the value row shows and returns ContributiImporto, or 0 when it does not
    ''' parse.
    ''' </summary>
    Public Function StampaContributi(ByVal idtipologia As Integer, ByVal dr As DataRow, ByVal drL As DataRow, ByVal gfx As XGraphics) As Decimal

        Dim document1 As New Document()
        Dim sect = document1.AddSection

        Dim renderer1 As New DocumentRenderer(document1)
        Dim PosX As String = Utility.TryParse(drL("PosX"), "")
        Dim PosY As String = Utility.TryParse(drL("PosY"), "")
        Dim Width As String = Utility.TryParse(drL("Width"), "")
        Dim Heigth As String = Utility.TryParse(drL("height"), "")
        Dim brd As String = Utility.TryParse(drL("Borders"), "")
        Dim stTitolo As Style = document1.AddStyle("Intestazione", "Heading1")

        stTitolo.Font.Name = Utility.TryParseDefault(drL("LabelFontName"), "Verdana")
        stTitolo.Font.Size = Utility.TryParseDefault(drL("LabelFontSize"), "6mm")

        If InStr(Utility.TryParse(drL("LabelFontStyle"), ""), "Bold") <> 0 Then
            stTitolo.Font.Bold = True
        Else
            stTitolo.Font.Bold = False
        End If
        If InStr(Utility.TryParse(drL("LabelFontStyle"), ""), "Italic") <> 0 Then
            stTitolo.Font.Italic = True
        Else
            stTitolo.Font.Italic = False
        End If
        If InStr(Utility.TryParseDefault(drL("TextAlign"), ""), "Left") <> 0 Then
            stTitolo.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(Utility.TryParseDefault(drL("TextAlign"), ""), "Right") <> 0 Then
            stTitolo.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            stTitolo.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If

        Dim stDescrizione As Style = document1.AddStyle("Descrizione", "Normal")
        stDescrizione.Font.Name = Utility.TryParseDefault(drL("ElementFontName"), "Verdana")
        stDescrizione.Font.Size = Utility.TryParseDefault(drL("ElementFontSize"), "3mm")
        If InStr(Utility.TryParse(drL("ElementFontStyle"), ""), "Bold") <> 0 Then
            stDescrizione.Font.Bold = True
        Else
            stDescrizione.Font.Bold = False
        End If
        If InStr(Utility.TryParse(drL("ElementFontStyle"), ""), "Italic") <> 0 Then
            stDescrizione.Font.Italic = True
        Else
            stDescrizione.Font.Italic = False
        End If
        If InStr(Utility.TryParseDefault(drL("ElementTextAlign"), ""), "Left") <> 0 Then
            stDescrizione.ParagraphFormat.Alignment = ParagraphAlignment.Left
        ElseIf InStr(Utility.TryParseDefault(drL("ElementTextAlign"), ""), "Right") <> 0 Then
            stDescrizione.ParagraphFormat.Alignment = ParagraphAlignment.Right
        Else
            stDescrizione.ParagraphFormat.Alignment = ParagraphAlignment.Center
        End If

        Dim tbl = sect.AddTable()
        tbl.Borders.Top.Visible = IIf(InStr(brd, "Top") <> 0, True, False)
        tbl.Borders.Bottom.Visible = IIf(InStr(brd, "Bottom") <> 0, True, False)
        tbl.Borders.Left.Visible = IIf(InStr(brd, "Left") <> 0, True, False)
        tbl.Borders.Right.Visible = IIf(InStr(brd, "Right") <> 0, True, False)

        tbl.BottomPadding = 2
        tbl.TopPadding = 2
        tbl.LeftPadding = 4
        tbl.RightPadding = 4


        tbl.Rows.VerticalAlignment = VerticalAlignment.Top
        tbl.Rows.HeightRule = RowHeightRule.Exactly

        tbl.AddColumn(Width)

        Dim row As Row

        row = tbl.AddRow()
        row.HeadingFormat = True
        row.Style = "Intestazione"

        ' ContributiVal goes through CType rather than a TryParse helper, so a DBNull or
        ' non-numeric value throws here.
        row.Cells(0).AddParagraph(Utility.TryParse(dr("ContributiDes"), "") & ": " & Utility.EuroOut(CType(dr("ContributiVal"), Decimal), "2") & "%")

        ' Same height rule as StampaSpese: the number before the first "m" of Height, with a comma
        ' for the decimal point.
        Dim altezzaLabeltxt As Double = Utility.TryParse(Left(drL("Height"), drL("Height").ToString.IndexOf("m")).Replace(".", ","), 0.0)
        Dim altezzaRigaLabel As Double = stTitolo.Font.Size.Millimeter + 2

        row.Height = Utility.TryParse(altezzaRigaLabel, "") + "mm"

        If Utility.TryParse(drL("GrigliaTabella"), 0) = 1 Then
            row.Borders.Bottom.Visible = True
        Else
            row.Borders.Bottom.Visible = False
        End If

        row = tbl.AddRow()
        row.Style = "Descrizione"
        ' The value row again fills the layout height left after the heading row.
        row.Height = Utility.TryParse(altezzaLabeltxt - altezzaRigaLabel, "") + "mm"
        Dim ImportoConIVA As Decimal = Utility.tryparseDecimal(dr.Item("ContributiImporto"), 0D)
        row.Cells(0).AddParagraph(Utility.EuroOutSimbolo(ImportoConIVA, "2"))

        ' PrepareDocument must run before RenderObject, since the renderer lays out the table only
        ' after preparing document1.
        renderer1.PrepareDocument()
        renderer1.RenderObject(gfx, PosX, PosY, Width, tbl)

        Return ImportoConIVA

    End Function

End Class
