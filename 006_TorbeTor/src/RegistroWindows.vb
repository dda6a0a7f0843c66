' Reads a plugin name from the local-machine registry for use as the log folder name.
' RetornarValorRegistro tries the given root key, then the 64-bit LocalMachine view, and maps
' failures or blank values to an empty string.
Imports Microsoft.Win32
Friend Class RegistroWindows

    Friend Shared Function RetornarNomeEmpresa() As String
        Dim nomeEmpresa As String = RetornarValorRegistro(Registry.LocalMachine, "SOFTWARE\\QualeDor\\TalneNo Plugin", "PluginName")
        ' Falls back to "Talneno" so the log folder name is never empty.
        If String.IsNullOrWhiteSpace(nomeEmpresa) Then nomeEmpresa = "Talneno"
        Return nomeEmpresa
    End Function

    Private Shared Function RetornarValorRegistro(tipoRegistro As RegistryKey, ByVal enderecoChave As String, ByVal nomeChave As String) As String
        Dim retorno As String = String.Empty
        Dim key As RegistryKey
        If enderecoChave <> "" Then
            key = tipoRegistro
            Try
                ' Single or doubled separators both end up doubled: "A\B" and "A\\B" become
                ' "A\\B".
                key = key.OpenSubKey(enderecoChave.Replace("\\", "\").Replace("\", "\\"), False)
            Catch ex As Exception
                retorno = ""
            End Try

            Try
                ' When OpenSubKey returned Nothing, this throws and the catch leaves the result
                ' empty.
                retorno = key.GetValue(nomeChave)
            Catch ex As Exception
                retorno = ""
            End Try
            ' Only an opened subkey is closed; the caller's root stays open.
            If key IsNot tipoRegistro Then key?.Close()

            If String.IsNullOrWhiteSpace(retorno) Then
                ' Retries in LocalMachine whatever root was passed.
                Dim chaveBase As RegistryKey = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry64)
                key = chaveBase
                Try
                    key = key.OpenSubKey(enderecoChave.Replace("\\", "\").Replace("\", "\\"), False)
                Catch ex As Exception
                    retorno = ""
                End Try
                Try
                    retorno = key.GetValue(nomeChave)
                Catch ex As Exception
                    retorno = ""
                End Try
                key?.Close()
                chaveBase.Close()
            End If
        End If
        If String.IsNullOrWhiteSpace(retorno) Then retorno = String.Empty
        Return retorno
    End Function
End Class
