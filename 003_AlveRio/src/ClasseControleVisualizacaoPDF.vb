Imports Microsoft.Win32

''' <summary>
''' Consulta no registro do Windows o programa associado a uma extensão de arquivo.
''' </summary>
Public Class ClasseControleVisualizacaoPDF

    ''' <summary>
    ''' True quando a extensão ("pdf" ou ".pdf") tem um programa associado para abri-la: o ProgId da
    ''' escolha do usuário (ou o da própria extensão) com um comando shell\open\command preenchido.
    ''' </summary>
    Public Shared Function FCarregaProgramaAplicacaoVinculadaAExtensao(ByVal VExtensao As String) As Boolean
        Try
            Dim VExtensaoComPonto As String = "." & VExtensao.TrimStart("."c)
            Dim VProgId As String

            Using VEscolhaUsuario As RegistryKey =
                Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Explorer\FileExts\" & VExtensaoComPonto & "\UserChoice")
                VProgId = If(VEscolhaUsuario?.GetValue("ProgId"), "").ToString()
            End Using

            If VProgId = "" Then
                Using VChaveExtensao As RegistryKey = Registry.ClassesRoot.OpenSubKey(VExtensaoComPonto)
                    VProgId = If(VChaveExtensao?.GetValue(""), "").ToString()
                End Using
            End If
            If VProgId = "" Then Return False

            Using VComando As RegistryKey = Registry.ClassesRoot.OpenSubKey(VProgId & "\shell\open\command")
                Return If(VComando?.GetValue(""), "").ToString().Trim() <> ""
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
