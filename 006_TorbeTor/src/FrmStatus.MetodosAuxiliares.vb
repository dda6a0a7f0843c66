' Helpers for the connection status form: they log ping statistics, load localized text, expose
' figures from the latency history and set up the screen at start. EnviarLogResumo reads
' _listaPacotesEnviados, whose tuples carry a time in Item2 and a reply flag in Item3, and clears
' it at the end, so each call reports only the packets gathered since the previous call. The
' running totals and the latency history are not reset here, so the "Total" block keeps growing
' across calls. _listaTemposLatencia is read only inside SyncLock _syncListaTemposLatencia, both
' in the summary and in the three history properties. CarregarTextosToolTip reads the _traducao
' fields, so RealizarTraducaoAplicacao has to have run first for the tooltips to show translated
' text.
Imports JallaVia.TraducaoMensagens
Imports System.Drawing.Text
Imports System.ComponentModel

Partial Public Class FrmStatus
    Inherits System.Windows.Forms.Form

#Region "Métodos Auxiliares"

    ''' <summary>
    ''' Envia para o log um resumo das estatísticas ocorridas no último DELTA de latência e perda de pacotes
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub EnviarLogResumo()

        Dim MensagemLog As String

        ' Each entry in the interval list is one probe, so its count is the number sent in this
        ' interval; for example, 10 entries with 7 flagged as received give 7 received and 3 lost.
        Dim QuantidadeTestesUltimoDelta As Long = _listaPacotesEnviados.Count
        Dim QuantidadeRecebidosUltimoDelta As Long = _listaPacotesEnviados.Where(Function(x) x.Item3).Count
        ' Item3 is a Boolean, so received plus lost always equals the number of tests.
        Dim QuantidadePerdidosUltimoDelta As Long = _listaPacotesEnviados.Where(Function(x) Not x.Item3).Count
        Dim TempoMaximoUltimoDelta As Long
        Dim TempoMinimoUltimoDelta As Long
        Dim TempoMedioUltimoDelta As Long

        Dim PorcentagemPerdaUltimoDelta As Double
        Dim PorcentagemPerdaTotal As Double

        ' Max, Min and Average on an empty sequence throw in LINQ, so this check keeps them from
        ' running when every probe in the interval was lost.
        Dim AlgoFoiRecebido = _listaPacotesEnviados.Any(Function(x) x.Item3)

        ' If no packet in the interval got a reply, the minimum, maximum and average stay at 0 and
        ' are logged as 0.
        If (AlgoFoiRecebido) Then
            TempoMaximoUltimoDelta = _listaPacotesEnviados.Where(Function(x) x.Item3).Max(Function(x) x.Item2)
            TempoMinimoUltimoDelta = _listaPacotesEnviados.Where(Function(x) x.Item3).Min(Function(x) x.Item2)
            ' CLng rounds the Double average to the nearest whole number with ties to even; for
            ' example, replies of 10 and 15 average 12.5, which is stored as 12.
            TempoMedioUltimoDelta = CLng(_listaPacotesEnviados.Where(Function(x) x.Item3).Average(Function(x) x.Item2))
        End If

        ' In VB, dividing two Longs with / gives a Double, so 0/0 would be NaN rather than an
        ' error; this guard keeps the loss at 0 for an empty interval. Example: 3 lost of 10 sent
        ' gives 30.
        If QuantidadeTestesUltimoDelta > 0 Then
            PorcentagemPerdaUltimoDelta = (QuantidadePerdidosUltimoDelta / QuantidadeTestesUltimoDelta) * 100
        End If
        ' The totals are kept elsewhere in the class; the same guard keeps the overall loss at 0
        ' instead of NaN before any packet has been counted.
        If _pacotesEnviadosTotal > 0 Then
            PorcentagemPerdaTotal = ((_pacotesPerdidosTotal / _pacotesEnviadosTotal) * 100)
        End If

        Log.EnviarLogAsync("----------------------------------------------------------------------------------------")
        ' Each line takes its own DateTime.Now, so lines in one summary can show different seconds
        ' if the clock ticks over between them.
        MensagemLog = String.Format("{0} - Current:", DateTime.Now.ToString("HH:mm:ss"))
        Log.EnviarLogAsync(MensagemLog)

        Dim MediaTesteTotal As Double

        ' {4:N0} formats the percentage with no decimals in the current culture; for example,
        ' 33.33 is written as "33".
        MensagemLog = String.Format("{0} - Packets: Sent = {1}, Received = {2}, Lost = {3} ({4:N0}% loss)",
                                    DateTime.Now.ToString("HH:mm:ss"),
                                    QuantidadeTestesUltimoDelta,
                                    QuantidadeRecebidosUltimoDelta,
                                    QuantidadePerdidosUltimoDelta,
                                    PorcentagemPerdaUltimoDelta)

        Log.EnviarLogAsync(MensagemLog)

        MensagemLog = String.Format("{0} - Time: Minimum = {1}, Maximum= {2}, Average = {3:N0}",
                                    DateTime.Now.ToString("HH:mm:ss"),
                                    TempoMinimoUltimoDelta,
                                    TempoMaximoUltimoDelta,
                                    TempoMedioUltimoDelta)

        Log.EnviarLogAsync(MensagemLog)

        Log.EnviarLogAsync("----------------------------------------------------------------------------------------")
        MensagemLog = String.Format("{0} - Total:", DateTime.Now.ToString("HH:mm:ss"))
        Log.EnviarLogAsync(MensagemLog)

        MensagemLog = String.Format("{0} - Packets: Sent = {1}, Received = {2}, Lost = {3} ({4:N0}% loss)",
                                    DateTime.Now.ToString("HH:mm:ss"),
                                    _pacotesEnviadosTotal,
                                    _pacotesRecebidosTotal,
                                    _pacotesPerdidosTotal,
                                    PorcentagemPerdaTotal)

        Log.EnviarLogAsync(MensagemLog)

        ' The latency history is shared with other code that locks the same object, so the average
        ' is read under the lock. Minimum and maximum come from _tempoMinimoLatencia and
        ' _tempoMaximoLatencia, which are not taken from this list.
        SyncLock _syncListaTemposLatencia
            If _listaTemposLatencia.Count > 0 Then
                ' Average on the history has no empty-list overload that returns 0, which is why
                ' the Count check comes first.
                MediaTesteTotal = _listaTemposLatencia.Average
            Else
                MediaTesteTotal = 0
            End If
        End SyncLock

        MensagemLog = String.Format("{0} - Time: Minimum = {1}, Maximum= {2}, Average = {3:N0}",
                                    DateTime.Now.ToString("HH:mm:ss"),
                                    _tempoMinimoLatencia,
                                    _tempoMaximoLatencia,
                                    MediaTesteTotal)

        Log.EnviarLogAsync(MensagemLog)

        Log.EnviarLogAsync("----------------------------------------------------------------------------------------")

        ' Clearing the interval list makes the next call start a fresh interval; the counters and
        ' the latency history stay as they are.
        _listaPacotesEnviados.Clear()

    End Sub

    ''' <summary>
    ''' Realiza as traduções das mensagens, titulos e informações.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RealizarTraducaoAplicacao()

        '//Traduzindo mensagens
        _traducaoTitulo = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.MAIN_TITLE)
        ' The title strings are kept in fields instead of being written to controls, so code
        ' elsewhere can switch between the normal and paused title without looking the text up
        ' again.
        _traducaoTituloPaused = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.MAIN_TITLE_PAUSED)
        _traducaoConnectionSpeedAvailable = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.CONNECTION_SPEED_AVAILABLE)
        _traducaoConnectionSpeedUnavailable = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.CONNECTION_SPEED_UNAVAILABLE)
        _traducaoConnectionSpeedError = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.CONNECTION_SPEED_ERROR)
        _traducaoConnectionSpeedTesting = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.CONNECTION_SPEED_TESTING)
        '//Traduzindo informações

        _traducaoSpeedTest = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.BUTTON_SPEED_TEST)
        _traducaoResetTest = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.BUTTON_RESET_TEST)
        _traducaoLogHistory = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.BUTTON_HISTORY)
        _traducaoInformation = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.BUTTON_INFORMATION)

        _traducaoPauseTest = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.BUTTON_PAUSE)
        _traducaoContinueTest = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.BUTTON_CONTINUE)

        _traducaoAlertaTitulo = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.ALERT_TITLE)
        _traducaoAlertaDescricao = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.ALERT_DESCRIPTION)

        _traducaoTituloPopUp = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.POPUP_TITLE)
        _traducaoTextoPopUp = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.POPUP_TEXT)

        ' Static label captions are written straight to the controls, since their text does not
        ' depend on the connection state.
        LblTimeRestDescricao.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.LABEL_TIME_REST)
        LblConnectionStatusDescricao.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.LABEL_CONNECTION_STATUS)
        LblLatencyNowDescricao.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.LABEL_LATENCY_NOW)
        LblLatencyAVGDescricao.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.LABEL_LATENCY_AVG)
        LblPacketLossDescricao.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.LABEL_PACKET_LOSS)
        LblConnectionSpeedDescricao.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.LABEL_CONNECTION_SPEED)

        ' The virtual printer menu item is translated here along with the labels, so every call to
        ' this method refreshes it too.
        MniInstalacaoDriverImpressoraVirtual.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.MENU_INSTALL_VIRTUAL_PRINTER)

        ' The legend texts for the connected, no connection and stopped states are kept for the
        ' status display to pick from.
        _traducaoConnectionStatusConnected = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.LEGEND_CONNECTED)
        _traducaoConnectionStatusDisconnected = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.LEGEND_NO_CONNECTION)
        _traducaoConnectionStatusPaused = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.LEGEND_STOPPED)

        ' The row captions for speed, response, average and stability are translated in the same
        ' pass.
        LblVelRot.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.SPEED_LABEL)
        LblRespRot.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.PING_LABEL)
        LblMediaRot.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.STATUS_AVG_RESPONSE_LABEL)
        LblEstabRot.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.STABILITY_LABEL)

        '//Popula as traduções de UI complexas (status, velocidade, latência, estabilidade, tempo, perda)
        PreencherTraducaoUiPopup()

    End Sub

    ''' <summary>
    ''' Preenche os campos de tradução para montagem do status e relógio dentro do dialog popup.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub PreencherTraducaoUiPopup()

        '//Status principal
        _traducaoUiHeroBomTitulo = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.STATUS_CONNECTED_TITLE)
        ' There is one title and subtitle pair for each main state: connected, unstable and no
        ' internet.
        _traducaoUiHeroBomSub = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.STATUS_CONNECTED_SUBTITLE)
        _traducaoUiHeroAtencaoTitulo = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.STATUS_UNSTABLE_TITLE)
        _traducaoUiHeroAtencaoSub = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.STATUS_UNSTABLE_SUBTITLE)
        _traducaoUiHeroSemTitulo = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.STATUS_NO_INTERNET_TITLE)
        _traducaoUiHeroSemSub = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.STATUS_NO_INTERNET_SUBTITLE)

        '//Velocidade
        _traducaoUiVelGood = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.SPEED_QUALITY_FAST)
        ' These five speed texts cover a fast result, a slow result, no signal, not yet tested and
        ' a test in progress.
        _traducaoUiVelSlow = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.SPEED_QUALITY_SLOW)
        _traducaoUiVelNoSignal = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.SPEED_QUALITY_NO_SIGNAL)
        _traducaoUiVelNotTested = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.SPEED_NOT_TESTED)
        _traducaoUiVelProcessing = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.SPEED_QUALITY_PROCESSING)

        '//Latência
        _traducaoUiLatNormal = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.PING_NORMAL)
        _traducaoUiLatSlow = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.PING_SLOW)
        _traducaoUiLatVerySlow = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.PING_VERY_SLOW)
        _traducaoUiLatNoResponse = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.PING_NO_RESPONSE)

        '//Estabilidade
        _traducaoUiStabExcellent = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.STABILITY_GREAT)
        _traducaoUiStabGood = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.STABILITY_GOOD)
        _traducaoUiStabFair = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.STABILITY_FAIR)
        _traducaoUiStabPoor = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.STABILITY_POOR)

        '//Tempo
        _traducaoUiTempoSeg = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.TIME_SECONDS_AGO)
        ' The three "time ago" texts cover seconds, minutes with seconds, and hours with minutes.
        _traducaoUiTempoMinSeg = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.TIME_MINUTES_SECONDS_AGO)
        _traducaoUiTempoHoraMin = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.TIME_HOURS_MINUTES_AGO)

        '//Perda - Formato com placeholder.
        Dim FmtLoc = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.PACKET_LOSS)
        ' The localized loss text turns into a String.Format template by swapping "0%" for "{0}%";
        ' for example, "Lost 0%" becomes "Lost {0}%". Replace changes every match, so "10%" would
        ' become "1{0}%". A text without "0%" is stored unchanged, and formatting it then inserts
        ' no number.
        If FmtLoc.Contains("0%") Then
            FmtLoc = FmtLoc.Replace("0%", "{0}%")
        End If
        _traducaoUiFmtPctLost = FmtLoc

    End Sub

    ''' <summary>
    ''' Retorna o menor tempo do histórico de latências (fonte contínua).
    ''' </summary>
    ''' <remarks></remarks>
    Friend ReadOnly Property HistoricoPingMinMs() As Long
        Get
            ' The lock is the same one EnviarLogResumo uses. An empty or missing history returns
            ' 0, which looks the same as a real 0 ms reply.
            SyncLock _syncListaTemposLatencia
                If _listaTemposLatencia Is Nothing OrElse _listaTemposLatencia.Count = 0 Then Return 0
                Return _listaTemposLatencia.Min()
            End SyncLock
        End Get
    End Property

    ''' <summary>
    ''' Retorna a média do histórico de latências (fonte contínua).
    ''' </summary>
    ''' <remarks></remarks>
    Friend ReadOnly Property HistoricoPingMediaMs() As Long
        Get
            SyncLock _syncListaTemposLatencia
                If _listaTemposLatencia Is Nothing OrElse _listaTemposLatencia.Count = 0 Then Return 0
                ' CLng rounds the average to the nearest whole number with ties to even; for
                ' example, 20 and 25 ms give 22.5, returned as 22.
                Return CLng(_listaTemposLatencia.Average())
            End SyncLock
        End Get
    End Property

    ''' <summary>
    ''' Retorna o maior tempo do histórico de latências (fonte contínua).
    ''' </summary>
    ''' <remarks></remarks>
    Friend ReadOnly Property HistoricoPingMaxMs() As Long
        Get
            SyncLock _syncListaTemposLatencia
                If _listaTemposLatencia Is Nothing OrElse _listaTemposLatencia.Count = 0 Then Return 0
                ' Like the minimum, this returns 0 when there is no data, so callers cannot tell
                ' "no history" from a real 0 ms maximum.
                Return _listaTemposLatencia.Max()
            End SyncLock
        End Get
    End Property

    ''' <summary>
    ''' Configura elementos de tela e apresenta alerta caso a internet apresente instabilidades constantes.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ConfigurarTela()

        ' GetCommandLineArgs puts the executable path at index 0, so a length above 1 means at
        ' least one argument was given, whatever its value.
        _estaVisivel = (Environment.GetCommandLineArgs.Length > 1)

        ' The virtual printer install message flag is reset before any of the steps below run.
        ExibindoMensagemDeInstalacaoVirtualPrinter = False

        ' The taskbar icon and the form position are set up before images, statuses and tooltips
        ' are loaded.
        ApresentarIconeBarraTarefas()

        PosicionarForm()

        CarregarImagemCustomizada()
        CarregarIconeCustomizado()

        ' The initial statuses are shown only after the custom image and icon have been loaded.
        ApresentarStatusIniciais()

        CarregarTextosToolTip()

        ' Visibility is applied last, after every control has been filled, and it is driven by the
        ' flag computed from the command line.
        AlterarVisibilidadeAplicacao(Not _estaVisivel, False)

    End Sub

    ''' <summary>
    ''' Carrega os textos informativos sobre os Pictures existentes na tela.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CarregarTextosToolTip()

        ' Each tooltip uses a translated field set in RealizarTraducaoAplicacao; if those fields
        ' have not been filled yet, the tooltips get whatever value the fields hold at that
        ' moment.
        ToolTipImagens.SetToolTip(PicSpeedTest, _traducaoSpeedTest)
        ToolTipImagens.SetToolTip(PicPauseTest, _traducaoPauseTest)
        ToolTipImagens.SetToolTip(PicResetTest, _traducaoResetTest)
        ToolTipImagens.SetToolTip(PicLogHistory, _traducaoLogHistory)
        ToolTipImagens.SetToolTip(PicInformation, _traducaoInformation)

    End Sub

#End Region

End Class
