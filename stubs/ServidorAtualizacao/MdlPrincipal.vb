' Stand-in for the update server: serves one update (a folder of files and its version number) to
' JallaVia's Atualizacao at http://atualizacao.example:8083/produc/Services/AtualizacaoService.svc.
'   mono ServidorAtualizacao.exe <folder with the update's files> <version: a whole number or 1.2.3>
' Runs until killed. The host name points at this machine through the hosts entry start.sh and .ci/run add.
Module MdlPrincipal

    Function Main(ByVal args As String()) As Integer
        Dim VServidor As ServidorDeAtualizacao = Nothing
        Try
            If args.Length >= 2 AndAlso IO.Directory.Exists(args(0)) Then VServidor = New ServidorDeAtualizacao(args(0), args(1))
        Catch ex As ArgumentException
        End Try
        If VServidor Is Nothing Then
            Console.Error.WriteLine("uso: ServidorAtualizacao.exe <pasta da atualizacao> <versao (numero ou 1.2.3)>")
            Return 1
        End If

        VServidor.PIniciar()
        Console.WriteLine("Servidor de atualizacao (stand-in) em " & ServidorDeAtualizacao.PREFIXO & ": versao " & args(1) & ", pasta " & IO.Path.GetFullPath(args(0)))
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
        Return 0
    End Function

End Module
