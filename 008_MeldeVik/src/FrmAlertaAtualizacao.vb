''' <summary>
''' Shows a timed prompt before a local update and runs that update when the countdown ends or the
''' user asks for it. Load picks the display language from the current culture, fills the texts and
''' starts the timer. Each tick counts VTempoRestante down, and once it reaches zero the tick calls
''' PChamaAtualizacao. That call runs JallaVia.Atualizacao and ends the process on success, or
''' switches the form to an error state on failure. FormClosing allows a close only while
''' BtnCancelarAtualizacao is enabled, so every step that toggles that button also decides when the
''' form may close.
''' </summary>
Public Class FrmAlertaAtualizacao
    ''' <summary>
    ''' Countdown value shown in the message. Starting at 30, the ticks display 30 down to 1, and
    ''' the tick after the one showing 1 starts the update.
    ''' </summary>
    Private VTempoRestante As Integer = 30
    Private VTituloErro As String
    Private VMensagemPadrao As String
    Private VMensagemErro As String
    Private VMensagemFechar As String
    ''' <summary>
    ''' Set once an update attempt fails; after that, PChamaAtualizacao only closes the form.
    ''' </summary>
    Private VFalhaAtualizacao As Boolean = False


    Private Sub PIniciaTela()
        PCarregaIdiomaMensagens()
        PCarregaCustomizacaoTela()
        MostraMensagemTempoRestante()
        TmrAtualizacao.Enabled = True
    End Sub

    Private Sub PCarregaIdiomaMensagens()
        PCarregaConfiguracoesDeLingua()
        ' PCarregaConfiguracoesDeLingua sets this value just before, so only PT, ES or EN can
        ' arrive here; EN takes the Else branch.
        Select Case MdlVariaveis.VLinguaSistemaOperacional
            Case "PT"
                LblTitulo.Text = "Novas Atualizações Disponíveis!"

                VTituloErro = "Atualização Cancelada!"
                VMensagemPadrao = "Novas atualizações estão disponíveis para serem instaladas." & Environment.NewLine
                VMensagemPadrao &= "A atualização será iniciada em {0} segundos."
                VMensagemErro = "Não foi possível realizar o procedimento de atualização." & Environment.NewLine
                VMensagemErro &= "Favor entrar em contato com o suporte técnico."
                VMensagemFechar = "Fechar"

                BtnConcluirAtualizado.Text = "Atualizar Agora!"
                BtnCancelarAtualizacao.Text = "Cancelar"
            Case "ES"
                LblTitulo.Text = "¡Nuevas Actualizaciones disponibles!"

                VTituloErro = "¡Actualización Cancelada!"
                VMensagemPadrao = "Nuevas actualizaciones están disponibles para ser instaladas." & Environment.NewLine
                VMensagemPadrao &= "La actualización se iniciará en {0} segundos."
                VMensagemErro = "No se pudo realizar el procedimiento de actualización." & Environment.NewLine
                VMensagemErro &= "Por favor, póngase en contacto con el soporte técnico."
                VMensagemFechar = "Cerrar"

                BtnConcluirAtualizado.Text = "Actualizar!"
                BtnCancelarAtualizacao.Text = "Cancelar"
            Case Else
                LblTitulo.Text = "New Updates Available!"

                VTituloErro = "Update Canceled!"
                VMensagemPadrao = "New updates are available to install." & Environment.NewLine
                VMensagemPadrao &= "The update will start in {0} seconds."
                VMensagemErro = "The update procedure could not be performed." & Environment.NewLine
                VMensagemErro &= "Please contact technical support."
                VMensagemFechar = "Close"

                BtnConcluirAtualizado.Text = "Update Now!"
                BtnCancelarAtualizacao.Text = "Cancel"
        End Select
    End Sub

    Private Sub PCarregaConfiguracoesDeLingua()
        ' Takes the first two letters of the upper-cased culture name, so pt-BR gives PT; any
        ' other language, such as fr-FR, falls back to EN.
        Select Case Mid(System.Globalization.CultureInfo.CurrentCulture.Name.ToUpper, 1, 2)
            Case "PT"
                MdlVariaveis.VLinguaSistemaOperacional = "PT"
            Case "EN"
                MdlVariaveis.VLinguaSistemaOperacional = "EN"
            Case "ES"
                MdlVariaveis.VLinguaSistemaOperacional = "ES"
            Case Else
                MdlVariaveis.VLinguaSistemaOperacional = "EN"
        End Select
    End Sub

    Private Sub PCarregaCustomizacaoTela()
        PCustomizaNomesEImagens(Me, PicIcone)
    End Sub

    Private Sub PContagemInicioAtualizacao()
        If VTempoRestante > 0 Then
            MostraMensagemTempoRestante()
            ' In the last ticks, with values 3, 2 and 1, both buttons are disabled; because
            ' FormClosing refuses to close while cancel is disabled, the update can no longer be
            ' avoided.
            If VTempoRestante <= 3 Then
                BtnConcluirAtualizado.Enabled = False
                BtnCancelarAtualizacao.Enabled = False
            End If
            VTempoRestante -= 1
        Else
            PChamaAtualizacao()
        End If
        ' Lets pending window messages run so the new label text is painted.
        Application.DoEvents()
    End Sub

    Private Sub MostraMensagemTempoRestante()
        LblAtualizacao.Text = String.Format(VMensagemPadrao, VTempoRestante)
    End Sub

    Private Sub PChamaAtualizacao(Optional manual As Boolean = False)
        If VFalhaAtualizacao Then
            Me.Close()
            Exit Sub
        End If

        ' The timer is stopped first so no tick re-enters this method while the update runs.
        TmrAtualizacao.Enabled = False
        BtnConcluirAtualizado.Enabled = False

        Dim VAtualizacao As New JallaVia.Atualizacao
        If VAtualizacao.FPRealizaProcedimentoAtualizacaoLocal(manual) Then
            ' On success the application exits and the current process is killed outright, so
            ' nothing after this runs.
            Application.Exit()
            Me.Close()
            Process.GetCurrentProcess.Kill()
            Exit Sub
        Else
            LblTitulo.Text = VTituloErro
            LblAtualizacao.Text = VMensagemErro
            BtnConcluirAtualizado.Text = VMensagemFechar
            ' From now on the first button, relabelled to close, shuts the form through the check
            ' above instead of retrying.
            VFalhaAtualizacao = True
            BtnConcluirAtualizado.Enabled = True
            VTempoRestante = 30
        End If

        ' Re-enabled so the FormClosing check accepts a close in the error state.
        BtnCancelarAtualizacao.Enabled = True
    End Sub

    Private Function FCancelarAtualizacao() As Boolean
        ' A False result makes FormClosing cancel the close; a True result also stops the timer so
        ' no tick fires while the form goes away.
        If Not BtnCancelarAtualizacao.Enabled Then
            Return False
        Else
            TmrAtualizacao.Enabled = False
            Return True
        End If
    End Function


