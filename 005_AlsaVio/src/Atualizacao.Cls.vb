' Replaces the files of the program's install folder with those in its "update" subfolder on a
' background thread, while reporting progress, file activity and errors through events and the
' Windows event log. The sequence is fixed: check that the folder is writable, stop the plugin
' services, kill a fixed list of processes, copy the current files to "Backup", then copy the
' update files over them. Each failing step undoes only what earlier steps did. The run records
' the outcome in the XML config file and restarts the tray program if it was running. The list of
' copied files and the tray flag are shared between steps and are reset at the start of every run.
Imports System.IO
Imports System.Reflection
Imports System.Xml
Imports System.ServiceProcess
Imports System.Threading

Class Atualizacao

#Region "Constantes e variaveis"
    ''' <summary>
    ''' Result of the last run; it is set False at the start and changed only by
    ''' GravarStatusAtualizacao, so it stays False when a run ends early.
    ''' </summary>
    Private _AtualizacaoSucesso As Boolean
    Private Const _millisecondsTimeout As Integer = 3000
    Private Const STATUS_ATUALIZACAO_LOCAL As String = "StatusAtualizacaoLocal"
    Private Const DATA_ATUALIZACAO As String = "DataAtualizacao"

    ''' <summary>
    ''' Worker thread of the current run; Processando reads it to refuse a second, overlapping run.
    ''' </summary>
    Private _threadAtualizacao As Thread
    ''' <summary>
    ''' Full install-folder paths overwritten by AtualizarArquivos; RestaurarBackupArquivos restores
    ''' only these, so a rollback leaves untouched files as they are.
    ''' </summary>
    Private _listaArquivosCopiados As List(Of String)
    Private Const ARQUIVO_CONFIGURACAO As String = "MeldeVik.config"
    Private Const ISO_DATE_TIMEZONE_FORMAT As String = "yyyy-MM-ddTHH:mm:ssK"
    Private _log As EventLog
    Private Const NOME_PROCESSO_SYSTRAY As String = "BrimeVik"
    Private Const NOME_ARQUIVO_SYSTRAY As String = "BrimeVik.exe"
    Private Const CONFIG_INICIAR_SYSTRAY As String = "IniciarSystrayComWindows"
    ''' <summary>
    ''' Captured just before the tray process is killed, because after the kill there is nothing
    ''' left to detect.
    ''' </summary>
    Private _systrayEstavaAtivo As Boolean

#End Region

#Region "Propriedades"

    ReadOnly Property Processando As Boolean
        Get
            ' A thread that has finished, or was never created, counts as idle, so a new run may
            ' start.
            If _threadAtualizacao IsNot Nothing AndAlso _threadAtualizacao.IsAlive Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Private ReadOnly Property ArquivoAtualizacao As String
        Get
            ' Path of the file holding the running code; backup, update and restore all skip it,
            ' since that file is in use.
            Return Assembly.GetExecutingAssembly().Location
        End Get
    End Property

    Private ReadOnly Property DiretorioLocal As String
        Get
            ' The install folder is the folder of the running executable; the config file, marker
            ' files, backup and update folders all sit under it.
            Return Application.StartupPath
        End Get
    End Property

    Private ReadOnly Property DiretorioBackup As String
        Get
            Return Path.Combine(DiretorioLocal, "Backup")
        End Get
    End Property

    Private ReadOnly Property DiretorioUpdate As String
        Get
            Return Path.Combine(DiretorioLocal, "update")
        End Get
    End Property

    Property AtualizacaoSucesso As Boolean
        Get
            Return _AtualizacaoSucesso
        End Get
        Set(value As Boolean)
            _AtualizacaoSucesso = value
        End Set
    End Property
#End Region

#Region "Atualização Service/MeldeVik"

    Public Sub IniciarProcedimentoAtualizacaoLocalAsync()
        ' A call made while a run is still active is ignored without any event, so the caller gets
        ' no second Inicio/Fim pair.
        If Not Me.Processando Then
            _threadAtualizacao = New Thread(AddressOf RealizarProcedimentoAtualizacaoLocal)
            _threadAtualizacao.Start()
        End If
    End Sub

    Private Sub RealizarProcedimentoAtualizacaoLocal()
        AtualizacaoSucesso = False
        ' Listeners always get Inicio first and Fim last, whether the run succeeds, fails or
        ' throws.
        EnviarEventoStatus(StatusAtualizacao.Inicio)
        LogarInformacao("Inicio Autalização manual")
        Try
            ' Must run before any step that fills the copied-files list or reads the tray flag, so
            ' values from a previous run cannot leak in.
            LimparVariaveis()
            LogarInformacao("Verificando permissão diretorio")
            ' Writability is checked before anything is stopped, so a read-only folder aborts with
            ' services and processes untouched.
            If Not VerificarPermissaoDiretorio() Then
                EnviarEventoStatus(StatusAtualizacao.Fim)
                Exit Sub
            End If
            LogarInformacao("Encerrando serviço Talneno Plugin")
            If Not EncerrarServicoMeldeVik() Then
                EnviarEventoStatus(StatusAtualizacao.Fim)
                Exit Sub
            End If
            LogarInformacao("Encerrando processos")
            ' The service is already stopped here, so it is restarted before giving up; no files
            ' have been touched yet.
            If Not EncerrarProcessos() Then
                IniciarServicoMeldeVik()
                EnviarEventoStatus(StatusAtualizacao.Fim)
                Exit Sub
            End If


            ' A partial backup is deleted, because nothing was overwritten and the service is
            ' simply restarted.
            If Not RealizarBackupArquivosAtuais() Then
                IniciarServicoMeldeVik()
                ExcluirPastaBackup()
                EnviarEventoStatus(StatusAtualizacao.Fim)
                Exit Sub
            End If

            LogarInformacao("Atualizando arquivos")
            ' On a copy failure the backed-up versions of the files already overwritten are put
            ' back before the service restarts; the Backup folder is kept.
            If Not AtualizarArquivos() Then
                RestaurarBackupArquivos()
                IniciarServicoMeldeVik()
                EnviarEventoStatus(StatusAtualizacao.Fim)
                Exit Sub
            End If
            LogarInformacao("Confirmando atualizacao")
            ' ConfirmarAtualizacao only reports its status and returns True, so in practice this
            ' branch is not taken.
            If Not ConfirmarAtualizacao() Then
                RestaurarBackupArquivos()
                IniciarServicoMeldeVik()
                GravarStatusAtualizacao(False)
                EnviarEventoStatus(StatusAtualizacao.Fim)
                LogarInformacao("Atualizacao - ERRO!")
                Exit Sub
            End If

            ' On success the backup is discarded first; the service restarts and the success
            ' status is written before the tray program is relaunched.
            ExcluirPastaBackup()
            IniciarServicoMeldeVik()
            GravarStatusAtualizacao(True)
            IniciarSystraySeNecessario()
            EnviarEventoStatus(StatusAtualizacao.Fim)
            LogarInformacao("Atualizacao - SUCESSO!")

        Catch ex As Exception
            LogarInformacao("Atualizacao - EX: " & ex.Message)
            EnviarEventoErro(TipoErroAtualizacao.ErroGenerico, ex.Message)
            ' The GoTo reaches the Fim notification, so listeners see the run end even after an
            ' exception. The success path leaves at the Exit Sub below, so Fim is not sent twice.
            GoTo Finalizar
        End Try
        Exit Sub

Finalizar:
        EnviarEventoStatus(StatusAtualizacao.Fim)

    End Sub

    Private Sub GravarStatusAtualizacao(sucesso As Boolean)
        Dim arquivoConfig = Path.Combine(DiretorioLocal, ARQUIVO_CONFIGURACAO)
        Dim xd As New XmlDocument
        ' The property is updated even when the config file is missing, so callers see the result
        ' whether or not it can be stored.
        AtualizacaoSucesso = sucesso
        Try


            ' The config file is only modified, never created; without it the status is not
            ' persisted.
            If File.Exists(arquivoConfig) Then
                xd.Load(arquivoConfig)

                If xd.GetElementsByTagName("config").Count = 0 Then
                    xd.AppendChild(xd.CreateElement("config"))
                End If

                ' Item looks for a direct child of the document, so the status children are placed
                ' under the root element named "config".
                Dim xNodeConfig As XmlElement = xd.Item("config")

                If xNodeConfig(DATA_ATUALIZACAO) Is Nothing Then
                    xNodeConfig.AppendChild(xd.CreateElement(DATA_ATUALIZACAO))
                End If

                If xNodeConfig(STATUS_ATUALIZACAO_LOCAL) Is Nothing Then
                    xNodeConfig.AppendChild(xd.CreateElement(STATUS_ATUALIZACAO_LOCAL))
                End If

                If sucesso Then
                    ' Assigning the enum to a String gives its numeric value, so the file receives
                    ' "3" on success and "4" on error.
                    xNodeConfig.Item(STATUS_ATUALIZACAO_LOCAL).InnerText = StatusAtualizacaoLocal.AtualizacaoPluginSucesso
                    ' The date changes only on success; after a failed run the file still holds
                    ' the date of the last successful update.
                    xNodeConfig.Item(DATA_ATUALIZACAO).InnerText = DateTimeOffset.Now.ToString(ISO_DATE_TIMEZONE_FORMAT)
                Else
                    xNodeConfig.Item(STATUS_ATUALIZACAO_LOCAL).InnerText = StatusAtualizacaoLocal.AtualizacaoPluginErro
                End If

                ' The whole document is saved back, so other settings in the file are preserved.
                xd.Save(arquivoConfig)
                xNodeConfig = Nothing

            End If
        Catch ex As Exception
            LogarInformacao("Atualizacao - EX: " & ex.Message)
        End Try
    End Sub

    Public Function VerificarAtualizacaoManual() As Boolean
        Dim arquivoConfig = Path.Combine(DiretorioLocal, ARQUIVO_CONFIGURACAO)
        Dim xd As New XmlDocument
        Try


            If File.Exists(arquivoConfig) Then
                xd.Load(arquivoConfig)

                ' The first AtualizacaoManual element at any depth is used.
                If xd.GetElementsByTagName("AtualizacaoManual").Count > 0 Then

                    Dim bResult As Boolean
                    ' TryParse accepts only true/false text, with case ignored; "1" or anything
                    ' else leaves bResult False. A missing file or tag, or any exception, also
                    ' gives False.
                    Boolean.TryParse(CType(xd.GetElementsByTagName("AtualizacaoManual")(0), XmlElement).InnerText, bResult)
                    Return bResult

                End If

            End If
        Catch ex As Exception

        End Try
        Return False
    End Function

    Private Sub LimparVariaveis()
        ' A fresh list per run; RestaurarBackupArquivos relies on it holding only this run's
        ' copies.
        _listaArquivosCopiados = New List(Of String)
        _systrayEstavaAtivo = False
    End Sub

#End Region

#Region "FuncoesPrincipais"

    Private Function VerificarPermissaoDiretorio() As Boolean

        EnviarEventoStatus(StatusAtualizacao.VerificandoPermissaoDiretorio)

        Try
            ' A probe file is written and deleted; if either fails (no rights, read-only folder,
            ' file locked), the run stops before any service is touched.
            File.WriteAllText(Path.Combine(DiretorioLocal, "testing.txt"), "Testing file transfer")
            File.Delete(Path.Combine(DiretorioLocal, "testing.txt"))
        Catch ex As Exception
            Me.EnviarEventoErro(TipoErroAtualizacao.ErroVerificandoPermissaoDiretorio, ex.Message)
            Return False
        End Try

        Return True
    End Function



    Private Function EncerrarServicoMeldeVik() As Boolean
        EnviarEventoStatus(StatusAtualizacao.FinalizandoServicos)
        Try
            Dim nomeServicoPluginUpdate = "TalneNoServiceUpdatePlugin"
            Dim nomeServicoPlugin = "TalneNoServicePlugin"
            Try
                ' The JalroRia processes are killed first and their result is ignored;
                ' EncerrarProcesso reports its own failures through events.
                EncerrarProcesso("JalroRia")
            Catch ex As Exception

            End Try

            Try
                EncerrarProcesso("JalroRiaUpdate")
            Catch ex As Exception

            End Try

            ' The update service is asked to stop, but the code does not wait for it and ignores a
            ' failed Stop; only its status text is reported.
            Using sc = ServiceController.GetServices().FirstOrDefault(Function(x) x.ServiceName = nomeServicoPluginUpdate)

                If sc Is Nothing Then
                    'Não tinha serviço ativo, deixar passar
                    EnviarStatusEventoServico(nomeServicoPluginUpdate & ": Not Found")
                Else
                    EnviarStatusEventoServico(nomeServicoPluginUpdate & ": " & sc.Status.ToString)
                    Try
                        sc.Stop()
                    Catch ex As Exception

                    End Try
                End If
            End Using


            ' Only the main plugin service decides the result; if it is not installed there is
            ' nothing to stop and the run continues.
            Using sc = ServiceController.GetServices().FirstOrDefault(Function(x) x.ServiceName = nomeServicoPlugin)

                If sc Is Nothing Then
                    'Não tinha serviço ativo, deixar passar
                    Return True
                End If

                Try
                    ' A Stop that throws (for example, the service is already stopping or the call
                    ' is denied) is ignored; the status check below decides the result.
                    sc.Stop()
                Catch ex As Exception

                End Try


                If sc.Status <> ServiceControllerStatus.Stopped Then
                    ' When the service is not seen as stopped, a ".stop" marker file is written in
                    ' the install folder before polling.
                    File.WriteAllText(Path.Combine(DiretorioLocal, nomeServicoPlugin & ".stop"), "Encerrar servico")

                    ' The existence of the marker is logged here and on every poll, so the event
                    ' log shows whether the file was removed while waiting.
                    If File.Exists(Path.Combine(DiretorioLocal, nomeServicoPlugin & ".stop")) Then
                        LogarInformacao("Arquivo existe: " & Path.Combine(DiretorioLocal, nomeServicoPlugin & ".stop"))
                    Else
                        LogarInformacao("Arquivo NÃO existe: " & Path.Combine(DiretorioLocal, nomeServicoPlugin & ".stop"))
                    End If

                    Thread.Sleep(100)
                    ' Up to 21 polls, with about 1 second between them after an initial 100 ms,
                    ' give the service roughly 21 seconds to reach Stopped before the step fails.
                    For i = 0 To 20
                        sc.Refresh()
                        LogarInformacao("Status serviço: " & sc.Status.ToString)
                        If sc.Status = ServiceControllerStatus.Stopped Then
                            Return True
                        Else
                            If File.Exists(Path.Combine(DiretorioLocal, nomeServicoPlugin & ".stop")) Then
                                LogarInformacao("Arquivo existe: " & Path.Combine(DiretorioLocal, nomeServicoPlugin & ".stop"))
                            Else
                                LogarInformacao("Arquivo NÃO existe: " & Path.Combine(DiretorioLocal, nomeServicoPlugin & ".stop"))
                            End If
                            Thread.Sleep(1000)
                        End If
                    Next
                    EnviarEventoErroPararServico(nomeServicoPlugin)
                    Return False
                Else
                    Return True
                End If
            End Using

        Catch ex As Exception
            ' Any unexpected exception is reported under the stop-service error code, with the
            ' fixed service name as detail.
            EnviarEventoErro(TipoErroAtualizacao.ErroFinalizandoServicos, "TalneNoServicePlugin")
            Return False
        End Try

    End Function

    Private Sub IniciarServicoMeldeVik()

        Try
            Dim nomeServicoPlugin = "TalneNoServicePlugin"

            Using sc = ServiceController.GetServices().FirstOrDefault(Function(x) x.ServiceName = nomeServicoPlugin)

                If sc Is Nothing Then
                    Exit Sub
                End If


                ' Start is requested through a ".start" marker file, not through the controller;
                ' this happens only when the service is Stopped.
                If sc.Status = ServiceControllerStatus.Stopped Then
                    File.WriteAllText(Path.Combine(DiretorioLocal, nomeServicoPlugin & ".start"), "Iniciar servico")

                    Thread.Sleep(100)
                    ' 11 polls at 100 ms wait about 1.2 seconds in total for Running; the method
                    ' returns silently either way, so a slow start is not reported as an error.
                    For i = 0 To 10
                        sc.Refresh()
                        If sc.Status = ServiceControllerStatus.Running Then
                            Exit Sub
                        End If
                        Thread.Sleep(100)
                    Next

                End If
            End Using

        Catch ex As Exception
            ' Start errors are reported with the same code used for stop failures.
            EnviarEventoErro(TipoErroAtualizacao.ErroFinalizandoServicos, "TalneNoServicePlugin")
        End Try

    End Sub

    Private Function EncerrarProcessos() As Boolean

        EnviarEventoStatus(StatusAtualizacao.EncerrandoProcessos)

        ' The processes are killed in this order, and the first failure stops the step, leaving
        ' the later ones running.
        If Not EncerrarProcesso("MeldeVik") Then
            EnviarEventoErro(TipoErroAtualizacao.ErroFinalizandoServicos, "MeldeVik")
            Return False
        End If

        If Not EncerrarProcesso("DraleTo") Then
            EnviarEventoErro(TipoErroAtualizacao.ErroFinalizandoServicos, "DraleTo")
            Return False
        End If

        If Not EncerrarProcesso("AlveRio") Then
            EnviarEventoErro(TipoErroAtualizacao.ErroFinalizandoServicos, "AlveRio")
            Return False
        End If

        If Not EncerrarProcesso("TorbeTor") Then
            EnviarEventoErro(TipoErroAtualizacao.ErroFinalizandoServicos, "TorbeTor")
            Return False
        End If

        If Not EncerrarProcesso("gg-client") Then
            EnviarEventoErro(TipoErroAtualizacao.ErroFinalizandoServicos, "gg-client")
            Return False
        End If

        If Not EncerrarProcesso("SumatraPDF") Then
            EnviarEventoErro(TipoErroAtualizacao.ErroFinalizandoServicos, "SumatraPDF")
            Return False
        End If

        ' The tray flag must be read before the kill below, otherwise it would always be False.
        _systrayEstavaAtivo = Process.GetProcessesByName(NOME_PROCESSO_SYSTRAY).Length > 0

        If Not EncerrarProcesso(NOME_PROCESSO_SYSTRAY) Then
            EnviarEventoErro(TipoErroAtualizacao.ErroFinalizandoServicos, NOME_PROCESSO_SYSTRAY)
            Return False
        End If

        Return True

    End Function

    Private Sub IniciarSystraySeNecessario()
        Try
            ' The tray program is relaunched only if it was running before the update and the
            ' config allows it.
            If Not _systrayEstavaAtivo Then Exit Sub

            If Not FSystrayHabilitadoNaConfiguracao() Then Exit Sub

            Dim caminhoSystray As String = Path.Combine(DiretorioLocal, NOME_ARQUIVO_SYSTRAY)

            If Not File.Exists(caminhoSystray) Then Exit Sub

            ' With UseShellExecute off, the executable is started directly; the working directory
            ' is the install folder, so relative paths resolve there.
            Dim processInfo As New ProcessStartInfo(caminhoSystray) With {
                .UseShellExecute = False,
                .WorkingDirectory = DiretorioLocal
            }

            Process.Start(processInfo)
            LogarInformacao("Systray reiniciado apos atualizacao")

        Catch ex As Exception
            ' A failed relaunch is only logged; the update has already been marked as successful.
            LogarInformacao("IniciarSystraySeNecessario EX: " & ex.Message)
        End Try
    End Sub

    Private Function FSystrayHabilitadoNaConfiguracao() As Boolean
        Try
            Dim arquivoConfig As String = Path.Combine(DiretorioLocal, ARQUIVO_CONFIGURACAO)
            If Not File.Exists(arquivoConfig) Then Return True ' sem arquivo, assume padrao (habilitado)

            Dim xd As New XmlDocument
            xd.Load(arquivoConfig)

            Dim xNode As XmlNodeList = xd.GetElementsByTagName(CONFIG_INICIAR_SYSTRAY)

            ' se a tag nao existir, assume padrao (habilitado)
            If xNode.Count = 0 Then Return True

            Dim valor As String = xNode.Item(0).InnerText

            ' se vazio, mantem padrao habilitado
            If String.IsNullOrEmpty(valor) Then Return True

            ' Only the exact text "1" enables it; "0", "true" or " 1" all give False.
            Return valor = "1"

        Catch
            Return True ' em caso de erro de leitura, mantem padrao
        End Try
    End Function

    Private Function RealizarBackupArquivosAtuais() As Boolean

        Dim listaIgnorar As New List(Of String)

        Try
            EnviarEventoStatus(StatusAtualizacao.RealizandoBackupArquivos)

            'Adiciona o arquivo de atualizacao à lista
            listaIgnorar.Add(ArquivoAtualizacao)

            ' Files are copied with overwrite, so an existing Backup folder from an earlier run is
            ' simply refreshed.
            If Not Directory.Exists(DiretorioBackup) Then Directory.CreateDirectory(DiretorioBackup)

            ' Only files directly in the install folder are backed up; subfolders, including
            ' Backup and update themselves, are not copied.
            For Each item In Directory.GetFiles(DiretorioLocal)

                ' Paths are compared after ToLower, matching how Windows treats file names.
                If Not listaIgnorar.Exists(Function(x) x.ToLower = item.ToLower) Then

                    Dim arquivoNovo As String = Path.Combine(DiretorioBackup, Path.GetFileName(item))
                    File.Copy(item, arquivoNovo, True)
                    EnviarEventoArquivoBackup(item)

                End If

            Next

        Catch ex As Exception
            ' The first copy error aborts the backup; the caller deletes the partial folder.
            EnviarEventoErro(TipoErroAtualizacao.ErroRealizandoBackupArquivos, ex.Message)
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' The running assembly and JalroRiaUpdate.exe are never replaced. Each copied
    ''' path is recorded so a rollback knows what to restore. Any non-.ttf copy failure aborts,
    ''' leaving the files copied so far in place for RestaurarBackupArquivos to undo.
    ''' </summary>
    Private Function AtualizarArquivos() As Boolean

        Dim listaIgnorar As New List(Of String)

        Try
            EnviarEventoStatus(StatusAtualizacao.AtualizandoArquivos)

            listaIgnorar.Add(ArquivoAtualizacao)
            listaIgnorar.Add(Path.Combine(DiretorioLocal, "JalroRiaUpdate.exe"))

            For Each item In Directory.GetFiles(DiretorioUpdate)

                Dim arquivoUpdate As String = item
                ' Each update file maps by name onto the install folder; for example, update\a.dll
                ' replaces a.dll next to the executable, and new names are simply added.
                Dim arquivoSubstituido As String = Path.Combine(DiretorioLocal, Path.GetFileName(arquivoUpdate))

                If Not listaIgnorar.Exists(Function(x) x.ToLower = arquivoSubstituido.ToLower) Then
                    Dim extensao As String = Path.GetExtension(item)

                    Try

                        File.Copy(arquivoUpdate, arquivoSubstituido, True)
                        ' A file is recorded only after its copy succeeds, so a skipped font or
                        ' the failing file is never restored.
                        _listaArquivosCopiados.Add(arquivoSubstituido)
                        EnviarEventoArquivoAtualizado(arquivoSubstituido)

                    Catch ex As Exception


                        'Se for ttf pode continuar, pq pode ter em uso
                        If extensao.ToLower = ".ttf" Then
                            EnviarEventoArquivoEmUsoPulado(arquivoSubstituido)
                            Continue For
                        Else
                            ' Rethrowing sends the error to the outer handler, which reports
                            ' ErroAtualizandoArquivos and returns False.
                            Throw
                        End If


                    End Try

                End If

            Next

        Catch ex As Exception
            EnviarEventoErro(TipoErroAtualizacao.ErroAtualizandoArquivos, ex.Message)
            Return False
        End Try

        Return True
    End Function

    Private Function ConfirmarAtualizacao() As Boolean
        EnviarEventoStatus(StatusAtualizacao.VerificandoArquivosAtualizados)
        ' Always reports the verification status and returns True.
        Return True
    End Function

