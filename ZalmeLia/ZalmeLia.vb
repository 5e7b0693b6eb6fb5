''' <summary>
''' Extends DataGridView's checkbox and text columns, giving each the same two public fields and
''' nothing else.
''' </summary>
Public Class ZalmeLiaCheckBoxColumn
    Inherits DataGridViewCheckBoxColumn
    Public Enablemoveindex As Boolean
    Public ColumnStyle As String
End Class
Public Class ZalmeLiaTextBoxColumn
    Inherits DataGridViewTextBoxColumn
    Public Enablemoveindex As Boolean
    Public ColumnStyle As String
End Class
