Imports TalneNoFunctions

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmStatus
    Inherits System.Windows.Forms.Form

    Const PATH_VPPRINT_REAL As String = "C:\Windows\System32\vpprint.exe"   ' Sempre este caminho!
    ''' <summary>
    ''' Sysnative is visible only to 32-bit processes on 64-bit Windows. It lets them reach the real
    ''' System32, which the file system redirector would otherwise map to SysWOW64.
    ''' </summary>
    Const PATH_VPPRINT_x86_REDIRECT As String = "C:\Windows\Sysnative\vpprint.exe" ' No x86, o SO redireciona para: C:\Windows\System32
    Const PATH_VPPRINT_x64_REDIRECT As String = "C:\Windows\SysWOW64\vpprint.exe" ' No x64, o SO redireciona para: C:\Windows\System32

    Friend Shared ReadOnly URL_PADRAO As String = My.Settings.UrlPadrao
    Friend Const URL_PADRAO_NACIONAL As String = "registro.br"

#Region " Cores "
    Private Shared ReadOnly CorUiBomAccent As Color = Color.FromArgb(&H63, &H99, &H22)
    Private Shared ReadOnly CorUiBomHeroFundo As Color = Color.FromArgb(&HE8, &HF4, &HDE)
    Private Shared ReadOnly CorUiBomTituloHero As Color = Color.FromArgb(&HA, &H38, &H73)
#End Region

#Region " Propriedades "

    Private _tituloJanela As String = "Internet Check"
    Friend Property UrlConexao As String = URL_PADRAO
    Friend Property UrlConexaoSucesso As String
    Private _idProcesso As Integer

    Private _tempoDecorrido As String

    Private _conectadoInternet As Boolean
    Private _pingComSucesso As Boolean = False
    Private _latenciaAtual As Long
    Private _latenciaMedia As Double
    Private _pacotesEnviadosTotal As Long
    Private _pacotesRecebidosTotal As Long
    Private _pacotesPerdidosTotal As Long
    Private _tempoMaximoLatencia As Long
    ''' <summary>
    ''' Starts at Long.MaxValue so the first reply always replaces it. Until a reply arrives, it
    ''' holds that value rather than a real time.
    ''' </summary>
    Private _tempoMinimoLatencia As Long = Long.MaxValue
    Private _listaTemposLatencia As New List(Of Long)
    Private ReadOnly _syncListaTemposLatencia As New Object

    Private _porcentagemPacotesPerdidos As Long
    Private _velocidadeConexao As Double
    Private _statusVelocidadeConexao As String

    Private _pausarOperacoes As Boolean
    Private _reiniciarTimer As Boolean
    Private _reinicarStatusConexao As Boolean

    Private _ultimaNotificacao As DateTime
    Private _ultimoAlertaDesconexao As DateTime
    Private _ultimaAtividade As DateTime = DateTime.Now
    Private _quantidadeAlertasEnviadas As Integer

    ''' <summary>
    ''' Each entry holds the send time, the reply time in ms, and whether a reply arrived. Only
    ''' EnviarLogReset clears it here.
    ''' </summary>
    Private _listaPacotesEnviados As New List(Of Tuple(Of DateTime, Long, Boolean))
    Private _tempoInatividade As New Stopwatch

    Friend Property Log As LogInformacoes
    Private _posicao As Point

    Private _estaVisivel As Boolean
    Private ExibindoMensagemDeInstalacaoVirtualPrinter As Boolean

#End Region

