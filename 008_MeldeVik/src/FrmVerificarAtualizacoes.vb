' A Windows Forms dialog that asks a server whether a newer plugin version exists and shows one of
' four panels depending on the outcome. On load it localizes its texts, shows the progress panel
' and enables a timer. The timer tick, or a token typed by the user, starts the asynchronous
' server procedure on the shared Atualizacao object. That object raises status events, which drive
' the progress bar, and a result event. The result either shows the up-to-date panel or the error
' panel, or runs the local update step, which ends the whole process when it succeeds.
Imports JallaVia
Imports JallaVia.MdlFunctions

Public Class FrmVerificarAtualizacoes
    ''' <summary>
    ''' Selects which panel PMostraPainel makes visible; each value leaves exactly one of the four
    ''' panels shown.
    ''' </summary>
    Private Enum TipoPainel
        Atualizacao
        VersaoAtual
        ErroAtualizacao
        UpdateToken
    End Enum
    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below bind to its status and result events; one
    ''' instance serves both the automatic check and the token check.
    ''' </summary>
    Private WithEvents ObjAtualizacao As New Atualizacao
    ''' <summary>
    ''' Filled per language by PCarregaIdiomaMensagens and returned by FRetornaStatusAtualizacao
    ''' while files are downloading.
    ''' </summary>
    Private VStatusBaixandoArquivo As String
    ''' <summary>
    ''' Held as Object, so FRetornaStatusAtualizacao reads it back through CStr.
    ''' </summary>
    Private VStatusValidandoArquivos As Object

    ''' <summary>
    ''' Texts and panel are set before the timer is enabled, so the server check starts only after
    ''' the form is fully prepared and Load returns without waiting for it.
    ''' </summary>
    Private Sub PIniciaTela()
        PCarregaIdiomaMensagens()
        PCarregaCustomizacaoTela()
        PMostraPainel(TipoPainel.Atualizacao)
        TmrInicio.Enabled = True
    End Sub
    Private Sub PCarregaCustomizacaoTela()
        PCustomizaNomesEImagens(Me, Nothing)
    End Sub
    ''' <summary>
    ''' "PT" and "ES" get their own texts; any other language code falls through to English.
    ''' </summary>
    Private Sub PCarregaIdiomaMensagens()
        Dim vLinguagemUsuario As String = MdlVariaveis.VLinguaSistemaOperacional

        Select Case vLinguagemUsuario
            Case "PT"
                Me.LblVersaoAtualTitulo.Text = "O plugin está na última versão disponível"
                Me.LblVersaoAtualDetalhes.Text = "A versão instalada no computador é a mais atual do plugin." + Environment.NewLine + "Clique no botão concluir para encerrar a operação."
                Me.BtnVersaoAtualConcluir.Text = "Concluir"
                Me.LblAtualizacaoStatus.Text = "Pesquisando Atualizações"
                VStatusBaixandoArquivo = "Realizando download dos arquivos"
                VStatusValidandoArquivos = "Validando arquivos baixados"

                LblAtualizarPorToken.Text = "Utilizar Token de Atualização"
                LblDescAtualizarPorToken.Text = "Preencha com um Token de Atualização"
                LblUtilizeTokenParaVerificar.Text = "Utilize o Token de Atualização para verificar a disponibilidade de uma nova versão:"
                BtnVerificarToken.Text = "Verificar Token"
                BtnTokenFechar.Text = "Concluir"
            Case "ES"
                Me.LblVersaoAtualTitulo.Text = "El plugin está en la última versión disponible"
                Me.LblVersaoAtualDetalhes.Text = "La versión instalada en su computadora es la versión más actual del plugin" + Environment.NewLine + "Haga clic en el botón concluir para finalizar la operación"
                Me.BtnVersaoAtualConcluir.Text = "Completo"
                Me.LblAtualizacaoStatus.Text = "Buscando actualizaciones"
                VStatusBaixandoArquivo = "Descargando archivos"
                VStatusValidandoArquivos = "Validando archivos descargados"

                LblAtualizarPorToken.Text = "Usar token de actualización"
                LblDescAtualizarPorToken.Text = "Rellene un token de actualización"
                LblUtilizeTokenParaVerificar.Text = "Utilice el token de actualización para comprobar la disponibilidad de una nueva versión:"
                BtnVerificarToken.Text = "Verificar Token"
                BtnTokenFechar.Text = "Completo"
            Case Else
                Me.LblVersaoAtualTitulo.Text = "The plugin is already updated"
                Me.LblVersaoAtualDetalhes.Text = "The version installed on the computer is the latest version available." + Environment.NewLine + "Click on the finish button to end the process."
                Me.BtnVersaoAtualConcluir.Text = "Finish"
                Me.LblAtualizacaoStatus.Text = "Searching for Updates"
                VStatusBaixandoArquivo = "Downloading files"
                VStatusValidandoArquivos = "Validating downloaded files"

                LblAtualizarPorToken.Text = "Use Update Token"
                LblDescAtualizarPorToken.Text = "Fill with an Update Token"
                LblUtilizeTokenParaVerificar.Text = "Use the Update Token to check the availability of a new version:"
                BtnVerificarToken.Text = "Verify Token"
                BtnTokenFechar.Text = "Finish"
        End Select
    End Sub

    ''' <summary>
    ''' The timer is disabled first so the tick starts the check only once; a Nothing token means a
    ''' plain check without a token.
    ''' </summary>
    Private Sub PVerificaAtualizacoesDisponiveis(Optional tokenUpdate As String = Nothing)
        TmrInicio.Enabled = False
        ObjAtualizacao.PPRealizaProcedimentoAtualizacaoServidorAsync(True, tokenUpdate)
    End Sub

    Private Sub ObjAtualizacao_OnStatusAtualizacaoServidor(status As Atualizacao.StatusAtualizacaoServidor, atual As Integer, maximo As Integer) Handles ObjAtualizacao.OnStatusAtualizacaoServidor
        ' The event may be raised off the UI thread; the handler re-runs itself through Invoke and
        ' exits, so controls are touched only on the UI thread.
        If (Me.InvokeRequired) Then
            Me.Invoke(Sub() ObjAtualizacao_OnStatusAtualizacaoServidor(status, atual, maximo))
            Exit Sub
        End If

        LblAtualizacaoStatus.Text = FRetornaStatusAtualizacao(status)
        ' Maximum is assigned before Value because a ProgressBar rejects a Value above its current
        ' Maximum. For example, atual 3 with maximo 10 fills 30% of the bar.
        PrgAtualizacao.Style = ProgressBarStyle.Continuous
        PrgAtualizacao.Maximum = maximo
        PrgAtualizacao.Value = atual
        ' Pumps pending messages so the new label text and bar position repaint immediately.
        Application.DoEvents()
    End Sub
    Private Sub ObjAtualizacao_OnResultadoAtualizacaoServidor(resultado As Atualizacao.TipoResultadoAtualizacaoServidor) Handles ObjAtualizacao.OnResultadoAtualizacaoServidor
        If (Me.InvokeRequired) Then
            Me.Invoke(Sub() ObjAtualizacao_OnResultadoAtualizacaoServidor(resultado))
            Exit Sub
        End If
        ' No update shows the up-to-date panel, and a successful server step goes on to the local
        ' update. Every other result shows the error panel.
        Select Case resultado
            Case Atualizacao.TipoResultadoAtualizacaoServidor.SemAtualizacacao
                PMostraPainel(TipoPainel.VersaoAtual)
            Case Atualizacao.TipoResultadoAtualizacaoServidor.AtualizadoSucesso
                PRealizaAtualizacaoLocal()
            Case Else
                PMostraPainel(TipoPainel.ErroAtualizacao)
        End Select
    End Sub

    ''' <summary>
    ''' Statuses other than downloading and validating return an empty text, which clears the status
    ''' label.
    ''' </summary>
    Private Function FRetornaStatusAtualizacao(status As Atualizacao.StatusAtualizacaoServidor) As String
        Select Case status
            Case Atualizacao.StatusAtualizacaoServidor.BaixandoArquivos
                Return VStatusBaixandoArquivo
            Case Atualizacao.StatusAtualizacaoServidor.ValidandoArquivos
                Return CStr(VStatusValidandoArquivos)
            Case Else
                Return ""
        End Select
    End Function
    ''' <summary>
    ''' Every case sets all four panels' visibility explicitly, so the outcome does not depend on
    ''' which panel was shown before.
    ''' </summary>
    Private Sub PMostraPainel(tipo As TipoPainel)
        Select Case tipo
            Case TipoPainel.VersaoAtual
                PnlAtualizacao.Visible = False
                PnlVersaoAtual.Visible = True
                PnlErro.Visible = False
                PnlAtualizacaoPorToken.Visible = False
            Case TipoPainel.Atualizacao
                PnlAtualizacao.Visible = True
                PnlVersaoAtual.Visible = False
                PnlErro.Visible = False
                PnlAtualizacaoPorToken.Visible = False
            Case TipoPainel.ErroAtualizacao
                PnlAtualizacao.Visible = False
                PnlVersaoAtual.Visible = False
                PnlErro.Visible = True
                PnlAtualizacaoPorToken.Visible = False
            Case TipoPainel.UpdateToken
                PnlAtualizacao.Visible = False
                PnlVersaoAtual.Visible = False
                PnlErro.Visible = False
                PnlAtualizacaoPorToken.Visible = True
        End Select
    End Sub

    ''' <summary>
    ''' On success the application is asked to exit, the form closes and the process is then killed.
    ''' This ends it even if other windows or threads would keep it running. A False result leaves
    ''' the form open on the error panel.
    ''' </summary>
    Private Sub PRealizaAtualizacaoLocal()
        If ObjAtualizacao.FPRealizaProcedimentoAtualizacaoLocal(True) Then
            Application.Exit()
            Me.Close()
            Process.GetCurrentProcess.Kill()
        Else
            PMostraPainel(TipoPainel.ErroAtualizacao)
        End If
    End Sub

    ''' <summary>
    ''' Any exception during setup is shown in a message box titled with the plugin name, and the
    ''' wait cursor is reset afterwards.
    ''' </summary>
    Private Sub FrmVerificarAtualizacoes_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Cursor.Current = Cursors.WaitCursor
        Try
            PIniciaTela()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, MdlVariaveis.VNomePlugin)
        End Try
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Starts the automatic check without a token; errors are reported the same way as in Load.
    ''' </summary>
    Private Sub TmrInicio_Tick(sender As Object, e As EventArgs) Handles TmrInicio.Tick
        Cursor.Current = Cursors.WaitCursor
        Try
            PVerificaAtualizacoesDisponiveis()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, MdlVariaveis.VNomePlugin)
        End Try
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Closes the dialog from the up-to-date panel.
    ''' </summary>
    Private Sub BtnVersaoAtualConcluir_Click(sender As Object, e As EventArgs) Handles BtnVersaoAtualConcluir.Click
        Cursor.Current = Cursors.WaitCursor
        Try
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, MdlVariaveis.VNomePlugin)
        End Try
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Closes the dialog from the error panel.
    ''' </summary>
    Private Sub BtnErroConcluir_Click(sender As Object, e As EventArgs) Handles BtnErroConcluir.Click
        Cursor.Current = Cursors.WaitCursor
        Try
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, MdlVariaveis.VNomePlugin)
        End Try
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Only swaps the visible panel; the check itself starts when the user presses
    ''' BtnVerificarToken.
    ''' </summary>
    Private Sub LblAtualizarPorToken_Click(sender As Object, e As EventArgs) Handles LblAtualizarPorToken.Click
        PMostraPainel(TipoPainel.UpdateToken)
    End Sub

    ''' <summary>
    ''' The typed text is passed unchanged as the token. The server call is started asynchronously,
    ''' so the progress panel is shown right after it begins, and later events move it on.
    ''' </summary>
    Private Sub BtnVerificarToken_Click(sender As Object, e As EventArgs) Handles BtnVerificarToken.Click
        Cursor.Current = Cursors.WaitCursor
        Try
            PVerificaAtualizacoesDisponiveis(TxtToken.Text)
            PMostraPainel(TipoPainel.Atualizacao)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, MdlVariaveis.VNomePlugin)
        End Try
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Closes the dialog from the token panel without running a check.
    ''' </summary>
    Private Sub BtnTokenFechar_Click(sender As Object, e As EventArgs) Handles BtnTokenFechar.Click
        Cursor.Current = Cursors.WaitCursor
        Try
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, MdlVariaveis.VNomePlugin)
        End Try
        Cursor.Current = Cursors.Default
    End Sub

End Class
