' Stand-in for the update server: serves one update (a folder of files and its version number) to
' JallaVia's Atualizacao at http://atualizacao.example:8083/produc/Services/AtualizacaoService.svc.
'   mono ServidorAtualizacao.exe <folder with the update's files> <version number>
' Runs until killed. The host name points at this machine through the hosts entry start.sh and .ci/run add.
Module MdlPrincipal

    Function Main(ByVal args As String()) As Integer
        Dim VVersao As Long
        If args.Length < 2 OrElse Not IO.Directory.Exists(args(0)) OrElse Not Long.TryParse(args(1), VVersao) Then
            Console.Error.WriteLine("uso: ServidorAtualizacao.exe <pasta da atualizacao> <versao (numero)>")
            Return 1
        End If

        Dim VServidor As New ServidorDeAtualizacao(args(0), VVersao)
        VServidor.PIniciar()
        Console.WriteLine("Servidor de atualizacao (stand-in) em " & ServidorDeAtualizacao.PREFIXO & ": versao " & VVersao & ", pasta " & IO.Path.GetFullPath(args(0)))
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
        Return 0
    End Function

End Module
