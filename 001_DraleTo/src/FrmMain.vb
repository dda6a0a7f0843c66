Imports System.Threading
Imports System.IO
Imports System.Web
Imports DraleTo.MdlVariaveis
Imports DraleTo.MdlFunctions

Public Class FrmMain
    ''' <summary>
    ''' Files whose name starts with this prefix are renamed without it and then opened. Changed
    ''' events for any other file name are ignored.
    ''' </summary>
    Private VNomenclaturaAcsFile As String = "acstalneno."
#Region "Outras Rotina Genéricas - Não classificadas"
    ''' <summary>
    ''' The order matters here. The command-line arguments must be loaded first, because both
    ''' watcher setups and the cleanup read VEnderecoDiretorioTalneNoOpenFile. When that value is
    ''' empty, the file watcher setup sets the exit flag that is checked at the end.
    ''' </summary>
    Private Sub FrmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'Carrega os parametros de inicialização passado pela linha de comando para endereço do arquivo de gerenciamento
        PCarregaParametrosInicializacao()
        'Inicia os eventos de controle de abertura de arquivos e de URLs
        PIniciaServicoControleAberturaArquivos()
        PIniciaServicoControleAberturaUrls()
        'Realiza a limpeza dos arquivos mais antigos que o periodo limite (em dias) no periodo do startup do servico (primeira camada de controle)
        PRealizaLimpezaDeArquivosAntigosQuePeriodoLimite()
        ' In the code shown, only PIniciaServicoControleAberturaArquivos sets this flag, and only
        ' when no directory was passed on the command line.
        If VEncerraAplicacaoAposAbertura = True Then

            ObjControleLogs.PArmazenaLogTabulado("ACSOpenFile", "INFO", "Aplicação de controle de abertura de arquivos foi encerrada por alguma configruação não existente.", "")
            Application.Exit()
            Me.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' The timer switches itself off on its first tick, so the window is hidden once and the form
    ''' keeps running invisibly in the background.
    ''' </summary>
    Private Sub TmrInicializacao_Tick(sender As Object, e As EventArgs) Handles TmrInicializacao.Tick
        TmrInicializacao.Enabled = False
        PDeixaJanelaInvisivel()
    End Sub
#End Region

#Region "Controle de FileSystemWatcher Arquivos"
    ''' <summary>
    ''' Watches the management directory for LastWrite changes and sends each Changed event to
    ''' PEventoModificacaoArquivoDeMensagens. Without a directory it logs an error, flags the
    ''' application to exit and starts nothing.
    ''' </summary>
    Private Sub PIniciaServicoControleAberturaArquivos()
        Try
            If VEnderecoDiretorioTalneNoOpenFile = "" Then

                ObjControleLogs.PArmazenaLogTabulado("ACSOpenFile", "ERRO", "Endereço de gereciamento não foi passado via parâmetro.", "")
                VEncerraAplicacaoAposAbertura = True
                Exit Sub
            End If

            ' The directory must exist before Path is assigned, because FileSystemWatcher rejects
            ' a missing directory. That exception would land in the Catch, and no watching would
            ' start.
            PConfirmaDiretorioExisteECriaSeNaoExistir()


            FswTalneNoOpenFile = New FileSystemWatcher()
            FswTalneNoOpenFile.NotifyFilter = (NotifyFilters.LastWrite)
            FswTalneNoOpenFile.Path = VEnderecoDiretorioTalneNoOpenFile
            AddHandler FswTalneNoOpenFile.Changed, AddressOf PEventoModificacaoArquivoDeMensagens

            ' Once this is on, events are raised. The handler turns it off while a file is being
            ' opened, and the worker thread turns it back on.
            FswTalneNoOpenFile.EnableRaisingEvents = True

            ObjControleLogs.PArmazenaLogTabulado("ACSOpenFile", "INFO", "Evento de controle de impressão foi iniciado com sucesso.", "")
            ObjControleLogs.PArmazenaLogTabulado("ACSOpenFile", "INFO", "Endereço de Gerenciamento: " & VEnderecoDiretorioTalneNoOpenFile, "")
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("ACSOpenFile", "ERRO", "Erro na tentativa de criar o evento de controle de impressão.", "")
            ObjControleLogs.PArmazenaLogTabulado("ACSOpenFile", "INFO", "Endereço de Gerenciamento: " & VEnderecoDiretorioTalneNoOpenFile, "")
        End Try
    End Sub
