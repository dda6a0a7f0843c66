Imports System.ServiceModel
Imports System.Management
Imports System.Threading
Imports System.Net
Imports System.IO

''' <summary>
''' Two halves share the "update" folder beside the executing assembly. The SERVIDOR region asks the
''' web service whether a new version exists, then downloads its files into that folder and checks
''' them. The PLUGIN region backs up the assembly folder, then copies the VNomeArquivoAtualizacao
''' executable out of the update folder and starts it. The steps pass their state through the
''' instance fields, so one instance should run only one server run at a time.
''' </summary>
Public Class Atualizacao

    ''' <summary>
    ''' Set from Item1 of the service reply. It is cleared by PLimpaVariaveis and also when the
    ''' check throws.
    ''' </summary>
    Dim VPossuiAtualizacao As Boolean
    ''' <summary>
    ''' True only when the update folder already holds as many files as VArquivos and the stored
    ''' downloaded version equals the offered one. It lets a run skip the download unless
    ''' forcarAtualizacao is set.
    ''' </summary>
    Dim VVersaoJaBaixada As Boolean
    ''' <summary>
    ''' Executable name looked up in the update folder, in the assembly folder and in its Backup
    ''' subfolder when the update service is replaced.
    ''' </summary>
    Const VNomeArquivoServicoAtualizacao As String = "JalroRiaUpdate.exe"

    ''' <summary>
    ''' Version record from Item2 of the reply. Its SAU_VERSAO_SISTEMA is compared against the
    ''' stored version and later stored by PAtualizaInformacoesAtualizacao.
    ''' </summary>
    Dim VAtualizacao As ASP_AtualizacaoService.Tab_MeldeVik_Servidor_De_Atualizacao
    ''' <summary>
    ''' File list from Item3 of the reply. It drives the download, the validation, the progress
    ''' totals and the file-count check. Methods that read VArquivos.Count assume a successful check
    ''' has filled it.
    ''' </summary>
    Dim VArquivos As ASP_AtualizacaoService.Tab_MeldeVik_Servidor_De_Atualizacao_Arquivos()

    ''' <summary>
    ''' Worker of the latest asynchronous run, kept so that a new request can stop the previous one.
    ''' </summary>
    Dim VThreadAtualizacaoServidor As Thread

    ''' <summary>
    ''' Outcome passed to OnResultadoAtualizacaoServidor at the end of a server run. The branch that
    ''' replaces the update service returns without raising any outcome.
    ''' </summary>
    Public Enum TipoResultadoAtualizacaoServidor
        SemAtualizacacao
        AtualizadoSucesso
        FalhaDownload
        FalhaVerificacaoArquivo
        FalhaGenerica
        FalhaVerificacaoAtualizacao
    End Enum

    ''' <summary>
    ''' Phase reported together with progress numbers by OnStatusAtualizacaoServidor.
    ''' </summary>
    Public Enum StatusAtualizacaoServidor
        BaixandoArquivos
        ValidandoArquivos
    End Enum

#Region "SERVIDOR"
    ''' <summary>
    ''' atual and maximo share one scale of 0 to 2N, where N is the file count. Downloading fills 0
    ''' to N and validating fills N to 2N. With N = 3, the third download reports 3 of 6 and the
    ''' second validation reports 5 of 6.
    ''' </summary>
    Public Event OnStatusAtualizacaoServidor(ByVal status As StatusAtualizacaoServidor, ByVal atual As Integer, ByVal maximo As Integer)
    ''' <summary>
    ''' When the run was started through the Async method, the event is raised on the worker thread,
    ''' so handlers that touch UI must marshal back to their own thread.
    ''' </summary>
    Public Event OnResultadoAtualizacaoServidor(ByVal resultado As TipoResultadoAtualizacaoServidor)
    ''' <summary>
    ''' Aborts a still-running worker before starting a new one, so only the latest request
    ''' continues. The two arguments are captured by the lambda and passed unchanged.
    ''' </summary>
    Public Sub PPRealizaProcedimentoAtualizacaoServidorAsync(Optional ByVal forcarAtualizacao As Boolean = False, Optional ByVal tokenUpdate As String = Nothing)

        If (VThreadAtualizacaoServidor IsNot Nothing AndAlso VThreadAtualizacaoServidor.IsAlive) Then VThreadAtualizacaoServidor.Abort()
        VThreadAtualizacaoServidor = New Thread(Sub() PPRealizaProcedimentoAtualizacaoServidor(forcarAtualizacao, tokenUpdate))
        VThreadAtualizacaoServidor.Start()

    End Sub
    ''' <summary>
    ''' Order of work: handle a pending update-service replacement, clear the fields, ask the
    ''' server, then, if needed, clean the folder, download, verify and record. Each failure path
    ''' deletes the download folder where relevant, raises its outcome and writes
    ''' AtualizacaoBaixadaErro.
    ''' </summary>
    Public Sub PPRealizaProcedimentoAtualizacaoServidor(Optional ByVal forcarAtualizacao As Boolean = False, Optional ByVal tokenUpdate As String = Nothing)
        Try

            If (ObjFunctions.FVerificaAcessoAdministrador) Then
                ObjControleLogs.PArmazenaLogTabulado("Atualização", "INFO", "Operação realizada COM permissão ADM.")

                'VERIFICA SE POSSUI ATUALIZAÇÃO EM ANDAMENTO DO SERVIÇO
                If (ObjFunctions.FRetornaStatusAtualizacaoLocal() = StatusAtualizacaoLocal.AtualizacaoPluginSucesso) Then

                    ObjControleLogs.PArmazenaLogTabulado("Atualização", "INFO", "Atualizando serviço TalneNoServiceUpdatePlugin.")
                    Call PCopiarServicoUpdate()
                    Exit Sub

                End If

            Else
                ObjControleLogs.PArmazenaLogTabulado("Atualização", "INFO", "Operação realizada SEM permissão ADM.")
            End If

            ' Reset before the check so that a record or file list from an earlier run cannot be
            ' used by this one.
            Call PLimpaVariaveis()

            ObjControleLogs.PArmazenaLogTabulado("Atualização", "INFO", "Verificando se exitem atualizações")

            ' False here means the service call threw. That differs from "no update", which
            ' returns True with VPossuiAtualizacao False.
            If (Not FVerificaExistemAtualizacoes(tokenUpdate)) Then
                RaiseEvent OnResultadoAtualizacaoServidor(TipoResultadoAtualizacaoServidor.FalhaVerificacaoAtualizacao)
                ObjFunctions.PGravaStatusAtualizacaoLocal(StatusAtualizacaoLocal.AtualizacaoBaixadaErro)
                Exit Sub
            End If

            If (VPossuiAtualizacao) Then

                ' A forced run downloads again even when the same version already sits complete in
                ' the folder.
                If (forcarAtualizacao OrElse Not VVersaoJaBaixada) Then

                    ObjControleLogs.PArmazenaLogTabulado("Atualização", "INFO", "Limpando pasta de download para atualização")
                    ' The whole folder is removed first so that stale files neither survive beside
                    ' the new ones nor skew the file count used by FVerificaVersaoBaixada.
                    Call PLimpaDiretorioDownload()

                    ' Reports 0 of 2N so that listeners can show an empty progress bar before the
                    ' first file.
                    Call PEnviarStatusAtualizacaoServidor(StatusAtualizacaoServidor.BaixandoArquivos, 0)

                    ObjControleLogs.PArmazenaLogTabulado("Atualização", "INFO", "Realizando download dos arquivos")

                    ' The download stops at the first failing file. The partly filled folder is
                    ' then deleted so that a later run does not take it for a complete version.
                    If (Not FRealizaDownloadArquivos()) Then

                        ObjControleLogs.PArmazenaLogTabulado("Atualização", "INFO", "Limpando informações de download")
                        Call PLimpaDiretorioDownload()
                        RaiseEvent OnResultadoAtualizacaoServidor(TipoResultadoAtualizacaoServidor.FalhaDownload)
                        ObjFunctions.PGravaStatusAtualizacaoLocal(StatusAtualizacaoLocal.AtualizacaoBaixadaErro)
                        Exit Sub
                    End If

                    Call PEnviarStatusAtualizacaoServidor(StatusAtualizacaoServidor.ValidandoArquivos, 0)

                    ObjControleLogs.PArmazenaLogTabulado("Atualização", "INFO", "Verificando se os arquivos foram baixados corretamente")

                    ' Validation looks at every file before failing, so the log lists all missing
                    ' or short files.
                    If (Not FVerificaArquivosBaixadosCorretamente()) Then
                        ObjControleLogs.PArmazenaLogTabulado("Atualização", "INFO", "Limpando informações de download")
                        Call PLimpaDiretorioDownload()
                        RaiseEvent OnResultadoAtualizacaoServidor(TipoResultadoAtualizacaoServidor.FalhaVerificacaoArquivo)
                        ObjFunctions.PGravaStatusAtualizacaoLocal(StatusAtualizacaoLocal.AtualizacaoBaixadaErro)
                        Exit Sub
                    End If

                    ' The date, status and version are written only after validation passes. A
                    ' later FVerificaVersaoBaixada or FVerificaExisteAtualizacaoLocal therefore
                    ' trusts only a verified download.
                    Call PAtualizaInformacoesAtualizacao()
                    ObjControleLogs.PArmazenaLogTabulado("Atualização", "INFO", "Atualização baixada com sucesso, esperando aplicação client executar.")
                    RaiseEvent OnResultadoAtualizacaoServidor(TipoResultadoAtualizacaoServidor.AtualizadoSucesso)

                Else
                    ' The already-downloaded branch raises success but leaves the stored status
                    ' and version as they are.
                    ObjControleLogs.PArmazenaLogTabulado("Atualização", "INFO", "As atualizações foram baixadas anteriomente.")
                    RaiseEvent OnResultadoAtualizacaoServidor(TipoResultadoAtualizacaoServidor.AtualizadoSucesso)
                End If

            Else
                ObjControleLogs.PArmazenaLogTabulado("Atualização", "INFO", "NÃO exitem atualizações")
                RaiseEvent OnResultadoAtualizacaoServidor(TipoResultadoAtualizacaoServidor.SemAtualizacacao)
                ObjFunctions.PGravaStatusAtualizacaoLocal(StatusAtualizacaoLocal.SemAtualizacao)
            End If

        Catch ex As Exception
            ' Any exception not caught further down ends here as FalhaGenerica, with the error
            ' status written.
            ObjControleLogs.PArmazenaLogTabulado("Atualização", "ERRO", ex.Message)
            RaiseEvent OnResultadoAtualizacaoServidor(TipoResultadoAtualizacaoServidor.FalhaGenerica)
            ObjFunctions.PGravaStatusAtualizacaoLocal(StatusAtualizacaoLocal.AtualizacaoBaixadaErro)
        End Try
    End Sub

    ''' <summary>
    ''' Requires the new executable in the update folder. It stops the service and then the process,
    ''' so the file is no longer in use, and copies the file over. The service is restarted even if
    ''' the copy failed. If the restart fails, the copy in Backup is restored and started.
    ''' </summary>
    Private Sub PCopiarServicoUpdate()

        Dim resultadoErro As Boolean = False

        If Not FVerificaExisteServicoUpdate() Then
            ObjControleLogs.PArmazenaLogTabulado("Atualização", "INFO", "Não existe arquivo TalneNoServiceUpdatePlugin para atualização")
            Exit Sub
        End If

        ' Each stop failure returns before anything is copied, so the installed executable stays
        ' untouched.
        If (Not ObjFunctions.FEncerrarServicoWindows("TalneNoServiceUpdatePlugin")) Then
            ObjControleLogs.PArmazenaLogTabulado("Atualização", "ERRO", "Não foi possível PARAR o arquivo TalneNoServiceUpdatePlugin.")
            Exit Sub
        End If

        If (Not ObjFunctions.FEncerraProcesso("JalroRiaUpdate")) Then
            ObjControleLogs.PArmazenaLogTabulado("Atualização", "ERRO", "Não foi possível PARAR o arquivo TalneNoServiceUpdatePlugin.")
            Exit Sub
        End If

        ' A failed copy does not return early. The service is still restarted, now on the previous
        ' executable, and the error status is kept.
        If Not FCopiaArquivoServiceUpdate() Then
            resultadoErro = True
            ObjControleLogs.PArmazenaLogTabulado("Atualização", "ERRO", "Não foi possível COPIAR o arquivo TalneNoServiceUpdatePlugin.")
            ObjFunctions.PGravaStatusAtualizacaoLocal(StatusAtualizacaoLocal.AtualizacaoServicoErro)
        End If

        If (ObjFunctions.FIniciarServicoWindows("TalneNoServiceUpdatePlugin")) Then

            If (resultadoErro) Then
                ObjControleLogs.PArmazenaLogTabulado("Atualização", "ERRO", "Erro na atualização do TalneNoServiceUpdatePlugin.")
                ObjFunctions.PGravaStatusAtualizacaoLocal(StatusAtualizacaoLocal.AtualizacaoServicoErro)
            Else
                ObjControleLogs.PArmazenaLogTabulado("Atualização", "INFO", "Sucesso na atualização do TalneNoServiceUpdatePlugin.")
                ObjFunctions.PGravaStatusAtualizacaoLocal(StatusAtualizacaoLocal.AtualizacaoServicoSucesso)
            End If

            ' Backup and update folders are removed only after the service started. When the start
            ' fails they remain, so the Backup copy can be restored below.
            FExcluiPastaBackup()
            FExcluiPastaUpdate()
        Else

            ObjControleLogs.PArmazenaLogTabulado("Atualização", "INFO", "Não foi possível INICIAR o arquivo TalneNoServiceUpdatePlugin.")
            ObjFunctions.PGravaStatusAtualizacaoLocal(StatusAtualizacaoLocal.AtualizacaoServicoErro)

            ' Restores from the Backup folder filled by PRealizaBackupInformacoes and, if that
            ' works, tries one more start.
            If (Not FVoltaBackupServicoUpdate()) Then
                ObjControleLogs.PArmazenaLogTabulado("Atualização", "INFO", "Não foi possível Restaurar o Backup do arquivo TalneNoServiceUpdatePlugin.")
            Else
                If (Not ObjFunctions.FIniciarServicoWindows("TalneNoServiceUpdatePlugin")) Then
                    ObjControleLogs.PArmazenaLogTabulado("Atualização", "INFO", "Não foi possível Inicar o arquivo de backup do TalneNoServiceUpdatePlugin.")
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Copies the new executable from the update folder into the assembly folder, overwriting the
    ''' existing one. Any exception is logged and turned into False.
    ''' </summary>
    Private Function FCopiaArquivoServiceUpdate() As Boolean
        Try
            ObjControleLogs.PArmazenaLogTabulado("Atualização", "INFO", "Copiando arquivo TalneNoServiceUpdatePlugin.")
            Dim VCaminhoDoPlugin As String = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
            Dim VCaminhoDaAtualizacao As String = FRetornaDiretorioAtualizacao()
            ObjControleLogs.PArmazenaLogTabulado("Atualização", "INFO", "DE: " & Path.Combine(VCaminhoDaAtualizacao, VNomeArquivoServicoAtualizacao))
            ObjControleLogs.PArmazenaLogTabulado("Atualização", "INFO", "PARA: " & Path.Combine(VCaminhoDoPlugin, VNomeArquivoServicoAtualizacao))
            IO.File.Copy(Path.Combine(VCaminhoDaAtualizacao, VNomeArquivoServicoAtualizacao), Path.Combine(VCaminhoDoPlugin, VNomeArquivoServicoAtualizacao), True)
            Return True
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Atualização", "ERRO", ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Copies Backup\&lt;name&gt; over the installed file. Errors are not logged; they only yield
    ''' False.
    ''' </summary>
    Private Function FVoltaBackupServicoUpdate() As Boolean
        Try
            Dim VCaminhoDoPlugin As String = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
            IO.File.Copy(Path.Combine(Path.Combine(VCaminhoDoPlugin, "Backup"), VNomeArquivoServicoAtualizacao), Path.Combine(VCaminhoDoPlugin, VNomeArquivoServicoAtualizacao), True)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Checks only the one executable in the update folder, not the other downloaded files.
    ''' </summary>
    Private Function FVerificaExisteServicoUpdate() As Boolean
        Dim VCaminhoDaAtualizacao As String = FRetornaDiretorioAtualizacao()
        Return File.Exists(Path.Combine(VCaminhoDaAtualizacao, VNomeArquivoServicoAtualizacao))
    End Function

    ''' <summary>
    ''' Converts a counter local to one phase into the combined scale before raising the event.
    ''' </summary>
    Private Sub PEnviarStatusAtualizacaoServidor(ByVal status As StatusAtualizacaoServidor, ByVal atual As Integer)
        Dim VMaximo As Integer = FRetornaTotalStatusAtualizacaoServidor()
        Dim VAtual As Integer = FRetornaItemStatusAtualizacaoServidor(status, atual)
        RaiseEvent OnStatusAtualizacaoServidor(status, VAtual, VMaximo)
    End Sub

    ''' <summary>
    ''' Total steps are 2N: one per download plus one per validation. For 4 files the maximum is 8.
    ''' </summary>
    Private Function FRetornaTotalStatusAtualizacaoServidor() As Integer
        Return VArquivos.Count + VArquivos.Count
    End Function

    ''' <summary>
    ''' Downloading passes the counter through unchanged. Validating shifts it by N, so with N = 3
    ''' and atual = 2 the result is 5.
    ''' </summary>
    Private Function FRetornaItemStatusAtualizacaoServidor(ByVal status As StatusAtualizacaoServidor, ByVal atual As Integer) As Integer
        Select Case (status)
            Case StatusAtualizacaoServidor.BaixandoArquivos
                Return (atual)
            Case StatusAtualizacaoServidor.ValidandoArquivos
                Return (atual + VArquivos.Count)
            Case Else
                Return (atual)
        End Select
    End Function

    ''' <summary>
    ''' Errors are only logged. Callers continue as if the folder were gone.
    ''' </summary>
    Private Sub PLimpaDiretorioDownload()
        Try
            Dim VDirAtualizacao As String = FRetornaDiretorioAtualizacao()
            If (Directory.Exists(VDirAtualizacao)) Then
                Directory.Delete(VDirAtualizacao, True)
                ObjControleLogs.PArmazenaLogTabulado("Atualização", "INFO", "Pasta de atualização excluida")
            Else
                ObjControleLogs.PArmazenaLogTabulado("Atualização", "INFO", "Pasta de atualização não encontrada")
            End If
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Atualização", "ERRO", "Erro ao excluir a pasta de atualização")
            ObjControleLogs.PArmazenaLogTabulado("Atualização", "ERRO", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' VVersaoJaBaixada is not reset here; FVerificaExistemAtualizacoes sets it before deciding.
    ''' </summary>
    Private Sub PLimpaVariaveis()
        VPossuiAtualizacao = False
        VAtualizacao = Nothing
        VArquivos = Nothing
    End Sub

    ''' <summary>
    ''' Sends a record describing this machine and installation, picks the token call when a token
    ''' is given, and stores the three-part reply in the fields. It returns False only when
    ''' something throws.
    ''' </summary>
    Private Function FVerificaExistemAtualizacoes(Optional ByVal tokenUpdate As String = Nothing) As Boolean
        Try

            ' The Using block disposes the client on both success and exception.
            Using VAtualizacaoServiceClient As New ASP_AtualizacaoService.AtualizacaoServiceClient(FRetornaBinding(), FRetornaEndPoint())

                VAtualizacaoServiceClient.Configurar

                Dim VControle As New ASP_AtualizacaoService.Tab_MeldeVik_Servidor_De_Atualizacao_Controle
                VControle.SAC_CODIGO = 0
                VControle.SAC_MAC_ADDRESS = ObjFunctions.FRetornaMacAddress()
                VControle.SAC_NOME_COMPUTADOR = ObjFunctions.FRetornaNomeComputador()
                VControle.SAC_SISTEMA_OPERACIONAL = ObjFunctions.FRetornaSistemaOperacional()
                VControle.SAC_DATA_ULTIMO_ACESSO = ObjFunctions.FRetornaDataUltimoAcessoSistema()
                VControle.SAC_DATA_ULTIMO_DOWNLOAD_ATU = ObjFunctions.FRetornaDataUltimoDownload()
                VControle.SAC_VERSAO_ATUAL = ObjFunctions.FRetornaVersao()
                ' Tells the server whether a nonempty update folder is waiting to be installed.
                VControle.SAC_ATUALIZACAO_BAIXADA_NAO_INSTALADA = FVerificaExistePastaUpdate()
                VControle.SAC_PERMITE_ATUALIZACAO = False
                VControle.SAC_VERSAO_PLUGIN_EM_PASTA_UPDATE = ObjFunctions.FObterVersaoDeUpdateDoPluginArmazenado()

                VControle.SAC_VERSAO_VIRTUAL_PRINTER_INSTALADA = ObjFunctions.FObterVersaoVirtualPrinterInstalada()
                VControle.SAC_DATA_ATUAL_MAQUINA_CLIENTE = DateTimeOffset.Now
                VControle.SAC_DATA_ATUALIZACAO_INSTALADA = ObjFunctions.FRetornaDataAtualizacao()

                VControle.SAC_DATA_ULTIMO_ACESSO_TZ = New DateTimeOffset(ObjFunctions.FRetornaDataUltimoAcessoSistema())
                VControle.SAC_DATA_ULTIMO_DOWNLOAD_ATUALIZACAO_TZ = New DateTimeOffset(ObjFunctions.FRetornaDataUltimoDownload())

                ' When no version is stored, the version of the executing assembly is sent
                ' instead.
                If (String.IsNullOrWhiteSpace(VControle.SAC_VERSAO_ATUAL)) Then
                    VControle.SAC_VERSAO_ATUAL = Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString()
                End If

                ' A last-download date on or before 1900 is treated as "never downloaded", and the
                ' installation date is sent in its place.
                If (VControle.SAC_DATA_ULTIMO_DOWNLOAD_ATU <= CDate("01/01/1900")) Then
                    VControle.SAC_DATA_ULTIMO_DOWNLOAD_ATU = ObjFunctions.FRetornaDataInstalacao()
                End If

                ' Declared without a type, so Item1, Item2 and Item3 are resolved late, at run
                ' time, on whatever object the chosen call returns.
                Dim VResultadoVerificacao
                ' An empty or Nothing token falls back to the plain VerificarNovaVersao call.
                If (Not String.IsNullOrEmpty(tokenUpdate)) Then
                    VResultadoVerificacao = VAtualizacaoServiceClient.VerificarNovaVersaoPorToken(VControle, tokenUpdate)
                Else
                    VResultadoVerificacao = VAtualizacaoServiceClient.VerificarNovaVersao(VControle)
                End If

                Me.VPossuiAtualizacao = VResultadoVerificacao.Item1
                ' Reset first so that a "no update" reply never keeps True from an earlier run.
                Me.VVersaoJaBaixada = False

                VAtualizacao = VResultadoVerificacao.Item2
                VArquivos = VResultadoVerificacao.Item3

                If (VPossuiAtualizacao) Then
                    Me.VVersaoJaBaixada = Me.FVerificaVersaoBaixada(VResultadoVerificacao.Item2.SAU_VERSAO_SISTEMA)
                End If
            End Using

        Catch ex As Exception
            Me.VPossuiAtualizacao = False
            ObjControleLogs.PArmazenaLogTabulado("Atualização", "ERRO", "Erro ao verificar atualizações")
            ObjControleLogs.PArmazenaLogTabulado("Atualização", "ERRO", ex.Message)
            ObjControleLogs.PArmazenaLogTabulado("Atualização", "ERRO", ex.StackTrace)
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Four checks must all pass: the folder exists, it has exactly N top-level files, the stored
    ''' version is present and numeric, and that version equals the offered one. Example: 4 files, 4
    ''' listed, stored "120", offered 120 gives True. A stored "abc" gives False.
    ''' </summary>
    Private Function FVerificaVersaoBaixada(ByVal versaoDisponivel As Long) As Boolean

        If (Not Directory.Exists(FRetornaDiretorioAtualizacao())) Then
            Return False
        End If

        ' Any missing or extra top-level file forces a new download.
        If (Directory.GetFiles(FRetornaDiretorioAtualizacao()).Count <> VArquivos.Count) Then
            Return False
        End If

        Dim versaoBaixada As Long
        Dim VVersaoBaixadaArmazenada As String = ObjFunctions.FRetornaVersaoBaixada()

        If (String.IsNullOrWhiteSpace(VVersaoBaixadaArmazenada)) Then
            Return False
        End If

        If Not Long.TryParse(VVersaoBaixadaArmazenada, versaoBaixada) Then
            Return False
        End If

        If (versaoBaixada <> versaoDisponivel) Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Fixed service address, with no configuration file involved.
    ''' </summary>
    Private Function FRetornaEndPoint() As EndpointAddress
        Return New EndpointAddress("http://atualizacao.example:8083/produc/Services/AtualizacaoService.svc")
    End Function

    ''' <summary>
    ''' The timeouts are 100000 ms, which is 100 s. The limits of 10000 apply to the reply size in
    ''' bytes and to the reader quotas. A larger reply makes the call throw, which ends as
    ''' FalhaVerificacaoAtualizacao.
    ''' </summary>
    Private Function FRetornaBinding() As BasicHttpBinding
        Dim VBinding As New BasicHttpBinding()
        ' The TimeSpan arguments are days, hours, minutes, seconds and milliseconds, so this is
        ' 100 seconds.
        VBinding.SendTimeout = New TimeSpan(0, 0, 0, 0, 100000)
        VBinding.OpenTimeout = New TimeSpan(0, 0, 0, 0, 100000)
        VBinding.MaxReceivedMessageSize = 10000
        VBinding.ReaderQuotas.MaxStringContentLength = 10000
        VBinding.ReaderQuotas.MaxDepth = 10000
        VBinding.ReaderQuotas.MaxArrayLength = 10000
        Return VBinding
    End Function

    ''' <summary>
    ''' Downloads the files one after another in list order and reports progress after each one
    ''' completes. The first exception rethrown by the per-file method ends the loop and gives
    ''' False.
    ''' </summary>
    Private Function FRealizaDownloadArquivos() As Boolean
        Try

            Dim VCount As Integer

            For Each VItem As ASP_AtualizacaoService.Tab_MeldeVik_Servidor_De_Atualizacao_Arquivos In VArquivos
                Call FRealizaDownloadArquivosParalelo(VItem)
                VCount += 1
                PEnviarStatusAtualizacaoServidor(StatusAtualizacaoServidor.BaixandoArquivos, VCount)
            Next

        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Atualização", "ERRO", "Não foi possivel realizar o download")
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Downloads a single file synchronously into the update folder under the name supplied by the
    ''' server.
    ''' </summary>
    Private Sub FRealizaDownloadArquivosParalelo(ByVal arquivo As ASP_AtualizacaoService.Tab_MeldeVik_Servidor_De_Atualizacao_Arquivos)

        Try
            ObjControleLogs.PArmazenaLogTabulado("Atualização", "INFO", "Baixando arquivo: " & arquivo.SAQ_NOME_ARQUIVO)

            Using VClienteWeb = New WebClient

                Dim VDirAtualizacao As String = FRetornaDiretorioAtualizacao()

                ' This sets the protocol list for every connection made through
                ' ServicePointManager in the process, not only this download.
                ServicePointManager.SecurityProtocol = SecurityProtocolType.Ssl3 Or SecurityProtocolType.Tls Or SecurityProtocolType.Tls11 Or SecurityProtocolType.Tls12

                ' The folder is created here because PLimpaDiretorioDownload deleted it before the
                ' download loop began.
                If (Not Directory.Exists(VDirAtualizacao)) Then
                    Directory.CreateDirectory(VDirAtualizacao)
                End If

                Dim VUriArquivoServidor As New Uri(arquivo.SAQ_URL_DOWNLOAD)
                VClienteWeb.DownloadFile(VUriArquivoServidor, Path.Combine(VDirAtualizacao, arquivo.SAQ_NOME_ARQUIVO))

                ObjControleLogs.PArmazenaLogTabulado("Atualização", "INFO", "Download do arquivo realizado: " & arquivo.SAQ_NOME_ARQUIVO)

            End Using

        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Atualização", "ERRO", "Erro ao baixar o arquivo: " & arquivo.SAQ_NOME_ARQUIVO)
            ObjControleLogs.PArmazenaLogTabulado("Atualização", "ERRO", ex.Message)
            ' Rethrown so that FRealizaDownloadArquivos stops and reports failure.
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Checks that each listed file exists and is at least its listed size. A per-file exception
    ''' counts as a failure without stopping the loop, and progress is raised for every file.
    ''' </summary>
    Private Function FVerificaArquivosBaixadosCorretamente() As Boolean

        Dim VDirAtualizacao As String = FRetornaDiretorioAtualizacao()
        Dim Pos As Integer = 0
        Dim Erro As Boolean = False

        For Each ITEM As ASP_AtualizacaoService.Tab_MeldeVik_Servidor_De_Atualizacao_Arquivos In VArquivos
            Try

                Dim VCaminhoArquivoBaixado As String = Path.Combine(VDirAtualizacao, ITEM.SAQ_NOME_ARQUIVO)

                If Not File.Exists(VCaminhoArquivoBaixado) Then
                    ObjControleLogs.PArmazenaLogTabulado("Atualização", "ERRO", "Arquivo não localizado: " & ITEM.SAQ_NOME_ARQUIVO)
                    Erro = True
                Else
                    Dim VDadosArquivoBaixado As New FileInfo(VCaminhoArquivoBaixado)
                    ' Only a file shorter than expected fails. Expected 2048 bytes with 1500 on
                    ' disk fails; 2100 on disk passes.
                    If VDadosArquivoBaixado.Length < ITEM.SAQ_TAMANHO_ARQUIVO Then
                        ObjControleLogs.PArmazenaLogTabulado("Atualização", "ERRO", "Arquivo corrompido: " & ITEM.SAQ_NOME_ARQUIVO)
                        Erro = True
                    End If
                End If

            Catch ex As Exception
                ObjControleLogs.PArmazenaLogTabulado("Atualização", "ERRO", "Arquivo no arquivo: " & ITEM.SAQ_NOME_ARQUIVO)
                ObjControleLogs.PArmazenaLogTabulado("Atualização", "ERRO", ex.Message)
                Erro = True
            End Try

            Pos += 1
            PEnviarStatusAtualizacaoServidor(StatusAtualizacaoServidor.ValidandoArquivos, Pos)

        Next

        Return Not Erro
    End Function

    ''' <summary>
    ''' The version stored here is the one FVerificaVersaoBaixada reads back on the next run.
    ''' </summary>
    Private Sub PAtualizaInformacoesAtualizacao()
        ObjFunctions.PGravaDataUltimoDownload(Date.Now)
        ObjFunctions.PGravaStatusAtualizacaoLocal(StatusAtualizacaoLocal.AtualizacaoBaixadaSucesso)
        ObjFunctions.PGravarVersaoBaixada(VAtualizacao.SAU_VERSAO_SISTEMA)
    End Sub

    ''' <summary>
    ''' A folder that exists but holds no top-level files counts as "no pending update".
    ''' </summary>
    Private Function FVerificaExistePastaUpdate() As Boolean
        If (Not Directory.Exists(FRetornaDiretorioAtualizacao())) Then
            Return False
        End If
        If Directory.GetFiles(FRetornaDiretorioAtualizacao()).Length = 0 Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Every path in the class is built from the same assembly directory, so the update and Backup
    ''' folders always sit beside the running assembly.
    ''' </summary>
    Private Function FRetornaDiretorioAtualizacao() As String
        Return Path.Combine(Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location), "update")
    End Function
#End Region

#Region "PLUGIN"
    ''' <summary>
    ''' Executable copied out of the update folder and launched by the PLUGIN steps.
    ''' </summary>
    Const VNomeArquivoAtualizacao As String = "AlsaVio.exe"

    ''' <summary>
    ''' A pending local update needs both the stored AtualizacaoBaixadaSucesso status and a nonempty
    ''' update folder.
    ''' </summary>
    Public Function FVerificaExisteAtualizacaoLocal() As Boolean
        Try
            If Not ObjFunctions.FRetornaStatusAtualizacaoLocal() = StatusAtualizacaoLocal.AtualizacaoBaixadaSucesso Then Return False
            If Not FVerificaExistePastaUpdate() Then Return False
            Return True
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Atualização", "ERRO", "Erro ao verificar atualização local")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Order: record the manual flag, remove the old Backup, copy the assembly folder into a fresh
    ''' Backup, copy the new executable, then start it. Any exception writes AtualizacaoPluginErro,
    ''' removes Backup and returns False.
    ''' </summary>
    Public Function FPRealizaProcedimentoAtualizacaoLocal(manual As Boolean) As Boolean
        Try

            ObjFunctions.PGravaAtualizacaoLocalManual(manual)
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "INFO", "PGravaAtualizacaoLocalManual - OK")
            ' The old Backup is removed first so that the backup holds only the files present now.
            Call FExcluiPastaBackup()
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "INFO", "FExcluiPastaBackup - OK")
            Call PRealizaBackupInformacoes()
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "INFO", "PRealizaBackupInformacoes - OK")
            Call PCopiaNovoUpdateProgram()
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "INFO", "PCopiaNovoUpdateProgram - OK")
            Call PExecutaUpdateProgram()
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "INFO", "PExecutaUpdateProgram - OK")

        Catch ex As Exception
            ObjFunctions.PGravaStatusAtualizacaoLocal(StatusAtualizacaoLocal.AtualizacaoPluginErro)
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "FPRealizaProcedimentoAtualizacaoLocal - ERRO")
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", ex.Message)
            Call FExcluiPastaBackup()
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Copies only top-level files, overwriting earlier copies. Subfolders, including update and
    ''' Backup, are left out.
    ''' </summary>
    Private Sub PRealizaBackupInformacoes()

        Dim VDirPlugin As String = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
        Dim VDirBackup As String = Path.Combine(VDirPlugin, "Backup")

        If Not Directory.Exists(VDirBackup) Then
            Directory.CreateDirectory(VDirBackup)
        End If

        For Each VArquivo As String In Directory.GetFiles(VDirPlugin, "*", SearchOption.TopDirectoryOnly)
            Dim VDestino As String = Path.Combine(VDirBackup, Path.GetFileName(VArquivo))
            File.Copy(VArquivo, VDestino, True)
        Next

    End Sub

    Private Sub PCopiaNovoUpdateProgram()

        Dim VCaminhoDoPlugin As String = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
        Dim VCaminhoDaAtualizacao As String = FRetornaDiretorioAtualizacao()

        ' Ends the running process named after the file without its extension so that the copy can
        ' overwrite the file. The result is ignored; if the file is still in use, File.Copy throws
        ' into the caller's Catch.
        ObjFunctions.FEncerraProcesso(Path.GetFileNameWithoutExtension(VNomeArquivoAtualizacao))
        File.Copy(Path.Combine(VCaminhoDaAtualizacao, VNomeArquivoAtualizacao), Path.Combine(VCaminhoDoPlugin, VNomeArquivoAtualizacao), True)

    End Sub

    Private Sub PExecutaUpdateProgram()

        Dim VCaminhoDoPlugin As String = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
        Dim VCaminhoDoArquivoAtualizacao As String = Path.Combine(VCaminhoDoPlugin, VNomeArquivoAtualizacao)

        ' The process is started but not waited for, so the caller returns as soon as it is
        ' launched.
        System.Diagnostics.Process.Start(VCaminhoDoArquivoAtualizacao)

    End Sub

    ''' <summary>
    ''' Deletes Backup with its contents. Any error is swallowed and reported only as False.
    ''' </summary>
    Private Function FExcluiPastaBackup() As Boolean
        Try

            Dim VCaminhoPasta As String = Path.Combine(Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location), "Backup")

            If (Directory.Exists(VCaminhoPasta)) Then
                Directory.Delete(VCaminhoPasta, True)
            End If

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Deletes the update folder with its contents and returns False on any error. Callers here
    ''' ignore the result.
    ''' </summary>
    Private Function FExcluiPastaUpdate() As Boolean
        Try

            Dim VDirAtualizacao As String = FRetornaDiretorioAtualizacao()
            If (Directory.Exists(VDirAtualizacao)) Then
                Directory.Delete(VDirAtualizacao, True)
            End If

        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

#End Region

End Class
