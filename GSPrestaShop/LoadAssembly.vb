' Loads optional plugins from DLLs. Each function reads a file name from an appSettings key,
' resolves it against the startup folder, and returns a new instance of the first class that
' implements the matching GSPInterface interface. It returns Nothing when the file is absent and
' throws when no such class exists. The three functions differ only in the key and the interface.
Imports System.Configuration
Imports System.Reflection
Imports System.IO
Imports GSPInterface

Public Class LoadAssembly

    Public Shared Function LoadAssemblyImportPrestaShop() As GSPInterface.ImportPrestaShop.IImportPrestaShop
        ' Load first assembly that implements an interface
        Dim dirPath As String = Application.StartupPath()

        ' A relative value such as "plugins\Imp.dll" becomes StartupPath\plugins\Imp.dll, and a
        ' rooted value replaces the startup folder. A missing key gives Nothing, which makes
        ' Path.Combine throw.
        dirPath = Path.Combine(dirPath, ConfigurationManager.AppSettings("PlugingImportPrestaShop"))
        If File.Exists(dirPath) Then
            Dim interfaceType = GetType(GSPInterface.ImportPrestaShop.IImportPrestaShop)
            Dim dllfullpath As String = Path.GetFullPath(dirPath)
            Dim asm As Reflection.Assembly = Reflection.Assembly.LoadFile(dllfullpath)
            ' GetTypes throws ReflectionTypeLoadException if any type in the DLL cannot be loaded,
            ' for example because a dependency is missing.
            For Each type In asm.GetTypes()
                If Not type.IsClass Then Continue For
                ' Matches the interface by full name, and the first matching class in type order
                ' wins, even if there are several.
                If type.GetInterface(interfaceType.FullName) IsNot Nothing Then
                    ' Activator.CreateInstance needs a public parameterless constructor on the
                    ' plugin class.
                    Return Activator.CreateInstance(type)
                End If
            Next
            Throw New Exception("Invalid DLL, Interface not found!")
        Else
            Return Nothing
        End If

    End Function


    Public Shared Function LoadAssemblyExportFatture() As GSPInterface.ExportFatture.IExportFatture
        ' Load first assembly that implements an interface

        Dim dirPath As String = Application.StartupPath()
        ' Same pattern as the import plugin, using this key and the IExportFatture interface.
        dirPath = Path.Combine(dirPath, ConfigurationManager.AppSettings("PluginExportFattureZucchetti"))
        If File.Exists(dirPath) Then
            Dim interfaceType = GetType(GSPInterface.ExportFatture.IExportFatture)
            Dim dllfullpath As String = Path.GetFullPath(dirPath)
            Dim asm As Reflection.Assembly = Reflection.Assembly.LoadFile(dllfullpath)
            For Each type In asm.GetTypes()
                If Not type.IsClass Then Continue For
                If type.GetInterface(interfaceType.FullName) IsNot Nothing Then
                    Return Activator.CreateInstance(type)
                End If
            Next
            Throw New Exception("Invalid DLL, Interface not found!")
        Else
            Return Nothing
        End If

    End Function

    Public Shared Function LoadAssemblyStampaEtichette() As GSPInterface.StampaEtichette.IStampaEtichette
        ' Load first assembly that implements an interface

        Dim dirPath As String = Application.StartupPath()
        ' Same pattern again, using this key and the IStampaEtichette interface.
        dirPath = Path.Combine(dirPath, ConfigurationManager.AppSettings("PluginStampaEtichette"))
        If File.Exists(dirPath) Then
            Dim interfaceType = GetType(GSPInterface.StampaEtichette.IStampaEtichette)
            Dim dllfullpath As String = Path.GetFullPath(dirPath)
            Dim asm As Reflection.Assembly = Reflection.Assembly.LoadFile(dllfullpath)
            For Each type In asm.GetTypes()
                If Not type.IsClass Then Continue For
                If type.GetInterface(interfaceType.FullName) IsNot Nothing Then
                    Return Activator.CreateInstance(type)
                End If
            Next
            Throw New Exception("Invalid DLL, Interface not found!")
        Else
            Return Nothing
        End If

    End Function

End Class
