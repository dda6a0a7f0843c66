Imports System.IO
Imports System.Threading
Imports System.Runtime.InteropServices


Module MdlFunctions

#Region "Rotinas para a Abertura de Arquivos"
    Public Sub PProcessoAbrirArquivo(ByVal VEnderecoArquivo As String)
        Try
            Dim VFileInf As New System.IO.FileInfo(VEnderecoArquivo)
            Dim VTentativasArquivoTravado As Integer = 0
            While VTentativasArquivoTravado < 30
                If IsFileLocked(VFileInf) Then
                    VTentativasArquivoTravado += 1
                    Cursor.Current = Cursors.WaitCursor
                    Thread.Sleep(2000)
                Else
                    Cursor.Current = Cursors.Default
                    Thread.Sleep(1000)
                    Exit While
                End If
            End While
            If VFileInf.Length > 0 Then
                ObjControleLogs.PArmazenaLogTabulado("ACSOpenFile", "INFO", "Arquivo Carregado. Endereço: " & VEnderecoArquivo, "")
            Else
                ObjControleLogs.PArmazenaLogTabulado("ACSOpenFile", "ERRO", " Falha no carregamento do arquivo. Endereço: " & VEnderecoArquivo, "")
            End If

            Cursor.Current = Cursors.Default
            Thread.Sleep(2000)

            System.Diagnostics.Process.Start(VEnderecoArquivo)

            ObjControleLogs.PArmazenaLogTabulado("ACSOpenFile", "INFO", "Arquivo aberto com sucesso diretamente. Endereço: " & VEnderecoArquivo, "")
        Catch VEB As Exception
            Cursor.Current = Cursors.Default
            ObjControleLogs.PArmazenaLogTabulado("ACSOpenFile", "ERRO", "Ocorreu um erro na tentativa de abertura do arquivo. - ERRO:" & VEB.Message, "")
        End Try
    End Sub

    '(1). Esta função tem a finalidade de indicar se o arquivo ainda está travado. 
    '(2). Casso não seja possível abrir o arquivo, a função retornará o erro ARQUIVO OCUPADO OU SEM ACESSO e indicará que o arquivo está travado por alguma aplicação ou que o mesmo é usado em outro programa. 
    '(3). Quando o arquivo não estiver mais ocupado ou travado por alguma aplicação, esta rotina indicará "False" (Não, arquivo está liberado).
    Public Function IsFileLocked(ByVal file As FileInfo) As Boolean
        Dim stream As FileStream = Nothing
        Try
            stream = file.Open(FileMode.Open, FileAccess.Read, FileShare.None)
        Catch ex As Exception
            Dim errorCode As Integer = Marshal.GetHRForException(ex) And ((1 << 16) - 1)

            If TypeOf ex Is IOException AndAlso (errorCode = 32 OrElse errorCode = 33) Then
                Return True
            End If
            ObjControleLogs.PArmazenaLogTabulado("ACSOpenFile", "INFO", String.Format("O Arquivo ainda não carregou. Mensagem:{0} Arquivo:{1}", ex.Message, file.FullName), "")
        Finally
            If stream IsNot Nothing Then stream.Close()
        End Try
        Return False
    End Function

#End Region


End Module
