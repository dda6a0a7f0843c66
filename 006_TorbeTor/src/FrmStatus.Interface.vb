' Implements the background work and the screen drawing of the status window. Worker loops run a
' download speed test, watch the host process and watch inactivity; they talk to the screen only
' through shared fields such as _pausarOperacoes and _statusVelocidadeConexao. AtualizarUI reads
' the metric labels filled in elsewhere, turns them into numbers and an internal score, and picks
' the text and colors for the header panel and the four metric rows. The chosen colors are stored
' in each control's Tag, and the Paint handlers read them back to draw the circles and icons.
' FrmStatus_Load builds the custom title bar, attaches those Paint handlers and only then runs a
' first AtualizarUI.
Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Threading
Imports JallaVia.DadosImportantes
Imports JallaVia.PluginsApi
Imports JallaVia.Functions
Imports System.Net

Partial Public Class FrmStatus
    Inherits Form


    ''' <summary>
    ''' Measures throughput by downloading a large public file and sampling how much the local copy
    ''' grows about once a second. It blocks for up to roughly twelve seconds. Its only outputs are
    ''' the shared fields _velocidadeConexao and _statusVelocidadeConexao, which AtualizarUI reads
    ''' on a later refresh.
    ''' </summary>
    Private Sub ProcessarVelocidadeConexao()
        Dim testesLista As New List(Of Long)

        ' The temporary file sits next to the executable, so the disk check below uses that drive.
        Dim pathTempTestSpeed As String = IO.Path.Combine(IO.Path.GetDirectoryName(Application.ExecutablePath), "bandwidthTest")

        Dim urlTeste As Uri
        urlTeste = New Uri("https://pricing.us-east-1.amazonaws.com/offers/v1.0/aws/AmazonEC2/current/index.json")

        Dim bytesAnterior As Long
        Dim bytesAtual As Long

        Try
            ' Sets the process-wide TLS choice before the HTTPS download starts.
            AjustarTLS11()

            ' AtualizarUI shows a "processing" speed row while the status equals this value.
            _statusVelocidadeConexao = _traducaoConnectionSpeedTesting
            _velocidadeConexao = 0

            'apagar o arquivo caso ja exista
            If (File.Exists(pathTempTestSpeed)) Then
                ' The old file is deleted so the sampled length starts from zero and matches
                ' bytesAnterior, which also starts at 0.
                File.Delete(pathTempTestSpeed)
            End If

            ' conferir espaço em disco (nao fazer caso nao tenha disco suficiente)
            Dim espacoAlvo As Long = DriveInfo.GetDrives().FirstOrDefault(Function(x) x.RootDirectory.FullName = Path.GetPathRoot(Application.ExecutablePath)).AvailableFreeSpace
            ' In VB the ^ operator gives a Double, so the limit is 1073741824 bytes. An early
            ' Return here leaves the status at "testing" with a speed of 0.
            If espacoAlvo < 1024 ^ 3 Then 'menos de 1GB?
                Return
            End If

            'testar velocidade de link usando deteccao de bytes
            Using TesteDeVelocidadeEmThread As New WebClient()
                ' The download runs asynchronously, and the loop below polls the file size while
                ' it runs.
                TesteDeVelocidadeEmThread.DownloadFileAsync(urlTeste, pathTempTestSpeed)

                ' Runs at most 11 passes of about one second each. The loop ends early once the
                ' download finishes.
                For count As Integer = 0 To 10
                    Thread.Sleep(1000) 'esperar um pouco
                    If Not TesteDeVelocidadeEmThread.IsBusy Then Exit For

                    'verificar velocidade
                    If File.Exists(pathTempTestSpeed) Then
                        Dim pathFileTempInfo As New FileInfo(pathTempTestSpeed)

                        bytesAtual = pathFileTempInfo.Length
                        ' This is the bytes added since the last sample. For example, lengths of
                        ' 1,200,000 and then 2,500,000 give samples of 1,200,000 and 1,300,000.
                        Dim diferenca As Long = bytesAtual - bytesAnterior

                        ' A pass with no growth, such as a stall or a file not yet flushed, is not
                        ' recorded, so it does not pull the average down.
                        If diferenca > 0 Then
                            testesLista.Add(diferenca)
                            bytesAnterior = bytesAtual

                        End If
                    End If
                Next

                ' A download still running after the loop is cancelled. The one-second pause gives
                ' the cancellation time to release the file before it is deleted.
                If TesteDeVelocidadeEmThread.IsBusy Then
                    TesteDeVelocidadeEmThread.CancelAsync()
                    Thread.Sleep(1000)
                End If
            End Using

            'apagar o arquivo caso ja exista
            If (File.Exists(pathTempTestSpeed)) Then
                File.Delete(pathTempTestSpeed)
            End If

            ' The result is the mean of the per-pass byte deltas. If no pass saw growth, the list
            ' is empty, Average throws, and the Catch below records the error status.
            _velocidadeConexao = testesLista.Average
            _statusVelocidadeConexao = _traducaoConnectionSpeedUnavailable
        Catch ex As Exception
            ' Any failure counts as an error: drive lookup, I/O, the download, or an empty sample
            ' list.
            _velocidadeConexao = 0
            _statusVelocidadeConexao = _traducaoConnectionSpeedError

        End Try
    End Sub

    Private Sub AjustarTLS11()
        ' ServicePointManager is global, so this setting applies to every later WebClient/HTTP
        ' connection in the process.
        System.Net.ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls Or SecurityProtocolType.Tls11 Or SecurityProtocolType.Tls12
    End Sub

    ''' <summary>
    ''' This is an endless loop that never returns, so it has to run on its own thread. Every 20
    ''' seconds it closes the application if the watched process is gone or if there has been no
    ''' activity for too long.
    ''' </summary>
    Private Sub MonitorarInatividadeProcessoAplicacao()

        While (True)
            If Not VerificarProcessoAindaExiste() Then
                FecharAplicacao()
            End If

            If Not VerificarAtividade() Then
                FecharAplicacao()
            End If

            Thread.Sleep(20000)
        End While

    End Sub

    ''' <summary>
    ''' When _idProcesso is 0 or negative, no process is being watched and the check always passes.
    ''' </summary>
    Private Function VerificarProcessoAindaExiste() As Boolean
        If _idProcesso > 0 Then
            Return Diagnostics.Process.GetProcesses().Any(Function(x) x.Id = _idProcesso)
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Each pass where the form is active resets the inactivity clock.
    ''' </summary>
    Private Function VerificarAtividade() As Boolean
        If (RetornarFormEstaAtivo()) Then
            _ultimaAtividade = DateTime.Now
        End If

        ' DateDiff with DateInterval.Hour counts hour boundaries crossed, not elapsed minutes
        ' divided by 60. So closing happens once more than 12 boundaries have passed since the
        ' last activity.
        If (DateDiff(DateInterval.Hour, _ultimaAtividade, DateTime.Now) > 12) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Toggles pause. The current state is read back from the button's tooltip text: if it shows
    ''' the "pause" caption, operations are running and get paused.
    ''' </summary>
    Private Sub PausarContinuarOperacoes()

        ' The tooltip and the icon are swapped together so the next click reads the opposite
        ' state.
        If ToolTipImagens.GetToolTip(PicPauseTest).Equals(_traducaoPauseTest) Then
            _pausarOperacoes = True
            ToolTipImagens.SetToolTip(PicPauseTest, _traducaoContinueTest)
            PicPauseTest.Image = My.Resources.Play

            ' Only the pause is logged; resuming writes no log entry.
            EnviarLog(DateTime.Now, "Paused")
            Return
        Else
            _pausarOperacoes = False
            ToolTipImagens.SetToolTip(PicPauseTest, _traducaoPauseTest)
            PicPauseTest.Image = My.Resources.Pause
        End If
    End Sub

    ''' <summary>
    ''' Only raises flags and resets the speed fields. The code that owns the timer and the
    ''' connection status has to act on _reiniciarTimer and _reinicarStatusConexao.
    ''' </summary>
    Friend Sub ReiniciarOperacoes()
        _reiniciarTimer = True
        _reinicarStatusConexao = True

        _statusVelocidadeConexao = _traducaoConnectionSpeedAvailable
        _velocidadeConexao = 0
    End Sub

    ''' <summary>
    ''' Polls every half second in an endless loop, so it needs its own thread. While the idle
    ''' stopwatch's minutes component is 3 or more, it keeps asking for the window to be hidden.
    ''' </summary>
    Private Sub ControlarInatividadeUsuario()
        While (True)

            If (_tempoInatividade.Elapsed.Minutes >= 3) Then
                AlterarVisibilidadeAplicacao(False, False)
            End If

            Thread.Sleep(500)
        End While
    End Sub

    Private Sub AbrirTelaLog()

        ' Shown as a modal dialog owned by this form. Using disposes it once the dialog closes.
        Using screen As New FrmHistoricoPings(Me)
            screen.ShowDialog(Me)
        End Using
    End Sub

    Private Sub AbrirTelaInformacoes()
        Using screen As New FrmInformacoes()
            screen.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' Returns the FileVersion of the first candidate path that exists, checked in the order below.
    ''' It returns Nothing when none exists or when reading the version throws.
    ''' </summary>
    Function FObterVersaoVirtualPrinterInstalada() As String
        Dim pathVirtualPrinter As String = ""

        Try
            If (IO.File.Exists(PATH_VPPRINT_REAL)) Then
                pathVirtualPrinter = PATH_VPPRINT_REAL
            ElseIf (IO.File.Exists(PATH_VPPRINT_x64_REDIRECT)) Then
                pathVirtualPrinter = PATH_VPPRINT_x64_REDIRECT
            ElseIf (IO.File.Exists(PATH_VPPRINT_x86_REDIRECT)) Then
                pathVirtualPrinter = PATH_VPPRINT_x86_REDIRECT
            End If

            If Not String.IsNullOrEmpty(pathVirtualPrinter) Then
                ' FileVersionInfo reads the version resource from the file on disk; the file is
                ' not loaded.
                Return Diagnostics.FileVersionInfo.GetVersionInfo(pathVirtualPrinter).FileVersion
            Else
                Return Nothing
            End If

        Catch ex As Exception

        End Try

        ' Reached only when the Try block threw, because both branches above return.
        Return Nothing
    End Function

#Region "UI / Helpers Visuais"

    ''' <summary>Sincroniza hero, bolinhas e velocímetro com o estado atual da conexão.</summary>
    Private Sub AtualizarUI()
        ' The connection state is inferred from the label text. The translated text and the fixed
        ' English and Portuguese words are all accepted, case-insensitively.
        Dim statusTexto As String = LblConnectionStatus.Text.Trim()
        Dim isConectado As Boolean = String.Equals(statusTexto, _traducaoConnectionStatusConnected, StringComparison.OrdinalIgnoreCase) OrElse
                                     statusTexto.Equals("Connected", StringComparison.OrdinalIgnoreCase) OrElse
                                     statusTexto.Equals("Conectado", StringComparison.OrdinalIgnoreCase)
        ' Pause wins over every metric. Either the shared flag or a paused-looking label text is
        ' enough.
        Dim isPausado As Boolean = _pausarOperacoes OrElse
                                     String.Equals(statusTexto, _traducaoConnectionStatusPaused, StringComparison.OrdinalIgnoreCase) OrElse
                                     statusTexto.Equals("Paused", StringComparison.OrdinalIgnoreCase) OrElse
                                     statusTexto.Equals("Parado", StringComparison.OrdinalIgnoreCase) OrElse
                                     statusTexto.Equals("Pausado", StringComparison.OrdinalIgnoreCase)

        ' ── Estado pausado ─────────────────────────────────────────────────────
        If isPausado Then
            Dim corCinza As Color = Color.FromArgb(170, 170, 170)
            ' In the paused state, gray replaces all colors and every number shows a dash. Return
            ' skips the score logic entirely.
            DefinirEstado(_traducaoTituloPaused, _traducaoConnectionStatusPaused, Color.FromArgb(245, 245, 245), corCinza)
            SetLinha(LblVelPalavra, PbVelBolinha, _traducaoConnectionStatusPaused, corCinza)
            SetLinha(LblRespPalavra, PbRespBolinha, _traducaoConnectionStatusPaused, corCinza)
            SetLinha(LblMediaPalavra, PbMediaBolinha, _traducaoConnectionStatusPaused, corCinza)
            SetLinha(LblEstabPalavra, PbEstabBolinha, _traducaoConnectionStatusPaused, corCinza)
            LblVelNum.Text = "—"
            LblRespNum.Text = "— ms"
            LblMediaNum.Text = "— ms"
            LblEstabNum.Text = "—"
            ' The paused state uses the same "offline" tooltip prefix as a disconnected link.
            AtualizarTooltipsMetricasLinhas("offline")
            LblTempo.Text = FormatarTempo(LblTimeRest.Text)
            Return
        End If

        ' ── Leitura de métricas ────────────────────────────────────────────────
        Dim lat As Integer = LerInteiro(LblLatencyNow.Text)
        ' Labels hold display text, for example "12.5 %". LerInteiro keeps only the first run of
        ' digits, so this reads as 12.
        Dim latAvg As Integer = LerInteiro(LblLatencyAVG.Text)
        Dim pkt As Integer = LerInteiro(LblPacketLoss.Text)
        Dim spd As Double = LerVelocidadeMbps(LblConnectionSpeed.Text)

        ' ── Score interno (não exibido, só usado para o hero geral) ───────────
        Dim score As Integer = CalcularScore(lat, pkt, spd, isConectado)

        ' ── Hero — decide estado pela conexão E score ──────────────────────────
        If Not isConectado OrElse score < 30 Then
            ' Worked score: latency 300, loss 10 and speed 0.1 give 100-20-8-10 = 62, which lands
            ' in the amber "attention" band below 65. Any disconnected state scores 0 and falls
            ' into the red band.
            DefinirEstado(_traducaoUiHeroSemTitulo, _traducaoUiHeroSemSub, Color.FromArgb(252, 235, 235), Color.FromArgb(163, 45, 45))
        ElseIf score < 65 Then
            DefinirEstado(_traducaoUiHeroAtencaoTitulo, _traducaoUiHeroAtencaoSub, Color.FromArgb(250, 238, 218), Color.FromArgb(186, 117, 23))
        Else
            DefinirEstado(_traducaoUiHeroBomTitulo, _traducaoUiHeroBomSub, CorUiBomHeroFundo, CorUiBomAccent)
        End If

        ' ── Tooltips dos ícones de métrica ─────────────────────────────────────
        Dim metricaLinhasPrefixo As String
        ' These thresholds have to match the header bands above so that the tooltips agree with
        ' the header color.
        If Not isConectado OrElse score < 30 Then
            metricaLinhasPrefixo = "offline"
        ElseIf score < 65 Then
            metricaLinhasPrefixo = "warn"
        Else
            metricaLinhasPrefixo = "ok"
        End If
        AtualizarTooltipsMetricasLinhas(metricaLinhasPrefixo)
        ' ── Linha de velocidade ────────────────────────────────────────────────
        If _statusVelocidadeConexao = _traducaoConnectionSpeedTesting Then
            ' While the speed test runs, the speed row shows an ellipsis no matter what value the
            ' label holds.
            SetLinha(LblVelPalavra, PbVelBolinha, _traducaoUiVelProcessing, Color.FromArgb(130, 130, 130))
            LblVelNum.Text = "…"

        ElseIf spd = 0 Then
            SetLinha(LblVelPalavra, PbVelBolinha, _traducaoUiVelNotTested, Color.FromArgb(170, 170, 170))
            LblVelNum.Text = "—"

        Else
            ' spd is in Mbps. For example, 2300 shows "2.3 Gbps", 0.86 shows "860 Kbps" with the
            ' slow wording, and anything under 0.05 uses the red wording.
            If spd >= 1000 Then
                SetLinha(LblVelPalavra, PbVelBolinha, _traducaoUiVelGood, CorUiBomAccent)
                LblVelNum.Text = String.Format(Globalization.CultureInfo.CurrentCulture, "{0:F1} Gbps", spd / 1000.0)
            ElseIf spd >= 1 Then
                SetLinha(LblVelPalavra, PbVelBolinha, _traducaoUiVelGood, CorUiBomAccent)
                LblVelNum.Text = String.Format(Globalization.CultureInfo.CurrentCulture, "{0:F1} Mbps", spd)
            ElseIf spd >= 0.05 Then
                SetLinha(LblVelPalavra, PbVelBolinha, _traducaoUiVelSlow, Color.FromArgb(186, 117, 23))
                LblVelNum.Text = String.Format(Globalization.CultureInfo.CurrentCulture, "{0:F0} Kbps", spd * 1000.0)
            Else
                SetLinha(LblVelPalavra, PbVelBolinha, _traducaoUiLatVerySlow, Color.FromArgb(163, 45, 45))
                LblVelNum.Text = String.Format(Globalization.CultureInfo.CurrentCulture, "{0:F0} Kbps", spd * 1000.0)
            End If
        End If

        ' ── Linha de resposta ──────────────────────────────────────────────────
        LblRespNum.Text = If(isConectado, $"{lat} ms", "— ms")

        ' Latency bands: up to 250 is normal, up to 400 is slow, and anything above is very slow.
        ' The average row below uses the same cut-offs.
        If Not isConectado Then
            SetLinha(LblRespPalavra, PbRespBolinha, _traducaoUiLatNoResponse, Color.FromArgb(163, 45, 45))
        ElseIf lat <= 250 Then
            SetLinha(LblRespPalavra, PbRespBolinha, _traducaoUiLatNormal, CorUiBomAccent)
        ElseIf lat <= 400 Then
            SetLinha(LblRespPalavra, PbRespBolinha, _traducaoUiLatSlow, Color.FromArgb(186, 117, 23))
        Else
            SetLinha(LblRespPalavra, PbRespBolinha, _traducaoUiLatVerySlow, Color.FromArgb(163, 45, 45))
        End If

        ' ── Linha de média ─────────────────────────────────────────────────────
        LblMediaNum.Text = If(isConectado, $"{latAvg} ms", "— ms")

        If Not isConectado Then
            SetLinha(LblMediaPalavra, PbMediaBolinha, _traducaoUiLatNoResponse, Color.FromArgb(163, 45, 45))
        ElseIf latAvg <= 250 Then
            SetLinha(LblMediaPalavra, PbMediaBolinha, _traducaoUiLatNormal, CorUiBomAccent)
        ElseIf latAvg <= 400 Then
            SetLinha(LblMediaPalavra, PbMediaBolinha, _traducaoUiLatSlow, Color.FromArgb(186, 117, 23))
        Else
            SetLinha(LblMediaPalavra, PbMediaBolinha, _traducaoUiLatVerySlow, Color.FromArgb(163, 45, 45))
        End If

        ' ── Linha de estabilidade ──────────────────────────────────────────────
        LblEstabNum.Text = String.Format(_traducaoUiFmtPctLost, pkt)

        ' Loss bands: 0 is excellent, up to 5 is good, up to 15 is fair, and more is poor. Being
        ' disconnected always counts as poor.
        If Not isConectado Then
            SetLinha(LblEstabPalavra, PbEstabBolinha, _traducaoUiStabPoor, Color.FromArgb(163, 45, 45))
        ElseIf pkt = 0 Then
            SetLinha(LblEstabPalavra, PbEstabBolinha, _traducaoUiStabExcellent, CorUiBomAccent)
        ElseIf pkt <= 5 Then
            SetLinha(LblEstabPalavra, PbEstabBolinha, _traducaoUiStabGood, CorUiBomAccent)
        ElseIf pkt <= 15 Then
            SetLinha(LblEstabPalavra, PbEstabBolinha, _traducaoUiStabFair, Color.FromArgb(186, 117, 23))
        Else
            SetLinha(LblEstabPalavra, PbEstabBolinha, _traducaoUiStabPoor, Color.FromArgb(163, 45, 45))
        End If

        ' ── Rodapé: tempo em execução ──────────────────────────────────────────
        LblTempo.Text = FormatarTempo(LblTimeRest.Text)
    End Sub

    ''' <summary>Define título, subtítulo, fundo do hero e cor de acento. Repinta indicadores.</summary>
    Private Sub DefinirEstado(titulo As String, subtitulo As String, fundoHero As Color, corAcento As Color)
        ' The Tag carries the accent color to PbStatus_Paint, which draws on the next repaint
        ' requested by Invalidate.
        PnlHero.BackColor = fundoHero
        PbStatus.Tag = corAcento
        LblTitulo.Text = titulo
        ' The title takes a darker shade of the accent. The tests run in order: blue, green,
        ' amber, then red. Paused gray (170,170,170) fails the blue and green tests but passes the
        ' amber test, so it gets the dark amber text.
        LblTitulo.ForeColor = CorTextoEscuro(corAcento)
        LblSubtitulo.Text = subtitulo
        LblSubtitulo.ForeColor = corAcento
        PbStatus.Invalidate()
        PnlHero.Invalidate()
    End Sub

    ''' <summary>Retorna uma versão escura legível da cor de acento para uso como cor de texto.</summary>
    Private Function CorTextoEscuro(cor As Color) As Color
        ' Detecta tons de azul (bom status) e retorna tom escuro azul
        If cor.R <= 50 AndAlso cor.G >= 120 AndAlso cor.B >= 200 Then Return CorUiBomTituloHero
        ' Verde → verde escuro
        If cor.G > 100 AndAlso cor.R < 110 AndAlso cor.B < 80 Then Return Color.FromArgb(39, 80, 10)
        ' Âmbar → âmbar escuro
        If cor.R > 150 AndAlso cor.G > 80 Then Return Color.FromArgb(99, 56, 6)
        ' Vermelho → vermelho escuro
        Return Color.FromArgb(80, 19, 19)
    End Function

    ''' <summary>Define uma linha de métrica (palavra + bolinha) com a cor informada.</summary>
    Private Sub SetLinha(lblPalavra As Label, pb As PictureBox, palavra As String, cor As Color)
        lblPalavra.Text = palavra
        lblPalavra.ForeColor = cor
        ' The color is kept in the Tag so that PbBolinha_Paint can redraw the dot later without
        ' being passed the color.
        pb.Tag = cor
        pb.Invalidate()
    End Sub

    ''' <summary>Extrai o primeiro número inteiro de um texto.</summary>
    Private Function LerInteiro(texto As String) As Integer
        ' Empty text, text with no digits, or digits too large for Integer all give 0. TryParse
        ' leaves r at 0 when it fails.
        If String.IsNullOrWhiteSpace(texto) Then Return 0
        Dim m = System.Text.RegularExpressions.Regex.Match(texto, "\d+")
        If Not m.Success Then Return 0
        Dim r As Integer
        Integer.TryParse(m.Value, r)
        Return r
    End Function

    ''' <summary>Converte o texto de velocidade ("2.3 Mbps", "860 Kbps") para Mbps.</summary>
    Private Function LerVelocidadeMbps(texto As String) As Double
        If String.IsNullOrWhiteSpace(texto) Then Return 0
        ' Expects a number and a unit separated by spaces. Text with a single token, such as "5",
        ' gives 0.
        Dim partes = texto.Trim().Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
        If partes.Length < 2 Then Return 0
        Dim val As Double
        ' A comma is turned into a dot before parsing with the invariant culture, so "2,3 Mbps"
        ' reads as 2.3.
        If Not Double.TryParse(partes(0).Replace(",", "."),
                               Globalization.NumberStyles.Any,
                               Globalization.CultureInfo.InvariantCulture, val) Then Return 0
        ' The unit is case-insensitive: "860 Kbps" gives 0.86 and "1.5 Gbps" gives 1500. An
        ' unknown unit returns the number as if it were Mbps.
        Select Case partes(1).ToLowerInvariant().Trim()
            Case "gbps" : Return val * 1000.0
            Case "mbps" : Return val
            Case "kbps" : Return val / 1000.0
            Case "bps" : Return val / 1000000.0
            Case Else : Return val
        End Select
    End Function

    ''' <summary>Score de 0 a 100 com base em latência, perda e velocidade.</summary>
    Private Function CalcularScore(lat As Integer, pkt As Integer, spd As Double, conn As Boolean) As Integer
        ' Being disconnected always scores 0. Otherwise each metric can take away at most one
        ' penalty from 100.
        If Not conn Then Return 0
        Dim s = 100
        ' Latência
        If lat > 400 Then
            s -= 40
        ElseIf lat > 250 Then
            s -= 20
        ElseIf lat > 120 Then
            s -= 8
        End If
        ' Perda de pacotes
        If pkt = 100 Then
            s -= 40
        ElseIf pkt > 15 Then
            s -= 20
        ElseIf pkt > 5 Then
            s -= 8
        End If
        ' Velocidade
        If spd < 0.05 Then
            s -= 30
        ElseIf spd < 0.25 Then
            s -= 10
        End If
        ' The worst case is 100-40-40-30 = -10, so the result is clamped at 0.
        Return Math.Max(0, s)
    End Function

    ''' <summary>Formata o tempo de execução (hh:mm:ss) em texto amigável no idioma atual.</summary>
    Private Function FormatarTempo(raw As String) As String
        ' Text without three colon-separated parts is returned unchanged.
        Dim partes = raw.Split(":"c)
        If partes.Length < 3 Then Return raw
        ' CInt throws on non-numeric parts. In AtualizarUI nothing catches that here.
        Dim h As Integer = CInt(partes(0))
        Dim m As Integer = CInt(partes(1))
        Dim s As Integer = CInt(partes(2))
        ' Only the largest unit that is not zero is shown. "01:05:09" uses the hour/minute format
        ' with 1 and 5, and "00:00:42" uses the seconds format with 42.
        If h > 0 Then Return String.Format(_traducaoUiTempoHoraMin, h, m)
        If m > 0 Then Return String.Format(_traducaoUiTempoMinSeg, m, s)
        Return String.Format(_traducaoUiTempoSeg, s)
    End Function

    ''' <summary>Repinta o círculo do indicador com a cor corrente.</summary>
    Private Sub PbStatus_Paint(sender As Object, e As PaintEventArgs)
        Dim Corbase As Color = If(TypeOf PbStatus.Tag Is Color, CType(PbStatus.Tag, Color), Color.Gray)
        Dim Ccor As Color

        ' Detecta tons de azul ou verde (estado Ativo/Bom)
        If (Corbase.R <= 50 AndAlso Corbase.G >= 120 AndAlso Corbase.B >= 200) OrElse
           (Corbase.R >= 90 AndAlso Corbase.R <= 110 AndAlso Corbase.G >= 140 AndAlso Corbase.G <= 165 AndAlso Corbase.B >= 25 AndAlso Corbase.B <= 45) Then
            ' Blue accents and one green range are both drawn as the common "good" accent. The
            ' original Tag color still decides which icon is drawn below.
            Ccor = CorUiBomAccent
        Else
            Ccor = Corbase
        End If

        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias

        Using b = New SolidBrush(Ccor)
            ' Width-1 and Height-1 keep the anti-aliased edge inside the control's bounds.
            e.Graphics.FillEllipse(b, 0, 0, PbStatus.Width - 1, PbStatus.Height - 1)
        End Using

        ' Desenha ícone de X branco sobre o fundo vermelho (offline)
        If Corbase.R > 150 AndAlso Corbase.G < 100 Then
            ' Red accents such as (163,45,45) get an X. The glyphs use fixed pixel coordinates, so
            ' they do not scale with the control.
            Using p = New Pen(Color.White, 2.5F)
                e.Graphics.DrawLine(p, 12, 12, 30, 30)
                e.Graphics.DrawLine(p, 30, 12, 12, 30)
            End Using
            ' Desenha ícone de minus branco (atenção - âmbar)
        ElseIf Corbase.R > 170 AndAlso Corbase.G > 70 AndAlso Corbase.G < 140 AndAlso Corbase.B < 80 Then
            ' Amber (186,117,23) gets a dash. Paused gray (170,170,170) fails both this test (R
            ' must exceed 170) and the red test, so it gets the checkmark.
            Using p = New Pen(Color.White, 2.5F)
                e.Graphics.DrawLine(p, 10, 21, 32, 21)
            End Using
            ' Desenha ícone de checkmark branco (demais estados)
        Else
            Using p = New Pen(Color.White, 2.5F)
                Dim points As Point() = New Point() {New Point(9, 22), New Point(18, 31), New Point(33, 13)}
                e.Graphics.DrawLines(p, points)
            End Using
        End If
    End Sub

    ''' <summary>Desenha borda inferior do hero, sutil.</summary>
    Private Sub PnlHero_Paint(sender As Object, e As PaintEventArgs)
        Using p = New Pen(Color.FromArgb(200, 200, 200))
            ' Draws a one-pixel line along the last row of the panel as its lower border.
            e.Graphics.DrawLine(p, 0, PnlHero.Height - 1, PnlHero.Width, PnlHero.Height - 1)
        End Using
    End Sub

    ''' <summary>Repinta mini-círculo dos indicadores.</summary>
    Private Sub PbBolinha_Paint(sender As Object, e As PaintEventArgs)
        ' One handler serves all four dots, which is why it uses sender to find the control.
        Dim pb = CType(sender, PictureBox)
        Dim cor As Color = If(TypeOf pb.Tag Is Color, CType(pb.Tag, Color), Color.Gray)
        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        Using b = New SolidBrush(cor)
            ' The dot is a fixed 7×7 ellipse in the corner, whatever the control's size.
            e.Graphics.FillEllipse(b, 0, 0, 7, 7)
        End Using
    End Sub