#End Region

#Region "FuncoesErro"
    Private Sub RestaurarBackupArquivos()

        Dim listaIgnorar As New List(Of String)

        Try

            listaIgnorar.Add(ArquivoAtualizacao)
            listaIgnorar.Add(Path.Combine(DiretorioLocal, "JalroRiaUpdate.exe"))

            ' The loop runs over the backup copies, so files that came only from the update folder
            ' have no counterpart and stay in place after a rollback.
            For Each item In Directory.GetFiles(DiretorioBackup)

                Dim arquivoBackup As String = item
                Dim arquivoOriginal As String = Path.Combine(DiretorioLocal, Path.GetFileName(arquivoBackup))

                If Not listaIgnorar.Exists(Function(x) x.ToLower = arquivoOriginal.ToLower) Then

                    Try

                        ' Only files overwritten in this run are restored; for example, if a.dll
                        ' and b.dll were backed up but only a.dll was copied before a failure,
                        ' only a.dll is put back.
                        If _listaArquivosCopiados.Exists(Function(x) x.ToLower = arquivoOriginal.ToLower) Then

                            File.Copy(arquivoBackup, arquivoOriginal, True)
                            EnviarEventoArquivoRestaurado(arquivoOriginal)

                        End If

                    Catch ex As Exception
                        ' A file that cannot be restored is reported by name, and the loop goes on
                        ' with the rest.
                        EnviarEventoErro(TipoErroAtualizacao.ErroRestaurarBackupArquivos, Path.GetFileName(arquivoBackup))
                    End Try

                End If

            Next

        Catch ex As Exception
            ' Only a failure to list the Backup folder ends the restore as a whole.
            EnviarEventoErro(TipoErroAtualizacao.ErroRestaurarBackupArquivos, ex.Message)
        End Try

    End Sub

