''' <summary>
''' The customer orders (the shop's orders among them), listed and opened as FrmEleDocAttivi
''' does; Nuovo starts a customer order.
''' </summary>
Public Class FrmEleOrdini
    Inherits FrmEleDocAttivi

    Public Sub New()
        Text = "Ordini clienti"
    End Sub

    Protected Overrides Function Tipologie() As Byte()
        Return {7}
    End Function

    Protected Overrides Function DocumentiNuovi() As List(Of Tuple(Of String, Integer, Byte))
        Return New List(Of Tuple(Of String, Integer, Byte)) From {Tuple.Create("Ordine cliente", 7, CByte(0))}
    End Function

End Class
