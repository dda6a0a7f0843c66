' Runs the status window of an internet connection monitor. Worker threads measure elapsed time,
' ping a host, watch for inactivity and test speed, and they write their results into shared form
' fields. AtualizarInformacoesTela reads those fields and turns each metric into a coloured flag
' and label, and also sets the tray icon. Threshold bands are the same for every metric: 250 and
' 400 ms for latency, 5 and 15 percent for loss, and 250 and 50 KB for speed. When the connection
' stays bad, the window is shown without taking focus. FecharAplicacao ends the process, because
' the worker loops never return.
Imports System.Net.NetworkInformation
Imports System.Threading
Imports JallaVia
Imports JallaVia.TraducaoMensagens

Partial Public Class FrmStatus
    Inherits Form

#Region "Métodos privados"
    ''' <summary>
    ''' Maps faixa to one set of four localisation keys: "ok" and "warn" choose their own sets, and
    ''' any other value, including Nothing, falls to the offline set. The four resolved texts are
    ''' then applied to every control in each metric row, so hovering the caption, dot, word or
    ''' number shows the same tooltip.
    ''' </summary>
    Private Sub AtualizarTooltipsMetricasLinhas(faixa As String)
        If Me.IsDisposed Then Exit Sub

        Dim ttSpeed As String
        Dim ttPing As String
        Dim ttPingAvg As String
        Dim ttStability As String

        Select Case faixa
            Case "ok"
                ttSpeed = MensagensConnectionStatus.HERO_OK_TOOLTIP_SPEED
                ttPing = MensagensConnectionStatus.HERO_OK_TOOLTIP_PING
                ttPingAvg = MensagensConnectionStatus.HERO_OK_TOOLTIP_PING_AVG
                ttStability = MensagensConnectionStatus.HERO_OK_TOOLTIP_STABILITY
            Case "warn"
                ttSpeed = MensagensConnectionStatus.HERO_WARN_TOOLTIP_SPEED
                ttPing = MensagensConnectionStatus.HERO_WARN_TOOLTIP_PING
                ttPingAvg = MensagensConnectionStatus.HERO_WARN_TOOLTIP_PING_AVG
                ttStability = MensagensConnectionStatus.HERO_WARN_TOOLTIP_STABILITY
            Case Else
                ttSpeed = MensagensConnectionStatus.HERO_OFFLINE_TOOLTIP_SPEED
                ttPing = MensagensConnectionStatus.HERO_OFFLINE_TOOLTIP_PING
                ttPingAvg = MensagensConnectionStatus.HERO_OFFLINE_TOOLTIP_PING_AVG
                ttStability = MensagensConnectionStatus.HERO_OFFLINE_TOOLTIP_STABILITY
        End Select

        ' The constants are keys, not display text. LocaleProvider resolves each one to the string
        ' for the current language.
        Dim speedText As String = LocaleProvider.[Get](Of MensagensConnectionStatus)(ttSpeed)
        Dim pingText As String = LocaleProvider.[Get](Of MensagensConnectionStatus)(ttPing)
        Dim pingAvgText As String = LocaleProvider.[Get](Of MensagensConnectionStatus)(ttPingAvg)
        Dim stabilityText As String = LocaleProvider.[Get](Of MensagensConnectionStatus)(ttStability)

        ' Velocidade de Conexão (controles: LblVelRot, PbVelBolinha, LblVelPalavra, LblVelNum)
        For Each ctrl As Control In {LblVelRot, PbVelBolinha, LblVelPalavra, LblVelNum}
            ToolTipImagens.SetToolTip(ctrl, speedText)
        Next

        ' PING ATUAL (controles: LblRespRot, PbRespBolinha, LblRespPalavra, LblRespNum)
        For Each ctrl As Control In {LblRespRot, PbRespBolinha, LblRespPalavra, LblRespNum}
            ToolTipImagens.SetToolTip(ctrl, pingText)
        Next

        ' PING AVERAGE (controles: LblMediaRot, PbMediaBolinha, LblMediaPalavra, LblMediaNum)
        For Each ctrl As Control In {LblMediaRot, PbMediaBolinha, LblMediaPalavra, LblMediaNum}
            ToolTipImagens.SetToolTip(ctrl, pingAvgText)
        Next

        ' ESTABILIDADE (controles: LblEstabRot, PbEstabBolinha, LblEstabPalavra, LblEstabNum)
        For Each ctrl As Control In {LblEstabRot, PbEstabBolinha, LblEstabPalavra, LblEstabNum}
            ToolTipImagens.SetToolTip(ctrl, stabilityText)
        Next
    End Sub

    ''' <summary>
    ''' Shows or hides the form from any thread. The check against _estaVisivel happens on the
    ''' calling thread before marshalling, so a call that asks for the current state does nothing.
    ''' When the form is shown, the inactivity timer starts; when it is hidden, the timer stops.
    ''' </summary>
    Private Sub AlterarVisibilidadeAplicacao(ByVal mostrarAplicacao As Boolean, Optional semFoco As Boolean = False)
        If mostrarAplicacao = _estaVisivel Then Exit Sub

        If Me.InvokeRequired Then
            If Not Me.IsDisposed Then
                Me.Invoke(Sub() AlterarVisibilidadeAplicacao(mostrarAplicacao, semFoco))
            End If
        Else
            If Not Me.IsDisposed Then
                If mostrarAplicacao Then
                    ' For a focus-free notification, the window is shown through User32 before the
                    ' form properties are set. In the normal path the form is made visible first
                    ' and then brought to the front.
                    If semFoco Then
                        User32.MostrarJanelaSemFoco(Me)

                        Me.ShowInTaskbar = True
                        Me.Opacity = 100
                        Me.Visible = True
                    Else
                        Me.ShowInTaskbar = True
                        Me.Opacity = 100
                        Me.Visible = True
                        User32.MostrarJanelaSemFoco(Me)
                        Me.BringToFront()
                    End If

                    _estaVisivel = True

                    _tempoInatividade.Start()
                Else
                    Me.ShowInTaskbar = False
                    Me.Opacity = 0
                    Me.Visible = False
                    Me.SendToBack()
                    _tempoInatividade.Stop()

                    _estaVisivel = False

                    ' Hiding also clears any wait cursor, so the cursor does not stay busy while
                    ' the window is invisible.
                    Me.UseWaitCursor = False
                    Cursor.Current = Cursors.Default
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The speed label shows this status text for as long as _velocidadeConexao is zero or less.
    ''' See AtualizarInformacoesTelaVelocidadeConexao.
    ''' </summary>
    Private Sub ApresentarStatusIniciais()
        _statusVelocidadeConexao = _traducaoConnectionSpeedAvailable
    End Sub

    Private Sub ApresentarIconeBarraTarefas()
        ' The tray tooltip is built from the company name read through RegistroWindows.
        IconeRelogio.Text = $"{RegistroWindows.RetornarNomeEmpresa()} Internet Check"
        IconeRelogio.ContextMenu = MnuIconeRelogio
        IconeRelogio.Visible = True
    End Sub

    ''' <summary>
    ''' Places the form in the bottom-right corner of the primary screen's working area. Example: a
    ''' 1920x1040 area and a 300x200 form give the location (1620, 840). If the form does not fit,
    ''' its location is left as it is.
    ''' </summary>
    Private Sub PosicionarForm()
        Dim posY As Integer = Screen.PrimaryScreen.WorkingArea.Height
        Dim posX As Integer = Screen.PrimaryScreen.WorkingArea.Width

        If posY > Me.Height AndAlso posX > Me.Width Then
            posY = posY - Me.Height
            posX = posX - Me.Width

            Me.Location = New Point(posX, posY)
        End If
    End Sub

    Private Sub CarregarImagemCustomizada()
        Dim icone As String = System.IO.Path.Combine(Application.StartupPath, "Icone.png")

        If System.IO.File.Exists(icone) Then
            PicIcone.Image = Image.FromFile(icone)
            PicIcone.SizeMode = PictureBoxSizeMode.StretchImage
        End If
    End Sub

    ''' <summary>
    ''' Tenta carregar o ícone customizado no próprio formulário e no tray.
    ''' Se não houver ícone customizado, usa o ícone padrão (embutido nos recursos).
    ''' </summary>
    Private Sub CarregarIconeCustomizado()
        ' The names are tried in this order, and the first file that exists wins. If none exists,
        ' the embedded icon is used when it loads, and otherwise the current icon is kept.
        Dim caminhosPossiveis As String() = {
            IO.Path.Combine(Application.StartupPath, "icon.ico"),
            IO.Path.Combine(Application.StartupPath, "Icone.ico"),
            IO.Path.Combine(Application.StartupPath, "Icon.ico")
        }

        For Each caminho In caminhosPossiveis
            If IO.File.Exists(caminho) Then
                Me.Icon = New Icon(caminho)
                Return
            End If
        Next

        Dim iconePadrao As Icon = InterFontUi.CarregarIconeAplicacao()

        If iconePadrao IsNot Nothing Then
            Me.Icon = iconePadrao
        End If
    End Sub

    ''' <summary>
    ''' Each procedure runs on its own new thread and loops forever. These are default foreground
    ''' threads, so they alone would keep the process alive after the UI closes.
    ''' </summary>
    Private Sub IniciarServicos()
        IniciarProcedimentoViaThread(AddressOf ProcessarTempoDecorrido)

        IniciarProcedimentoViaThread(AddressOf ProcessarConexao)

        IniciarProcedimentoViaThread(AddressOf MonitorarInatividadeProcessoAplicacao)

        IniciarProcedimentoViaThread(AddressOf ControlarInatividadeUsuario)
    End Sub

    Private Sub IniciarProcedimentoViaThread(ByVal metodo As ThreadStart)
        Dim thr As New Thread(metodo)
        thr.Start()
    End Sub

    ''' <summary>
    ''' Reads fields that the worker threads write without locking, so one refresh may mix values
    ''' from different ping cycles.
    ''' </summary>
    Private Sub AtualizarInformacoesTela()
        AtualizarInformacoesTelaTempoDecorrido()
        AtualizarInformacoesTelaConexaoInternet()
        AtualizarInformacoesTelaLatenciaAtual()
        AtualizarInformacoesTelaLatenciaMedia()
        AtualizarInformacoesTelaPacotesPerdidos()
        AtualizarInformacoesTelaVelocidadeConexao()
        AtualizarInformacoesIconeBarraTarefas()
    End Sub

    Private Sub AtualizarInformacoesTelaTempoDecorrido()
        LblTimeRest.Text = _tempoDecorrido
    End Sub

    ''' <summary>
    ''' Paused takes priority over everything else. When disconnected, the flag is red only if some
    ''' ping has ever succeeded; before the first success it stays gray.
    ''' </summary>
    Private Sub AtualizarInformacoesTelaConexaoInternet()
        If _pausarOperacoes Then
            InformarStatus(PicConnectionStatus, LblConnectionStatus, _traducaoConnectionStatusPaused, Bandeira.Cinza)
            Return
        End If

        If _conectadoInternet Then
            InformarStatus(PicConnectionStatus, LblConnectionStatus, _traducaoConnectionStatusConnected, Bandeira.Verde)
            Return
        End If

        If _pingComSucesso Then
            InformarStatus(PicConnectionStatus, LblConnectionStatus, _traducaoConnectionStatusDisconnected, Bandeira.Vermelha)
        Else
            InformarStatus(PicConnectionStatus, LblConnectionStatus, _traducaoConnectionStatusDisconnected, Bandeira.Cinza)
        End If
    End Sub

    ''' <summary>
    ''' Bands: 0 or less is gray, up to 250 is green, up to 400 is yellow, and above that is red.
    ''' Example: 300 ms shows as yellow. While paused, the label shows 0ms no matter what value is
    ''' stored.
    ''' </summary>
    Private Sub AtualizarInformacoesTelaLatenciaAtual()
        If _pausarOperacoes Then
            InformarStatus(PicLatencyNow, LblLatencyNow, $"{0}ms", Bandeira.Cinza)
        ElseIf _latenciaAtual <= 0 Then
            InformarStatus(PicLatencyNow, LblLatencyNow, $"{_latenciaAtual}ms", Bandeira.Cinza)
        ElseIf _latenciaAtual <= 250 Then
            InformarStatus(PicLatencyNow, LblLatencyNow, $"{_latenciaAtual}ms", Bandeira.Verde)
        ElseIf _latenciaAtual <= 400 Then
            InformarStatus(PicLatencyNow, LblLatencyNow, $"{_latenciaAtual}ms", Bandeira.Amarela)
        Else
            InformarStatus(PicLatencyNow, LblLatencyNow, $"{_latenciaAtual}ms", Bandeira.Vermelha)
        End If
    End Sub

    ''' <summary>
    ''' Uses the same bands as the current latency. N0 rounds the average to a whole number, so
    ''' 249.6 displays as 250ms but is still coloured green.
    ''' </summary>
    Private Sub AtualizarInformacoesTelaLatenciaMedia()
        If _pausarOperacoes Then
            InformarStatus(PicLatencyAVG, LblLatencyAVG, $"{0:N0}ms", Bandeira.Cinza)
        ElseIf _latenciaMedia <= 0 Then
            InformarStatus(PicLatencyAVG, LblLatencyAVG, $"{_latenciaMedia:N0}ms", Bandeira.Cinza)
        ElseIf _latenciaMedia <= 250 Then
            InformarStatus(PicLatencyAVG, LblLatencyAVG, $"{_latenciaMedia:N0}ms", Bandeira.Verde)
        ElseIf _latenciaMedia <= 400 Then
            InformarStatus(PicLatencyAVG, LblLatencyAVG, $"{_latenciaMedia:N0}ms", Bandeira.Amarela)
        Else
            InformarStatus(PicLatencyAVG, LblLatencyAVG, $"{_latenciaMedia:N0}ms", Bandeira.Vermelha)
        End If
    End Sub

    ''' <summary>
    ''' When disconnected after at least one success, the label shows 100% in red whatever the
    ''' computed percentage is. Before any success it shows 0% in gray. When connected, the bands
    ''' are below 5 for green and below 15 for yellow.
    ''' </summary>
    Private Sub AtualizarInformacoesTelaPacotesPerdidos()
        If _pausarOperacoes Then
            InformarStatus(PicPacketLoss, LblPacketLoss, "0%", Bandeira.Cinza)
            Return
        End If

        If Not _conectadoInternet Then
            If _pingComSucesso Then
                InformarStatus(PicPacketLoss, LblPacketLoss, "100%", Bandeira.Vermelha)
            Else
                InformarStatus(PicPacketLoss, LblPacketLoss, "0%", Bandeira.Cinza)
            End If
        ElseIf _porcentagemPacotesPerdidos < 5 Then
            InformarStatus(PicPacketLoss, LblPacketLoss, $"{_porcentagemPacotesPerdidos:N0}%", Bandeira.Verde)
        ElseIf _porcentagemPacotesPerdidos < 15 Then
            InformarStatus(PicPacketLoss, LblPacketLoss, $"{_porcentagemPacotesPerdidos:N0}%", Bandeira.Amarela)
        Else
            InformarStatus(PicPacketLoss, LblPacketLoss, $"{_porcentagemPacotesPerdidos:N0}%", Bandeira.Vermelha)
        End If
    End Sub

    ''' <summary>
    ''' The bands are on kilobytes (bytes / 1024). Example: 102,400 bytes is 100 KB, which is
    ''' yellow; 256,000 bytes is 250 KB, which is green.
    ''' </summary>
    Private Sub AtualizarInformacoesTelaVelocidadeConexao()
        If _velocidadeConexao <= 0 Then
            InformarStatus(PicConnectionSpeed, LblConnectionSpeed, $"{_statusVelocidadeConexao}", Bandeira.Cinza)
        ElseIf ConverterBytesToKilobytes(_velocidadeConexao) >= 250 Then
            InformarStatus(PicConnectionSpeed, LblConnectionSpeed, $"{RetornarDescricaoVelocidadesAmigavel(_velocidadeConexao)}", Bandeira.Verde)
        ElseIf ConverterBytesToKilobytes(_velocidadeConexao) >= 50 Then
            InformarStatus(PicConnectionSpeed, LblConnectionSpeed, $"{RetornarDescricaoVelocidadesAmigavel(_velocidadeConexao)}", Bandeira.Amarela)
        Else
            InformarStatus(PicConnectionSpeed, LblConnectionSpeed, $"{RetornarDescricaoVelocidadesAmigavel(_velocidadeConexao)}", Bandeira.Vermelha)
        End If

        ' The speed-test button is disabled only while the status text equals the translated
        ' "testing" text.
        If _statusVelocidadeConexao = _traducaoConnectionSpeedTesting Then
            PicSpeedTest.Enabled = False
        Else
            PicSpeedTest.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The tray icon bands are inclusive (5 and 15 percent), while the label bands use strict
    ''' comparisons. So exactly 5% loss gives a green icon but a yellow label. Only the
    ''' disconnected-red branch and the green branch call the notifier, and a green call does
    ''' nothing there.
    ''' </summary>
    Private Sub AtualizarInformacoesIconeBarraTarefas()
        If _pausarOperacoes Then
            IconeRelogio.Icon = My.Resources.Flag_Icon_Image_Base_Gray
        ElseIf Not _conectadoInternet Then
            If _pingComSucesso Then
                IconeRelogio.Icon = My.Resources.Flag_Icon_Image_Base_Red
                EnviarNotificacaoConexaoRuim(Bandeira.Vermelha)
            Else
                IconeRelogio.Icon = My.Resources.Flag_Icon_Image_Base_Gray
            End If
        ElseIf _latenciaAtual <= 250 AndAlso _porcentagemPacotesPerdidos <= 5 Then
            IconeRelogio.Icon = My.Resources.Flag_Icon_Image_Base_Green
            EnviarNotificacaoConexaoRuim(Bandeira.Verde)
        ElseIf _latenciaAtual <= 400 AndAlso _porcentagemPacotesPerdidos <= 15 Then
            IconeRelogio.Icon = My.Resources.Flag_Icon_Image_Base_Yellow
        Else
            IconeRelogio.Icon = My.Resources.Flag_Icon_Image_Base_Red
        End If
    End Sub

    ''' <summary>
    ''' Once the counter passes 5, no more pop-ups appear. While the form is visible, each call
    ''' pushes _ultimaNotificacao forward, so the one-minute wait counts from when the window was
    ''' last seen open.
    ''' </summary>
    Private Sub EnviarNotificacaoConexaoRuim(ByVal status As Bandeira)
        If Me.IsDisposed Then Exit Sub

        If _quantidadeAlertasEnviadas > 5 Then Exit Sub

        If status <> Bandeira.Verde Then
            If RetornarFormEstaAtivo() Then
                _ultimaNotificacao = DateTime.Now
            End If

            ' The window is shown again only after DateDiff reports more than one minute since the
            ' last notification. It is then shown without focus and the alert counter goes up.
            If DateDiff(DateInterval.Minute, _ultimaNotificacao, DateTime.Now) > 1 Then
                _quantidadeAlertasEnviadas += 1

                AlterarVisibilidadeAplicacao(True, True)
                _ultimaNotificacao = DateTime.Now
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets the flag image and text colour for the status. A Bandeira value not listed here leaves
    ''' the image and colour unchanged, but the message text is still set.
    ''' </summary>
    Private Sub InformarStatus(ByVal pictureBandeira As PictureBox, ByVal labelDescricao As Label, ByVal mensagem As String, ByVal status As Bandeira)
        Select Case status
            Case Bandeira.Cinza
                pictureBandeira.Image = My.Resources.Flag_Gray_small
                labelDescricao.ForeColor = Color.DarkGray
            Case Bandeira.Verde
                pictureBandeira.Image = My.Resources.Flag_Green_small
                labelDescricao.ForeColor = CorUiBomAccent
            Case Bandeira.Amarela
                pictureBandeira.Image = My.Resources.Flag_Yellow_small
                labelDescricao.ForeColor = Color.FromArgb(255, 128, 0)
            Case Bandeira.Vermelha
                pictureBandeira.Image = My.Resources.Flag_Red_small
                labelDescricao.ForeColor = Color.FromArgb(192, 0, 0)
        End Select

        labelDescricao.Text = mensagem
    End Sub

    Private Sub FecharAplicacao()
        ' The monitor thread calls this too. Under Mono the tray icon can only be removed on the UI thread;
        ' with no window handle to reach that thread, the process just ends (the X server drops the icon).
        If Me.InvokeRequired Then
            If Me.IsHandleCreated Then Me.Invoke(Sub() FecharAplicacao()) Else Process.GetCurrentProcess.Kill()
            Return
        End If
        Try
            ' The timer is stopped first so that no refresh runs while the form is being hidden. A
            ' failure while disabling it is ignored so that the shutdown continues.
            TmrAtualizador.Enabled = False
        Catch
        End Try

        IconeRelogio.Visible = False

        Me.UseWaitCursor = False
        Cursor.Current = Cursors.Default

        Me.Opacity = 0
        Me.Visible = False

        ' Kill after Exit is needed because the foreground worker threads loop forever and would
        ' otherwise keep the process running.
        Application.Exit()
        Process.GetCurrentProcess.Kill()
    End Sub

    ''' <summary>
    ''' Picks the largest unit whose value is at least 1 and multiplies that value by 10 before
    ''' formatting. Example: 3,145,728 bytes is 3 MB and displays as "30.00 Mbps". Values under 1024
    ''' bytes are shown unscaled in Bps.
    ''' </summary>
    Private Function RetornarDescricaoVelocidadesAmigavel(ByVal tamanhoBytes As Long) As String
        Dim descricaoVelocidade As String

        If ConverterBytesToGigabytes(tamanhoBytes) >= 1 Then
            descricaoVelocidade = $"{ConverterBytesToGigabytes(tamanhoBytes) * 10:N2} Gbps"
        ElseIf ConverterBytesToMegabytes(tamanhoBytes) >= 1 Then
            descricaoVelocidade = $"{ConverterBytesToMegabytes(tamanhoBytes) * 10:N2} Mbps"
        ElseIf ConverterBytesToKilobytes(tamanhoBytes) >= 1 Then
            descricaoVelocidade = $"{ConverterBytesToKilobytes(tamanhoBytes) * 10:N2} Kbps"
        Else
            descricaoVelocidade = $"{tamanhoBytes:N2} Bps"
        End If

        Return descricaoVelocidade
    End Function

    Private Function ConverterBytesToKilobytes(ByVal bytes As Long) As Double
        Return bytes / 1024
    End Function

    Private Function ConverterBytesToMegabytes(ByVal bytes As Long) As Double
        Return (bytes / 1024) / 1024
    End Function

    Private Function ConverterBytesToGigabytes(ByVal bytes As Long) As Double
        Return ((bytes / 1024) / 1024) / 1024
    End Function

    ''' <summary>
    ''' Counts the form as active whenever its opacity is above zero, which matches how
    ''' AlterarVisibilidadeAplicacao shows and hides it.
    ''' </summary>
    Private Function RetornarFormEstaAtivo()
        Return (Me.Opacity > 0)
    End Function

    ''' <summary>
    ''' A non-zero Movimento records the offset from the cursor to the window corner. Zero moves the
    ''' window by that offset while the left button is held. Example: window at (100,100) and cursor
    ''' at (150,120) give an offset of (-50,-20); moving the cursor to (200,170) puts the window at
    ''' (150,150).
    ''' </summary>
    Private Sub PMovimentaJanela(ByVal Movimento As Integer)
        If Movimento = 0 Then
            If Control.MouseButtons = MouseButtons.Left Then
                Me.Left = (_posicao.X + MousePosition.X)
                Me.Top = (_posicao.Y + MousePosition.Y)
            End If
        Else
            If Control.MouseButtons = MouseButtons.Left Then
                _posicao.X = Me.Left - MousePosition.X
                _posicao.Y = Me.Top - MousePosition.Y
            End If
        End If
    End Sub

    ''' <summary>
    ''' Publishes the elapsed time about every 500 ms. The hh format shows only the hours part of
    ''' the TimeSpan, so whole days are dropped. Pausing stops the stopwatch without resetting it,
    ''' and resuming continues the count.
    ''' </summary>
    Private Sub ProcessarTempoDecorrido()
        Dim stopWatcher As New Stopwatch

        stopWatcher.Start()

        While True
            _tempoDecorrido = stopWatcher.Elapsed.ToString("hh\:mm\:ss")

            Thread.Sleep(500)

            If _reiniciarTimer Then
                stopWatcher.Restart()
                _reiniciarTimer = False
            End If

            If _pausarOperacoes Then
                If stopWatcher.IsRunning Then
                    stopWatcher.Stop()
                End If
            Else
                If Not stopWatcher.IsRunning Then
                    stopWatcher.Start()
                End If
            End If
        End While
    End Sub

    ''' <summary>
    ''' Each cycle pings once and records (time, latency, success) in a five-minute window. It then
    ''' derives the average latency, packet loss and connected state from that window and sleeps
    ''' about two seconds.
    ''' </summary>
    Private Sub ProcessarConexao()
        Dim retornoPings As New List(Of Tuple(Of DateTime, Long, Boolean))
        Dim tempoAguardado As Integer = 60
        Dim quantidadeFalhas As Integer = 0

        LimparStatusLatencia()

        While True
            Try
                ' A reset request clears both the shared metrics and the local window, so stale
                ' pings do not count toward new figures.
                If _reinicarStatusConexao Then
                    _reinicarStatusConexao = False

                    LimparStatusLatencia()

                    EnviarLogReset()

                    retornoPings.Clear()
                End If

                If _pausarOperacoes Then
                    Thread.Sleep(500)
                    Continue While
                End If

                Dim pingStatus As Boolean

                ' The ByRef argument writes the measured round trip, or 0 on failure, straight
                ' into _latenciaAtual.
                pingStatus = RealizarPing(_latenciaAtual)

                If pingStatus Then
                    _pingComSucesso = True

                    retornoPings.Add(New Tuple(Of DateTime, Long, Boolean)(DateTime.Now, _latenciaAtual, True))

                    ' Only positive latencies are averaged. DefaultIfEmpty makes the result 0
                    ' instead of throwing when there are none.
                    _latenciaMedia = retornoPings.Where(Function(x) x.Item2 > 0).Select(Function(x) x.Item2).DefaultIfEmpty().Average()
                Else
                    ' _pingComSucesso is never set back to False here. Failures before the first
                    ' success are counted in quantidadeFalhas but kept out of the window, so early
                    ' outages do not count as lost packets.
                    If _pingComSucesso Then
                        retornoPings.Add(New Tuple(Of DateTime, Long, Boolean)(DateTime.Now, 0, False))
                    End If

                    _latenciaMedia = 0

                    quantidadeFalhas += 1
                End If

                If _pingComSucesso Then
                    ' Whenever this flag is set, the cycle has just added an entry, or the window
                    ' already held one, so Last has an element to return.
                    EnviarLog(retornoPings.Last.Item1, retornoPings.Last.Item2, retornoPings.Last.Item3)
                End If

                Dim totalPacotes As Long
                Dim totalPacotesPerdidos As Long

                totalPacotes = retornoPings.Where(Function(x) x.Item3).Count
                totalPacotesPerdidos = retornoPings.Where(Function(x) Not x.Item3).Count

                If totalPacotes > 0 Then
                    ' Loss is measured against all pings, as the log's summary does: 1 lost and 4
                    ' received gives 20%. With no successes in the window the previous percentage
                    ' is kept.
                    _porcentagemPacotesPerdidos = (totalPacotesPerdidos / (totalPacotes + totalPacotesPerdidos)) * 100
                End If

                ' The connection counts as up if any of the five newest entries succeeded. Five
                ' consecutive failures, about ten seconds apart, mark it disconnected.
                _conectadoInternet = retornoPings.OrderByDescending(Function(x) x.Item1).Take(5).Any(Function(x) x.Item3)

                ' quantidadeFalhas is never reset in this loop. After more than 15 failures with
                ' no success ever seen, both target URLs go back to URL_PADRAO.
                If Not _pingComSucesso AndAlso quantidadeFalhas > 15 Then
                    UrlConexao = URL_PADRAO
                    UrlConexaoSucesso = URL_PADRAO
                End If

                ' Trimming happens after the metrics are computed, so entries just past five
                ' minutes still count in this cycle.
                retornoPings.RemoveAll(Function(x) x.Item1.AddMinutes(5) < DateTime.Now)

                If _pingComSucesso AndAlso Not _conectadoInternet Then
                    EnviarDesconexao()
                End If

                Thread.Sleep(2000)
            Catch ex As Exception
                ' A failed cycle waits as a whole one does, so a repeating error does not spin.
                Thread.Sleep(2000)
            End Try
        End While
    End Sub

    ''' <summary>
    ''' The log entry is written on every call. The balloon appears at most once every five minutes,
    ''' and it stays for 10 seconds.
    ''' </summary>
    Private Sub EnviarDesconexao()
        EnviarLog(DateTime.Now, "Disconnected")

        If DateDiff(DateInterval.Minute, _ultimoAlertaDesconexao, DateTime.Now) >= 5 Then
            _ultimoAlertaDesconexao = DateTime.Now

            IconeRelogio.BalloonTipIcon = ToolTipIcon.Warning
            IconeRelogio.BalloonTipTitle = _traducaoTituloPopUp
            IconeRelogio.BalloonTipText = _traducaoTextoPopUp
            IconeRelogio.ShowBalloonTip(10000)
        End If
    End Sub

    Private Sub LimparStatusLatencia()
        _conectadoInternet = False
        _latenciaAtual = 0
        _latenciaMedia = 0
        _porcentagemPacotesPerdidos = 0
        _pacotesEnviadosTotal = 0
        _pacotesPerdidosTotal = 0
        _pacotesRecebidosTotal = 0
        _tempoMaximoLatencia = 0
        ' The minimum starts at Long.MaxValue so that the first measured latency always replaces
        ' it.
        _tempoMinimoLatencia = Long.MaxValue

        ' The latency list is shared with other code, so it is cleared under its lock.
        SyncLock _syncListaTemposLatencia
            _listaTemposLatencia.Clear()
        End SyncLock
    End Sub

    Private Function RealizarPing(ByRef latencia As Long) As Boolean
        Try
            Using ping As New Ping

                ' Waits at most 1000 ms for a reply. New Byte(32) allocates 33 bytes, because VB
                ' array bounds are inclusive.
                Dim reply As PingReply = ping.Send(UrlConexao, 1000, New Byte(32) {}, New PingOptions())

                If reply.Status = IPStatus.Success Then
                    latencia = reply.RoundtripTime

                    Return True
                End If
            End Using
        Catch ex As Exception
            ' Nop
        End Try

        ' Any status other than Success, and any exception, both end here with latency 0 and
        ' False.
        latencia = 0

        Return False
    End Function

    Private Sub TestarVelocidadeConexao()
        ' The speed test runs on its own thread so that the UI is not blocked while it works.
        IniciarProcedimentoViaThread(AddressOf ProcessarVelocidadeConexao)
    End Sub

#End Region

End Class