#End Region

#Region "Eventos"
    ''' <summary>
    ''' Values follow the order of the steps; the largest one, Fim = 7, is sent as the total in
    ''' every status event.
    ''' </summary>
    Friend Enum StatusAtualizacao
        Inicio = 0
        VerificandoPermissaoDiretorio = 1
        FinalizandoServicos = 2
        EncerrandoProcessos = 3
        RealizandoBackupArquivos = 4
        AtualizandoArquivos = 5
        VerificandoArquivosAtualizados = 6
        Fim = 7
    End Enum

    ''' <summary>
    ''' These numbers are what GravarStatusAtualizacao writes into the config file, so changing a
    ''' value changes what readers of that file see.
    ''' </summary>
    Public Enum StatusAtualizacaoLocal
        SemAtualizacao = 0
        AtualizacaoBaixadaSucesso = 1
        AtualizacaoBaixadaErro = 2
        AtualizacaoPluginSucesso = 3
        AtualizacaoPluginErro = 4
        AtualizacaoServicoSucesso = 5
        AtualizacaoServicoErro = 6
    End Enum

    Friend Enum TipoErroAtualizacao
        ErroVerificandoPermissaoDiretorio = 0
        ErroFinalizandoServicos = 1
        ErroRealizandoBackupArquivos = 2
        ErroGenerico = 3
        ErroAtualizandoArquivos = 4
        ErroRestaurarBackupArquivos = 5
        ErroConfirmacaoAtualizacao = 6
    End Enum
