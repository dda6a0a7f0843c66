' Shows a window with the ping log file's text and the min, average and max ping figures, all read
' from the FrmStatus instance passed to the constructor. Setup runs on the first activation:
' translation, styling, icon, check box state and a first log load. After that, each activation or
' timer tick reloads the log only when the file's size or last write time has changed. Toggling
' the national IP box rewrites the status form's connection URL, restarts its operations and
' clears that cache. Closing stops the timer and resets the ready flag and cache, so the next
' activation repeats the full setup.
Imports System.Drawing
Imports System.Drawing.Text
Imports System.IO
Imports JallaVia.TraducaoMensagens

Public Class FrmHistoricoPings
    Private _tituloJanelaHistorico As String = ""
    Private _frmStatus As FrmStatus
    Private _estilosVisuaisRegistrados As Boolean
    ''' <summary>
    ''' Size and last write ticks from the last load start at -1, which no existing or missing file
    ''' produces, so the first load can never hit the cache.
    ''' </summary>
    Private _logArquivoTam As Long = -1L
    Private _logArquivoTicks As Long = -1L
    ''' <summary>
    ''' Text from the last load; Nothing means no load has happened yet or the cache was cleared,
    ''' and it forces a reread even when size and ticks match.
    ''' </summary>
    Private _ultimoTextoLogBruto As String
    ''' <summary>
    ''' Set after the first successful setup and cleared on close, so Activated knows whether to run
    ''' the full setup or only reload.
    ''' </summary>
    Private _uiHistoricoPronta As Boolean

    Friend Sub New(frmStatus As FrmStatus)
        InitializeComponent()
        Me._frmStatus = frmStatus
        ' The title is read here so that warning boxes raised before translation runs still have a
        ' caption.
        Me._tituloJanelaHistorico = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.HISTORY_DIALOG_TITLE)
    End Sub

    Private Sub IniciarConfiguracoesTela()
        RealizarTraducaoAplicacao()
        AplicarEstilosVisuais()
        CarregarIconeCustomizado()
        ' Runs before the log load. If it changes the national IP box's state, that box's
        ' CheckedChanged handler runs, which reassigns the URL and restarts the status form's
        ' operations.
        CarregarInformacoesTela()
        ' Checking the auto-update box fires its CheckedChanged handler, which already enables the
        ' timer; the next line keeps it enabled even if the box was already checked and no event
        ' fired.
        CarregarLog()
        ChkAtualizarLog.Checked = True
        TmrRefresh.Enabled = True
    End Sub

    Private Sub RealizarTraducaoAplicacao()
        LblPingHistory.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.HISTORY_TITLE)
        ChkAtualizarLog.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.HISTORY_AUTO_UPDATE)
        BtnFechar.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.HISTORY_CLOSE)
        ChkIpNacional.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.HISTORY_NATIONAL_IP)
        LblMetricaMinTitulo.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.HISTORY_METRIC_MIN)
        LblMetricaMedTitulo.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.HISTORY_METRIC_AVG)
        LblMetricaMaxTitulo.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.HISTORY_METRIC_MAX)
        Me._tituloJanelaHistorico = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.HISTORY_DIALOG_TITLE)
        SincronizarTextoBarraTituloSistema()
    End Sub

    ''' <summary>O sistema mostra <c>Me.Text</c>; evitar abrir o nome do plugin aqui.</summary>
    Private Sub SincronizarTextoBarraTituloSistema()
        Me.Text = String.Empty
    End Sub

    Private Sub AplicarEstilosVisuais()
        MinimumSize = New Size(580, 440)

        LblPingHistory.Font = InterFontUi.InterFont(12.0F, FontStyle.Bold)
        LblPingHistory.ForeColor = Color.FromArgb(10, 56, 115)

        LblResumoPing.Font = InterFontUi.InterFont(8.75F, FontStyle.Regular)
        LblResumoPing.ForeColor = Color.FromArgb(90, 96, 102)

        Dim corTituloMetrica = Color.FromArgb(10, 56, 115)
        Dim corValorMetrica = Color.FromArgb(30, 64, 120)
        Dim corFundoMetrica = Color.FromArgb(248, 250, 252)
        For Each p In New Panel() {PnlMetricaMin, PnlMetricaMed, PnlMetricaMax}
            p.BackColor = corFundoMetrica
        Next

        For Each lbl In New Label() {LblMetricaMinTitulo, LblMetricaMedTitulo, LblMetricaMaxTitulo}
            lbl.Font = InterFontUi.InterFont(7.5F, FontStyle.Regular)
            lbl.ForeColor = corTituloMetrica
        Next
        For Each lbl In New Label() {LblMetricaMinValor, LblMetricaMedValor, LblMetricaMaxValor}
            lbl.Font = InterFontUi.InterFont(10.0F, FontStyle.Bold)
            lbl.ForeColor = corValorMetrica
        Next

        Try
            RtbLog.Font = New Font("Consolas", 9.0F, FontStyle.Regular, GraphicsUnit.Point)
        Catch
            RtbLog.Font = New Font("Courier New", 9.0F, FontStyle.Regular, GraphicsUnit.Point)
        End Try
        RtbLog.BackColor = Color.White
        RtbLog.BorderStyle = BorderStyle.None
        PnlLog.BackColor = Color.White
        PnlLogViewport.BackColor = Color.White
        PnlFooter.BackColor = Color.White

        ChkAtualizarLog.Font = InterFontUi.InterFont(8.5F, FontStyle.Regular)
        ChkAtualizarLog.ForeColor = Color.FromArgb(70, 76, 82)
        ChkIpNacional.Font = InterFontUi.InterFont(8.5F, FontStyle.Regular)
        ChkIpNacional.ForeColor = Color.FromArgb(70, 76, 82)
        BtnFechar.Font = InterFontUi.InterFont(8.5F, FontStyle.Regular)
        BtnFechar.ForeColor = Color.FromArgb(55, 60, 66)
        BtnFechar.FlatStyle = FlatStyle.Flat
        BtnFechar.FlatAppearance.BorderColor = Color.FromArgb(198, 202, 208)
        BtnFechar.BackColor = Color.White

        ' Setup can run again after the form closes and reopens, and this flag keeps the border
        ' painter from being attached twice and drawing the same frame twice.
        If Not _estilosVisuaisRegistrados Then
            AddHandler PnlLogViewport.Paint, AddressOf PnlLogViewport_PintarBorda
            _estilosVisuaisRegistrados = True
        End If
    End Sub

    Private Sub PnlLogViewport_PintarBorda(sender As Object, e As PaintEventArgs)
        Using pen = New Pen(Color.FromArgb(215, 218, 222))
            Dim p = DirectCast(sender, Panel)
            ' A one-pixel pen covers both the start and end coordinates, so the size minus one
            ' keeps the right and bottom edges inside the panel; on a 200-pixel-wide panel it
            ' draws columns 0 through 199.
            e.Graphics.DrawRectangle(pen, 0, 0, p.Width - 1, p.Height - 1)
        End Using
    End Sub

    Private Sub CarregarIconeCustomizado()
        Try
            Dim candidatos = New String() {
                Path.Combine(Application.StartupPath, "icon.ico"),
                Path.Combine(Application.StartupPath, "Icone.ico"),
                Path.Combine(Application.StartupPath, "Icon.ico")
            }
            ' The first candidate file that exists wins. If none exists the application icon is
            ' used, and any failure is swallowed, so the form keeps its current icon.
            For Each c In candidatos
                If IO.File.Exists(c) Then
                    SubstituirIconeDoForm(New Icon(c))
                    Return
                End If
            Next
            Dim fallbackIcon = InterFontUi.CarregarIconeAplicacao()
            If fallbackIcon IsNot Nothing Then SubstituirIconeDoForm(fallbackIcon)
        Catch
        End Try
    End Sub

    Private Sub SubstituirIconeDoForm(novo As Icon)
        If novo Is Nothing Then Return
        Dim antigo = Me.Icon
        Me.Icon = novo
        ' The old icon is disposed only after the form holds the new one, and never when both are
        ' the same object.
        If antigo IsNot Nothing AndAlso Not Object.ReferenceEquals(antigo, novo) Then antigo.Dispose()
    End Sub

    Private Sub CarregarInformacoesTela()
        ChkIpNacional.Checked = (_frmStatus.UrlConexao.Equals("registro.br"))
    End Sub

    Private Sub MudarEnderecoURL()
        If ChkIpNacional.Checked Then
            _frmStatus.UrlConexao = "registro.br"
        Else
            ' Unchecking restores the status form's last successful URL rather than a fixed value.
            _frmStatus.UrlConexao = _frmStatus.UrlConexaoSucesso
        End If
        _frmStatus.Log.MudarEnderecoServidor(My.Forms.FrmStatus.UrlConexao)
        _frmStatus.ReiniciarOperacoes()
        ' Clearing the cache makes the next load reread the file even if its size and time are
        ' unchanged, because the URL shown in the summary has changed.
        InvalidarCacheArquivoLog()
    End Sub

    Private Sub InvalidarCacheArquivoLog()
        _logArquivoTam = -1L
        _logArquivoTicks = -1L
        _ultimoTextoLogBruto = Nothing
    End Sub

    Private Sub CarregarLog()
        ' The summary is refreshed on every call, before the cache check, so the figures change
        ' even when the file does not.
        AtualizarResumoPing()

        Dim caminhoLog As String = _frmStatus.Log.ArquivoLog
        Dim tamAtual As Long = 0L
        Dim ticksAtual As Long = 0L
        ' A missing file counts as size 0 and ticks 0. The first call still loads because those
        ' differ from -1, but later calls stay cached until the file appears.
        If IO.File.Exists(caminhoLog) Then
            Dim info As New IO.FileInfo(caminhoLog)
            tamAtual = info.Length
            ticksAtual = info.LastWriteTimeUtc.Ticks
        End If

        If tamAtual = _logArquivoTam AndAlso ticksAtual = _logArquivoTicks AndAlso _ultimoTextoLogBruto IsNot Nothing Then
            Return
        End If

        _logArquivoTam = tamAtual
        _logArquivoTicks = ticksAtual

        Dim restaurarSelecao As Boolean
        Dim selStart As Integer
        Dim selLen As Integer
        ' The selection is captured before the text is replaced, because assigning Text resets it.
        If RtbLog.SelectedText <> "" Then
            restaurarSelecao = True
            selStart = RtbLog.SelectionStart
            selLen = RtbLog.SelectionLength
        End If

        Dim conteudoLog As String = _frmStatus.Log.CarregarLog()
        _ultimoTextoLogBruto = conteudoLog

        RtbLog.Text = conteudoLog
        ' The caret goes to the end so the newest lines are in view before any earlier selection
        ' is restored.
        RtbLog.SelectionStart = RtbLog.Text.Length
        RtbLog.ScrollToCaret()

        ' The old selection is clipped to the new text. With 100 characters, start 90 and length
        ' 20, only 10 characters are selected; a start at or past the end drops the selection.
        If restaurarSelecao AndAlso selStart < RtbLog.TextLength Then
            Dim maxLen = RtbLog.TextLength - selStart
            Dim len = Math.Min(selLen, maxLen)
            If len > 0 Then RtbLog.Select(selStart, len)
        End If
    End Sub

    Private Sub AtualizarResumoPing()
        LblResumoPing.Text = _frmStatus.UrlConexao
        Dim minMs = _frmStatus.HistoricoPingMinMs
        Dim avgMs = _frmStatus.HistoricoPingMediaMs
        Dim maxMs = _frmStatus.HistoricoPingMaxMs
        ' If the figures are fractional, CInt rounds halves to even, so 12.5 shows 12 ms and 13.5
        ' shows 14 ms.
        LblMetricaMinValor.Text = $"{CInt(minMs)} ms"
        LblMetricaMedValor.Text = $"{CInt(avgMs)} ms"
        LblMetricaMaxValor.Text = $"{CInt(maxMs)} ms"
    End Sub

    Private Sub FrmHistoricoPings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        RtbLog.DetectUrls = False
        Me.ShowInTaskbar = True
        TmrRefresh.Enabled = ChkAtualizarLog.Checked
    End Sub

    Private Sub FrmHistoricoPings_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' The timer is stopped first so no tick reloads the log while the form is closing.
        TmrRefresh.Enabled = False
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub FrmHistoricoPings_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        _uiHistoricoPronta = False
        ' Clearing the cache makes the first load after reopening read the file fresh.
        InvalidarCacheArquivoLog()
    End Sub

    Private Sub FrmHistoricoPings_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated
        Try
            ' Any exception during setup leaves the flag unset, so the next activation tries the
            ' full setup again.
            If Not _uiHistoricoPronta Then
                IniciarConfiguracoesTela()
                _uiHistoricoPronta = True
            Else
                CarregarLog()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me._tituloJanelaHistorico, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub TmrRefresh_Tick(sender As Object, e As EventArgs) Handles TmrRefresh.Tick
        Try
            CarregarLog()
        Catch ex As Exception
            ' The timer waits while the warning is open, so a failing reload shows one box at a time.
            TmrRefresh.Enabled = False
            MessageBox.Show(ex.Message, Me._tituloJanelaHistorico, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' The timer is restored from the check box rather than forced on, so it stays off if
            ' auto-update is unchecked.
            TmrRefresh.Enabled = ChkAtualizarLog.Checked
        End Try
    End Sub

    Private Sub ChkAtualizarLog_CheckedChanged(sender As Object, e As EventArgs) Handles ChkAtualizarLog.CheckedChanged
        Try
            TmrRefresh.Enabled = ChkAtualizarLog.Checked
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me._tituloJanelaHistorico, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub BtnFechar_Click(sender As Object, e As EventArgs) Handles BtnFechar.Click
        Try
            TmrRefresh.Enabled = False
            Me.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me._tituloJanelaHistorico, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub RtbLog_KeyDown(sender As Object, e As KeyEventArgs) Handles RtbLog.KeyDown
        Try
            ' Ctrl+A selects the whole log text.
            If e.Control AndAlso e.KeyCode = Keys.A Then RtbLog.SelectAll()
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me._tituloJanelaHistorico, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Sub ChkIpNacional_CheckedChanged(sender As Object, e As EventArgs) Handles ChkIpNacional.CheckedChanged
        ' The wait cursor covers the URL change and restart, and it is reset even when a warning
        ' was shown.
        Cursor.Current = Cursors.WaitCursor
        Try
            MudarEnderecoURL()
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me._tituloJanelaHistorico, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
        Cursor.Current = Cursors.Default
    End Sub

End Class
