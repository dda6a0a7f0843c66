' Shows a window that runs a local software update through an Atualizacao instance and reports its
' progress. On load it picks the UI strings for one language and an optional icon, then enables a
' timer whose first tick starts the asynchronous update. The updater's events reach WithEvents
' handlers. These pass each event to routines that update a progress bar, a status label and an
' appended log box, switching to the UI thread when needed. The Fim status ends the run: success
' exits the application, and failure keeps the form open only when VerificarAtualizacaoManual
' returns True.
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices

Public Class FrmAtualizacao

    ''' <summary>
    ''' Chooses which set of texts ConfigurarLinguagemTela loads; the value comes from
    ''' RetornarIdioma.
    ''' </summary>
    Public Enum TipoIdioma
        Portugues
        Ingles
        Espanhol
    End Enum

    ''' <summary>
    ''' AlterarStatusProgressBar sends these values unchanged as the message's wParam, so the
    ''' explicit numbers matter; this form only uses Erro.
    ''' </summary>
    Public Enum StatusProgressBar
        Normal = 1
        Erro = 2
        Advertencia = 3
    End Enum

    ''' <summary>
    ''' Win32 SendMessage, used to send a message straight to the progress bar's native window
    ''' handle.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Auto)>
    Public Shared Function SendMessage(hWnd As IntPtr, Msg As UInt32, w As IntPtr, l As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' Created together with the form. WithEvents lets the Handles clauses in the Events region
    ''' receive its status, error and file notifications.
    ''' </summary>
    Private WithEvents _atualizacao As New Atualizacao

    ''' <summary>
    ''' Localized texts filled by ConfigurarLinguagemTela. The update only starts on the timer tick
    ''' after IniciarTela, so these are set before any updater event reads them.
    ''' </summary>
    Private _titulo As String
    Private _detalhesMostrar As String
    Private _detalhesEsconder As String
    Private _fechar As String
    Private _statusInicio As String
    Private _statusVerificandoPermissaoDiretorio As String
    Private _statusFinalizandoServicos As String
    Private _statusFinalizandoProcessos As String
    Private _statusRealizandoBackupArquivos As String
    Private _statusAtualizandoArquivos As String
    Private _statusVerificandoArquivosAtualizados As String
    Private _statusFim As String
    Private _erroVerificandoPermissaoDiretorio As String
    Private _erroFinalizandoServicos As String
    Private _erroRealizandoBackupArquivos As String
    Private _erroGenerico As String
    Private _erroAtualizandoArquivos As String
    Private _erroRestaurarBackupArquivos As String
    Private _erroConfirmacaoAtualizacao As String
    Private _erroPararServico As String
    ''' <summary>
    ''' These and _erroPararServico contain a {0} placeholder that String.Format fills with a file
    ''' or service name.
    ''' </summary>
    Private _arquivoCopiado As String
    Private _arquivoBackup As String
    Private _arquivoRestaurado As String
    Private _arquivoEmUso As String
    Private _erro As String


#Region "Métodos do formulário"

    ''' <summary>
    ''' Passes the enum value as wParam and zero as lParam to the progress bar's handle. For
    ''' example, Erro becomes wParam 2.
    ''' </summary>
    Private Sub AlterarStatusProgressBar(status As StatusProgressBar)
        SendMessage(PrgProcessamento.Handle, 1040, New IntPtr(CInt(status)), IntPtr.Zero)
    End Sub

    ''' <summary>
    ''' The order matters: strings and icon first, then the timer, so the update begins only after
    ''' the texts it logs exist.
    ''' </summary>
    Private Sub IniciarTela()
        Me.ConfigurarLinguagemTela()
        Me.ConfigurarCustomizacao()
        Me.TmrInicio.Enabled = True
    End Sub

    ''' <summary>
    ''' Fills every text field from a single Select Case. A language outside the three cases would
    ''' leave them all Nothing.
    ''' </summary>
    Private Sub ConfigurarLinguagemTela()
        Dim idioma As TipoIdioma
        idioma = Me.RetornarIdioma()

        Select Case idioma
            Case TipoIdioma.Portugues
                Me._titulo = "Atualizaçao de Software"
                Me._detalhesMostrar = "Mostrar Detalhes"
                Me._detalhesEsconder = "Esconder Detalhes"
                Me._fechar = "Concluir"
                Me._statusInicio = "Iniciando"
                Me._statusVerificandoPermissaoDiretorio = "Verificando Permissão de Diretórios"
                Me._statusFinalizandoServicos = "Finalizando Serviços"
                Me._statusFinalizandoProcessos = "Finalizando Processos"
                Me._statusRealizandoBackupArquivos = "Realizando Backup de Arquivos"
                Me._statusAtualizandoArquivos = "Copiando Arquivos"
                Me._statusVerificandoArquivosAtualizados = "Verificando Arquivos Atualizados"
                Me._statusFim = "Finalizado"
                Me._erroVerificandoPermissaoDiretorio = "Usuario não possui permissão no diretorio da aplicação"
                Me._erroFinalizandoServicos = "Erro ao parar os serviços do Talneno Plugin"
                Me._erroRealizandoBackupArquivos = "Erro ao realizar o backup dos arquivos"
                Me._erroGenerico = "Erro geral ao realizar a atualização"
                Me._erroAtualizandoArquivos = "Erro ao atualizar os arquivos"
                Me._erroRestaurarBackupArquivos = "Erro ao restaurar o backup dos arquivos"
                Me._erroConfirmacaoAtualizacao = "Erro ao confirmar a atualização"
                Me._erroPararServico = "Não foi possível parar o serviço {0}"
                Me._arquivoCopiado = "Atualizado {0}"
                Me._arquivoBackup = "Backup {0}"
                Me._arquivoRestaurado = "Restaurado {0}"
                Me._arquivoEmUso = "Arquivo {0} está em uso, pulando"
                Me._erro = "Erro ao realizar a atualização"
            Case TipoIdioma.Ingles
                Me._titulo = "Software Update"
                Me._detalhesMostrar = "Show Details"
                Me._detalhesEsconder = "Hide Details"
                Me._fechar = "Finish"
                Me._statusInicio = "Initializing"
                Me._statusVerificandoPermissaoDiretorio = "Checking Directory Permission"
                Me._statusFinalizandoServicos = "Stopping Services"
                Me._statusFinalizandoProcessos = "Finishing Processes"
                Me._statusRealizandoBackupArquivos = "Backing Up Files"
                Me._statusAtualizandoArquivos = "Copying Files"
                Me._statusVerificandoArquivosAtualizados = "Checking Updated Files"
                Me._statusFim = "Finished"
                Me._erroVerificandoPermissaoDiretorio = "User does not have permission in application directory"
                Me._erroFinalizandoServicos = "Error stopping TalneNo Plugin services"
                Me._erroRealizandoBackupArquivos = "Error while backing up files"
                Me._erroGenerico = "Unidentified error while performing update"
                Me._erroAtualizandoArquivos = "Error updating files"
                Me._erroRestaurarBackupArquivos = "Error restoring files backup"
                Me._erroConfirmacaoAtualizacao = "Error verifying update"
                Me._erroPararServico = "Could not stop service {0}"
                Me._arquivoCopiado = " Updated {0}"
                Me._arquivoBackup = "Backup {0}"
                Me._arquivoRestaurado = "Restored {0}"
                Me._arquivoEmUso = "File {0} is being used, skipping"
                Me._erro = "Error updating."
            Case TipoIdioma.Espanhol
                Me._titulo = "Actualización de Software"
                Me._detalhesMostrar = "Mostrar Detalles"
                Me._detalhesEsconder = "Esconder Detalles"
                Me._fechar = "Cerrar"
                Me._statusInicio = "Comienzo"
                Me._statusVerificandoPermissaoDiretorio = "Comprobación de Permisos de Directorios"
                Me._statusFinalizandoServicos = "Parar Servicios"
                Me._statusFinalizandoProcessos = "Parar Procesos"
                Me._statusRealizandoBackupArquivos = "Realizar Copias de Seguridad de Archivos"
                Me._statusAtualizandoArquivos = "Copiar Archivos"
                Me._statusVerificandoArquivosAtualizados = "Verificación de Archivos Actualizados"
                Me._statusFim = "Terminado"
                Me._erroVerificandoPermissaoDiretorio = "El usuario no tiene permiso en el directorio de la aplicación"
                Me._erroFinalizandoServicos = "Error al detener los servicios de TalneNo Plugin"
                Me._erroRealizandoBackupArquivos = "Error al realizar la copia de seguridad de los archivos"
                Me._erroGenerico = "Error general al realizar la actualización"
                Me._erroAtualizandoArquivos = "Error al actualizar los archivos"
                Me._erroRestaurarBackupArquivos = "Error al restaurar la copia de seguridad de los archivos"
                Me._erroConfirmacaoAtualizacao = "Error al confirmar la actualización"
                Me._erroPararServico = "No se pudo detener el servicio {0}"
                Me._arquivoCopiado = "Actualizado {0}"
                Me._arquivoBackup = "Backup {0}"
                Me._arquivoRestaurado = "Restaurado {0}"
                Me._arquivoEmUso = "El archivo {0} se está utilizando, saltando"
                Me._erro = "Error al realizar la actualización."
        End Select

        ' Clears the status label. Only LblTitulo, BtnDetalhes and BtnFechar receive a text here;
        ' the status texts are applied later as events arrive.
        Me.LblStatusProcessamento.Text = ""
        Me.LblTitulo.Text = Me._titulo
        Me.BtnDetalhes.Text = Me._detalhesMostrar
        Me.BtnFechar.Text = Me._fechar
    End Sub

    Private Sub ConfigurarCustomizacao()
        Me.CarregarIconeCustomizado()
    End Sub

    ''' <summary>
    ''' Replaces the form icon only when Icone.ico exists next to the executable; otherwise the
    ''' designer icon stays.
    ''' </summary>
    Private Sub CarregarIconeCustomizado()
        'Icone padrão
        Dim arquivoCustomizacao As String = Path.Combine(Application.StartupPath, "Icone.ico")


        'Carrega um icone customizado
        If IO.File.Exists(arquivoCustomizacao) Then
            Me.Icon = New System.Drawing.Icon(arquivoCustomizacao)
        End If

    End Sub

    Private Sub CarregarImagemCustomizada()

        'Caminho padrão da imagem
        Dim arquivoCustomizacao As String = Path.Combine(Application.StartupPath, "Icone.png")

        'Carrega uma customizacao se existir
        If IO.File.Exists(arquivoCustomizacao) Then
            Dim customizacao As System.Drawing.Image = System.Drawing.Image.FromFile(arquivoCustomizacao)
        End If

    End Sub

    ''' <summary>
    ''' Returns Portugues unconditionally, so ConfigurarLinguagemTela always loads the Portuguese
    ''' texts.
    ''' </summary>
    Private Function RetornarIdioma() As TipoIdioma

        Return TipoIdioma.Portugues

    End Function

    ''' <summary>
    ''' The timer is switched off first so that later ticks cannot start a second update run.
    ''' </summary>
    Private Sub IniciarProcessoAtualizacao()
        Me.TmrInicio.Enabled = False
        Me.LblStatusProcessamento.Text = Me._statusInicio
        ' Returns without waiting. Progress, errors and the final Fim status arrive through the
        ' _atualizacao events.
        Me._atualizacao.IniciarProcedimentoAtualizacaoLocalAsync()
        ' Stays disabled while the update runs; EncerrarProcessoAtualizacao re-enables it only on
        ' failure.
        Me.BtnFechar.Enabled = False
    End Sub

    ''' <summary>
    ''' Called from the updater's status event, possibly on a worker thread. It sets the bar, the
    ''' label and the log, and starts the shutdown logic on Fim.
    ''' </summary>
    Private Sub AtualizarStatusTela(atual As Integer, total As Integer, status As Atualizacao.StatusAtualizacao)

        'faz o thread da tela para realização da atualização da tela
        If Me.InvokeRequired Then
            ' Re-invokes this same method on the UI thread with the same arguments, then this call
            ' returns.
            Dim x As New MethodInvoker(Sub() Me.AtualizarStatusTela(atual, total, status))
            Me.Invoke(x)
        Else

            ' Maximum is set before Value so a Value that exceeds the old Maximum is accepted. For
            ' example, with Maximum 10, atual 15 and total 20 the assignment succeeds. An atual
            ' above total still throws ArgumentOutOfRangeException.
            Me.PrgProcessamento.Maximum = total
            Me.PrgProcessamento.Value = atual

            Select Case status
                Case Atualizacao.StatusAtualizacao.Inicio
                    Me.LblStatusProcessamento.Text = Me._statusInicio
                Case Atualizacao.StatusAtualizacao.VerificandoPermissaoDiretorio
                    Me.LblStatusProcessamento.Text = Me._statusVerificandoPermissaoDiretorio
                Case Atualizacao.StatusAtualizacao.FinalizandoServicos
                    Me.LblStatusProcessamento.Text = Me._statusFinalizandoServicos
                Case Atualizacao.StatusAtualizacao.EncerrandoProcessos
                    Me.LblStatusProcessamento.Text = Me._statusFinalizandoProcessos
                Case Atualizacao.StatusAtualizacao.RealizandoBackupArquivos
                    Me.LblStatusProcessamento.Text = Me._statusRealizandoBackupArquivos
                Case Atualizacao.StatusAtualizacao.AtualizandoArquivos
                    Me.LblStatusProcessamento.Text = Me._statusAtualizandoArquivos
                Case Atualizacao.StatusAtualizacao.VerificandoArquivosAtualizados
                    Me.LblStatusProcessamento.Text = Me._statusVerificandoArquivosAtualizados
                ' Fim both shows the final text and decides whether the application exits, through
                ' EncerrarProcessoAtualizacao.
                Case Atualizacao.StatusAtualizacao.Fim
                    Me.LblStatusProcessamento.Text = Me._statusFim
                    Me.EncerrarProcessoAtualizacao()
            End Select

            ' Logs whatever the label now shows. A status not covered by the cases leaves the
            ' previous text in place, and that text is logged again.
            Me.EnviarLogInformacao(Me.LblStatusProcessamento.Text)

        End If

    End Sub

    ''' <summary>
    ''' Logs the localized message for the error type, then the details line. EnviarLogInformacao
    ''' handles the switch to the UI thread.
    ''' </summary>
    Private Sub InformarErroAtualizacao(erro As Atualizacao.TipoErroAtualizacao, detalhes As String)

        Select Case erro
            Case Atualizacao.TipoErroAtualizacao.ErroVerificandoPermissaoDiretorio
                Me.EnviarLogInformacao(Me._erroVerificandoPermissaoDiretorio)
            Case Atualizacao.TipoErroAtualizacao.ErroFinalizandoServicos
                Me.EnviarLogInformacao(Me._erroFinalizandoServicos)
            Case Atualizacao.TipoErroAtualizacao.ErroRealizandoBackupArquivos
                Me.EnviarLogInformacao(Me._erroRealizandoBackupArquivos)
            Case Atualizacao.TipoErroAtualizacao.ErroGenerico
                Me.EnviarLogInformacao(Me._erroGenerico)
            Case Atualizacao.TipoErroAtualizacao.ErroAtualizandoArquivos
                Me.EnviarLogInformacao(Me._erroAtualizandoArquivos)
            Case Atualizacao.TipoErroAtualizacao.ErroRestaurarBackupArquivos
                Me.EnviarLogInformacao(Me._erroRestaurarBackupArquivos)
            Case Atualizacao.TipoErroAtualizacao.ErroConfirmacaoAtualizacao
                Me.EnviarLogInformacao(Me._erroConfirmacaoAtualizacao)
            ' For an unlisted type the details are included in this line. The check below then
            ' logs them a second time when they are not blank.
            Case Else
                Me.EnviarLogInformacao("Generic Error: " & detalhes)
        End Select

        ' Blank or Nothing details add no extra log line.
        If Not String.IsNullOrWhiteSpace(detalhes) Then
            Me.EnviarLogInformacao(detalhes)
        End If

    End Sub

    ''' <summary>
    ''' Runs on the UI thread, because it is reached from AtualizarStatusTela after the Invoke
    ''' check.
    ''' </summary>
    Private Sub EncerrarProcessoAtualizacao()

        'Encerra o aplicativo em caso de genrencimento remoto
        If Me._atualizacao.AtualizacaoSucesso Then
            ' On success, when VerificarAtualizacaoManual is True, an executable in the running
            ' assembly's directory is started before exiting.
            If Me._atualizacao.VerificarAtualizacaoManual() Then
                'Inicia o MeldeVik
                Process.Start(Path.Combine(Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location), "MeldeVik.exe"))
            End If

            ' Exits in every success case, manual or not.
            Application.Exit()
        Else
            ' On failure the label shows the general error, the bar switches to the Erro state,
            ' and the user can close the form.
            Me.LblStatusProcessamento.Text = Me._erro
            Me.AlterarStatusProgressBar(StatusProgressBar.Erro)
            Me.BtnFechar.Enabled = True

            ' A failure exits immediately unless VerificarAtualizacaoManual returns True; in that
            ' case the form stays open with its log.
            If Not Me._atualizacao.VerificarAtualizacaoManual() Then
                Application.Exit()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Appends one line to the log box, switching to the UI thread first if the caller is on
    ''' another thread.
    ''' </summary>
    Private Sub EnviarLogInformacao(mensagem As String)

        If Me.InvokeRequired Then
            Dim x As New MethodInvoker(Sub() Me.EnviarLogInformacao(mensagem))
            Me.Invoke(x)
        Else

            ' Trim removes the leading newline added before the first message. For example, empty
            ' text plus "Iniciando" gives "Iniciando", not a blank first line. It also strips the
            ' message's trailing spaces.
            Me.TxtLog.Text = (Me.TxtLog.Text & Environment.NewLine & mensagem).Trim()
            ' Puts the caret at the end so ScrollToCaret keeps the newest line visible.
            Me.TxtLog.SelectionStart = Me.TxtLog.Text.Length
            Me.TxtLog.ScrollToCaret()

            ' The color is set again on every append; the text color stays DimGray throughout.
            Me.TxtLog.ForeColor = System.Drawing.Color.DimGray

        End If

    End Sub

    ''' <summary>
    ''' Fills the service name into the localized template. For example, "Não foi possível parar o
    ''' serviço {0}" with "X" gives "Não foi possível parar o serviço X".
    ''' </summary>
    Private Sub InformarErroPararServico(nomeServico As String)
        Dim errolog As String = String.Format(Me._erroPararServico, nomeServico)
        Me.EnviarLogInformacao(errolog)
    End Sub

    ''' <summary>
    ''' Logs the service status text exactly as the updater sends it, without a localized template.
    ''' </summary>
    Private Sub InformarStatusEventoServico(statusServico As String)
        Me.EnviarLogInformacao(statusServico)
    End Sub

    ''' <summary>
    ''' Formats the file name with _arquivoCopiado. For example, "a.dll" becomes "Atualizado a.dll".
    ''' </summary>
    Private Sub InformarArquivoCopiado(nomeArquivo As String)
        Dim log As String = String.Format(Me._arquivoCopiado, nomeArquivo)
        Me.EnviarLogInformacao(log)
    End Sub


    ''' <summary>
    ''' Same pattern as InformarArquivoCopiado, using the backup template.
    ''' </summary>
    Private Sub InformarArquivoBackup(nomeArquivo As String)
        Dim log As String = String.Format(Me._arquivoBackup, nomeArquivo)
        Me.EnviarLogInformacao(log)
    End Sub


    ''' <summary>
    ''' Same pattern, using the restore template.
    ''' </summary>
    Private Sub InformarArquivoRestaurado(nomeArquivo As String)
        Dim log As String = String.Format(Me._arquivoRestaurado, nomeArquivo)
        Me.EnviarLogInformacao(log)
    End Sub

    ''' <summary>
    ''' Formats and logs the skipped file name with the _arquivoEmUso template.
    ''' </summary>
    Private Sub InformarArquivoEmUsoSendoIgnorado(nomeArquivo As String)

        Dim detalhes As String = String.Format(Me._arquivoEmUso, nomeArquivo)

        Me.EnviarLogInformacao(detalhes)

    End Sub

#End Region

#Region "Métodos gerados"

    ''' <summary>
    ''' Any exception from IniciarTela is shown in a message box instead of aborting the load. In
    ''' that case the timer may never be enabled and no update starts.
    ''' </summary>
    Private Sub FrmAtualizacao_Load(sender As Object, e As EventArgs) Handles Me.Load

        Cursor.Current = Cursors.WaitCursor

        Try
            Me.IniciarTela()
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Errors thrown while starting the update are reported in a message box. Errors raised later
    ''' inside the asynchronous run arrive through OnErroAtualizacao instead.
    ''' </summary>
    Private Sub TmrInicio_Tick(sender As Object, e As EventArgs) Handles TmrInicio.Tick

        Cursor.Current = Cursors.WaitCursor

        Try
            Me.IniciarProcessoAtualizacao()
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

        Cursor.Current = Cursors.Default

    End Sub

    Private Sub BtnDetalhes_Click(sender As Object, e As EventArgs) Handles BtnDetalhes.Click

        Cursor.Current = Cursors.WaitCursor

        Cursor.Current = Cursors.Default

    End Sub

    ''' <summary>
    ''' Only reachable after a failed update, because the button is disabled while the update runs
    ''' and the application exits on success.
    ''' </summary>
    Private Sub BtnFechar_Click(sender As Object, e As EventArgs) Handles BtnFechar.Click

        Cursor.Current = Cursors.WaitCursor

        Try
            Me.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
        Cursor.Current = Cursors.Default

    End Sub

#End Region

#Region "Events"

    ''' <summary>
    ''' Each handler in this region forwards one updater event to its matching form method. Status
    ''' updates rely on AtualizarStatusTela to switch threads.
    ''' </summary>
    Private Sub AtualizacaoOnStatusAtualizacao(atual As Integer, total As Integer, status As Atualizacao.StatusAtualizacao) Handles _atualizacao.OnStatusAtualizacao
        Me.AtualizarStatusTela(atual, total, status)
    End Sub

    Private Sub AtualizacaoOnErroPararServico(nomeServico As String) Handles _atualizacao.OnErroPararServico
        Me.InformarErroPararServico(nomeServico)
    End Sub

    Private Sub AtualizacaoOnStatusEventoServico(statusServico As String) Handles _atualizacao.OnStatusEventoServico
        Me.InformarStatusEventoServico(statusServico)
    End Sub

    ''' <summary>
    ''' Errors go through InformarErroAtualizacao, which writes the type's message and then the
    ''' details to the log.
    ''' </summary>
    Private Sub AtualizacaoOnErroAtualizacao(erro As Atualizacao.TipoErroAtualizacao, detalhes As String) Handles _atualizacao.OnErroAtualizacao
        Me.InformarErroAtualizacao(erro, detalhes)
    End Sub

    Private Sub AtualizacaoOnArquivoAtualizado(nomeArquivo As String) Handles _atualizacao.OnArquivoAtualizado
        Me.InformarArquivoCopiado(nomeArquivo)
    End Sub

    Private Sub AtualizacaoOnArquivoBackup(nomeArquivo As String) Handles _atualizacao.OnArquivoBackup
        Me.InformarArquivoBackup(nomeArquivo)
    End Sub

    Private Sub AtualizacaoOnArquivoRestaurado(nomeArquivo As String) Handles _atualizacao.OnArquivoRestaurado
        Me.InformarArquivoRestaurado(nomeArquivo)
    End Sub

    ''' <summary>
    ''' The event name OnArquivoEmUsoPulado differs from the handler name, but the Handles clause
    ''' binds the two directly.
    ''' </summary>
    Private Sub AtualizacaoOnArquivoEmUsoIgnorado(nomeArquivo As String) Handles _atualizacao.OnArquivoEmUsoPulado
        Me.InformarArquivoEmUsoSendoIgnorado(nomeArquivo)
    End Sub

#End Region

End Class