#End Region

#Region "Servicos"
    Private Function VerificarServicosRodando(nomeServico As String) As Boolean
        Dim sc As ServiceController

        ' The lookup compares service names exactly; a missing service counts as not running.
        sc = ServiceController.GetServices().FirstOrDefault(
                 Function(x) x.ServiceName = nomeServico)

        If sc Is Nothing Then
            Return False
        Else
            Return (sc.Status = ServiceControllerStatus.Running)
        End If
    End Function

    ''' <summary>
    ''' The name is matched without ".exe", case ignored (GetProcessesByName, which skips a process that ends
    ''' while the names are read). Having no matching process counts as success.
    ''' Kill returns without waiting for the process to exit.
    ''' </summary>
    Private Function EncerrarProcesso(nomeProcesso As String) As Boolean

        ' Returns an empty array when no process matches, and then nothing is killed.
        Dim p() As Process = Process.GetProcessesByName(nomeProcesso)

        If p Is Nothing OrElse p.Length = 0 Then Return True

        Try
            For Each processo In p
                ' The first Kill that throws, for example for lack of rights, stops the loop, so
                ' later instances of the same name are left running.
                processo.Kill()
            Next
        Catch ex As Exception
            EnviarEventoErroPararServico(nomeProcesso)
            LogarInformacao("ExcluirPastaBackup: " & ex.Message)
            Return False
        End Try

        Return True
    End Function
#End Region

#Region "Excluir"

    Private Sub ExcluirPastaBackup()
        Try
            If (Directory.Exists(DiretorioBackup)) Then
                ' The folder is deleted recursively; a failure is only logged, so the run's
                ' outcome does not depend on it.
                Directory.Delete(DiretorioBackup, True)
            End If
        Catch ex As Exception
            LogarInformacao("ExcluirPastaBackup: " & ex.Message)
        End Try
    End Sub

#End Region

#Region "Logar"
    Private Sub LogarInformacao(mensagem As String, Optional erro As Boolean = False)
        Try
            ' The log object is created on first use and reused; the source is set before each
            ' write.
            If _log Is Nothing Then
                _log = New EventLog("Talneno Service Update")
            End If
            _log.Source = "Talneno Service Update"
            ' Every entry is prefixed with the same program label; any error while writing is
            ' swallowed, so logging can never abort an update.
            _log.WriteEntry("Talneno Update Program: " & mensagem, EventLogEntryType.Information)

        Catch ex As Exception

        End Try
    End Sub
#End Region


#Region "Enviar eventos"

    ''' <summary>
    ''' The events are raised on the update thread, so handlers that touch a UI must switch to its
    ''' thread themselves.
    ''' </summary>
    Friend Event OnArquivoAtualizado(nomeArquivo As String)
    Friend Event OnArquivoBackup(nomeArquivo As String)
    Friend Event OnArquivoRestaurado(nomeArquivo As String)
    Friend Event OnArquivoEmUsoPulado(nomeArquivo As String)
    Friend Event OnStatusAtualizacao(atual As Integer, total As Integer, status As StatusAtualizacao)
    Friend Event OnErroAtualizacao(erro As TipoErroAtualizacao, detalhes As String)
    Friend Event OnErroPararServico(nomeServico As String)
    Friend Event OnStatusEventoServico(statusServico As String)


    Private Sub EnviarEventoArquivoAtualizado(nomeArquivo As Object)
        ' Listeners receive only the file name, not the full path.
        RaiseEvent OnArquivoAtualizado(Path.GetFileName(nomeArquivo))
    End Sub

    Private Sub EnviarEventoArquivoBackup(nomeArquivo As Object)
        RaiseEvent OnArquivoBackup(Path.GetFileName(nomeArquivo))
    End Sub

    Private Sub EnviarEventoArquivoRestaurado(nomeArquivo As Object)
        RaiseEvent OnArquivoRestaurado(Path.GetFileName(nomeArquivo))
    End Sub

    Private Sub EnviarEventoArquivoEmUsoPulado(nomeArquivo As Object)
        RaiseEvent OnArquivoEmUsoPulado(Path.GetFileName(nomeArquivo))
    End Sub

    Private Sub EnviarEventoStatus(status As StatusAtualizacao)
        ' The total is the largest enum value, 7; for example, VerificandoPermissaoDiretorio is
        ' sent as current 1, total 7, which lets a listener show progress as current/total.
        Dim total As Integer = [Enum].GetValues(GetType(StatusAtualizacao)).Cast(Of StatusAtualizacao).Max()
        RaiseEvent OnStatusAtualizacao(status, total, status)
    End Sub

    Private Sub EnviarEventoErro(erro As TipoErroAtualizacao, detalhes As String)
        RaiseEvent OnErroAtualizacao(erro, detalhes)
    End Sub

    Private Sub EnviarEventoErroPararServico(nomeServico As String)
        RaiseEvent OnErroPararServico(nomeServico)
    End Sub

    Private Sub EnviarStatusEventoServico(servicoStatus As String)
        RaiseEvent OnStatusEventoServico(servicoStatus)
    End Sub

#End Region

End Class
