' Writes a DataTable to an .xlsx file with EPPlus on one A4 sheet. Each FieldStampa entry becomes
' one column in list order, giving its header text, source column, number format and alignment.
' Row 1 gets the styled headers and each data row follows from row 2.
Imports OfficeOpenXml.Style

Namespace Stampe
Public Class StampaXlsx
    Public Shared Sub Stampa(path As String, ListaField As List(Of FieldStampa), dt As DataTable, Orientation As OfficeOpenXml.eOrientation)
        Try
            Dim p As New OfficeOpenXml.ExcelPackage()
            Dim worksheet As OfficeOpenXml.ExcelWorksheet = p.Workbook.Worksheets.Add("Foglio1")
            ' Last sheet row, counting the header row: three data rows give sheet rows 1 to 4.
            Dim row = dt.Rows.Count + 1
            Dim nc = ListaField.Count - 1
            worksheet.PrinterSettings.PaperSize = OfficeOpenXml.ePaperSize.A4
            worksheet.PrinterSettings.Orientation = Orientation

            For i = 0 To nc
                With worksheet.Cells(1, i + 1, 1, i + 1)
                    .Style.HorizontalAlignment = ListaField(i).HAlign
                    .Style.Font.Color.SetColor(Drawing.Color.White)
                    .Style.Fill.PatternType = ExcelFillStyle.Solid
                    .Style.Fill.BackgroundColor.SetColor(Drawing.Color.FromArgb(55, 96, 145))

                End With
                worksheet.SetValue(1, i + 1, ListaField(i).Header)

                ' Number format and alignment are set on the whole data range of the column before
                ' any values are written.
                With worksheet.Cells(2, i + 1, row, i + 1)
                    .Style.Numberformat.Format = ListaField(i).Format
                    .Style.HorizontalAlignment = ListaField(i).HAlign
                End With


            Next

            For i = 0 To dt.Rows.Count - 1
                For c = 0 To nc
                    With worksheet
                        ' The value is looked up by the column name in Field, so a name that is
                        ' not in the table throws when the row is read.
                        .SetValue(i + 2, c + 1, dt.Rows(i)(ListaField(c).Field))
                    End With
                Next
            Next

            With worksheet
                ' Autofit runs after all values are written so that the widths measure the header
                ' and the data contents.
                .Cells(1, 1, row, nc + 1).AutoFitColumns()
            End With

            p.Compression = OfficeOpenXml.CompressionLevel.BestSpeed

            Dim MS As New System.IO.MemoryStream()
            Dim fi As New System.IO.FileInfo(path)
            p.SaveAs(fi)


        Catch ex As Exception
            ' Throw with no argument rethrows the same exception and keeps its stack trace.
            Throw
        End Try

    End Sub
End Class

''' <summary>
''' Describes one output column. Field must match a DataTable column name, and Format is applied as
''' an Excel number format.
''' </summary>
Public Class FieldStampa

    Private headerValue As String
    Private fieldValue As String
    Private formatValue As String
    Private hAlignValue As OfficeOpenXml.Style.ExcelHorizontalAlignment

    Public Property HAlign As OfficeOpenXml.Style.ExcelHorizontalAlignment
        Get
            Return hAlignValue
        End Get
        Set(value As OfficeOpenXml.Style.ExcelHorizontalAlignment)
            hAlignValue = value
        End Set
    End Property

    Public Property Format As String
        Get
            Return formatValue
        End Get
        Set(value As String)
            formatValue = value
        End Set
    End Property

    Public Property Field As String
        Get
            Return fieldValue
        End Get
        Set(value As String)
            fieldValue = value
        End Set
    End Property

    Public Property Header As String
        Get
            Return headerValue
        End Get
        Set(value As String)
            headerValue = value
        End Set
    End Property

End Class
End Namespace
