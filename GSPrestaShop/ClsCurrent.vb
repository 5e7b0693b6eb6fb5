' Sets up shared per-company state for the database that is now selected, and builds file-system
' paths from its alias. Initialize reads the database record by id, puts its name into the shared
' session and its alias into CurrentDBAliasName, then creates any missing folders under the
' startup folder. Initialize must run before the path fields or CurrentAllegatiFilePath are used,
' because they all depend on that alias.
Imports System.IO

Public Class ClsCurrent

    Public Shared CurrentPathImgAziendale As String
    Public Shared CurrentPathAzienda As String
    Public Shared CurrentPathFilePdf As String
    Public Shared CurrentPathAllTmp As String
    Public Shared CurrentPathLog As String
    Public Shared CurrentPathImgHtml As String
    Public Shared CurrentPathTemp As String
    Public Shared CurrentDBAliasName As String
    Sub New()

    End Sub
    Public Shared Sub Initialize(idDatabase As Short)
        Try
            Dim rep As New GestionaleSempliceDataModels.DBCoreUtenti.RepoDataBase
            Dim dbaz As GestionaleSempliceDataModels.DBCoreUtenti.Bas_DataBase = rep.getDataBase(idDatabase)
            GestionaleSempliceDataModels.CurrentSession.CurrentDBName = dbaz.NomeDataBase
            CurrentDBAliasName = dbaz.AliasDataBase
            rep = Nothing
            ' For alias "Shop1", this gives StartupPath\azienda\Shop1\imghtml\,
            ' StartupPath\files\Shop1\, StartupPath\AllTmp\Shop1\, StartupPath\Temp\Shop1\ and
            ' StartupPath\Log\Shop1\.
            CurrentPathAzienda = Application.StartupPath & "\azienda\"
            If Not System.IO.Directory.Exists(CurrentPathAzienda) Then
                System.IO.Directory.CreateDirectory(CurrentPathAzienda)
            End If
            CurrentPathImgAziendale = Application.StartupPath & "\azienda\" & CurrentDBAliasName & "\azienda.jpg"

            CurrentPathImgHtml = CurrentPathAzienda & CurrentDBAliasName & "\imghtml\"

            If Not System.IO.Directory.Exists(CurrentPathAzienda & CurrentDBAliasName) Then
                System.IO.Directory.CreateDirectory(CurrentPathAzienda & CurrentDBAliasName)
            End If
            If Not System.IO.Directory.Exists(CurrentPathImgHtml) Then
                System.IO.Directory.CreateDirectory(CurrentPathImgHtml)
            End If
            CurrentPathFilePdf = Application.StartupPath & "\files\" & CurrentDBAliasName & "\"
            If Not System.IO.Directory.Exists(CurrentPathFilePdf) Then
                System.IO.Directory.CreateDirectory(CurrentPathFilePdf)
            End If

            CurrentPathAllTmp = Application.StartupPath & "\AllTmp\" & CurrentDBAliasName & "\"

            If Not System.IO.Directory.Exists(ClsCurrent.CurrentPathAllTmp) Then
                System.IO.Directory.CreateDirectory(ClsCurrent.CurrentPathAllTmp)
            End If

            CurrentPathTemp = Application.StartupPath & "\Temp\" & CurrentDBAliasName & "\"
            If Not System.IO.Directory.Exists(CurrentPathTemp) Then
                System.IO.Directory.CreateDirectory(CurrentPathTemp)
            End If

            CurrentPathLog = Application.StartupPath & "\Log\" & CurrentDBAliasName & "\"
            If Not System.IO.Directory.Exists(CurrentPathLog) Then
                System.IO.Directory.CreateDirectory(CurrentPathLog)
            End If

            ' This gives the same path as the earlier assignment, since CurrentPathAzienda already
            ' ends in "\azienda\".
            CurrentPathImgAziendale = CurrentPathAzienda & CurrentDBAliasName & "\azienda.jpg"

        Catch ex As Exception
            ' Rethrows with the original stack, so a failed lookup or folder creation reaches the
            ' caller, and later fields stay unset.
            Throw
        End Try

    End Sub

    Public Shared Function CurrentAllegatiFilePath() As String
        Try
            Dim setting As New Setting("AllegatiFilePath")

            Dim path As String = setting.getValore
            ' Joins the alias with exactly one backslash, so "D:\Att\" and "D:\Att" both give
            ' "D:\Att\Shop1\". An empty setting makes Substring throw.
            If path.Substring(path.Length - 1, 1) = "\" Then
                path = path & CurrentDBAliasName
            Else
                path = path & "\" & CurrentDBAliasName
            End If
            path = path & "\"
            ' File.Exists is False for a folder, so CreateDirectory runs on every call; it does
            ' nothing when the folder already exists.
            If Not File.Exists(path) Then
                Directory.CreateDirectory(path)
            End If
            Return path
        Catch ex As Exception
            Throw
        End Try
    End Function
End Class
