Imports GestionaleSempliceDataModels

''' <summary>
''' One program setting, a row of the Impostazioni table (chiave, valore) of the company database.
''' New(chiave) reads it, New(chiave, valore) prepares a value that save() writes.
''' </summary>
Public Class Setting

    Private ReadOnly _chiave As String
    Private _valore As String

    ''' <summary>No key: only for getAllKeys.</summary>
    Public Sub New()
    End Sub

    Public Sub New(chiave As String)
        _chiave = chiave
        Using db As New GSDataModel
            _valore = db.Impostazioni.Where(Function(i) i.chiave = chiave).Select(Function(i) i.valore).FirstOrDefault()
        End Using
    End Sub

    ''' <summary>The value as text (a Boolean gives "True"/"False").</summary>
    Public Sub New(chiave As String, valore As Object)
        _chiave = chiave
        _valore = Utility.TryParse(valore, "")
    End Sub

    ''' <summary>The stored value; "" for a setting never saved.</summary>
    Public Function getValore() As String
        Return If(_valore, "")
    End Function

    ''' <summary>Writes the value, adding the row when the key is new.</summary>
    Public Sub save()
        Using db As New GSDataModel
            Dim row As Impostazioni = db.Impostazioni.Find(_chiave)
            If row Is Nothing Then
                db.Impostazioni.Add(New Impostazioni With {.chiave = _chiave, .valore = _valore})
            Else
                row.valore = _valore
            End If
            db.SaveChanges()
        End Using
    End Sub

    Public Function getAllKeys() As List(Of Impostazioni)
        Using db As New GSDataModel
            Return db.Impostazioni.ToList()
        End Using
    End Function

End Class
