' Resolves the configuration file path: a fixed local file when debug is True, otherwise
' sardegna.config in the running assembly's directory.
Option Compare Text

Imports System.IO
Imports System.Reflection

Namespace MedirLibrary
    Module UtilityFiles
        Const _LOCALDEBUGPATH As String = "C:\UFFICIO\LAVORO\MelmeRia\Sardegna - MEDIR\MEDIR SLN\DralaVel\DralaVel\app.config"
        Const _DEPLOYEDCONFIGFILE As String = "sardegna.config"
        Const _GENERICDEBUGPATH As String = "\bin\Debug"
        'Metodi necessari alla pubblicazione dell'assembly come servizio windows all'interno della sandbox dei plugin
        Public Function GetPathFileConfigurazione(ByVal debug As Boolean) As String
            Dim returnPath = ""
            If debug Then
                returnPath = _LOCALDEBUGPATH
            Else
                Dim directoryName As String = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location)
                ' Stripping "\bin\Debug" turns e.g. C:\svc\bin\Debug into C:\svc\sardegna.config,
                ' so a debug build reads the project folder's file.
                returnPath = Replace(directoryName & "\" & _DEPLOYEDCONFIGFILE, _GENERICDEBUGPATH, "")
            End If

            Return returnPath
        End Function

    End Module

End Namespace