#Region " Strings de Tradução "

    Private _traducaoTitulo As String
    Private _traducaoTituloPaused As String
    Private _traducaoConnectionStatusConnected As String
    Private _traducaoConnectionStatusDisconnected As String
    Private _traducaoConnectionSpeedAvailable As String
    Private _traducaoConnectionSpeedUnavailable As String
    Private _traducaoConnectionSpeedError As String
    Private _traducaoConnectionSpeedTesting As String
    Private _traducaoPauseTest As String
    Private _traducaoContinueTest As String
    Private _traducaoAlertaTitulo As String
    Private _traducaoAlertaDescricao As String
    Private _traducaoConnectionStatusPaused As String
    Private _traducaoSpeedTest As String
    Private _traducaoResetTest As String
    Private _traducaoLogHistory As String
    Private _traducaoInformation As String
    Private _traducaoTituloPopUp As String
    Private _traducaoTextoPopUp As String
    Private _traducaoUiHeroBomTitulo As String
    Private _traducaoUiHeroBomSub As String
    Private _traducaoUiHeroAtencaoTitulo As String
    Private _traducaoUiHeroAtencaoSub As String
    Private _traducaoUiHeroSemTitulo As String
    Private _traducaoUiHeroSemSub As String
    Private _traducaoUiVelGood As String
    Private _traducaoUiVelSlow As String
    Private _traducaoUiVelNoSignal As String
    Private _traducaoUiVelNotTested As String
    Private _traducaoUiVelProcessing As String
    Private _traducaoUiLatNormal As String
    Private _traducaoUiLatSlow As String
    Private _traducaoUiLatVerySlow As String
    Private _traducaoUiLatNoResponse As String
    Private _traducaoUiStabExcellent As String
    Private _traducaoUiStabGood As String
    Private _traducaoUiStabFair As String
    Private _traducaoUiStabPoor As String
    Private _traducaoUiFmtPctLost As String
    Private _traducaoUiTempoSeg As String
    Private _traducaoUiTempoMinSeg As String
    Private _traducaoUiTempoHoraMin As String
#End Region

#Region " Controles "

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

#Region " Inicialização da Aplicação "


    ' Realiza as configuração iniciais
    Private Sub IniciarTela()

        RealizarTraducaoAplicacao()

        ' Inicializa o sistemas com os valores de domínio e id do processo
        RecuperarParametros()
        ' Must run after RecuperarParametros, because the log is created with the host taken from
        ' the command line.
        IniciarLog()

        ' Inicia as configurações do form
        ConfigurarTela()

        ' Inicia TImer
        IniciarServicos()
    End Sub

    ' Recupera os parâmetros recebidos para configuração inicial do sistema
    Private Sub RecuperarParametros()

        ' Ajusta para o sistema fechar se não houver parâmetros.
        ' Motivo:
        '   Ele pode ter sido chamado sem processo e não tem como obter retorno.
        VerificarParametro()

        ' Recupera o host
        RecuperarParametroHost()

        ' Recupera o id do processo
        RecuperarParametroIdProcesso()
    End Sub

    Private Sub VerificarParametro()
        ' Element 0 is the executable path, so a length of 1 means no parameters were passed.
        If Environment.GetCommandLineArgs.Length = 1 Then

            FecharAplicacao()
        End If
    End Sub

    Private Sub RecuperarParametroHost()
        Dim url = RetornarParametroCommandLine("host")
        If Not String.IsNullOrWhiteSpace(url) Then
            UrlConexao = url
        End If

        UrlConexaoSucesso = UrlConexao
    End Sub

    Private Sub RecuperarParametroIdProcesso()

        Dim idProcesso = RetornarParametroCommandLine("id")

        If Not String.IsNullOrWhiteSpace(idProcesso) Then

            ' The parsed value is discarded and only used as a check. Non-numeric or out-of-range
            ' ids leave _idProcesso at 0.
            If Integer.TryParse(idProcesso, 0) Then
                _idProcesso = CInt(idProcesso)
            End If
        End If
    End Sub

    ' Recupera os parametros passados
    Private Function RetornarParametroCommandLine(ByVal parametro As String) As String

        Dim retorno As String

        ' Works on a copy because element 0 is overwritten below.
        Dim argumentos = DirectCast(Environment.GetCommandLineArgs.Clone, String())

        Dim stringGeral = String.Empty

        ' Only the executable path is present, so no parameter can be found.
        If argumentos.Count <= 1 Then
            retorno = String.Empty
        Else

            ' Blanks the executable path so it can never match a "name:" prefix. The remaining
            ' arguments are then joined with "|" and split again. For example, host:registro.br
            ' and id:42 give "|host:registro.br|id:42|". The first element that starts with the
            ' case-sensitive prefix wins, and any later duplicates are ignored.
            argumentos(0) = ""

            ' monta o texto com todos os parametros juntos
            argumentos.ToList.ForEach(Sub(x) stringGeral &= x & "|")

            ' encontra o parametro esperado
            Dim parametroEncontrado = stringGeral.Split("|"c).ToList.FirstOrDefault(Function(x) x.StartsWith(parametro & ":"))

            If String.IsNullOrWhiteSpace(parametroEncontrado) Then
                retorno = String.Empty
            Else
                ' Replace removes every occurrence of the prefix, not only the leading one, so
                ' "host:registro.br" yields "registro.br".
                retorno = parametroEncontrado.Replace(parametro & ":", "").Trim
            End If
        End If

        Return retorno
    End Function

