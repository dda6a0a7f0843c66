' Watches one folder for JSON command files, validates each as a request to open an http or https
' URL, and hands valid ones to a replaceable opener that by default launches the default browser.
' Command paths arrive from a FileSystemWatcher and from a timer sweep every three seconds, and
' both feed PProcessarArquivo, which runs under one lock so only one file is handled at a time.
' Each file is read, validated, checked for replay against recently processed command ids,
' deleted, and only then opened. Rejected files are moved to an error subfolder, or ignored while
' they stay in the folder if they can be neither moved nor deleted. Each sweep also rewrites a
' heartbeat file with the current UTC time.
Option Strict On
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Threading
Imports System.Web.Script.Serialization
Imports Microsoft.Win32

''' <summary>
''' Monitora a pasta de comandos, valida cada comando e abre a URL recebida no navegador padrão.
''' </summary>
Public Class ProcessadorComandosUrl
    ''' <summary>
    ''' The watcher filter and the sweep listing are both built as "*" plus EXTENSAO_COMANDO, so
    ''' only files with this extension are treated as commands.
    ''' </summary>
    Public Const NOME_DIRETORIO As String = "MyUrls"
    Public Const EXTENSAO_COMANDO As String = ".talnenocmd"
    ''' <summary>
    ''' Rewritten on every sweep. Its extension differs from EXTENSAO_COMANDO, so it is never picked
    ''' up as a command.
    ''' </summary>
    Public Const ARQUIVO_HEARTBEAT As String = "plugin.alive"
    Public Const VERSAO_SUPORTADA As Integer = 1
    Public Const ACAO_ABRIR_URL As String = "OPEN_URL"
    ''' <summary>
    ''' Files larger than 16 KiB (16384 bytes) are rejected before any text is read.
    ''' </summary>
    Public Const TAMANHO_MAXIMO_ARQUIVO As Integer = 16 * 1024
    Public Const TAMANHO_MAXIMO_URL As Integer = 2048
    ''' <summary>
    ''' Used twice: as a grace period added to the effective expiry, and as the threshold for
    ''' logging clock skew.
    ''' </summary>
    Public Shared ReadOnly ToleranciaRelogio As TimeSpan = TimeSpan.FromMinutes(5)
    ''' <summary>
    ''' Zero-byte command files younger than this are skipped rather than rejected, so a sweep three
    ''' seconds later can read the finished content.
    ''' </summary>
    Public Shared ReadOnly EsperaMaximaArquivoVazio As TimeSpan = TimeSpan.FromSeconds(60)

    Private Const TIPO_LOG As String = "ACSOpenUrl"
    Private Const DIRETORIO_ERRO As String = "error"
    Private Const DIAS_RETENCAO_ERRO As Integer = 2
    Private Const INTERVALO_VARREDURA_MS As Integer = 3000
    ''' <summary>
    ''' Caps the windowsUser and sessionId values copied into log lines.
    ''' </summary>
    Private Const TAMANHO_MAXIMO_TEXTO_LOG As Integer = 100

    ''' <summary>
    ''' Caminho completo da pasta monitorada.
    ''' </summary>
    Private ReadOnly VDiretorio As String
    ''' <summary>
    ''' Guards VComandosProcessados, VArquivosIgnorados and watcher replacement. Watcher events and
    ''' timer callbacks can arrive on different threads at once, so both paths serialize here.
    ''' </summary>
    Private ReadOnly VBloqueio As New Object()
    ''' <summary>
    ''' Maps a command id to the UTC time it was accepted. Entries older than one day are pruned on
    ''' each lookup, so replay protection covers a rolling 24 hours.
    ''' </summary>
    Private ReadOnly VComandosProcessados As New Dictionary(Of String, DateTime)(StringComparer.OrdinalIgnoreCase)
    ''' <summary>
    ''' Paths of rejected files that could be neither moved nor deleted. They are skipped until a
    ''' sweep no longer finds them in the folder.
    ''' </summary>
    Private ReadOnly VArquivosIgnorados As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
    Private VMonitor As FileSystemWatcher
    Private VTimerVarredura As Threading.Timer
    ''' <summary>
    ''' Set after a failed folder recreation is logged, so the error is written once rather than on
    ''' every three-second sweep. It is cleared as soon as the folder exists again.
    ''' </summary>
    Private VFalhaCriacaoDiretorioRegistrada As Boolean

    ''' <summary>
    ''' Permite substituir a abertura de URL sem disparar o navegador real.
    ''' </summary>
    Public Property AbridorUrl As Action(Of Uri) = AddressOf PAbrirNoNavegadorPadrao

    ''' <summary>
    ''' Controla apenas o foco da janela do navegador.
    ''' </summary>
    Public Shared Property TrazerNavegadorParaFrente As Boolean = True

    ''' <summary>
    ''' Win32 imports used only by PTrazerNavegadorParaFrente to move the browser window in front of
    ''' the current foreground window.
    ''' </summary>
    <Runtime.InteropServices.DllImport("user32.dll")>
    Private Shared Function GetForegroundWindow() As IntPtr
    End Function

    <Runtime.InteropServices.DllImport("user32.dll")>
    Private Shared Function GetWindowThreadProcessId(
        ByVal hWnd As IntPtr,
        ByVal lpdwProcessId As IntPtr
    ) As UInteger
    End Function

    <Runtime.InteropServices.DllImport("kernel32.dll")>
    Private Shared Function GetCurrentThreadId() As UInteger
    End Function

    <Runtime.InteropServices.DllImport("user32.dll")>
    Private Shared Function AttachThreadInput(
        ByVal idAttach As UInteger,
        ByVal idAttachTo As UInteger,
        ByVal fAttach As Boolean
    ) As Boolean
    End Function

    <Runtime.InteropServices.DllImport("user32.dll")>
    Private Shared Function SetForegroundWindow(ByVal hWnd As IntPtr) As Boolean
    End Function

    <Runtime.InteropServices.DllImport("user32.dll")>
    Private Shared Function BringWindowToTop(ByVal hWnd As IntPtr) As Boolean
    End Function

    <Runtime.InteropServices.DllImport("user32.dll")>
    Private Shared Function IsIconic(ByVal hWnd As IntPtr) As Boolean
    End Function

    <Runtime.InteropServices.DllImport("user32.dll")>
    Private Shared Function ShowWindow(
        ByVal hWnd As IntPtr,
        ByVal nCmdShow As Integer
    ) As Boolean
    End Function

    ''' <summary>
    ''' The ShowWindow command that restores a minimized window to its previous size and position.
    ''' </summary>
    Private Const SW_RESTORE As Integer = 9

    Public Sub New(diretorio As String)
        VDiretorio = diretorio
    End Sub

    ''' <summary>
    ''' Inicia o watcher em tempo real e a varredura periódica de resiliência.
    ''' A varredura periódica cobre eventos perdidos pelo FileSystemWatcher.
    ''' </summary>
    Public Sub PIniciar()
        ' Any failure here is only logged. The instance then has no watcher or timer and processes
        ' nothing until PIniciar runs again.
        Try
            If Not Directory.Exists(VDiretorio) Then
                Directory.CreateDirectory(VDiretorio)
            End If

            ' Cleanup runs once at startup, before any new rejections can add files to the error
            ' folder.
            PLimparArquivosAntigos()
            PCriarMonitor()

            ' Due time 0 runs the first sweep at once, which picks up command files already
            ' present before the watcher existed; after that it repeats every 3000 ms.
            VTimerVarredura = New Threading.Timer(
                Sub(estado) PVarrerDiretorio(),
                Nothing,
                0,
                INTERVALO_VARREDURA_MS
            )
            ObjControleLogs.PArmazenaLogTabulado(TIPO_LOG, "INFO", "Monitoramento de URLs iniciado. Endereço: " & VDiretorio, "")
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado(TIPO_LOG, "ERRO", "Erro ao iniciar o monitoramento de URLs (" & VDiretorio & "): " & ex.Message, "")
        End Try
    End Sub

    Private Sub PCriarMonitor()
        ' On replacement, the old watcher is disabled before disposal so it raises no events
        ' alongside the new one.
        If VMonitor IsNot Nothing Then
            Try
                VMonitor.EnableRaisingEvents = False
                VMonitor.Dispose()
            Catch exDispose As Exception
                ' Substituição de watcher não deve interromper a nova monitoração.
            End Try
        End If

        VMonitor = New FileSystemWatcher(VDiretorio, "*" & EXTENSAO_COMANDO)
        ' Only name changes matter. Created catches files written in place, and Renamed catches
        ' files written under another name and then renamed to the command extension.
        VMonitor.NotifyFilter = NotifyFilters.FileName
        AddHandler VMonitor.Created, AddressOf PEventoArquivo
        AddHandler VMonitor.Renamed, AddressOf PEventoArquivo
        VMonitor.EnableRaisingEvents = True
    End Sub

    Private Sub PEventoArquivo(sender As Object, e As FileSystemEventArgs)
        ' For a rename, FullPath is the new name, which is the one carrying the command extension.
        PProcessarArquivo(e.FullPath)
    End Sub

    ''' <summary>
    ''' Processa todos os comandos existentes em um único passo. É o método usado
    ''' pela varredura periódica.
    ''' </summary>
    Public Sub PVarrerDiretorio()
        ' Order matters: the folder is ensured first, then the heartbeat is written, then commands
        ' are listed, so the heartbeat never reports a missing folder as healthy.
        Try
            If Not FGarantirDiretorio() Then
                Exit Sub
            End If

            PGravarHeartbeat()
            Dim caminhos As String() = Directory.GetFiles(VDiretorio, "*" & EXTENSAO_COMANDO)

            SyncLock VBloqueio
                ' Drops ignored paths that are no longer in the listing, so a new file later
                ' created with the same name is processed normally.
                VArquivosIgnorados.RemoveWhere(Function(ignorado) Not caminhos.Contains(ignorado, StringComparer.OrdinalIgnoreCase))
            End SyncLock

            For Each caminho As String In caminhos
                PProcessarArquivo(caminho)
            Next
        Catch ex As Exception
            ' A próxima varredura tenta novamente; não derruba o client por instabilidade temporária.
        End Try
    End Sub

    Private Function FGarantirDiretorio() As Boolean
        ' Fast path without the lock. When the folder exists, it also resets the logged-failure
        ' flag.
        If Directory.Exists(VDiretorio) Then
            VFalhaCriacaoDiretorioRegistrada = False
            Return True
        End If

        SyncLock VBloqueio
            Try
                ' Re-checked under the lock because another thread may have recreated the folder
                ' between the first check and acquiring the lock.
                If Not Directory.Exists(VDiretorio) Then
                    Directory.CreateDirectory(VDiretorio)

                    ' Recriar o watcher garante que a nova pasta volte a receber eventos.
                    If VMonitor IsNot Nothing Then
                        ' A watcher bound to a deleted folder stops delivering events, so it is
                        ' replaced. It is not created here if PIniciar never created one.
                        PCriarMonitor()
                    End If

                    ObjControleLogs.PArmazenaLogTabulado(TIPO_LOG, "INFO", "Pasta de URLs não existia e foi recriada: " & VDiretorio, "")
                End If

                VFalhaCriacaoDiretorioRegistrada = False
                Return True
            Catch ex As Exception
                If Not VFalhaCriacaoDiretorioRegistrada Then
                    ObjControleLogs.PArmazenaLogTabulado(TIPO_LOG, "ERRO", "Não foi possível recriar a pasta de URLs (" & VDiretorio & "): " & ex.Message, "")
                    VFalhaCriacaoDiretorioRegistrada = True
                End If
                Return False
            End Try
        End SyncLock
    End Function

    Public Sub PGravarHeartbeat()
        Try
            ' Uses the round-trip "o" format, such as 2024-01-01T12:00:00.0000000Z, so a reader
            ' can parse the exact UTC instant.
            File.WriteAllText(
                Path.Combine(VDiretorio, ARQUIVO_HEARTBEAT),
                DateTime.UtcNow.ToString("o", CultureInfo.InvariantCulture)
            )
        Catch ex As Exception
            ' Heartbeat é diagnóstico; uma falha isolada não deve atrapalhar o navegador.
        End Try
    End Sub

    ''' <summary>
    ''' Public entry point shared by watcher events and sweeps. The same path can arrive from both,
    ''' and the existence check makes the second call a no-op once the file is gone.
    ''' </summary>
    Public Sub PProcessarArquivo(caminho As String)
        SyncLock VBloqueio
            Try
                ' Repeats the extension check for callers that pass arbitrary paths directly.
                If Not caminho.EndsWith(EXTENSAO_COMANDO, StringComparison.OrdinalIgnoreCase) Then
                    Exit Sub
                End If

                ' A missing file also loses its ignored entry, so it does not block a later file
                ' with the same path.
                If Not File.Exists(caminho) Then
                    VArquivosIgnorados.Remove(caminho)
                    Exit Sub
                End If

                If VArquivosIgnorados.Contains(caminho) Then
                    Exit Sub
                End If

                Dim nomeArquivo As String = Path.GetFileName(caminho)

                ' Arquivos vazios podem ser capturados durante a criação. Aguardamos uma
                ' grace curta para evitar interpretar uma escrita em andamento como erro.
                If FArquivoAindaEmEscrita(caminho, DateTime.UtcNow) Then
                    Exit Sub
                End If

                Dim momentoArquivoUtc As DateTime
                ' FLerArquivo sets momentoArquivoUtc to the file's last write time, and validation
                ' uses that value to correct for clock skew.
                Dim conteudo As String = FLerArquivo(caminho, momentoArquivoUtc)
                If conteudo Is Nothing Then
                    PRejeitar(caminho, "", "CLIENT_COMMAND_REJECTED", "Arquivo vazio, inacessível ou maior que o limite: " & nomeArquivo)
                    Exit Sub
                End If

                ObjControleLogs.PArmazenaLogTabulado(TIPO_LOG, "INFO", "CLIENT_COMMAND_RECEIVED | " & nomeArquivo, "")

                Dim comando As ComandoAberturaUrl = Nothing
                ' The file's write time is passed in, so the expiry window is measured from when
                ' the file was written on this machine.
                Dim motivoRejeicao As String = FValidarComando(conteudo, DateTime.UtcNow, comando, momentoArquivoUtc)

                ' The replay check runs only for fully valid commands. A duplicate is deleted
                ' silently, and if it cannot be deleted it is moved to the error folder as
                ' COMMAND_REPLAY instead of being opened again.
                If motivoRejeicao = "" AndAlso FJaProcessado(comando.IdComando) Then
                    If FApagarComRetentativas(caminho) Then
                        ObjControleLogs.PArmazenaLogTabulado(
                            TIPO_LOG,
                            "INFO",
                            $"CLIENT_COMMAND_DUPLICATE_REMOVED | commandId={comando.IdComando}",
                            ""
                        )
                    Else
                        PRejeitar(caminho, comando.IdComando, "COMMAND_REPLAY", nomeArquivo)
                    End If
                    Exit Sub
                End If

                If motivoRejeicao <> "" Then
                    ' FValidarComando builds comando only after every structural check passes, so
                    ' a non-null command with a rejection reason here means it expired; its
                    ' details are logged.
                    If comando IsNot Nothing Then
                        PRejeitar(
                            caminho,
                            comando.IdComando,
                            motivoRejeicao,
                            nomeArquivo &
                            " expiraEm=" & comando.ExpiraEmUtc.ToString("o", CultureInfo.InvariantCulture) &
                            " " & FOrigemParaLog(comando) &
                            " " & FDiferencaRelogioParaLog(comando)
                        )
                    Else
                        PRejeitar(caminho, "", motivoRejeicao, nomeArquivo)
                    End If
                    Exit Sub
                End If

                ObjControleLogs.PArmazenaLogTabulado(
                    TIPO_LOG,
                    "INFO",
                    $"CLIENT_COMMAND_VALIDATED | commandId={comando.IdComando} host={comando.Url.Host} expiraEm={comando.ExpiraEmUtc.ToString("o", CultureInfo.InvariantCulture)} {FOrigemParaLog(comando)} {FDiferencaRelogioParaLog(comando)}",
                    ""
                )

                ' Duration takes the absolute value, so both fast and slow clocks beyond five
                ' minutes are logged. Skew is only logged and never rejects a command.
                If comando.DiferencaRelogio IsNot Nothing Then
                    If comando.DiferencaRelogio.Value.Duration() > ToleranciaRelogio Then
                        ObjControleLogs.PArmazenaLogTabulado(
                            TIPO_LOG,
                            "INFO",
                            $"CLIENT_CLOCK_SKEW | commandId={comando.IdComando} {FDiferencaRelogioParaLog(comando)}",
                            ""
                        )
                    End If
                End If

                ' Registered before deletion and opening. If deletion fails, the next sweep sees a
                ' duplicate and deletes the file instead of opening the URL again. If opening
                ' fails, the command is not retried.
                PRegistrarProcessado(comando.IdComando)

                ' The file is deleted before the browser is launched, so a slow or failing opener
                ' does not leave the command behind to be reprocessed.
                If Not FApagarComRetentativas(caminho) Then
                    ObjControleLogs.PArmazenaLogTabulado(
                        TIPO_LOG,
                        "INFO",
                        $"Arquivo do comando {comando.IdComando} não pôde ser apagado agora; será removido na próxima varredura.",
                        ""
                    )
                End If

                Try
                    AbridorUrl.Invoke(comando.Url)
                    ' GetLeftPart(Path) keeps only scheme, authority and path, so the query string
                    ' and fragment stay out of the log.
                    ObjControleLogs.PArmazenaLogTabulado(
                        TIPO_LOG,
                        "INFO",
                        $"LOCAL_URL_OPENED | commandId={comando.IdComando} url={comando.Url.GetLeftPart(UriPartial.Path)} {FOrigemParaLog(comando)}",
                        ""
                    )
                Catch exAbrir As Exception
                    ObjControleLogs.PArmazenaLogTabulado(
                        TIPO_LOG,
                        "ERRO",
                        $"LOCAL_URL_OPEN_FAILED | commandId={comando.IdComando} {FOrigemParaLog(comando)} erro={exAbrir.Message}",
                        ""
                    )
                    ' A failed open shows a notice and is not retried, because the id is already
                    ' registered and the file is already deleted.
                    PAvisarFalhaAbertura(comando.Url)
                End Try
            Catch ex As Exception
                ' Unexpected errors reject the file with an empty id, since the command may not
                ' have been parsed yet.
                PRejeitar(caminho, "", "PROCESSING_ERROR", ex.Message)
            End Try
        End SyncLock
    End Sub

    ''' <summary>
    ''' Extrai o manifesto e aplica todas as regras de segurança que dependem só do texto.
    ''' Existência do arquivo, replay e abertura do navegador ficam fora desta função.
    ''' </summary>
    Public Shared Function FValidarComando(
        conteudo As String,
        agoraUtc As DateTime,
        ByRef comando As ComandoAberturaUrl,
        Optional momentoArquivoUtc As DateTime? = Nothing
    ) As String
        ' Cleared first so any early return leaves comando as Nothing. Callers rely on that to
        ' tell structural failures from expiry.
        comando = Nothing

        Dim dados As Dictionary(Of String, Object)
        Try
            ' A body that is not a JSON object fails deserialization into a dictionary and is
            ' reported as INVALID_COMMAND.
            dados = New JavaScriptSerializer().Deserialize(Of Dictionary(Of String, Object))(conteudo)
        Catch ex As Exception
            Return "INVALID_COMMAND"
        End Try

        If dados Is Nothing Then
            Return "INVALID_COMMAND"
        End If

        Dim versao As Integer
        ' The value is compared as text, so JSON 1 or "1" passes, while 1.0 or "v1" fails
        ' Integer.TryParse and yields UNSUPPORTED_VERSION.
        If Not Integer.TryParse(FTexto(dados, "version"), versao) OrElse versao <> VERSAO_SUPORTADA Then
            Return "UNSUPPORTED_VERSION"
        End If

        ' Case-sensitive: "open_url" is rejected.
        If FTexto(dados, "action") <> ACAO_ABRIR_URL Then
            Return "UNSUPPORTED_ACTION"
        End If

        Dim idComando As Guid
        ' The Guid constructor accepts its standard formats with or without braces and hyphens.
        ' The id is later stored in canonical lowercase form, so different spellings of one Guid
        ' count as the same command.
        If Not FTentarGuid(FTexto(dados, "commandId"), idComando) Then
            Return "INVALID_COMMAND"
        End If

        Dim textoUrl As String = FTexto(dados, "url")
        Dim url As Uri = Nothing
        ' Only absolute URIs of at most 2048 characters pass. Relative or malformed text yields
        ' INVALID_URL.
        If textoUrl = "" OrElse textoUrl.Length > TAMANHO_MAXIMO_URL OrElse Not Uri.TryCreate(textoUrl, UriKind.Absolute, url) Then
            Return "INVALID_URL"
        End If

        If url.Scheme <> Uri.UriSchemeHttp AndAlso url.Scheme <> Uri.UriSchemeHttps Then
            Return "UNSUPPORTED_SCHEME"
        End If

        ' Credenciais na URL eliminariam a confiança no host real. Rejeitamos esse envelope
        ' inteiro para não transformar autoridade ambígua em um navegador automaticamente.
        If String.IsNullOrEmpty(url.Host) OrElse Not String.IsNullOrEmpty(url.UserInfo) Then
            Return "INVALID_URL"
        End If

        Dim expiraEmUtc As DateTime
        ' AssumeUniversal treats a timestamp without an offset as UTC, and AdjustToUniversal
        ' converts one with an offset, so expiraEmUtc is always UTC. createdAt is optional and
        ' parsed the same way.
        If Not FTentarDataUtc(FTexto(dados, "expiresAt"), expiraEmUtc) Then
            Return "INVALID_COMMAND"
        End If

        Dim criadoEmUtc As DateTime
        Dim temCriadoEm As Boolean = FTentarDataUtc(FTexto(dados, "createdAt"), criadoEmUtc)
        Dim diferencaRelogio As TimeSpan? = Nothing
        Dim expiracaoEfetivaUtc As DateTime = expiraEmUtc
        Dim expirado As Boolean

        Try
            ' Example: createdAt 10:00, expiresAt 10:02, file written 10:07 by this clock. The
            ' skew is +7 min, so the effective expiry becomes 10:09, and with the 5-minute
            ' tolerance the command expires only after 10:14 local time.
            If momentoArquivoUtc IsNot Nothing Then
                ' A janela do servidor também é medida na máquina no momento em que o comando
                ' foi escrito. Um relógio do cliente adiantado não pode transformar um
                ' comando recém-gerado em expirado por causa de (expiresAt - createdAt).
                If temCriadoEm AndAlso expiraEmUtc > criadoEmUtc Then
                    diferencaRelogio = momentoArquivoUtc.Value - criadoEmUtc
                    expiracaoEfetivaUtc = expiraEmUtc + diferencaRelogio.Value
                End If
            End If

            ' Adding the skew or the tolerance can exceed the DateTime range for extreme inputs;
            ' that throws and is reported as INVALID_COMMAND.
            expirado = agoraUtc > expiracaoEfetivaUtc.Add(ToleranciaRelogio)
        Catch ex As ArgumentOutOfRangeException
            Return "INVALID_COMMAND"
        End Try

        Dim criadoEmPreenchido As DateTime? = Nothing
        If temCriadoEm Then
            criadoEmPreenchido = criadoEmUtc
        End If

        ' The command is built even when expired so the caller can log its id, origin and skew.
        ' ExpiraEmUtc holds the corrected expiry, not the raw expiresAt.
        comando = New ComandoAberturaUrl With {
            .IdComando = idComando.ToString(),
            .Url = url,
            .ExpiraEmUtc = expiracaoEfetivaUtc,
            .CriadoEmUtc = criadoEmPreenchido,
            .DiferencaRelogio = diferencaRelogio,
            .UsuarioWindows = FTextoParaLog(FTexto(dados, "windowsUser")),
            .IdSessao = FTextoParaLog(FTexto(dados, "sessionId"))
        }

        If expirado Then
            Return "COMMAND_EXPIRED"
        End If

        Return ""
    End Function

    Private Shared Function FTexto(
        dados As Dictionary(Of String, Object),
        chave As String
    ) As String
        Dim valor As Object = Nothing
        ' Missing keys and JSON nulls both become "", which every check treats as absent. Numbers
        ' and booleans are converted with the invariant culture.
        If dados.TryGetValue(chave, valor) AndAlso valor IsNot Nothing Then
            Return Convert.ToString(valor, CultureInfo.InvariantCulture)
        End If

        Return ""
    End Function

    Private Shared Function FTentarDataUtc(
        texto As String,
        ByRef valor As DateTime
    ) As Boolean
        Return DateTime.TryParse(
            texto,
            CultureInfo.InvariantCulture,
            DateTimeStyles.AdjustToUniversal Or DateTimeStyles.AssumeUniversal,
            valor
        )
    End Function

    Private Shared Function FTextoParaLog(texto As String) As String
        ' Control characters such as CR and LF are removed so client-supplied text cannot break a
        ' log line into several. Text is then trimmed and cut to 100 characters.
        Dim valor As String = If(texto, "")
        Dim limpo As String = New String(valor.Where(Function(c) Not Char.IsControl(c)).ToArray()).Trim()
        If limpo.Length <= TAMANHO_MAXIMO_TEXTO_LOG Then
            Return limpo
        End If
        Return limpo.Substring(0, TAMANHO_MAXIMO_TEXTO_LOG)
    End Function

    Private Shared Function FOrigemParaLog(comando As ComandoAberturaUrl) As String
        Return $"usuario={comando.UsuarioWindows} sessao={comando.IdSessao}"
    End Function

    Private Shared Function FDiferencaRelogioParaLog(comando As ComandoAberturaUrl) As String
        If comando.DiferencaRelogio Is Nothing Then
            Return "diferencaRelogio=indisponivel"
        End If

        ' The skew is rounded to whole seconds with a forced sign. For example, 420.2 s gives
        ' "+420s", -3.6 s gives "-4s" and zero gives "0s".
        Return "diferencaRelogio=" & CLng(comando.DiferencaRelogio.Value.TotalSeconds).ToString("+0;-0;0", CultureInfo.InvariantCulture) & "s"
    End Function

    ''' <summary>
    ''' Um zero-byte recém-criado provavelmente ainda está entre FileStream e escrita do JSON.
    ''' Depois da janela curta, voltamos ao caminho normal e registramos o contrato inválido.
    ''' </summary>
    Private Shared Function FArquivoAindaEmEscrita(caminho As String, agoraUtc As DateTime) As Boolean
        Try
            Dim info As New FileInfo(caminho)
            ' True only for an existing empty file last written less than 60 seconds ago. Any
            ' error counts as not in progress, so the file goes down the normal reading path.
            Return info.Exists AndAlso info.Length = 0 AndAlso (agoraUtc - info.LastWriteTimeUtc) < EsperaMaximaArquivoVazio
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Shared Function FTentarGuid(
        texto As String,
        ByRef valor As Guid
    ) As Boolean
        Try
            ' Guards the empty result that FTexto returns for a missing key before the Guid
            ' constructor is called.
            If texto = "" Then
                Return False
            End If

            valor = New Guid(texto)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Shared Function FLerArquivo(caminho As String, ByRef momentoArquivoUtc As DateTime) As String
        ' Up to five attempts 200 ms apart while the writer still holds the file open. Access
        ' denied gives up at once, because waiting would not change it.
        For tentativa As Integer = 1 To 5
            Try
                Dim info As New FileInfo(caminho)
                ' Empty, oversized or vanished files return Nothing, which the caller rejects.
                ' Zero-byte files reach here only after the write grace has passed.
                If Not info.Exists OrElse info.Length = 0 OrElse info.Length > TAMANHO_MAXIMO_ARQUIVO Then
                    Return Nothing
                End If
                momentoArquivoUtc = info.LastWriteTimeUtc

                ' Read as UTF-8; a byte-order mark, if present, is honored by ReadAllText.
                Return File.ReadAllText(caminho, Encoding.UTF8)
            Catch ex As UnauthorizedAccessException
                Return Nothing
            Catch ex As IOException
                Thread.Sleep(200)
            End Try
        Next

        Return Nothing
    End Function

    Private Function FJaProcessado(idComando As String) As Boolean
        ' Expired ids are pruned before the lookup, so the map cannot grow beyond about one day of
        ' commands. The ToList copy allows removal while iterating.
        Dim limite As DateTime = DateTime.UtcNow.AddDays(-1)
        For Each expirado As String In (From item In VComandosProcessados
                                        Where item.Value < limite
                                        Select item.Key).ToList()
            VComandosProcessados.Remove(expirado)
        Next

        Return VComandosProcessados.ContainsKey(idComando)
    End Function

    Private Sub PRegistrarProcessado(idComando As String)
        ' Overwrites rather than adds, so registering an id twice just refreshes its timestamp.
        VComandosProcessados(idComando) = DateTime.UtcNow
    End Sub

    Private Shared Function FApagarComRetentativas(caminho As String) As Boolean
        ' Retries sharing and permission errors five times, 200 ms apart. The final existence
        ' check also counts a file that someone else removed meanwhile as deleted.
        For tentativa As Integer = 1 To 5
            Try
                File.Delete(caminho)
                Return True
            Catch ex As IOException
                Thread.Sleep(200)
            Catch ex As UnauthorizedAccessException
                Thread.Sleep(200)
            End Try
        Next

        Return Not File.Exists(caminho)
    End Function

    Private Sub PRejeitar(caminho As String, idComando As String, motivo As String, detalhe As String)
        ObjControleLogs.PArmazenaLogTabulado(
            TIPO_LOG,
            "ERRO",
            $"CLIENT_COMMAND_REJECTED | motivo={motivo} commandId={idComando} {detalhe}",
            ""
        )

        Try
            ' The error folder sits inside the watched folder, but the watcher and GetFiles cover
            ' only the top level, so moved files are never reprocessed.
            Dim pastaErro As String = Path.Combine(VDiretorio, DIRETORIO_ERRO)
            If Not Directory.Exists(pastaErro) Then
                Directory.CreateDirectory(pastaErro)
            End If

            Dim destino As String = Path.Combine(pastaErro, Path.GetFileName(caminho))
            ' An older rejected file with the same name is replaced, so the error folder keeps
            ' only the latest copy per name.
            If File.Exists(destino) Then
                File.Delete(destino)
            End If
            File.Move(caminho, destino)
        Catch ex As Exception
            ' Se o arquivo não puder ser movido nem apagado, ignorar o caminho evita
            ' reler indefinidamente o mesmo arquivo inválido.
            If Not FApagarComRetentativas(caminho) Then
                VArquivosIgnorados.Add(caminho)
                ObjControleLogs.PArmazenaLogTabulado(
                    TIPO_LOG,
                    "ERRO",
                    $"Arquivo rejeitado não pôde ser movido nem apagado; será ignorado até sair da pasta: {Path.GetFileName(caminho)} ({ex.Message})",
                    ""
                )
            End If
        End Try
    End Sub

    Private Shared Sub PAvisarFalhaAbertura(uri As Uri)
        Try
            ' Portuguese text only for a Portuguese UI culture; any other language gets English.
            Dim textoIngles As Boolean = CultureInfo.CurrentUICulture.TwoLetterISOLanguageName <> "pt"

            Dim mensagem As String = If(
                textoIngles,
                $"The link {uri.Host} received from the server could not be opened. Check that this computer has a default browser.",
                $"Não foi possível abrir o link {uri.Host} recebido do servidor. Verifique se este computador tem um navegador padrão."
            )

            ' Aviso exibido sem bloquear o loop de leitura. Um MessageBox
            ' síncrono travaria arquivos subsequentes até seu usuário fechá-lo.
            Dim threadAviso As New Thread(
                Sub()
                    Try
                        MessageBox.Show(
                            mensagem,
                            "TalneNo Plugin",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Exclamation,
                            MessageBoxDefaultButton.Button1,
                            MessageBoxOptions.DefaultDesktopOnly
                        )
                    Catch exAviso As Exception
                    End Try
                End Sub
            )
            ' MessageBox needs a single-threaded apartment. Marking the thread as background lets
            ' the process exit while the box is still open.
            threadAviso.SetApartmentState(ApartmentState.STA)
            threadAviso.IsBackground = True
            threadAviso.Start()
        Catch ex As Exception
            ' A notificação de falha nunca deve interromper o monitoramento de URLs.
        End Try
    End Sub

    Private Shared Sub PAbrirNoNavegadorPadrao(uri As Uri)
        ' The browser name is resolved before Process.Start, so the focus thread knows which
        ' process to search for.
        Dim nomeProcessoNavegador As String = If(
            TrazerNavegadorParaFrente,
            FNomeProcessoNavegadorPadrao(uri.Scheme),
            ""
        )

        ' UseShellExecute passes the URL to the shell's protocol association, which opens it in
        ' the user's default browser.
        Dim startInfo As New ProcessStartInfo(uri.AbsoluteUri) With {
            .UseShellExecute = True
        }
        Process.Start(startInfo)

        If nomeProcessoNavegador = "" Then
            Exit Sub
        End If

        Dim threadFoco As New Thread(
            Sub() PTrazerNavegadorParaFrente(nomeProcessoNavegador)
        ) With {
            .IsBackground = True
        }
        threadFoco.Start()
    End Sub

    Private Shared Function FNomeProcessoNavegadorPadrao(protocolo As String) As String
        Try
            Using escolhaUsuario As RegistryKey =
                Registry.CurrentUser.OpenSubKey(
                    $"Software\Microsoft\Windows\Shell\Associations\UrlAssociations\{protocolo}\UserChoice"
                )
                ' Reads the per-user default handler ProgId for the scheme. A missing key or value
                ' gives "" and disables focusing.
                Dim progId As String = If(escolhaUsuario?.GetValue("ProgId"), "").ToString()
                If progId = "" Then Return ""

                Using comando As RegistryKey =
                    Registry.ClassesRoot.OpenSubKey($"{progId}\shell\open\command")
                    Dim caminho As String = If(comando?.GetValue(""), "").ToString().Trim()
                    If caminho = "" Then Return ""

                    ' O executável vem entre aspas duplas ou como primeira palavra do comando.
                    Return Path.GetFileNameWithoutExtension(
                        If(
                            caminho.StartsWith(""""),
                            caminho.Substring(1, Math.Max(caminho.IndexOf(""""c, 1) - 1, 0)),
                            caminho.Split(" "c)(0)
                        )
                    )
                End Using
            End Using
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Private Shared Sub PTrazerNavegadorParaFrente(nomeProcesso As String)
        Try
            ' Polls up to 15 times, 200 ms apart (about three seconds), for a process with that
            ' name that has a main window.
            For tentativa As Integer = 1 To 15
                Thread.Sleep(200)

                Dim processo = Process.GetProcessesByName(nomeProcesso)
                Dim hwnd As IntPtr = processo _
                    .Select(Function(p) p.MainWindowHandle) _
                    .FirstOrDefault(Function(h) h <> IntPtr.Zero)

                If hwnd = IntPtr.Zero Then
                    Continue For
                End If

                Dim hwndPrimeiroPlano As IntPtr = GetForegroundWindow()
                ' If the browser is already in front, nothing else is done.
                If hwndPrimeiroPlano = hwnd Then
                    Exit For
                End If

                Dim threadAtual As UInteger = GetCurrentThreadId()
                ' Passing IntPtr.Zero skips the process id output, so only the thread id of the
                ' foreground window is returned.
                Dim threadPrimeiroPlano As UInteger = If(
                    hwndPrimeiroPlano <> IntPtr.Zero,
                    GetWindowThreadProcessId(hwndPrimeiroPlano, IntPtr.Zero),
                    0UI
                )

                ' Attaching this thread's input to the foreground thread lets SetForegroundWindow
                ' take effect, since Windows limits foreground changes from background threads. No
                ' attach is done when both are the same thread.
                Dim anexado As Boolean =
                    threadPrimeiroPlano <> 0UI AndAlso
                    threadPrimeiroPlano <> threadAtual AndAlso
                    AttachThreadInput(threadAtual, threadPrimeiroPlano, True)

                Try
                    If IsIconic(hwnd) Then
                        ShowWindow(hwnd, SW_RESTORE)
                    End If

                    BringWindowToTop(hwnd)
                    SetForegroundWindow(hwnd)
                Finally
                    ' Detaches in Finally so this thread's input never stays attached to the other
                    ' thread.
                    If anexado Then
                        AttachThreadInput(threadAtual, threadPrimeiroPlano, False)
                    End If
                End Try

                ' Only one focus attempt is made once a window is found, whether or not it
                ' succeeded.
                Exit For
            Next
        Catch ex As Exception
        End Try
    End Sub

    Private Sub PLimparArquivosAntigos()
        Try
            Dim pastaErro As String = Path.Combine(VDiretorio, DIRETORIO_ERRO)
            If Directory.Exists(pastaErro) Then
                For Each arquivo As FileInfo In New DirectoryInfo(pastaErro).GetFiles()
                    ' Compares local write times. Rejected files older than two days are deleted
                    ' one by one, and a locked file is simply left for a later start.
                    If arquivo.LastWriteTime < DateTime.Now.AddDays(-DIAS_RETENCAO_ERRO) Then
                        Try
                            arquivo.Delete()
                        Catch exApagar As Exception
                        End Try
                    End If
                Next
            End If

            ' Leftover .tmp files in the main folder older than one hour are removed at startup.
            For Each arquivo As FileInfo In New DirectoryInfo(VDiretorio).GetFiles("*.tmp")
                If arquivo.LastWriteTime < DateTime.Now.AddHours(-1) Then
                    Try
                        arquivo.Delete()
                    Catch exApagar As Exception
                    End Try
                End If
            Next
        Catch ex As Exception
            ' Limpeza de resíduos não deve impedir o monitoramento de URLs.
        End Try
    End Sub

End Class