#End Region

#Region "Controle de FileSystemWatcher Urls"
    ''' <summary>
    ''' URL commands are watched in a "MyUrls" folder beside the management directory. For example,
    ''' "C:\X\Open\" is trimmed to "C:\X\Open", its parent is "C:\X", and the folder watched is
    ''' "C:\X\MyUrls". A root such as "C:\" has no parent, so nothing starts.
    ''' </summary>
    Private Sub PIniciaServicoControleAberturaUrls()
        Try
            If VEnderecoDiretorioTalneNoOpenFile = "" Then Exit Sub

            Dim VDiretorioRoot As String = Path.GetDirectoryName(VEnderecoDiretorioTalneNoOpenFile.TrimEnd({"\"c}))
            If String.IsNullOrEmpty(VDiretorioRoot) Then Exit Sub

            Try
                ProcessadorComandosUrl.TrazerNavegadorParaFrente = New JallaVia.ClasseFunctions("YOUR_LICENSE_KEY").FRetornaTrazerNavegadorParaFrente()
            Catch ex As Exception
                ProcessadorComandosUrl.TrazerNavegadorParaFrente = True
            End Try
            If ProcessadorComandosUrl.TrazerNavegadorParaFrente = False Then
                ObjControleLogs.PArmazenaLogTabulado("ACSOpenUrl", "INFO", "Trazer o navegador para a frente está desligado pelo MeldeVik.config.", "")
            End If
            ObjProcessadorComandosUrl = New ProcessadorComandosUrl(Path.Combine(VDiretorioRoot, "MyUrls"))
            ObjProcessadorComandosUrl.PIniciar()
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("ACSOpenUrl", "ERRO", "Erro na tentativa de iniciar o monitoramento de URLs: " & ex.Message, "")
        End Try
    End Sub
#End Region

#Region "Rotinas para Abertura de Arquivos - Adicionada Thread para evitar erros de acessos a arquivos criados."
    ''' <summary>
    ''' Runs for each Changed event and for each file the worker thread rescans. For example,
    ''' "acstalneno.report.pdf" becomes "report.pdf" in the same folder. Any older "report.pdf" is
    ''' deleted so that File.Move does not fail. The loop then waits until the file is unlocked,
    ''' checking up to 30 times at 2 second intervals (about 60 seconds), and moves it. If the file
    ''' stays locked, the worker still starts but finds no target file and only logs that.
    ''' </summary>
    Private Sub PEventoModificacaoArquivoDeMensagens(ByVal source As Object, ByVal e As System.IO.FileSystemEventArgs)
        Try
            Dim VEnderecoArquivoACS As String = e.FullPath.Replace(VNomenclaturaAcsFile, "")
            ObjControleLogs.PArmazenaLogTabulado("ACSOpenFile", "INFO", "Novo arquivo identificado. | Arquivo sem nomenclatura: " & VEnderecoArquivoACS, "")

            'Renomeia o arquivo recebido do servidor, removendo a nomenclatura do nome do arquivo
            If e.Name.StartsWith(VNomenclaturaAcsFile) Then
                ObjControleLogs.PArmazenaLogTabulado("ACSOpenFile", "INFO", "O arquivo identificado contem a nomenclatura.", "")

                ' File.Move throws if the destination already exists, so the previous copy must be
                ' removed first.
                If File.Exists(VEnderecoArquivoACS) Then File.Delete(VEnderecoArquivoACS)

                '/////////////////////////////////////////////////////////////////////////////////////////////////////////
                'Se o arquivo está aberto ou outro processo usando, fica aguardando o seu liberamento para realizar a cópia.
                '/////////////////////////////////////////////////////////////////////////////////////////////////////////
                Dim VFileInf As New System.IO.FileInfo(e.FullPath)
                Dim VTentativasArquivoTravado As Integer = 0
                While VTentativasArquivoTravado < 30
                    If IsFileLocked(VFileInf) Then
                        VTentativasArquivoTravado += 1
                        Cursor.Current = Cursors.WaitCursor
                        Thread.Sleep(2000)
                    Else
                        Cursor.Current = Cursors.Default
                        ObjControleLogs.PArmazenaLogTabulado("ACSOpenFile", "INFO", "Novo arquivo identificado. | Arquivo: " & e.FullPath, "")
                        File.Move(e.FullPath, VEnderecoArquivoACS)
                        ObjControleLogs.PArmazenaLogTabulado("ACSOpenFile", "INFO", "Arquivo copiado para. | Caminho: " & VEnderecoArquivoACS, "")
                        Thread.Sleep(1000)
                        Exit While
                    End If
                End While
            Else
                Exit Sub
            End If

            ' The watcher stays off until the worker has finished opening the file, so only one
            ' file is handled at a time. Files that arrive in the meantime are picked up by the
            ' worker's rescan.
            FswTalneNoOpenFile.EnableRaisingEvents = False

            ' Opening happens on a new thread so this handler can return. The shared field keeps
            ' only the most recent thread.
            VThreadEventoModificacaoTalneNoOpenFile = New Thread(Sub() PThreadEventoModificacaoArquivoDeMensagens(VEnderecoArquivoACS))
            VThreadEventoModificacaoTalneNoOpenFile.Start()

        Catch EVBS As Exception
            ObjControleLogs.PArmazenaLogTabulado("ACSOpenFile", "INFO", "Exception. | Mensagem: " & EVBS?.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Opens the file without the prefix through PProcessoAbrirArquivo. Whether opening succeeds or
    ''' fails, it then re-enables the watcher and rescans.
    ''' </summary>
    Private Sub PThreadEventoModificacaoArquivoDeMensagens(ByVal EnderecoCompletoArquivo As String)
        Try
            ObjControleLogs.PArmazenaLogTabulado("ACSOpenFile", "INFO", "Novo arquivo identificado. | Endereço: " & EnderecoCompletoArquivo, "")

            If File.Exists(EnderecoCompletoArquivo) Then
                'Abre o arquivo como default do sistema operacional.
                PProcessoAbrirArquivo(EnderecoCompletoArquivo)
            Else ' se o arquivo não existe, aborta a thread e fica aguardando o próximo arquivo.
                ObjControleLogs.PArmazenaLogTabulado("ACSOpenFile", "INFO", "O arquivo para abertura não foi localizado. | Endereço: " & EnderecoCompletoArquivo, "")
            End If
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("ACSOpenFile", "ERRO", "Ocorreu um erro na tentativa de abertura. - ERRO:" & ex.Message, "")
        End Try

        Thread.Sleep(500)
        ' This runs after the Try block, so the watcher is re-enabled even when opening fails.
        FswTalneNoOpenFile.EnableRaisingEvents = True
        ' Prefixed files written while events were off raised no event. Each one is fed to the
        ' handler here as a synthetic Changed event, on this thread, and each can start a further
        ' worker thread.
        For Each VArquivo As String In Directory.GetFiles(VEnderecoDiretorioTalneNoOpenFile, VNomenclaturaAcsFile & "*")
            PEventoModificacaoArquivoDeMensagens(FswTalneNoOpenFile, New FileSystemEventArgs(WatcherChangeTypes.Changed, VEnderecoDiretorioTalneNoOpenFile, Path.GetFileName(VArquivo)))
        Next
    End Sub
#End Region

#Region "Remoção de arquivos configurados -> Remove arquivos maiores que período limite."
    'Remove arquivos mais antigos que 2 dias da pasta a ser monitorada.
    Private Sub PRealizaLimpezaDeArquivosAntigosQuePeriodoLimite()
        ' Deletes every file in the management directory whose creation time is at least 2 days
        ' old, as counted by DateDiff. It runs once, at startup. The name is declared outside the
        ' loop so the inner Catch can log which file failed.
        Dim VNomeArquivo As String = ""
        If VEnderecoDiretorioTalneNoOpenFile = "" Then Exit Sub

        Try
            If Not Directory.Exists(VEnderecoDiretorioTalneNoOpenFile) Then Exit Sub

            Dim VDir As New DirectoryInfo(VEnderecoDiretorioTalneNoOpenFile)

            For Each VFileInfo As FileInfo In VDir.GetFiles

                If DateDiff(DateInterval.Day, VFileInfo.CreationTime, Now) >= 2 Then
                    ' A file that cannot be deleted is logged and skipped, and the loop continues
                    ' with the remaining files.
                    Try
                        VNomeArquivo = VFileInfo.FullName
                        VFileInfo.Delete()
                        ObjControleLogs.PArmazenaLogTabulado("ACSOpenFile", "INFO", "Limpeza da arquivos antigos realizada com sucesso. Arquivo: " & VNomeArquivo, "")
                    Catch exFi As Exception
                        ObjControleLogs.PArmazenaLogTabulado("ACSOpenFile", "ERRO", "Erro na limpeza de arquivo antigo específico. | " & " Arquivo: " & VNomeArquivo, "")
                    End Try
                End If

            Next

        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("ACSOpenFile", "ERRO", "Erro na limpeza de arquivos mais antigos. ERRO: " & ex.Message, "")
        End Try
    End Sub
#End Region

#Region "Outras Rotinas Específicas"
    ''' <summary>
    ''' Creates the management directory if it is missing. A failure is only logged, and the later
    ''' assignment to the watcher's Path then fails inside its own Try.
    ''' </summary>
    Private Sub PConfirmaDiretorioExisteECriaSeNaoExistir()

        Try

            If Not Directory.Exists(VEnderecoDiretorioTalneNoOpenFile) Then
                Directory.CreateDirectory(VEnderecoDiretorioTalneNoOpenFile)
                ObjControleLogs.PArmazenaLogTabulado("ACSOpenFile", "INFO", "Diretório de abertura de arquivos TalnenoPluign Open file criado com sucesso (Não existia anteriormente).", "")
            End If

        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("ACSOpenFile", "ERRO", "Erro na tentativa de criar o diretório (" & VEnderecoDiretorioTalneNoOpenFile & ") - ERRO: " & ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Joins every argument after the executable name with no separator and then URL-decodes the
    ''' result. For example, "C:\My%20Dir" becomes "C:\My Dir", whereas an unencoded space would
    ''' split the path into two arguments that are rejoined as "C:\MyDir". With no arguments the
    ''' value stays Nothing, which VB's = "" comparisons treat as empty.
    ''' </summary>
    Private Sub PCarregaParametrosInicializacao()
        Try
            Dim args As String() = Environment.GetCommandLineArgs

            'Carrega os parametros passado pela linha de comando na variável.
            For i As Integer = 1 To args.Length - 1
                VEnderecoDiretorioTalneNoOpenFile = VEnderecoDiretorioTalneNoOpenFile & args(i)
            Next
            'Decodifica a passagem via linha de comando.
            VEnderecoDiretorioTalneNoOpenFile = HttpUtility.UrlDecode(VEnderecoDiretorioTalneNoOpenFile)

            If Not VEnderecoDiretorioTalneNoOpenFile = "" Then
                ObjControleLogs.PArmazenaLogTabulado("ACSOpenFile", "INFO", "Parametros de inicialização carregado do TalneNoOpenFile carregado com sucesso.", "")
            End If
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("ACSOpenFile", "ERRO", "PCarregaParametrosInicializacao: " & ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Zero size, zero opacity and no taskbar entry, on top of Visible = False, keep the form from
    ''' showing anywhere.
    ''' </summary>
    Private Sub PDeixaJanelaInvisivel()
        Me.Size = New Size(0, 0)
        Me.Visible = False
        Me.Opacity = 0
        Me.ShowInTaskbar = False
    End Sub

#End Region

End Class