#End Region

#Region " Rotinas utilizadas "

    ' Inicia o envio de logs para o servidor
    Public Sub IniciarLog()

        ' The log is bound to the host at creation time. Changing UrlConexao later does not
        ' rebuild it.
        Log = New LogInformacoes(UrlConexao)

        ' Inicia monitoramento Envio de Log
        Log.IniciarEnvioLog()
    End Sub

    Private Sub EnviarLogReset()
        ' Emptying the list restarts the 10-second window that triggers the summary log.
        _listaPacotesEnviados.Clear()
        Log.GerarNovoCabecalho()
    End Sub

    Private Sub EnviarLog(ByVal data As DateTime, ByVal texto As String)
        ' Only the time of day is written, in 24-hour form, so lines from different days look
        ' alike.
        Log.EnviarLogAsync($"{data.ToString("HH:mm:ss")} - {texto}")
    End Sub

    Private Sub EnviarLog(ByVal data As DateTime, ByVal millisegundos As Long, ByVal recebido As Boolean)
        Dim texto As String

        ' Every call counts as a sent packet, received or lost as the ping reported it (a reply
        ' may take 0 ms), so sent always equals received plus lost.
        _pacotesEnviadosTotal += 1
        _listaPacotesEnviados.Add(New Tuple(Of DateTime, Long, Boolean)(data, millisegundos, recebido))

        If recebido Then
            _pacotesRecebidosTotal += 1

            ' É feita uma estratégia aqui para evitar erro por conta de multithread
            ' https://msdn.microsoft.com/en-us/library/c5kehkcz%28v=vs.90%29.aspx
            SyncLock (_syncListaTemposLatencia)
                ' Any other code reading or clearing this list must take the same lock.
                _listaTemposLatencia.Add(millisegundos)
            End SyncLock

            _tempoMaximoLatencia = If(millisegundos > _tempoMaximoLatencia, millisegundos, _tempoMaximoLatencia)
            _tempoMinimoLatencia = If(millisegundos < _tempoMinimoLatencia, millisegundos, _tempoMinimoLatencia)

            ' The byte count in this line is fixed text, not a measured size.
            texto = $"{data.ToString("HH:mm:ss")} - Reply from {UrlConexao}: bytes=32 time={millisegundos}ms"
        Else
            _pacotesPerdidosTotal += 1
            texto = $"{data.ToString("HH:mm:ss")} - Reply from {UrlConexao}: Lost packet.."
        End If

        Log.EnviarLogAsync(texto)

        ' Valida se envia o log de resumo, antes de enviar as informações atuais
        If _listaPacotesEnviados.Any(Function(x) DateDiff(DateInterval.Second, x.Item1, DateTime.Now) > 10) Then
            ' Fires once any recorded packet is more than 10 seconds old, measured as DateDiff's
            ' count of second boundaries crossed. The current packet's line has already been
            ' queued by this point.
            EnviarLogResumo()
        End If
    End Sub

#End Region

End Class
