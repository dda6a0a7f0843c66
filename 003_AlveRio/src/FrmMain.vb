' Watches one print folder for PDF files and hands each new or rewritten PDF to a single
' background worker, which opens it, prints it, or asks the user what to do. The folder path comes
' from the command line. Three sources all feed the same enqueue routine: file-system watcher
' events (debounced per path), a 15-second polling timer, and a full rescan after a watcher error.
' That routine compares a file signature against the files present at startup, against files
' already handled, and against the queued and in-progress paths, so a file is printed again only
' after its content changes. queueLock guards all of that shared state, and the worker is woken
' through an auto-reset event.
Imports System.IO
Imports System.Threading
Imports System.Web
Imports JallaVia

Public Class FrmMain

    ''' <summary>
    ''' Guards filaArquivos, caminhosNaFilaPendente, assinaturasConcluidas,
    ''' baselineAssinaturaPorCaminho and caminhoJobEmProcessamento, which are read and written from
    ''' watcher, timer, worker and UI threads.
    ''' </summary>
    Private ReadOnly queueLock As New Object
    ''' <summary>
    ''' Each path is enqueued and dequeued together with its entry in caminhosNaFilaPendente, and
    ''' both are cleared together, so the set always mirrors the queue.
    ''' </summary>
    Private ReadOnly filaArquivos As New Queue(Of String)
    ''' <summary>
    ''' Gives a constant-time, case-insensitive answer to whether a path is already waiting, so a
    ''' path is queued at most once at a time.
    ''' </summary>
    Private ReadOnly caminhosNaFilaPendente As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
    ''' <summary>
    ''' Auto-reset: several Set calls made before the worker waits collapse into a single wake-up,
    ''' which is why the worker signals itself again while items remain.
    ''' </summary>
    Private ReadOnly sinalNovoArquivo As New Threading.AutoResetEvent(False)
    ''' <summary>
    ''' Last watcher event time per full path, guarded by lockDedup. Unlike the other dictionaries,
    ''' it uses the default case-sensitive key comparison.
    ''' </summary>
    Private ReadOnly ultimoEventoPorArquivo As New Dictionary(Of String, Date)

    ''' <summary>
    ''' Path mapped to the signature it had when last handled. An unchanged file is skipped, and a
    ''' rewrite produces a new signature that lets it through again.
    ''' </summary>
    Private ReadOnly assinaturasConcluidas As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>
    ''' Signatures of the PDFs already in the folder at startup, so leftovers are not printed until
    ''' they are rewritten.
    ''' </summary>
    Private ReadOnly baselineAssinaturaPorCaminho As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>
    ''' Separate lock so that debouncing watcher bursts never waits on the queue lock held by the
    ''' worker or the timer.
    ''' </summary>
    Private ReadOnly lockDedup As New Object
    
    ''' <summary>
    ''' Set when the worker dequeues a path and reset in its Finally block. It blocks re-enqueueing
    ''' of the same path and counts as one job in the remaining total.
    ''' </summary>
    Private caminhoJobEmProcessamento As String = Nothing

    Private threadWorker As Threading.Thread
    Private timerPolling As Threading.Timer
    ''' <summary>
    ''' 15000 ms is used both as the first delay and as the period, so the first rescan happens 15 s
    ''' after start.
    ''' </summary>
    Private Const IntervaloPollingPastasMs As Integer = 15000

    ''' <summary>
    ''' Order matters: the start routine sets VEncerraAplicacaoAposAbertura when no folder was
    ''' passed, and that flag is checked only after cleanup.
    ''' </summary>
    Private Sub FrmMain_Load(sender As Object, e As EventArgs) Handles Me.Load
        PCarregaParametrosInicializacao()
        PIniciaServicoControleImpressaoPDFTsPlus()
        PRealizaLimpezaDeArquivosDePDFMaisAntigosQuePeriodoLimite()

        If VEncerraAplicacaoAposAbertura = True Then
            ObjControleLogs.PArmazenaLogTabulado("Printer", "INFO", "Aplicação de controle de impressão foi encerrada po alguma configruação não existente.", "")
            Application.Exit()
            Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Deletes PDFs in the print folder whose creation time is two or more days before now. A
    ''' failure on one file is logged and the loop moves on to the next.
    ''' </summary>
    Private Sub PRealizaLimpezaDeArquivosDePDFMaisAntigosQuePeriodoLimite()
        Dim vCaminhoDelete = ""

        If VEnderecoDiretorioImpressaoPDFTsPlus <> "" Then
            Try
                If Not Directory.Exists(VEnderecoDiretorioImpressaoPDFTsPlus) Then
                    Exit Sub
                End If

                Dim dir = New DirectoryInfo(VEnderecoDiretorioImpressaoPDFTsPlus)

                For Each File As FileInfo In dir.GetFiles()
                    ' The comparison is case-sensitive, so files ending in ".PDF" are not cleaned
                    ' up here.
                    If File.Extension = ".pdf" Then

                        ' Validação do período de delete dos arquivos antigos de PDF.
                        ' Foi passado para 2 Dias. Ccaso encontre algum aquivo nessa faixa apaga ele para nao haver lixo na pasta.
                        If DateDiff(DateInterval.Day, File.CreationTime, Now) >= 2 Then
                            Try
                                ' Captured before Delete so that the error log in the inner Catch
                                ' can name the file that failed.
                                vCaminhoDelete = File.FullName
                                File.Delete()
                                ObjControleLogs.PArmazenaLogTabulado("Printer", "INFO", "Limpeza da arquivos antigos realizada com sucesso. Arquivo: " & vCaminhoDelete, "")
                            Catch ex As Exception
                                ObjControleLogs.PArmazenaLogTabulado("Printer", "ERRO", "Erro na limpeza de arquivo PDF antigo específico. |  Arquivo: " & vCaminhoDelete, "")
                            End Try
                        End If
                    End If
                Next

            Catch ex As Exception
                ObjControleLogs.PArmazenaLogTabulado("Printer", "ERRO", "Erro na limpeza de arquivos mais antigos de PDF. ERRO: " & ex.Message, "")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Builds the folder path by concatenating every argument after the executable name, with no
    ''' separator, and then URL-decoding the result. For example, the argument
    ''' "C:\Pasta%20Impressao" becomes "C:\Pasta Impressao". Spaces therefore have to arrive
    ''' encoded.
    ''' </summary>
    Private Sub PCarregaParametrosInicializacao()
        Try
            Dim vLastArgument = System.Environment.GetCommandLineArgs()

            For vaux = 1 To vLastArgument.Length - 1
                VEnderecoDiretorioImpressaoPDFTsPlus = VEnderecoDiretorioImpressaoPDFTsPlus & vLastArgument(vaux)
            Next

            ' UrlDecode also turns "+" into a space.
            VEnderecoDiretorioImpressaoPDFTsPlus = HttpUtility.UrlDecode(VEnderecoDiretorioImpressaoPDFTsPlus)

            If VEnderecoDiretorioImpressaoPDFTsPlus <> "" Then
                ObjControleLogs.PArmazenaLogTabulado("Printer", "INFO", "Parametros de inicialização carregado do Printer carregado com sucesso.", "")
            End If

        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Printer", "ERRO", "PCarregaParametrosInicializacao: " & ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Snapshots the signatures of the PDFs present before monitoring starts. Files are read
    ''' outside the lock and the map is replaced under it. Files whose signature cannot be read are
    ''' left out, so they count as new.
    ''' </summary>
    Private Sub PCarregarBaselineInicialPDFsNaPasta()
        Dim vListaBaseline As New List(Of KeyValuePair(Of String, String))

        Try
            If String.IsNullOrWhiteSpace(VEnderecoDiretorioImpressaoPDFTsPlus) Then Exit Sub
            If Not Directory.Exists(VEnderecoDiretorioImpressaoPDFTsPlus) Then Exit Sub

            Dim vArquivos = Directory.GetFiles(VEnderecoDiretorioImpressaoPDFTsPlus, "*.pdf")

            For Each caminho In vArquivos
                Dim vAssinatura = FAssinaturaArquivo(caminho)
                If vAssinatura <> String.Empty Then
                    vListaBaseline.Add(New KeyValuePair(Of String, String)(caminho, vAssinatura))
                End If
            Next

            SyncLock queueLock
                baselineAssinaturaPorCaminho.Clear()

                For Each kv In vListaBaseline
                    baselineAssinaturaPorCaminho(kv.Key) = kv.Value
                Next
            End SyncLock

        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Printer", "ERRO", "Falha ao carregar baseline de PDFs existentes: " & ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Setup order: create the folder, load the baseline, and only then enable the watcher, start
    ''' the worker and arm the timer, so files already present are never seen as new. Any exception
    ''' stops the remaining steps and is only logged.
    ''' </summary>
    Private Sub PIniciaServicoControleImpressaoPDFTsPlus()
        Try
            If VEnderecoDiretorioImpressaoPDFTsPlus = "" Then
                ObjControleLogs.PArmazenaLogTabulado("Printer", "ERRO", "Endereço de gereciamento não foi passado via parâmetro.", "")
                VEncerraAplicacaoAposAbertura = True
                Exit Sub
            End If

            PConfirmaDiretorioExisteECriaSeNaoExistir()
            PCarregarBaselineInicialPDFsNaPasta()

            FswImpressaoPDFTsPlus = New FileSystemWatcher()
            ' Only LastWrite changes raise events, and only Changed is handled. A PDF that is
            ' created and then written still triggers it through its write.
            FswImpressaoPDFTsPlus.NotifyFilter = NotifyFilters.LastWrite
            FswImpressaoPDFTsPlus.Path = VEnderecoDiretorioImpressaoPDFTsPlus
            FswImpressaoPDFTsPlus.Filter = "*.pdf"
            FswImpressaoPDFTsPlus.InternalBufferSize = 64 * 1024

            AddHandler FswImpressaoPDFTsPlus.Changed, AddressOf PEventoModificacaoArquivoDeMensagens
            AddHandler FswImpressaoPDFTsPlus.Error, AddressOf PEventoErroWatcher
            FswImpressaoPDFTsPlus.EnableRaisingEvents = True

            ' Background thread, so its endless loop does not keep the process alive when the
            ' application exits.
            threadWorker = New Threading.Thread(AddressOf PWorkerImpressao) With {.IsBackground = True}
            threadWorker.Start()

            timerPolling = New Threading.Timer(AddressOf PCallbackTimerPollingPastas, Nothing, IntervaloPollingPastasMs, IntervaloPollingPastasMs)

            ObjControleLogs.PArmazenaLogTabulado("Printer", "INFO", "Evento de controle de impressão foi iniciado com sucesso.", "")
            ObjControleLogs.PArmazenaLogTabulado("Printer", "INFO", "Endereço de Gerenciamento: " & VEnderecoDiretorioImpressaoPDFTsPlus, "")

        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Printer", "ERRO", "Erro na tentativa de criar o evento de controle de impressão.", "")
            ObjControleLogs.PArmazenaLogTabulado("Printer", "INFO", "Endereço de Gerenciamento: " & VEnderecoDiretorioImpressaoPDFTsPlus, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs on a thread-pool thread every 15 s and offers every PDF to the enqueue routine, which
    ''' catches events the watcher dropped or debounced. All filtering happens in
    ''' PTentarEnfileirarJobPDF.
    ''' </summary>
    Private Sub PCallbackTimerPollingPastas(state As Object)
        Try
            If String.IsNullOrWhiteSpace(VEnderecoDiretorioImpressaoPDFTsPlus) Then Exit Sub
            If Not Directory.Exists(VEnderecoDiretorioImpressaoPDFTsPlus) Then Exit Sub

            Dim vArquivos = Directory.GetFiles(VEnderecoDiretorioImpressaoPDFTsPlus, "*.pdf")

            For Each caminho In vArquivos
                PTentarEnfileirarJobPDF(caminho)
            Next

        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Printer", "ERRO", "Falha no polling da pasta de impressão: " & ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Single gate into the queue. A path is added only if it ends in .pdf, has a readable
    ''' signature, differs from its startup baseline, differs from its last handled signature, and
    ''' is neither pending nor in progress. For example, a file handled with signature "T1|1000" and
    ''' later rewritten as "T2|1200" passes the check again.
    ''' </summary>
    Private Sub PTentarEnfileirarJobPDF(caminhoCompleto As String)
        Try
            If String.IsNullOrWhiteSpace(caminhoCompleto) Then Exit Sub
            If Not caminhoCompleto.EndsWith(".pdf", StringComparison.OrdinalIgnoreCase) Then Exit Sub

            ' File I/O is done before taking the lock so the lock is held only for dictionary
            ' checks.
            Dim vAssinaturaAtual = FAssinaturaArquivo(caminhoCompleto)
            If vAssinaturaAtual = String.Empty Then Exit Sub

            Dim vDeveAcordarWorker As Boolean = False

            SyncLock queueLock

                If FArquivoIgualAoBaselineEstatico(caminhoCompleto, vAssinaturaAtual) Then Exit Sub

                Dim vUltimaConcluida As String = Nothing
                If assinaturasConcluidas.TryGetValue(caminhoCompleto, vUltimaConcluida) AndAlso vUltimaConcluida = vAssinaturaAtual Then Exit Sub

                If caminhosNaFilaPendente.Contains(caminhoCompleto) Then Exit Sub

                If Not String.IsNullOrEmpty(caminhoJobEmProcessamento) AndAlso
                   String.Equals(caminhoCompleto, caminhoJobEmProcessamento, StringComparison.OrdinalIgnoreCase) Then
                    Exit Sub
                End If

                caminhosNaFilaPendente.Add(caminhoCompleto)
                filaArquivos.Enqueue(caminhoCompleto)
                vDeveAcordarWorker = True
            End SyncLock

            ' Signalled outside the lock, and only when something was actually added.
            If vDeveAcordarWorker Then
                sinalNovoArquivo.Set()
            End If

        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Printer", "ERRO", "Falha ao enfileirar job de PDF: " & ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns False for paths not in the baseline, which means files that appeared after startup
    ''' are always eligible.
    ''' </summary>
    Private Function FArquivoIgualAoBaselineEstatico(caminhoCompleto As String, assinaturaAtual As String) As Boolean
        Dim vAssinaturaBaseline As String = Nothing

        If Not baselineAssinaturaPorCaminho.TryGetValue(caminhoCompleto, vAssinaturaBaseline) Then
            Return False
        End If

        Return vAssinaturaBaseline = assinaturaAtual
    End Function

    ''' <summary>
    ''' Drops any event for a path that arrives within 1500 ms of the previous one and refreshes the
    ''' timestamp even when dropping. With events at 0, 1.0 and 2.0 s, only the first passes; the
    ''' last write is still picked up by polling.
    ''' </summary>
    Private Sub PEventoModificacaoArquivoDeMensagens(ByVal source As Object, ByVal e As FileSystemEventArgs)
        Try
            SyncLock lockDedup
                Dim vAgora As Date = Date.Now
                Dim vUltimoEventoConhecido As Date

                If ultimoEventoPorArquivo.TryGetValue(e.FullPath, vUltimoEventoConhecido) Then
                    If (vAgora - vUltimoEventoConhecido).TotalMilliseconds < 1500 Then
                        ultimoEventoPorArquivo(e.FullPath) = vAgora
                        Exit Sub
                    End If
                End If

                ultimoEventoPorArquivo(e.FullPath) = vAgora
            End SyncLock

            PTentarEnfileirarJobPDF(e.FullPath)

        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Printer", "ERRO", "Falha no handler do watcher de impressão: " & ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' A buffer overflow loses events, so every PDF is offered again through the same enqueue
    ''' filters used by polling.
    ''' </summary>
    Private Sub PEventoErroWatcher(sender As Object, e As System.IO.ErrorEventArgs)
        Try
            ObjControleLogs.PArmazenaLogTabulado("Printer", "ERRO", "Estouro do buffer do watcher. Ressincronizando com a mesma elegibilidade da fila. " & e.GetException().Message, "")

            If String.IsNullOrWhiteSpace(VEnderecoDiretorioImpressaoPDFTsPlus) Then Exit Sub
            If Not Directory.Exists(VEnderecoDiretorioImpressaoPDFTsPlus) Then Exit Sub

            Dim vArquivos = Directory.GetFiles(VEnderecoDiretorioImpressaoPDFTsPlus, "*.pdf")
            For Each caminho In vArquivos
                PTentarEnfileirarJobPDF(caminho)
            Next

        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Printer", "ERRO", "Falha na ressincronização do watcher de impressão: " & ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Empties the queue without marking the files as handled, so a later poll or event can queue
    ''' them again.
    ''' </summary>
    Public Sub PLimparFilaImpressaoPDF()
        SyncLock queueLock
            filaArquivos.Clear()
            caminhosNaFilaPendente.Clear()
        End SyncLock
    End Sub

    ''' <summary>
    ''' Includes the job the worker is handling. For example, 3 queued plus 1 in progress returns 4.
    ''' </summary>
    Friend Function FObterQuantidadeRestanteIncluindoJobAtual() As Integer
        SyncLock queueLock
            Dim vTotal As Integer = filaArquivos.Count
            If Not String.IsNullOrEmpty(caminhoJobEmProcessamento) Then
                vTotal += 1
            End If
            Return vTotal
        End SyncLock
    End Function

    ''' <summary>
    ''' Takes a snapshot of the queue under the lock and then marks each file outside it, because
    ''' marking reads the file and takes the lock itself. Files are recorded with their current
    ''' signature, so they stay skipped until rewritten.
    ''' </summary>
    Private Sub PCancelarFilaImpressaoMarcandoPendentesECorrente(caminhoCorrenteExibidoNoDialogo As String)
        Dim vPendentesParaPurga As List(Of String) = Nothing

        SyncLock queueLock
            vPendentesParaPurga = New List(Of String)(filaArquivos)
            filaArquivos.Clear()
            caminhosNaFilaPendente.Clear()
        End SyncLock

        For Each caminho In vPendentesParaPurga
            PMarcarArquivoComoConcluidoNestaSessao(caminho)
        Next

        If Not String.IsNullOrWhiteSpace(caminhoCorrenteExibidoNoDialogo) Then
            PMarcarArquivoComoConcluidoNestaSessao(caminhoCorrenteExibidoNoDialogo)
        End If
    End Sub

    ''' <summary>
    ''' Handles one path per wake-up. The current-job marker is cleared even if processing throws,
    ''' and the worker wakes itself again while items remain, because coalesced Set calls would
    ''' otherwise leave them stranded.
    ''' </summary>
    Private Sub PWorkerImpressao()
        While True
            sinalNovoArquivo.WaitOne()

            Dim vCaminho = FTentarObterProximoCaminhoDaFila()
            ' The queue may have been emptied between the signal and this point, for example by a
            ' cancel.
            If vCaminho Is Nothing Then Continue While

            Try
                PThreadEventoModificacaoArquivoDeMensagens(vCaminho)
            Catch ex As Exception
                ObjControleLogs.PArmazenaLogTabulado("Printer", "ERRO", "Erro no worker de impressão. - ERRO: " & ex.Message, "")
            Finally
                SyncLock queueLock
                    caminhoJobEmProcessamento = Nothing
                End SyncLock
            End Try

            SyncLock queueLock
                If filaArquivos.Count > 0 Then
                    sinalNovoArquivo.Set()
                End If
            End SyncLock
        End While
    End Sub

    ''' <summary>
    ''' Moves the path from pending to in progress within one lock, so the enqueue checks always
    ''' find it in one state or the other.
    ''' </summary>
    Private Function FTentarObterProximoCaminhoDaFila() As String
        SyncLock queueLock
            If filaArquivos.Count = 0 Then Return Nothing

            Dim vCorrente = filaArquivos.Dequeue()
            caminhosNaFilaPendente.Remove(vCorrente)
            caminhoJobEmProcessamento = vCorrente
            Return vCorrente
        End SyncLock
    End Function

    ''' <summary>
    ''' The signature is last-write ticks in UTC plus the length. For example, a 20480-byte file
    ''' gives "&lt;ticks&gt;|20480". A missing or unreadable file returns an empty string, and every
    ''' caller treats that as "skip".
    ''' </summary>
    Private Function FAssinaturaArquivo(EnderecoCompletoArquivoImpressao As String) As String
        Try
            Dim fi = New FileInfo(EnderecoCompletoArquivoImpressao)
            If Not fi.Exists Then Return String.Empty
            Return fi.LastWriteTimeUtc.Ticks.ToString() & "|" & fi.Length.ToString()
        Catch
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Checked again at processing time, because a file can be marked as handled after it was
    ''' queued, for example by a cancel from the dialog.
    ''' </summary>
    Private Function FJaConcluidoNestaSessao(EnderecoCompletoArquivoImpressao As String) As Boolean
        Dim vAssinaturaAtual = FAssinaturaArquivo(EnderecoCompletoArquivoImpressao)
        If vAssinaturaAtual = String.Empty Then Return False

        SyncLock queueLock
            Dim vUltByFile As String = Nothing
            If assinaturasConcluidas.TryGetValue(EnderecoCompletoArquivoImpressao, vUltByFile) AndAlso vUltByFile = vAssinaturaAtual Then
                Return True
            End If
        End SyncLock

        Return False
    End Function

    ''' <summary>
    ''' Records the signature the file has now. If the file no longer exists, nothing is recorded.
    ''' </summary>
    Private Sub PMarcarArquivoComoConcluidoNestaSessao(EnderecoCompletoArquivoImpressao As String)
        Dim vAssinaturaAtual = FAssinaturaArquivo(EnderecoCompletoArquivoImpressao)
        If vAssinaturaAtual = String.Empty Then Exit Sub

        SyncLock queueLock
            assinaturasConcluidas(EnderecoCompletoArquivoImpressao) = vAssinaturaAtual
        End SyncLock
    End Sub

    Private Sub PThreadEventoModificacaoArquivoDeMensagens(EnderecoCompletoArquivoImpressao As String)
        Try
            ' A PDF may still be being written when its first event arrives: it is handled only
            ' once its signature has stayed the same for a second, so the complete file is printed.
            Dim vAssinaturaAnterior As String
            Do
                vAssinaturaAnterior = FAssinaturaArquivo(EnderecoCompletoArquivoImpressao)
                Thread.Sleep(1000)
            Loop Until FAssinaturaArquivo(EnderecoCompletoArquivoImpressao) = vAssinaturaAnterior

            ' A missing file returns False here and is caught by the existence check below.
            If FJaConcluidoNestaSessao(EnderecoCompletoArquivoImpressao) Then
                ObjControleLogs.PArmazenaLogTabulado("Printer", "INFO", "Evento ignorado, arquivo já tratado nesta sessão. | Endereço: " & EnderecoCompletoArquivoImpressao, "")
                Exit Sub
            End If

            Dim vOpcaoVisualizacao = MdlFunctions.FCarregaOpcaoDeVisualizacaoOuImpressaoDiretaArquivoPDF()
            Dim vConfiguracaoNomeImpressoraParaEnvioDiretoArquivo = MdlFunctions.FCarregaConfiguracaoImpressoraPraEnvioDiretoImpressao()

            ObjControleLogs.PArmazenaLogTabulado("Printer", "INFO", "Evento de impressão, novo arquivo identificado. | Endereço: " & EnderecoCompletoArquivoImpressao, "")

            If Not File.Exists(EnderecoCompletoArquivoImpressao) Then
                ObjControleLogs.PArmazenaLogTabulado("Printer", "INFO", "O arquivo PDF para visualização não foi localizado. | Endereço: " & EnderecoCompletoArquivoImpressao, "")
                Exit Sub
            End If

            ' "AutoPDF" opens the file in a viewer, and "AutoPrint" sends it straight to a
            ' printer. Any other value falls through to the user dialog.
            If vOpcaoVisualizacao = "AutoPDF" Then
                PAbreImpressaoNoPDF(EnderecoCompletoArquivoImpressao)
                PMarcarArquivoComoConcluidoNestaSessao(EnderecoCompletoArquivoImpressao)

            ElseIf vOpcaoVisualizacao = "AutoPrint" Then
                ' A configured name of "DEFAULT", in any case, is replaced with the system default
                ' printer.
                If vConfiguracaoNomeImpressoraParaEnvioDiretoArquivo.ToUpper() = "DEFAULT" Then
                    vConfiguracaoNomeImpressoraParaEnvioDiretoArquivo = MdlFunctions.FCarregaNomeImpressoraPadrao()
                End If
                MdlFunctions.PEnviaParaImpressoraArquivoPDF(EnderecoCompletoArquivoImpressao, vConfiguracaoNomeImpressoraParaEnvioDiretoArquivo)
                PMarcarArquivoComoConcluidoNestaSessao(EnderecoCompletoArquivoImpressao)

            Else
                PAbreTelaSelecaoOpcoesParaOUsuarioDeImpressao(EnderecoCompletoArquivoImpressao)
            End If

        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Printer", "ERRO", "Ocorreu um erro na tentativa de abertura da impressao remota. - ERRO:" & ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Invoke runs this on the UI thread and blocks the worker until the modal dialog closes, so
    ''' later jobs wait until the user answers. The dialog receives the remaining-count function and
    ''' a cancel action that clears the queue.
    ''' </summary>
    Private Sub PAbreTelaSelecaoOpcoesParaOUsuarioDeImpressao(EnderecoCompletoArquivoImpressao As String)
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of String)(AddressOf PAbreTelaSelecaoOpcoesParaOUsuarioDeImpressao), EnderecoCompletoArquivoImpressao)
            Exit Sub
        End If

        Dim ftnContador As Func(Of Integer) = AddressOf FObterQuantidadeRestanteIncluindoJobAtual
        Dim actCancelar As Action = Sub() PCancelarFilaImpressaoMarcandoPendentesECorrente(EnderecoCompletoArquivoImpressao)

        Dim vTelaMensagem As New FrmPDFPrinterOption(EnderecoCompletoArquivoImpressao, ftnContador, actCancelar)
        vTelaMensagem.ShowDialog()

        ' Marked after the dialog closes whatever the user chose, so the same content is not
        ' offered again.
        PMarcarArquivoComoConcluidoNestaSessao(EnderecoCompletoArquivoImpressao)
    End Sub

    Private Sub PAbreImpressaoNoPDF(EnderecoCompletoArquivoImpressao As String)
        ' Uses the program registered for .pdf when one exists, and otherwise falls back to
        ' SumatraPDF.
        If ClasseControleVisualizacaoPDF.FCarregaProgramaAplicacaoVinculadaAExtensao("pdf") = True Then
            MdlFunctions.PAbreArquivoPDFPeloProgramaPadraoInstalado(EnderecoCompletoArquivoImpressao)
        Else
            MdlFunctions.PAbreArquivoPDFPeloProgramaSumatraPDF(EnderecoCompletoArquivoImpressao)
        End If
    End Sub

    ''' <summary>
    ''' A creation failure is only logged. Setup then continues, and assigning the watcher path to a
    ''' missing folder throws into the caller's Catch.
    ''' </summary>
    Private Sub PConfirmaDiretorioExisteECriaSeNaoExistir()
        Try
            If Not Directory.Exists(VEnderecoDiretorioImpressaoPDFTsPlus) Then
                Directory.CreateDirectory(VEnderecoDiretorioImpressaoPDFTsPlus)
                ObjControleLogs.PArmazenaLogTabulado("Printer", "INFO", "diretório de Impressão do TSPlus foi criado com sucesso (Não existia anteriormente).", "")
            End If
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Printer", "ERRO", "Erro na tentativa de criar o diretório de impressão do TSPlus (" & VEnderecoDiretorioImpressaoPDFTsPlus & ") - ERRO: " & ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Zero size, zero opacity and no taskbar button keep the form out of sight even if it is shown
    ''' again.
    ''' </summary>
    Private Sub PDeixaJanelaInvisivel()
        Size = New System.Drawing.Size(0, 0)
        Me.Visible = False
        Opacity = 0
        ShowInTaskbar = False
    End Sub

    ''' <summary>
    ''' Runs once, because it disables itself. Hiding is done from this timer instead of Load
    ''' because the form is made visible after Load returns.
    ''' </summary>
    Private Sub TmrInicializacao_Tick(sender As Object, e As EventArgs) Handles TmrInicializacao.Tick
        TmrInicializacao.Enabled = False
        PDeixaJanelaInvisivel()
    End Sub

End Class
