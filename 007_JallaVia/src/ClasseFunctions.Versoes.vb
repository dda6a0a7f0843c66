Imports System.IO
Imports System.Reflection

Partial Public Class ClasseFunctions

    Public Function FObterVersaoDeUpdateDoPluginArmazenado() As String
        ' Looks for the executable in an "update" folder beside the running assembly. Nothing
        ' means no file is there, and the result can also be Nothing when the file carries no
        ' version resource.
        Dim arquivoExe As String = Path.Combine(Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location), "update", "MeldeVik.exe")
        If File.Exists(arquivoExe) Then
            Return FileVersionInfo.GetVersionInfo(arquivoExe).FileVersion

        End If
        Return Nothing
    End Function

    Public Function FObterVersaoVirtualPrinterInstalada() As String
        Dim pathVirtualPrinterFile As String = ""
        Try

            ' Paths are tried in the order System32, SysWOW64, Sysnative, and the first file found
            ' supplies the version. No match, or any exception, gives Nothing.
            If File.Exists(PATH_VPPRINT_REAL) Then
                pathVirtualPrinterFile = PATH_VPPRINT_REAL
            ElseIf File.Exists(PATH_VPPRINT_x64_REDIRECT) Then
                pathVirtualPrinterFile = PATH_VPPRINT_x64_REDIRECT
            ElseIf File.Exists(PATH_VPPRINT_x86_REDIRECT) Then
                pathVirtualPrinterFile = PATH_VPPRINT_x86_REDIRECT
            End If

            If Not String.IsNullOrEmpty(pathVirtualPrinterFile) Then
                Return FileVersionInfo.GetVersionInfo(pathVirtualPrinterFile).FileVersion
            End If
        Catch ex As Exception

        End Try
        Return Nothing
    End Function

End Class
