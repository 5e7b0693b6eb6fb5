''' <summary>
''' Holds connection details, a local folder and an enabled flag for a cloud backup, stored as one
''' "key=value;key=value" string under the CLOUDBACKUP setting. Save writes that string, and the
''' constructor reads it back into the fields by key.
''' </summary>
Public Class CloudBackup

    Public Host As String
    Public Port As String
    Public Username As String
    Public Password As String
    Public LocalFolder As String
    Public Abilitato As Boolean

    Public Sub Save()
        Dim s As String = "host" & "=" & Host & _
         ";" & "port" & "=" & Port & _
         ";" & "uid" & "=" & Username & _
         ";" & "pwd" & "=" & Password & _
         ";" & "localfolder" & "=" & LocalFolder & _
         ";" & "abilitato" & "=" & Abilitato
        Dim [set] As New Setting("CLOUDBACKUP", s)
        [set].save()
    End Sub

    Sub New()
        Dim [set] As New Setting("CLOUDBACKUP")
        Dim t As String = [set].getValore
        ' With no stored value, every field keeps its default: Nothing for the strings and False
        ' for Abilitato.
        If t = "" Then Exit Sub
        Dim l() As String = t.Split(Char.Parse(";"))

        For i As Integer = 0 To l.Length - 1
            Dim v() As String = l(i).Split(Char.Parse("="))
            Dim m As String = v(0)
            ' Keys not listed here are ignored, so extra pairs in the stored string have no
            ' effect.
            Select Case m
                Case "host"
                    Me.Host = v(1)
                Case "port"
                    Me.Port = v(1)
                Case "uid"
                    Me.Username = v(1)
                Case "pwd"
                    Me.Password = v(1)
                Case "localfolder"
                    Me.LocalFolder = v(1)
                Case "abilitato"
                    Me.Abilitato = Utility.TryParse(v(1), False)
            End Select
        Next
    End Sub
End Class