#Region "Eventos"
    Private Sub FrmAlertaAtualizacao_Load(sender As Object, e As EventArgs) Handles Me.Load
        Cursor.Current = Cursors.WaitCursor
        Try
            PIniciaTela()
        Catch ex As Exception
            Me.Close()
        End Try
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub TmrAtualizacao_Tick(sender As Object, e As EventArgs) Handles TmrAtualizacao.Tick
        Try
            PContagemInicioAtualizacao()
        Catch ex As Exception
            ' The countdown may have disabled cancel, which FormClosing reads: enable it so this close is accepted.
            BtnCancelarAtualizacao.Enabled = True
            Me.Close()
        End Try
    End Sub

    Private Sub BtnConcluirAtualizado_Click(sender As Object, e As EventArgs) Handles BtnConcluirAtualizado.Click
        Cursor.Current = Cursors.WaitCursor
        Try
            PChamaAtualizacao(True)
        Catch ex As Exception
            Me.Close()
        End Try
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub BtnCancelarAtualizacao_Click(sender As Object, e As EventArgs) Handles BtnCancelarAtualizacao.Click
        Cursor.Current = Cursors.WaitCursor
        Try
            Me.Close()
        Catch ex As Exception

        End Try
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub FrmAlertaAtualizacao_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Cursor.Current = Cursors.WaitCursor
        Try
            e.Cancel = Not FCancelarAtualizacao()
        Catch ex As Exception

        End Try
        Cursor.Current = Cursors.Default

    End Sub


#End Region

End Class
