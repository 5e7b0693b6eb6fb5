''' <summary>
''' The transport documents, listed and opened as FrmEleDocAttivi does; Nuovo starts one.
''' </summary>
Public Class FrmEleDocTrasporto
    Inherits FrmEleDocAttivi

    Public Sub New()
        Text = "Documenti di trasporto"
    End Sub

    Protected Overrides Function Tipologie() As Byte()
        Return {6}
    End Function

    Protected Overrides Function DocumentiNuovi() As List(Of Tuple(Of String, Integer, Byte))
        Return New List(Of Tuple(Of String, Integer, Byte)) From {Tuple.Create("Documento di trasporto", 6, CByte(0))}
    End Function

End Class
