Imports System.Windows.Forms

Public Partial Class GridViewStandard
    Inherits DataGridView
    ''' <summary>
    ''' Applies the designer settings: read-only, single full-row selection, beige striped rows.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

   
End Class
