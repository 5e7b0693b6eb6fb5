''' <summary>
''' Plain data holder for one recipient of an action, with IsCliente marking whether it is a
''' customer.
''' </summary>
Public Class ClsDestinatariAzione

    Public IdDest As Integer
    Public IsCliente As Boolean
    Public Cognome As String
    Public Nome As String
    Public RagSoc As String
    Public Piva As String
    Public CF As String
    Public Telefono As String
    Public Cellulare As String
    Public Email As String

    Public Sub New()

    End Sub

End Class
