Imports System.Windows.Forms

Public Partial Class GridViewStandard
    Inherits DataGridView
    ''' <summary>
    ''' Applies the designer settings: read-only, single full-row selection, beige striped rows.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Under Mono a row lower than the font's line and the cell padding shows no text at all, so
    ''' the height the designers set (15) is raised to that once the grid is created, before the
    ''' screen adds its rows.
    ''' </summary>
    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
        RowTemplate.Height = Math.Max(RowTemplate.Height, Font.Height + 5)
    End Sub

   
End Class