#End Region

#Region "TitleBar nativa customizada"

    Private Sub MontarTitleBar()
        ' A captured local shared by every MouseDown and MouseMove lambda below. It holds where
        ' the drag started inside the control that was pressed.
        Dim pontoInicialArraste As Point

        ' The bar is cleared first, so calling this again does not stack duplicate child controls.
        PlnTitleBar.Controls.Clear()

        Dim imgIcone As New PictureBox With {
            .Size = New Size(16, 16),
            .Location = New Point(8, 5),
            .SizeMode = PictureBoxSizeMode.Zoom,
            .BackColor = Color.Transparent,
            .Image = CarregarIconeTitleBarBitmap(),
            .TabStop = False
        }

        Dim lblNomeAplicacao As New Label With {
            .Text = "TalneNo Plugin",
            .Font = InterFont(8.5F, FontStyle.Bold),
            .ForeColor = Color.FromArgb(51, 51, 51),
            .Location = New Point(32, 6),
            .AutoSize = True,
            .BackColor = Color.Transparent
        }

        Dim btnFechar As New Button With {
            .Text = "✕",
            .Size = New Size(26, 26),
            .Location = New Point(314, 0),
            .FlatStyle = FlatStyle.Flat,
            .BackColor = Color.Transparent,
            .ForeColor = Color.FromArgb(100, 100, 100),
            .Font = InterFont(9.0F, FontStyle.Regular),
            .Cursor = Cursors.Hand,
            .TabStop = False
        }
        btnFechar.FlatAppearance.BorderSize = 0
        ' Closing from the custom bar only hides the window. See BtnFecharTitleBar_Click.
        AddHandler btnFechar.Click, AddressOf BtnFecharTitleBar_Click

        ' The close button is left out of this list, so pressing it never starts a drag.
        For Each ctrl As Control In {imgIcone, lblNomeAplicacao, PlnTitleBar}
            AddHandler ctrl.MouseDown, Sub(s As Object, ev As MouseEventArgs)
                                           If ev.Button = MouseButtons.Left Then pontoInicialArraste = ev.Location
                                       End Sub
            AddHandler ctrl.MouseMove, Sub(s As Object, ev As MouseEventArgs)
                                           If ev.Button = MouseButtons.Left Then
                                               ' The form moves by the cursor's offset from the
                                               ' press point. The pressed control moves with the
                                               ' form, so ev stays relative to it and the offset
                                               ' holds steady during the drag.
                                               Me.Location = New Point(Me.Left + ev.X - pontoInicialArraste.X, Me.Top + ev.Y - pontoInicialArraste.Y)
                                           End If
                                       End Sub
        Next

        ' The icon, name label and close button are added as children only after their handlers
        ' are attached.
        PlnTitleBar.Controls.AddRange({imgIcone, lblNomeAplicacao, btnFechar})
    End Sub

    ''' <summary>Aplica fontes Inter (embutidas) aos controles.</summary>
    Private Sub AplicarFontesInterNoFormulario()

        ' Título hero: 11pt (equivale a ~15px CSS)
        LblTitulo.Font = InterFont(11.0F, FontStyle.Bold)

        ' Subtítulo hero: 8.5pt
        LblSubtitulo.Font = InterFont(8.5F, FontStyle.Regular)

        ' Rótulos esquerda das linhas (Velocidade, Resposta, Média, Estabilidade)
        For Each lbl In {LblVelRot, LblRespRot, LblMediaRot, LblEstabRot}
            ' The row captions use regular weight, while the status words below are bold and
            ' auto-sized so long translations are not clipped.
            lbl.Font = InterFont(9.0F, FontStyle.Regular)
        Next

        ' Palavras de estado das linhas
        For Each lbl In {LblVelPalavra, LblRespPalavra, LblMediaPalavra, LblEstabPalavra}
            lbl.Font = InterFont(9.0F, FontStyle.Bold)
            lbl.AutoSize = True
        Next

        ' Valores numéricos à direita
        For Each lbl In {LblVelNum, LblRespNum, LblMediaNum, LblEstabNum}
            lbl.Font = InterFont(8.5F, FontStyle.Regular)
            lbl.AutoSize = True
        Next

        ' Rodapé: tempo de execução
        LblTempo.Font = InterFont(7.5F, FontStyle.Regular)
        ' The footer time is light gray and anchored top-right so it stays at the right edge when
        ' the footer resizes.
        LblTempo.ForeColor = Color.FromArgb(187, 187, 187)
        LblTempo.Anchor = AnchorStyles.Top Or AnchorStyles.Right
    End Sub

    Private Sub FrmStatus_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Mono raises Load again while ShowInTaskbar recreates the handle inside this Load; the log exists by then.
        If Log IsNot Nothing Then Exit Sub

        ' The wait cursor stays on during setup and is put back at the end even if setup fails,
        ' because the Catch does not rethrow.
        Cursor.Current = Cursors.WaitCursor

        Try
            ' IniciarTela runs before the title bar and fonts are built.
            IniciarTela()

            Dim icone As Icon = CarregarIconeAplicacao()
            If icone IsNot Nothing Then Icon = icone

            MontarTitleBar()
            AplicarFontesInterNoFormulario()


            ' PnlLinhas (as 4 linhas de métricas) com largura fixa
            PnlLinhas.Size = New Size(340, PnlLinhas.Height)

            ' Números à direita → Top+Right
            LblVelNum.Anchor = AnchorStyles.Top Or AnchorStyles.Right
            LblRespNum.Anchor = AnchorStyles.Top Or AnchorStyles.Right
            LblMediaNum.Anchor = AnchorStyles.Top Or AnchorStyles.Right
            LblEstabNum.Anchor = AnchorStyles.Top Or AnchorStyles.Right

            PlnTitleBar.Visible = True
            PnlHero.Visible = True
            PnlLinhas.Visible = True

            ' BringToFront na ordem certa: os últimos ficam por cima
            PlnTitleBar.BringToFront()
            PnlHero.BringToFront()
            PnlLinhas.BringToFront()
            ' Each BringToFront moves a panel to the top of the z-order. Bringing the title bar
            ' forward again at the end leaves it above the header and metric panels.
            PlnTitleBar.BringToFront()

            ' Hooks de UI
            AddHandler PnlHero.Paint, AddressOf PnlHero_Paint
            ' The Paint handlers have to be attached before AtualizarUI sets the Tag colors and
            ' invalidates, or the first repaint would draw nothing custom.
            AddHandler PbStatus.Paint, AddressOf PbStatus_Paint

            ' Hooks de bolinhas
            For Each pb In {PbVelBolinha, PbRespBolinha, PbMediaBolinha, PbEstabBolinha}
                AddHandler pb.Paint, AddressOf PbBolinha_Paint
            Next

            ' Linha separadora no topo do footer
            AddHandler PnlFooter.Paint, Sub(s, e2)
                                            ' Draws a light line along the top edge of the footer
                                            ' as a separator.
                                            Using p = New Pen(Color.FromArgb(232, 232, 232))
                                                e2.Graphics.DrawLine(p, 0, 0, PnlFooter.Width, 0)
                                            End Using
                                        End Sub

            ' The first refresh fills the header and rows from whatever the labels hold at load
            ' time.
            AtualizarUI()

        Catch ex As Exception
            ' Setup errors are only shown as a warning. The form still opens, possibly half built.
            MessageBox.Show(ex.Message, _tituloJanela, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>Interrompe o timer principal ao fechar o formulário.</summary>
    Private Sub FrmStatus_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' The timer is disabled so it raises no more ticks while the form closes. Any error
            ' while doing so is ignored.
            TmrAtualizador.Enabled = False
        Catch
        End Try
    End Sub

    Private Sub BtnFecharTitleBar_Click(sender As Object, e As EventArgs)

        Try
            ' Hides the window instead of closing it, so the background loops keep running.
            AlterarVisibilidadeAplicacao(False, False)

        Catch ex As Exception
            MessageBox.Show(ex.Message, _tituloJanela, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Finally
            ' The cursor state is reset in Finally so that a failed hide does not leave the wait
            ' cursor showing.
            UseWaitCursor = False
            Cursor.Current = Cursors.Default
        End Try
    End Sub

#End Region

End Class
