Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Security.AccessControl
Imports System.Web
Imports System.DirectoryServices.AccountManagement
Imports Microsoft.Win32
''' <summary>
''' FrmStart is the startup form and launcher. On Load it reads its parameters from the command line
''' or from a length-prefixed message on standard input. It decrypts and parses them and, depending
''' on the CON value, starts the GG client, mstsc with a generated .rdp file, or mstsc with /v:
''' switches. Variables shared with other parts of the program (VMensagemDescriptografada,
''' VSenhaDescriptografada, VIDProcessoVirtualizacaoAberto and the V*Ativo flags) link the parsers,
''' the launchers and the watcher threads. PFechaAplicacaoAposProcedimentosExecucao ends the process
''' only once every watcher flag is clear. Without parameters the form checks the installation and
''' shows itself as an information window.
''' </summary>
Public Class FrmStart
    ''' <summary>
    ''' Update helper. Its FVerificaExisteAtualizacaoLocal is asked once after each launch, in
    ''' PVerificaExisteAtualizacoesParaSeremRealizadas, and asked again in
    ''' PRealizaChamadaAtualizacao just before the alert window is shown.
    ''' </summary>
    Private VObjAtualizacao As New JallaVia.Atualizacao
    ''' <summary>
    ''' Holds the raw command-line text joined by PCarregaParametrosInicializacao. An empty value
    ''' means the plugin was opened without parameters, which selects the information-window path in
    ''' Load and in PRealizaProcedimentosDeInicializacao. On the GG paths it is later rewritten in
    ''' place into the argument string given to gg-client.exe.
    ''' </summary>
    Private VParametrosInicializacao As String
    ''' <summary>
    ''' Written only by FIniciaAplicativoWindows when a launch throws, and read afterwards by the
    ''' callers' message boxes and by the error reply sent back to the browser.
    ''' </summary>
    Private VUltimaMensagemDeErro As String
    ''' <summary>
    ''' One of the four conditions PFechaAplicacaoAposProcedimentosExecucao checks. While it is True
    ''' the process stays open so that TmrStatusAtualizacao can show the update alert once the
    ''' remote session has ended.
    ''' </summary>
    Private VExistemAtualizacoesLocais As Boolean = False
    ''' <summary>
    ''' Path of the native-messaging manifest next to the executable.
    ''' FRealizaRegistroAplicativoNoGoogleChrome writes it as the registry default value, and
    ''' FVerificaRegistroGoogleChromeParaChamadaDoAplicativo compares the registered value against
    ''' it after trimming both and lowering their case.
    ''' </summary>
    Private VEnderecoArquivoJSon As String = Application.StartupPath & "\com.qualedor.talneno.plugin.json"
    ''' <summary>
    ''' Host of the current connection. Whichever parser handles the message fills it in, and
    ''' PRealizaChamadaAplicacaoConnectionStatus passes it to the connection-status helper as
    ''' "host:".
    ''' </summary>
    Private VEnderecoDestinoAnaliseConectividade As String

    ''' <summary>
    ''' SetActiveWindow and SetForegroundWindow bring a window found by title to the front before
    ''' SendKeys types into it. SendKeys always goes to whatever window has focus, so without this
    ''' the keystrokes would land elsewhere.
    ''' </summary>
    <DllImport("user32.dll", SetLastError:=True)>
    Private Shared Function SetActiveWindow(hWnd As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' Called with parent 0 and childAfter 0, so it searches only top-level windows. A Nothing
    ''' class name makes the match rest on the exact window title alone. Every caller treats a
    ''' return of 0 as "window not found".
    ''' </summary>
    Private Declare Auto Function FindWindowEx Lib "user32" (ByVal parentHandle As Integer, ByVal childAfter As Integer, ByVal lclassName As String, ByVal windowTitle As String) As Integer

    Private Declare Function SetForegroundWindow Lib "user32" (ByVal hwnd As IntPtr) As IntPtr
    Public Declare Auto Function SendMessage Lib "user32" Alias "SendMessage" (ByVal hWnd As IntPtr, ByVal Msg As UInt32, ByVal wParam As Integer, ByVal lParam As IntPtr) As Integer

    Public Declare Function SendMessageBynum Lib "user32" Alias "SendMessageA" (ByVal hwnd As Long, ByVal wMsg As Long, ByVal wParam As Long, ByVal lParam As Long) As Long
    Private Declare Function PostMessage Lib "user32" Alias "PostMessageA" (ByVal hwnd As Long, ByVal wMsg As Long, ByVal wParam As Long, ByVal lParam As Long) As Long

    ''' <summary>
    ''' Pipe-separated text placed on the clipboard for the remote session. Both clipboard builders
    ''' append to it with &amp;=, so a second build in the same process adds to the earlier content
    ''' instead of replacing it.
    ''' </summary>
    Private VClipBoardConfiguracao As String = ""
    ''' <summary>
    ''' Tick counter for TmrClipboard. The timer disables itself once the count passes 30, but that
    ''' same tick still posts the text, so at most 31 posts are made.
    ''' </summary>
    Private VTentativasClipBoardConfiguracao As Integer = 0

    ''' <summary>
    ''' Set only by the constructors. DirectConnect makes Load skip all parameter processing, and
    ''' makes the close button hide the form instead of ending the process.
    ''' </summary>
    Private VTipoChamadaInterna As TipoChamadaInterna

    ''' <summary>
    ''' Key shared by FDescriptografaMensagemEnviada and FEncriptografaMensagem. Both read key
    ''' characters by index 1 to 50 and never index 0, so the key needs at least 51 characters. With
    ''' fewer, Substring throws and both functions return "".
    ''' </summary>
    Private VChave As String = "<MESSAGE_CIPHER_KEY>"

    ''' <summary>
    ''' Constructor for a normal start. TipoChamadaInterna.Normal makes Load run the full parameter
    ''' handling in PRealizaProcedimentosDeInicializacao.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'Este é o método geralmente necessário pelo designer do Windows Form.
        InitializeComponent()

        'Inclua qualquer inicialização após a chamada InitializeComponent().
        VTipoChamadaInterna = TipoChamadaInterna.Normal
    End Sub

    ''' <summary>
    ''' Constructor for callers that pick the mode. With DirectConnect, Load only makes the form
    ''' visible and disables the update button, and no command line or message is read.
    ''' </summary>
    Public Sub New(ChamadaInterna As TipoChamadaInterna)
        MyBase.New()

        'Este é o método geralmente necessário pelo designer do Windows Form.
        InitializeComponent()

        'Inclua qualquer inicialização após a chamada InitializeComponent().
        VTipoChamadaInterna = ChamadaInterna
    End Sub

    Private Sub FrmStart_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Mono raises Load again when ShowInTaskbar recreates the handle inside this Load.
        If VFormStart Is Me Then Exit Sub
        Cursor.Current = Cursors.WaitCursor
        Try
            ' Set before any startup work, so a second Load raised while this one is still running
            ' meets the guard above and returns without repeating the launch.
            VFormStart = Me
            ' The DirectConnect path does no parameter, installation or launch work. Every other
            ' mode goes through the full startup, which may launch a remote client or show the
            ' information window.
            If VTipoChamadaInterna = TipoChamadaInterna.DirectConnect Then
                PRealizaProcedimentosDeInicializacaoDirectConnect()
            Else
                PRealizaProcedimentosDeInicializacao()
            End If
            ' The label is written in Portuguese first. PAplicaConfiguracoesDeLinguas then
            ' replaces the word "Versão" inside this text, so the language step must run after
            ' this line.
            LblVersao.Text = "Versão: " & Application.ProductVersion
            If VParametrosInicializacao = "" Then
                'Não carregar idioma do sistema operacional em caso de reabertura do aplicativo para retorno de senha GG
                PCarregaConfiguracoesDeLingua()
                PAplicaConfiguracoesDeLinguas()
                PCustomizaNomesEImagens(Me, PicIcone)
            End If
            ' Runs on every path, including DirectConnect and the launch paths, once startup has
            ' finished without an exception.
            PGravarInformacaoSistemaSistema()
        Catch ex As Exception
            ' PRealizaProcedimentosDeInicializacao catches its own errors, so this handler mainly
            ' sees failures in the DirectConnect step, the language and naming steps, and
            ' PGravarInformacaoSistemaSistema.
            MsgBox("Ocorreu um problema no plugin Talneno." & vbNewLine & vbNewLine &
                   "Entre em contato com nosso suporte técnico e apresente a mensagem abaixo:" & vbNewLine & vbNewLine & "Erro: " & ex.Message, MsgBoxStyle.Exclamation, "Talneno Plugin")
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no load: " & ex.Message)
        End Try
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub PRealizaProcedimentosDeInicializacaoDirectConnect()
        ' DirectConnect shows the form at once at full opacity. Disabling the update button keeps
        ' BtnVerificarAtualizacoes_Click from opening the update window in this mode.
        Visible = True
        Opacity = 1
        BtnVerificarAtualizacoes.Enabled = False
    End Sub

    ''' <summary>
    ''' The order matters: the default log is emptied first, then the header and the first INFO line
    ''' are written. Zeroing after writing the header would erase it.
    ''' </summary>
    Public Sub PIniciaTratativaLog()
        ObjControleLogs.PZeraArquivoDeLogPadrao()
        ObjControleLogs.PColocaCabecalhoLog()
        ObjControleLogs.PArmazenaLogTabulado(Me.Text, "INFO", "Inicio do log da aplicação")
    End Sub

    ''' <summary>
    ''' Aborts the watcher threads that may still be sleeping or looping. Each abort has its own
    ''' Try, so a failure on one thread does not skip the others. Setting each field to Nothing lets
    ''' a later check treat that thread as gone.
    ''' </summary>
    Private Sub FrmStart_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        Try
            If Not IsNothing(VThreadControleTimeoutIDE) Then
                VThreadControleTimeoutIDE.Abort()
                VThreadControleTimeoutIDE = Nothing
            End If
        Catch ex As Exception

        End Try

        Try
            If Not IsNothing(VThreadControleLimpezaCredenciaisRDP) Then
                VThreadControleLimpezaCredenciaisRDP.Abort()
                VThreadControleLimpezaCredenciaisRDP = Nothing
            End If
        Catch ex As Exception

        End Try

        Try
            If Not IsNothing(VThreadControleMinimizarSplashRemoteApp) Then
                VThreadControleMinimizarSplashRemoteApp.Abort()
                VThreadControleMinimizarSplashRemoteApp = Nothing
            End If
        Catch ex As Exception

        End Try

        Try
            If Not IsNothing(VThreadControlePassagemDeSenhaGGAposAbertura) Then
                VThreadControlePassagemDeSenhaGGAposAbertura.Abort()
                VThreadControlePassagemDeSenhaGGAposAbertura = Nothing
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Attempts to close on every tick. Unlike TmrFechamento it ignores Opacity and any open
    ''' problem or details forms; the decision rests only on the watcher flags checked in
    ''' PFechaAplicacaoAposProcedimentosExecucao.
    ''' </summary>
    Private Sub TmrFechamentoObrigatorio_Tick(sender As Object, e As EventArgs) Handles TmrFechamentoObrigatorio.Tick
        Try
            PFechaAplicacaoAposProcedimentosExecucao()
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no timer fechamento: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' In DirectConnect mode the form is only hidden, so the direct-connection window keeps
    ''' running. In every other mode the process ends.
    ''' </summary>
    Private Sub BtnFechar_Click(sender As Object, e As EventArgs) Handles BtnFechar.Click
        Try
            If VTipoChamadaInterna = TipoChamadaInterna.DirectConnect Then
                PDeixaTelaFrmStartInvisivelDirectConnect()
            Else
                ' Hiding first keeps the window from lingering while Application.Exit closes the
                ' forms. Dispose then raises FrmStart_Disposed, which aborts the watcher threads.
                Me.Visible = False
                Application.Exit()
                Me.Dispose()
            End If
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no botão fechar: " & ex.Message)
        End Try
    End Sub

    Private Sub LblDetalhes_Click(sender As Object, e As EventArgs) Handles LblDetalhes.Click
        ' While VFormDetalhesInstacao refers to a form, TmrFechamento's condition fails and the
        ' timer does not close the process.
        VFormDetalhesInstacao = New FrmDetalhesInstacao
        VFormDetalhesInstacao.ShowDialog()
    End Sub

    ''' <summary>
    ''' Closes only when the form is fully transparent (Opacity 0) and neither the
    ''' installation-problem form nor the details form has been created. Every path that shows this
    ''' form as a window sets Opacity to 1, so this timer never closes the visible information
    ''' window.
    ''' </summary>
    Private Sub TmrFechamento_Tick(sender As Object, e As EventArgs) Handles TmrFechamento.Tick
        Try
            If Opacity = 0 And IsNothing(VFormProblemasInstalacao) And IsNothing(VFormDetalhesInstacao) Then
                PFechaAplicacaoAposProcedimentosExecucao()
            End If
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no timer fechamento: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The language is taken from the first two letters of the current culture name. For example
    ''' "pt-BR" gives PT, "es-AR" gives ES, and "fr-FR" or the invariant culture's empty name fall
    ''' through to EN. Comparing in upper case also accepts names such as "PT-br".
    ''' </summary>
    Private Sub PCarregaConfiguracoesDeLingua()
        If Mid(System.Globalization.CultureInfo.CurrentCulture.Name.ToUpper, 1, 2) = "PT" Then
            VLinguaSistemaOperacional = "PT"
        ElseIf Mid(System.Globalization.CultureInfo.CurrentCulture.Name.ToUpper, 1, 2) = "EN" Then
            VLinguaSistemaOperacional = "EN"
        ElseIf Mid(System.Globalization.CultureInfo.CurrentCulture.Name.ToUpper, 1, 2) = "ES" Then
            VLinguaSistemaOperacional = "ES"
        Else
            VLinguaSistemaOperacional = "EN"
        End If
    End Sub

    ''' <summary>
    ''' PT, ES and any other value map to three fixed sets of texts, so a language code outside
    ''' these still gets the English texts.
    ''' </summary>
    Private Sub PAplicaConfiguracoesDeLinguas()
        If VLinguaSistemaOperacional = "PT" Then
            'Idioma Português
            Me.Text = "Plugin de Conexão Talneno"
            LblTitulo.Text = "Talneno Plugin"
            LblDetalhes.Text = "Detalhes"
            ' Replacing "Versão" with itself leaves the Portuguese label unchanged. The ES and EN
            ' branches turn "Versão: x" into "Versión: x" and "Version: x".
            LblVersao.Text = LblVersao.Text.Replace("Versão", "Versão")
            LblDescricao.Text = "Este plugin de conexão está instalado corretamente neste computador." & vbNewLine & "Acesse o portal de conexão para realizar acesso aos seus aplicativos."
            BtnVerificarAtualizacoes.Text = "Verificar Atualizações"
            BtnFechar.Text = "Fechar"
        ElseIf VLinguaSistemaOperacional = "ES" Then
            'Idioma Espanhol
            Me.Text = "Talneno Plugin"
            LblTitulo.Text = "Talneno Plugin"
            LblDetalhes.Text = "Detalles"
            LblVersao.Text = LblVersao.Text.Replace("Versão", "Versión")
            LblDescricao.Text = "Este plugin conexión está correctamente instalado en este equipo." & vbNewLine & "Acceda al portal de conexión para que el acceso a las aplicaciones."
            BtnVerificarAtualizacoes.Text = "Nuevas actualizaciones"
            BtnFechar.Text = "Cerrar"
        Else
            'Idioma Inglês
            Me.Text = "Talneno Plugin"
            LblTitulo.Text = "Talneno Plugin"
            LblDetalhes.Text = "Details"
            LblVersao.Text = LblVersao.Text.Replace("Versão", "Version")
            LblDescricao.Text = "This connection plugin is correctly installed on this computer." & vbNewLine & "Access the TalneNo Portal to interact with your applications."
            BtnVerificarAtualizacoes.Text = "Check for New Updates"
            BtnFechar.Text = "Close"
        End If
    End Sub

    ''' <summary>
    ''' Handles the custom-protocol path. It URL-decodes and decrypts the text, reads CON, cuts the
    ''' password out, URL-decodes twice more and dispatches to the launcher for that connection
    ''' type. VMensagemDescriptografada is shared with FTratamentoCaracteresEspeciaisNaSenha and
    ''' with the GG password retry.
    ''' </summary>
    Private Sub PRealizaAberturaComParametrosRecebidos()

        Try
            'Capturar informação do parâmetro de mensagem
            VMensagemDescriptografada = System.Web.HttpUtility.UrlDecode(VParametrosInicializacao)

            ' Decryption works character by character on the ciphertext, so the protocol-level
            ' percent-encoding has to be removed first. Otherwise each "%xx" escape would be
            ' decrypted as three separate characters.
            VMensagemDescriptografada = FDescriptografaMensagemEnviada(VMensagemDescriptografada)

            'Identificar o tipo de conexão (GG/RDP)
            VAmbienteDeConexao = FDesmontaPropriedadeParametros("CON", VMensagemDescriptografada).ToUpper
            ' The password is cut out before the two decoding passes below. Its start and end
            ' markers are searched in the still-encoded text, so an encoded "&" or quote inside
            ' the password cannot be mistaken for a delimiter. The password itself is decoded
            ' separately into VSenhaDescriptografada.
            FTratamentoCaracteresEspeciaisNaSenha(VAmbienteDeConexao)

            ' Two passes undo double encoding. For example "%2526" becomes "%26" after the first
            ' pass and "&" after the second.
            VMensagemDescriptografada = HttpUtility.UrlDecode(VMensagemDescriptografada)
            VMensagemDescriptografada = HttpUtility.UrlDecode(VMensagemDescriptografada)

            ' Each branch passes the decoded message with the password removed. The TS-style
            ' branches also pass the CON name, which their parser uses to skip the CON segment and
            ' to choose between RemoteApp and full-desktop mode.
            If VAmbienteDeConexao = "GOGLOBAL" Then
                ObjControleLogs.PArmazenaLogTabulado("Plugin", "INFO", "CONEXÃO VIA GOGLOBAL")
                PRealizaChamadaAberturaConexaoGG(VMensagemDescriptografada)
            ElseIf VAmbienteDeConexao = "REMOTEAPPTSPLUS" Then
                ObjControleLogs.PArmazenaLogTabulado("Plugin", "INFO", "CONEXÃO VIA REMOTEAPPTSPLUS")
                PRealizaChamadaAberturaConexaoRemoteAppTSPlus(VMensagemDescriptografada, "REMOTEAPPTSPLUS")
            ElseIf VAmbienteDeConexao = "REMOTEDESKTOP" Then
                ObjControleLogs.PArmazenaLogTabulado("Plugin", "INFO", "CONEXÃO VIA REMOTEDESKTOP")
                PRealizaChamadaAberturaConexaoRemoteDesktop(VMensagemDescriptografada)
            ElseIf VAmbienteDeConexao = "REMOTEAPP" Then
                ObjControleLogs.PArmazenaLogTabulado("Plugin", "INFO", "CONEXÃO VIA REMOTEAPP")
                PRealizaChamadaAberturaConexaoRemoteApp(VMensagemDescriptografada)
            ElseIf VAmbienteDeConexao = "RDPCOMSESSAO" Then
                ObjControleLogs.PArmazenaLogTabulado("Plugin", "INFO", "CONEXÃO VIA REMOTEDESKTOP COM SESSAO TALNENO POR SID")
                PRealizaChamadaAberturaConexaoRemoteDesktopComSessaoTalneNo(VMensagemDescriptografada, "RDPCOMSESSAO")
            Else
                ObjControleLogs.PArmazenaLogTabulado("Plugin", "INFO", "CONEXÃO VIA GOGLOBAL - PADRAO")
                PRealizaChamadaAberturaConexaoGG(VMensagemDescriptografada)
            End If
        Catch ex As Exception
            MsgBox("Ocorreu um problema no plugin Talneno." & vbNewLine & vbNewLine &
                   "Entre em contato com nosso suporte técnico e apresente a mensagem abaixo:" & vbNewLine & vbNewLine & "Erro: " & ex.Message & vbNewLine & "Local: PRealizaAberturaComParametrosRecebidos", MsgBoxStyle.Exclamation, "Talneno Plugin")
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no PRealizaAberturaComParametrosRecebidos: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reverses FEncriptografaMensagem. Each output character is the input code minus the code of
    ''' the key character at position J, wrapped into 0 to 255. Any exception, such as a key that is
    ''' too short, makes the whole result "".
    ''' </summary>
    Private Function FDescriptografaMensagemEnviada(VMensagem As String) As String
        Try
            Dim VRetorno As String = ""
            Dim vChar As String
            Dim i As Integer, J As Integer = 0
            For i = 0 To VMensagem.Length - 1
                J = J + 1
                ' J is incremented before use, so the first character uses key index 1. After
                ' index 50 the reset to 1 is followed at once by the next increment. Tracing it:
                ' i=0 uses key index 1, i=49 uses key index 50, and i=50 uses key index 2. Later
                ' passes therefore cycle through indexes 2 to 50.
                vChar = AscW(VMensagem.Substring(i, 1)) - AscW(VChave.Substring(J, 1))
                If J = 50 Then J = 1
                ' Wraps a negative difference back into one byte. For example, a message code of
                ' 65 with a key code of 100 gives -35, which becomes 221.
                If vChar < 0 Then vChar = vChar + (256)
                VRetorno = VRetorno & Chr(vChar)
            Next
            Return VRetorno
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Walks the key exactly as FDescriptografaMensagemEnviada does, so decrypting the output
    ''' restores the input for characters up to code 255. Sums above 255 wrap, for example 200 + 100
    ''' = 300 becomes 44.
    ''' </summary>
    Public Function FEncriptografaMensagem(msg As String) As String
        Dim VRetorno As String = ""
        Dim Vchar As Integer
        Dim i As Integer, J As Integer = 0
        Try
            For i = 0 To msg.Length - 1
                J = J + 1
                Vchar = AscW(msg.Substring(i, 1)) + AscW(VChave.Substring(J, 1))
                If J = 50 Then J = 1
                If Vchar > 255 Then Vchar = Vchar - (256)
                VRetorno = VRetorno & ChrW(Vchar)
            Next
            Return VRetorno
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Reads the native-messaging request from standard input: a 4-byte length followed by that
    ''' many bytes. If the text is blank it retries up to three times. It then optionally separates
    ''' the GG password, stores the text as GG arguments, launches the client and starts the
    ''' keep-alive watcher when requested.
    ''' </summary>
    Private Sub PAbreProcedimentosDeRecebimentoDeMensagensChrome()
        Try
            'Ler o Objeto e gravar como uma string
            Dim stringData As String = ""
            Dim VContadorTentativas As Integer = 1
            Do
                Dim bytes(3) As Byte
                Dim sinput As IO.Stream = Console.OpenStandardInput
                ' At end of stream Read leaves the buffer at zero, so the length is 0, the text
                ' stays empty and another attempt follows. BitConverter reads in the machine's
                ' byte order, which is the order native messaging uses for the length.
                sinput.Read(bytes, 0, 4)
                Dim length = BitConverter.ToInt32(bytes, 0)

                For i As Integer = 0 To length - 1
                    ' Each byte becomes one character through ChrW, so a multi-byte UTF-8 sequence
                    ' arrives as several characters. The text accumulates across attempts, but
                    ' another attempt is made only while it is still blank.
                    stringData &= ChrW(sinput.ReadByte())
                Next
                If String.IsNullOrWhiteSpace(stringData) Then
                    ' The wait grows with each attempt: 3 seconds after the first empty read, 4
                    ' after the second and 5 after the third. After that the counter reaches 4 and
                    ' the loop ends with whatever was read.
                    Dim VTempoAguardarInicializacao As Integer = VContadorTentativas + 2
                    ObjControleLogs.PArmazenaLogTabulado("Plugin", "INFO", String.Format("Chrome extentions: parametro não recebido, tentativa {0}. Aguardando {1} segundos....", VContadorTentativas, VTempoAguardarInicializacao))
                    Threading.Thread.Sleep(VTempoAguardarInicializacao * 1000)
                Else
                    ObjControleLogs.PArmazenaLogTabulado("Plugin", "INFO", "Chrome extentions: parametros recebido com sucesso.")
                    Exit Do
                End If
                VContadorTentativas = VContadorTentativas + 1
            Loop While VContadorTentativas <= 3

            ' The received text is kept in the shared message variable so that
            ' PRealizaNovamenteProcedimentoConexaoObrigandoPassagemDeSenhaNoParametroDoGG can
            ' rebuild the launch from it if typing the password fails.
            VMensagemDescriptografada = stringData & ""

            ' Once a retry has forced the password into the arguments, the removal step is skipped
            ' and the not-sending flag is cleared, so PRealizaChamadaAberturaGG adds "-p" again.
            If Not VUtilizarObrigatoriamenteMetodoPadraoDePassagemDeSenhaGGNosArgumentos Then
                'Verificação para não utilizar senha automatica GG nos parametros
                If FVerificaNaoUtilizarAutenticacaoViaParametro(stringData) Then
                    VNaoEnviarSenhaAutenticacaoViaParametro = True
                    'Caso possua opção, deverá separar a senha GG dos parâmetros de inicialização e utilizar a thread de controle para preencher o campo
                    stringData = FSeparaSenhaGGDosParametrosDeInicializacao(stringData)
                End If
            Else
                VNaoEnviarSenhaAutenticacaoViaParametro = False
            End If

            If stringData <> "" Then
                ' On this path the received text is already a GG command line, so it is used
                ' directly. Quotes are removed and doubled backslashes halved, for example
                ' "C:\\dir" becomes "C:\dir".
                VParametrosInicializacao = stringData
                ' The host is read from the "-h" token while the text still has its quotes, and it
                ' is logged for the connection-status helper.
                PLocalizaHostGGAplicacao(stringData)
                ObjControleLogs.PArmazenaLogTabulado("Plugin", "INFO", "Host localizado: " & VEnderecoDestinoAnaliseConectividade)
                VParametrosInicializacao = VParametrosInicializacao.Replace("""", "")
                VParametrosInicializacao = VParametrosInicializacao.Replace("\\", "\")

                VParametrosInicializacao = VParametrosInicializacao.Trim

                PRealizaChamadaAberturaGG()

                ' The keep-alive watcher starts if the machine-wide registry flag is "1" or if
                ' "notimeout" appears anywhere in the text, in any case. The text checked is the
                ' one after the password was removed.
                If FRetornaRegistroDoWindows(Registry.LocalMachine, "SOFTWARE\\QualeDor\\TalneNo Plugin", "KeepAliveControlEnabledDefault") = "1" Or InStr(stringData.ToString.ToLower, "notimeout") > 0 Then
                    PIniciaThreadControleTimeoutIDE()
                End If
            End If

        Catch ex As Exception
            MsgBox("Ocorreu um problema no plugin Talneno." & vbNewLine & vbNewLine &
                   "Entre em contato com nosso suporte técnico e apresente a mensagem abaixo:" & vbNewLine & vbNewLine & "Erro: " & ex.Message & vbNewLine & "Local: PAbreProcedimentosDeRecebimentoDeMensagensChrome", MsgBoxStyle.Exclamation, "Talneno Plugin")
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no PAbreProcedimentosDeRecebimentoDeMensagensChrome: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sends one native-messaging reply: a 4-byte length in native byte order, then the UTF-8 JSON.
    ''' The serializer adds the quotes and escapes. For example "OK" becomes {"text": "OK"}, which
    ''' is 14 bytes and is preceded by 0E 00 00 00.
    ''' </summary>
    Private Sub PEnviaMensagemAplicativoChrome(stringData As String)
        Try
            'Construir Teste de Resposta.
            Dim testMessage = "{""text"": " & New Web.Script.Serialization.JavaScriptSerializer().Serialize(stringData) & "}"
            Dim VBytesMensagem As Byte() = System.Text.Encoding.UTF8.GetBytes(testMessage)

            'Abrir a saída padrão.
            Dim stdout = Console.OpenStandardOutput()

            'Escrever a mensagem anterior como um objeto JSON (em STDOUT), após seu tamanho em bytes (4 bytes).
            stdout.Write(BitConverter.GetBytes(VBytesMensagem.Length), 0, 4)
            stdout.Write(VBytesMensagem, 0, VBytesMensagem.Length)

        Catch ex As Exception
            MsgBox("Ocorreu um problema no plugin Talneno." & vbNewLine & vbNewLine &
                  "Entre em contato com nosso suporte técnico e apresente a mensagem abaixo:" & vbNewLine & vbNewLine & "Erro: " & ex.Message & vbNewLine & "Local: PEnviaMensagemAplicativoChrome", MsgBoxStyle.Exclamation, "Talneno Plugin")
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no PEnviaMensagemAplicativoChrome: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Normal startup. It reads the command line, may make sure the tray app is running, and starts
    ''' the printer-driver thread. Then it picks the information-window path or one of the two
    ''' launch paths, and finally enables TmrFechamento.
    ''' </summary>
    Private Sub PRealizaProcedimentosDeInicializacao()
        Try
            PCarregaParametrosInicializacao()

            ' The tray step is skipped when PCarregaParametrosInicializacao saw the
            ' elevated-relaunch or administrator-account argument. Those instances exist only to
            ' register the browser integration.
            If Not VExecutarProcessoComoAdministrador Then
                If Not VLoginContaAdministrador Then
                    PGaranteSystrayAtivo()
                End If
            End If

            ' Runs on every path of this method, before any launch, so the printer-driver list is
            ' written in the background while the connection starts.
            PIniciaThreadInicializacao()
            If VParametrosInicializacao = "" Then
                ' The result is ignored. When something is missing, the check itself shows the
                ' problem form or the administrator window and disables the closing timers.
                FVerificaPluginInstaladoCorretamente()
                ' The information window is shown only when the direct-connection window was not
                ' just opened and no installation-problem form exists. Setting Opacity to 1 also
                ' stops TmrFechamento from closing it.
                If Not FVerificaConexaoRemotaDireta() And IsNothing(VFormProblemasInstalacao) Then
                    Me.ShowInTaskbar = True
                    Me.Opacity = 1
                    Me.Show()
                    Me.BringToFront()
                End If
            Else
                If InStr(VParametrosInicializacao, "meldevik://", CompareMethod.Binary) > 0 Then
                    VParametrosInicializacao = VParametrosInicializacao.Replace("meldevik://", "")
                    'Removendo / do final do parâmetro
                    If Mid(VParametrosInicializacao.Trim, VParametrosInicializacao.Trim.Length, 1) = "/" Then
                        VParametrosInicializacao = Mid(VParametrosInicializacao.Trim, 1, VParametrosInicializacao.Trim.Length - 1)
                    End If

                    ' Both launch paths end in PConcluiChamadaAplicacaoFilha, which either shows
                    ' the window after a failed GG launch, starts the password-typing thread, or
                    ' tries to exit.
                    PRealizaAberturaComParametrosRecebidos()
                    PConcluiChamadaAplicacaoFilha()
                Else
                    PAbreProcedimentosDeRecebimentoDeMensagensChrome()
                    PConcluiChamadaAplicacaoFilha()
                End If
            End If
            ' Reached at the end of every path that does not throw. The timer's own condition then
            ' decides whether the process may close.
            TmrFechamento.Enabled = True
        Catch ex As Exception
            MsgBox("Ocorreu um problema no plugin Talneno." & vbNewLine & vbNewLine &
                   "Entre em contato com nosso suporte técnico e apresente a mensagem abaixo:" & vbNewLine & vbNewLine & "Erro: " & ex.Message & vbNewLine & "Local: PRealizaProcedimentosDeInicializacao", MsgBoxStyle.Exclamation, "Talneno Plugin")
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no PRealizaProcedimentosDeInicializacao: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the splash form without keeping a reference to it. Any error is ignored, so a missing
    ''' splash never stops startup.
    ''' </summary>
    Private Sub PAbreSplashAplicacao()
        Try
            Dim VSplash As New FrmSplash
            VSplash.Show()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when this call opened the direct-connection window. It returns False when
    ''' the feature is off or that window already exists, so a second call never opens a second
    ''' window.
    ''' </summary>
    Private Function FVerificaConexaoRemotaDireta() As Boolean
        If Not ObjFunctions.FRecursoDirectConnect Then Return False

        If Not VFormFrmDirectConnection Is Nothing Then Return False

        VFormFrmDirectConnection = New FrmDirectConnection
        VFormFrmDirectConnection.Show()
        'Depois do Load: o formulário principal é exibido quando o Load termina, o que desfaria o Visible = False
        BeginInvoke(New MethodInvoker(AddressOf PDeixaTelaFrmStartInvisivelDirectConnect))
        ' True tells PRealizaProcedimentosDeInicializacao not to show the information window. The
        ' deferred call hides this form once Load has finished.
        Return True
    End Function

    ''' <summary>
    ''' Opacity is kept at 1 so that TmrFechamento, which requires Opacity 0, does not end the
    ''' process while only the direct-connection window is in use.
    ''' </summary>
    Private Sub PDeixaTelaFrmStartInvisivelDirectConnect()
        Me.ShowInTaskbar = False
        Me.Visible = False
        Me.Opacity = 1
    End Sub

    Private Sub PIniciaThreadInicializacao()
        PIniciaThreadMonitorarDriversImpressorasInstalados()
    End Sub

    ''' <summary>
    ''' The status helper is skipped when the message contains ra:'nocon' (in any case) or when the
    ''' registry value ExibirStatusConexao is "0". Any other value, including a missing one, lets it
    ''' run.
    ''' </summary>
    Private Sub PRealizaAberturaConnectionStatus()
        If VMensagemDescriptografada.ToLower.Contains("ra:'nocon'") Then Return

        If FRetornaRegistroDoWindows(Registry.LocalMachine, "SOFTWARE\\QualeDor\\TalneNo Plugin", "ExibirStatusConexao") = "0" Then
            Return
        End If

        ' Closing earlier instances first keeps a single status helper, even when this method runs
        ' twice for the same launch.
        PEncerraProcessoConnectionStatusEmAberto()
        PRealizaChamadaAplicacaoConnectionStatus()
    End Sub

    Private Sub PEncerraProcessoConnectionStatusEmAberto()
        Try
            Dim listProcess As Process() = Process.GetProcesses()
            Dim lista As List(Of Process)
            ' Process names are compared exactly and case-sensitively, without the .exe suffix. An
            ' exception on one process, such as access denied, leaves the loop and skips any
            ' processes after it.
            lista = listProcess.Where(Function(x) x.ProcessName = "TorbeTor").ToList
            lista.ForEach(Sub(x)
                              If Not x.HasExited Then
                                  x.Kill()
                              End If
                          End Sub)

        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro PEncerraProcessoConnectionStatusEmAberto: " & ex.Message)
        End Try
    End Sub

    Private Sub PRealizaChamadaAplicacaoConnectionStatus()
        Try
            ' Builds the helper's argument, for example "host:srv01|id:4312|". The id is the
            ' process id stored by the launcher, or 0 when it was never found.
            Dim _p As String = "host:" & VEnderecoDestinoAnaliseConectividade & "|"
            _p = _p & "id:" & VIDProcessoVirtualizacaoAberto & "|"

            ObjControleLogs.PArmazenaLogTabulado("Plugin", "INFO", "Chmando Connection Status:  " & _p)

            Dim sppath As String = IO.Path.Combine(Application.StartupPath, "TorbeTor.exe")
            ' The helper is launched only when its executable is next to the plugin. A missing
            ' file is not reported.
            If IO.File.Exists(sppath) Then
                Process.Start(sppath, _p)
            End If

        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro PRealizaChamadaAplicacaoConnectionStatus: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' After a launch: a failed GG start shows this form with the installation check. A successful
    ''' start either hands the password to the typing thread or tries to exit; the exit happens only
    ''' if no watcher is active.
    ''' </summary>
    Private Sub PConcluiChamadaAplicacaoFilha()
        If VProblemaIniciarAplicacaoFilha Then
            FVerificaPluginInstaladoCorretamente()
            Me.ShowInTaskbar = True
            Me.Opacity = 1
            Me.Show()
            Me.BringToFront()
        Else
            ' The typing thread runs only when the password was held back from the arguments and
            ' no retry has forced it back in. A retry sets the forced flag, so this branch cannot
            ' start a second thread.
            If Not VUtilizarObrigatoriamenteMetodoPadraoDePassagemDeSenhaGGNosArgumentos And VNaoEnviarSenhaAutenticacaoViaParametro Then
                PIniciaThreadControlePassagemDeSenhaGGAposAbertura()
            Else
                PFechaAplicacaoAposProcedimentosExecucao()
            End If
        End If
    End Sub

    Private Sub PCarregaParametrosInicializacao()
        Dim s As String = ""
        Try
            ' Index 0 is the executable path. The remaining arguments are joined without
            ' separators, so "-h" and "srv" arrive as "-hsrv". Parameters therefore need to come
            ' as one argument, as a protocol URL does.
            Dim VParametrosCarregados As String() = Environment.GetCommandLineArgs

            For i = 1 To VParametrosCarregados.Length - 1
                s &= VParametrosCarregados(i)
            Next

            VParametrosInicializacao = s

            ' The "/CERT" argument opens only the certificates window and then ends the process
            ' with exit code 0. The Exit Sub after it is never reached.
            If String.Equals(VParametrosInicializacao.Trim(), "/CERT", StringComparison.OrdinalIgnoreCase) Then
                PGaranteCodigoLinguaPlugin()

                Using frm As New FrmCertificadosA1
                    frm.ShowDialog()
                End Using

                Environment.[Exit](0)
                Exit Sub
            End If

            ' The relaunch flags are matched in any case and then cleared, so the rest of startup
            ' treats this instance as having no parameters. It then runs the installation check
            ' and registration without launching a connection.
            If VParametrosInicializacao.ToLower = "UsuarioAdministrador".ToLower Then
                VLoginContaAdministrador = True
                VParametrosInicializacao = ""
            ElseIf VParametrosInicializacao.ToLower = "ExecutarProcessoComoAdministrador".ToLower Then
                VExecutarProcessoComoAdministrador = True
                VParametrosInicializacao = ""
            End If

        Catch ex As Exception
            MsgBox("Ocorreu um erro no carregamento de parâmetros passados para a aplicação." & vbNewLine & vbNewLine & "Erro: " & ex.Message, MsgBoxStyle.Exclamation, "Talneno GG Plugin")
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no PCarregaParametrosInicializacao: " & ex.Message)
            'Fechar janela caso exista input de parâmetros
            Application.Exit()
        End Try
    End Sub

    ''' <summary>
    ''' The process exits only when the IDE keep-alive watcher, the RDP credential watcher, the
    ''' pending-update flag and the sign-out watcher are all clear. Otherwise the call does nothing,
    ''' and a later timer tick or watcher call tries again.
    ''' </summary>
    Private Sub PFechaAplicacaoAposProcedimentosExecucao()
        Try
            If VProcessoControleTimeoutIDEAtivo = False And VProcessoControleLimpezaCredenciaisRDPAtivo = False And VExistemAtualizacoesLocais = False And VProcessoControleOcultaTelaSignoutRemoteApp = False Then
                Application.Exit()
                Me.Dispose()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Starts a program or opens a document with an explicit working directory. It returns False
    ''' for an empty path or any exception, storing the message in VUltimaMensagemDeErro and
    ''' VMensagemErroAberturaProcessoGG for the callers' error texts.
    ''' </summary>
    Public Function FIniciaAplicativoWindows(EnderecoAplicativo As String, Parametros As String, Optional ByRef VRetornoIdProcesso As Integer = 0, Optional VDiretorioArquivo As String = "", Optional VChamadaSilenciosa As Boolean = False) As Boolean
        If EnderecoAplicativo = "" Then Return False
        Try
            Dim provider As New Process()
            If VDiretorioArquivo <> "" Then
                'Pasta Raiz na abertura do processo
                provider.StartInfo.WorkingDirectory = VDiretorioArquivo
            Else
                'Pasta do executável na abertura do processo
                provider.StartInfo.WorkingDirectory = FRetornaSomenteEnderecoDoArquivo(EnderecoAplicativo)
            End If
            If VChamadaSilenciosa Then
                ' Silent calls start the window hidden. The style takes effect because the .NET
                ' Framework default UseShellExecute = True is left as it is.
                provider.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            End If
            ' Because the shell starts the file, FileName can also be a document such as the
            ' temporary .rdp file, which Windows opens with its associated program.
            provider.StartInfo.FileName = EnderecoAplicativo
            provider.StartInfo.Arguments = Parametros
            provider.Start()
            If Not IsNothing(VRetornoIdProcesso) Then
                ' The id is written back through the ByRef parameter. Callers that pass a literal
                ' 0 simply discard it.
                VRetornoIdProcesso = provider.Id
            End If
            Return True
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no FIniciaAplicativoWindows: " & ex.Message)
            VUltimaMensagemDeErro = ex.Message
            VMensagemErroAberturaProcessoGG = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the folder part with its trailing backslash, for example "C:\App\gg\gg-client.exe"
    ''' gives "C:\App\gg\". A path without a backslash gives "" because the loop runs from 0 to -1.
    ''' </summary>
    Public Function FRetornaSomenteEnderecoDoArquivo(ByRef VEnderecoCompletoDoArquivo As String) As String
        Dim VRetorno As String = ""
        'Valida se está sendo informado o arquivo no parâmetro
        Dim VArquivoString As String()
        If VEnderecoCompletoDoArquivo.Trim = "" Then Return ""
        Try
            VArquivoString = Split(VEnderecoCompletoDoArquivo, "\")
            For i As Integer = 0 To VArquivoString.Length - 2
                VRetorno &= VArquivoString(i) & "\"
            Next
            Return VRetorno
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no FRetornaSomenteEnderecoDoArquivo: " & ex.Message)
            ' On error the ByRef argument is overwritten with the exception message, so a caller
            ' that passed a variable loses its path.
            VEnderecoCompletoDoArquivo = ex.Message
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' The checks run in a fixed order: GG files, TS files, browser native-messaging registration,
    ''' then browser COM registration. The first failure stops the sequence; the last result is not
    ''' checked. The function returns True after an exception, and every caller ignores its result.
    ''' </summary>
    Private Function FVerificaPluginInstaladoCorretamente()
        Try
            If Not FVerificaArquivosInstaladosCorretamenteGoGlobal() Then Return False
            If Not FVerificaArquivosInstaladosCorretamenteTsPlus() Then Return False

            If Not FVerificaPluginInstaladoCorretamente_GoogleChrome() Then Return False
            FVerificaPluginInstaladoCorretamente_InternetExplorer()

        Catch ex As Exception
            MsgBox("Ocorreu um problema no plugin Talneno." & vbNewLine & vbNewLine &
                       "Entre em contato com nosso suporte técnico e apresente a mensagem abaixo:" & vbNewLine & vbNewLine & "Erro: " & ex.Message & vbNewLine & "Local: FVerificaPluginInstaladoCorretamente", MsgBoxStyle.Exclamation, "Talneno Plugin")
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no FVerificaPluginInstaladoCorretamente: " & ex.Message)
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Registers the browser component only when
    ''' FVerificaRegistroInternetExplorerParaChamadaDoAplicativo reports that its COM path is
    ''' missing or points to no file.
    ''' </summary>
    Private Function FVerificaPluginInstaladoCorretamente_InternetExplorer() As Boolean
        If Not FVerificaRegistroInternetExplorerParaChamadaDoAplicativo() Then
            Return FRegistraPluginInternetExplorer()
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Without administrator rights it relaunches itself elevated and ends this instance. If the
    ''' relaunch fails, for example because the elevation prompt was refused, it opens the
    ''' administrator-login window and returns False. With rights it registers the component
    ''' directly.
    ''' </summary>
    Public Function FRegistraPluginInternetExplorer() As Boolean
        Dim _CExecutarProcessoComoAdministrador As New ClasseExecutarProcessoComoAdministrador
        If Not _CExecutarProcessoComoAdministrador.FVerificaUsuarioEAdministrador Then
            ' After a successful relaunch this instance exits, and execution continues to the
            ' final Return True.
            If FReabreProcessoComoAdministrador() Then
                Application.Exit()
                Me.Dispose()
            Else
                PAbreJanelaAtivarPluginInternetExplorer()
                Return False
            End If
        Else
            If Not FRealizaRegistroAplicativoInternetExplorer() Then
                PAbreJanelaAtivarPluginInternetExplorer()
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Same pattern as FRegistraPluginInternetExplorer, but for the native-messaging host. It
    ''' returns True when the registration was already present or was written now, and also after an
    ''' exception.
    ''' </summary>
    Private Function FVerificaPluginInstaladoCorretamente_GoogleChrome() As Boolean
        Try
            Dim _CExecutarProcessoComoAdministrador As New ClasseExecutarProcessoComoAdministrador
            If Not FVerificaRegistroGoogleChromeParaChamadaDoAplicativo() Then

                If Not _CExecutarProcessoComoAdministrador.FVerificaUsuarioEAdministrador Then
                    If FReabreProcessoComoAdministrador() Then
                        Application.Exit()
                        Me.Dispose()
                        Return False
                    Else
                        PAbreJanelaAtivarPluginGoogleChrome()
                        Return False
                    End If
                Else
                    If Not FRealizaRegistroAplicativoNoGoogleChrome() Then
                        PAbreJanelaAtivarPluginGoogleChrome()
                        Return False
                    End If
                End If

            End If
        Catch ex As Exception
            MsgBox("Ocorreu um problema no plugin Talneno." & vbNewLine & vbNewLine &
                   "Entre em contato com nosso suporte técnico e apresente a mensagem abaixo:" & vbNewLine & vbNewLine & "Erro: " & ex.Message & vbNewLine & "Local: FVerificaPluginInstaladoCorretamente_GoogleChrome", MsgBoxStyle.Exclamation, "Talneno Plugin")
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no FVerificaPluginInstaladoCorretamente_GoogleChrome: " & ex.Message)
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Both closing timers are turned off so that this process stays alive while the
    ''' administrator-login window is open.
    ''' </summary>
    Public Sub PAbreJanelaAtivarPluginInternetExplorer()
        Try
            VFormLogarComContaDeAdministrador = New FrmLogarComContaDeAdministrador
            TmrFechamento.Enabled = False
            TmrFechamentoObrigatorio.Enabled = False
            VFormLogarComContaDeAdministrador.Show()
        Catch ex As Exception
            MsgBox("Ocorreu um problema no plugin Talneno." & vbNewLine & vbNewLine &
                       "Entre em contato com nosso suporte técnico e apresente a mensagem abaixo:" & vbNewLine & vbNewLine & "Erro: " & ex.Message & vbNewLine & "Local: PAbreJanelaAtivarPluginInternetExplorer", MsgBoxStyle.Exclamation, "Talneno Plugin")
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no PAbreJanelaAtivarPluginInternetExplorer: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the same administrator-login window as PAbreJanelaAtivarPluginInternetExplorer and
    ''' stops both closing timers the same way.
    ''' </summary>
    Private Sub PAbreJanelaAtivarPluginGoogleChrome()
        Try
            VFormLogarComContaDeAdministrador = New FrmLogarComContaDeAdministrador
            TmrFechamento.Enabled = False
            TmrFechamentoObrigatorio.Enabled = False
            VFormLogarComContaDeAdministrador.Show()
        Catch ex As Exception
            MsgBox("Ocorreu um problema no plugin Talneno." & vbNewLine & vbNewLine &
                   "Entre em contato com nosso suporte técnico e apresente a mensagem abaixo:" & vbNewLine & vbNewLine & "Erro: " & ex.Message & vbNewLine & "Local: PAbreJanelaAtivarPluginGoogleChrome", MsgBoxStyle.Exclamation, "Talneno Plugin")
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no PAbreJanelaAtivarPluginGoogleChrome: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Relaunches the same executable with the "runas" verb, which needs UseShellExecute = True to
    ''' show the elevation prompt. The argument makes the new instance set
    ''' VExecutarProcessoComoAdministrador, which skips the tray step and forces the browser
    ''' registration to be rewritten.
    ''' </summary>
    Private Function FReabreProcessoComoAdministrador() As Boolean
        Dim startInfo As New ProcessStartInfo
        startInfo.UseShellExecute = True
        startInfo.WorkingDirectory = Application.StartupPath & "\"
        startInfo.FileName = Application.ExecutablePath
        startInfo.Arguments = "ExecutarProcessoComoAdministrador"
        startInfo.Verb = "runas"
        Try
            System.Diagnostics.Process.Start(startInfo)
            ' True means only that Start did not throw. Refusing the elevation prompt raises an
            ' exception, which lands in the Catch and returns False.
            Return True
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no FReabreProcessoComoAdministrador: " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The component counts as registered only when the COM class's InprocServer32 default value is
    ''' non-empty and names a file that exists.
    ''' </summary>
    Private Function FVerificaRegistroInternetExplorerParaChamadaDoAplicativo() As Boolean
        Dim VEndereco As String
        Try
            VEndereco = FRetornaRegistroDoWindows(Registry.ClassesRoot, "CLSID\\{1241F20B-0688-45A5-ADB2-208AFE4A5DDC}\\InprocServer32", "")
            If VEndereco = "" Then
                Return False
            End If
            Return File.Exists(VEndereco)
        Catch ex As Exception
            MsgBox("Ocorreu um problema no plugin Talneno." & vbNewLine & vbNewLine &
                       "Entre em contato com nosso suporte técnico e apresente a mensagem abaixo:" & vbNewLine & vbNewLine & "Erro: " & ex.Message & vbNewLine & "Local: FVerificaRegistroInternetExplorerParaChamadaDoAplicativo", MsgBoxStyle.Exclamation, "Talneno Plugin")
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no FVerificaRegistroInternetExplorerParaChamadaDoAplicativo: " & ex.Message)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' An empty registry value means not registered. A value equal to this install's manifest path
    ''' counts as registered even if the file is gone. A different path counts only when that file
    ''' exists and this is not an elevated or administrator-account instance, so the elevated
    ''' relaunch always rewrites it to this install's manifest.
    ''' </summary>
    Private Function FVerificaRegistroGoogleChromeParaChamadaDoAplicativo() As Boolean
        Dim VEndereco As String
        Try
            VEndereco = FRetornaRegistroDoWindows(Registry.LocalMachine, "SOFTWARE\\Google\\Chrome\\NativeMessagingHosts\\com.qualedor.talneno.plugin", "")
            If VEndereco = "" Then
                Return False
            End If
            If VEndereco.Trim.ToLower <> VEnderecoArquivoJSon.Trim.ToLower Then
                If File.Exists(VEndereco) And Not VLoginContaAdministrador And Not VExecutarProcessoComoAdministrador Then
                    Return True
                Else
                    Return False
                End If
            End If

        Catch ex As Exception
            MsgBox("Ocorreu um problema no plugin Talneno." & vbNewLine & vbNewLine &
                       "Entre em contato com nosso suporte técnico e apresente a mensagem abaixo:" & vbNewLine & vbNewLine & "Erro: " & ex.Message & vbNewLine & "Local: FVerificaRegistroGoogleChromeParaChamadaDoAplicativo", MsgBoxStyle.Exclamation, "Talneno Plugin")
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no FVerificaRegistroGoogleChromeParaChamadaDoAplicativo: " & ex.Message)
        End Try
        ' Also reached after an exception, so a registry read error counts as registered and does
        ' not trigger a write.
        Return True
    End Function

    ''' <summary>
    ''' Registers the browser component: it unregisters and re-registers the DLL silently, installs
    ''' the runtime package, and adds the allowed domains. It then verifies the registration, and if
    ''' needed tries two other regsvr32 invocations, waiting 500 ms after each before checking
    ''' again.
    ''' </summary>
    Private Function FRealizaRegistroAplicativoInternetExplorer() As Boolean

        Try
            ' Shell waits for regsvr32 to exit, but no longer than 2000 ms per call. Unregistering
            ' first makes the second call write the entries fresh.
            Shell("regsvr32 /u /s """ & Application.StartupPath & "\GG\ieg4.dll""", vbNormal, True, 2000)
            Shell("regsvr32 /s """ & Application.StartupPath & "\GG\ieg4.dll""", vbNormal, True, 2000)
            Try
                ' The runtime installer is named without a folder. With shell execution, the GG
                ' folder given as working directory is where the file is looked up.
                FIniciaAplicativoWindows("vcredist_x86.exe", "/Q", 0, Application.StartupPath & "\GG\")
            Catch ex As Exception
                ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no FRealizaRegistroAplicativoInternetExplorer: " & ex.Message)
            End Try

            ' These per-user entries belong to the component's class id under the browser
            ' extension statistics key. They need no administrator rights.
            FCriaPastaRegistroDoWindows(RegistryHive.CurrentUser, "Software", "Microsoft", "Windows", "CurrentVersion", "Ext", "Stats", "{1241F20B-0688-45A5-ADB2-208AFE4A5DDC}", "iexplore", "AllowedDomains", "dordario.com.br", False)
            FCriaPastaRegistroDoWindows(RegistryHive.CurrentUser, "Software", "Microsoft", "Windows", "CurrentVersion", "Ext", "Stats", "{1241F20B-0688-45A5-ADB2-208AFE4A5DDC}", "iexplore", "AllowedDomains", "dordario.com", False)
            FCriaPastaRegistroDoWindows(RegistryHive.CurrentUser, "Software", "Microsoft", "Windows", "CurrentVersion", "Ext", "Stats", "{1241F20B-0688-45A5-ADB2-208AFE4A5DDC}", "iexplore", "AllowedDomains", "dordario.net", False)
            FCriaPastaRegistroDoWindows(RegistryHive.CurrentUser, "Software", "Microsoft", "Windows", "CurrentVersion", "Ext", "Stats", "{1241F20B-0688-45A5-ADB2-208AFE4A5DDC}", "iexplore", "AllowedDomains", "qualedor.solutions", False)

            ' The first fallback runs regsvr32 from the GG folder with a relative DLL name. The
            ' second uses regsvr32's full system path with the full DLL path. The result is
            ' checked after each.
            If FVerificaRegistroInternetExplorerParaChamadaDoAplicativo() = False Then
                Try
                    FIniciaAplicativoWindows("regsvr32", "/s ieg4.dll", 0, Application.StartupPath & "\GG\")
                Catch ex As Exception
                    ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no FRealizaRegistroAplicativoInternetExplorer: " & ex.Message)
                End Try
                Threading.Thread.Sleep(500)

                If FVerificaRegistroInternetExplorerParaChamadaDoAplicativo() = False Then
                    Try
                        FIniciaAplicativoWindows("c:\Windows\System32\regsvr32.exe", "/s """ & Application.StartupPath & "\GG\ieg4.dll""")
                    Catch ex As Exception
                        ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no FRealizaRegistroAplicativoInternetExplorer: " & ex.Message)
                    End Try
                    Threading.Thread.Sleep(500)

                    If FVerificaRegistroInternetExplorerParaChamadaDoAplicativo() = False Then
                        Return False
                    End If
                End If
            End If
            Return True
        Catch ex As Exception
            MsgBox("Ocorreu um problema no plugin Talneno." & vbNewLine & vbNewLine &
                       "Entre em contato com nosso suporte técnico e apresente a mensagem abaixo:" & vbNewLine & vbNewLine & "Erro: " & ex.Message & vbNewLine & "Local: FRealizaRegistroAplicativoInternetExplorer", MsgBoxStyle.Exclamation, "Talneno Plugin")
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no FRealizaRegistroAplicativoInternetExplorer: " & ex.Message)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Creates the native-messaging key under HKLM, sets its default value to the manifest path,
    ''' and confirms the write by reading it back. It returns True only when all three steps
    ''' succeed. Writing to HKLM is why callers run it only with administrator rights.
    ''' </summary>
    Private Function FRealizaRegistroAplicativoNoGoogleChrome() As Boolean
        If FCriaPastaRegistroDoWindows(RegistryHive.LocalMachine, "Software", "Google", "Chrome", "NativeMessagingHosts", "com.qualedor.talneno.plugin", "", "", "", "", "", False) Then
            If FSetaRegistroDoWindows(Registry.LocalMachine, "SOFTWARE", "Google", "Chrome", "NativeMessagingHosts", "com.qualedor.talneno.plugin", "", VEnderecoArquivoJSon) Then
                If FRetornaRegistroDoWindows(Registry.LocalMachine, "SOFTWARE\\Google\\Chrome\\NativeMessagingHosts\\com.qualedor.talneno.plugin", "") <> "" Then
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Opens VPasta1 for writing, then opens or creates each following non-empty level below the
    ''' previous one, and finally sets VNomeChave (an empty name sets the key's default value). A
    ''' failure in an opening step is only logged; the final SetValue on a Nothing key then throws
    ''' and the function returns False.
    ''' </summary>
    Function FSetaRegistroDoWindows(TipoRegistro As RegistryKey, VPasta1 As String, VPasta2 As String, VPasta3 As String, VPasta4 As String, VPasta5 As String, VNomeChave As String, VValorChave As Object) As Boolean
        Dim VRegKey As RegistryKey = Nothing
        Try
            VRegKey = TipoRegistro.OpenSubKey(VPasta1, True)
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no FSetaRegistroDoWindows: " & ex.Message)
        End Try
        Try
            If VPasta2 <> "" Then
                VRegKey = VRegKey.CreateSubKey(VPasta2)
            End If
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no FSetaRegistroDoWindows: " & ex.Message)
        End Try
        Try
            If VPasta3 <> "" Then
                VRegKey = VRegKey.CreateSubKey(VPasta3)
            End If
        Catch ex As Exception
        End Try
        Try
            If VPasta4 <> "" Then
                VRegKey = VRegKey.CreateSubKey(VPasta4)
            End If
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no FSetaRegistroDoWindows: " & ex.Message)
        End Try
        Try
            If VPasta5 <> "" Then
                VRegKey = VRegKey.CreateSubKey(VPasta5)
            End If
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no FSetaRegistroDoWindows: " & ex.Message)
        End Try
        Try
            VRegKey.SetValue(VNomeChave, VValorChave)
            VRegKey.Close()
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no FSetaRegistroDoWindows: " & ex.Message)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Checks that each expected file exists in the "ts" folder. Slot 6 of the seven-slot array is
    ''' left empty and skipped. Missing names are gathered one per line with a "ts\" prefix, for
    ''' example "ts\a.dll" and "ts\b.txt" on two lines, and shown in the installation-problem form.
    ''' </summary>
    Private Function FVerificaArquivosInstaladosCorretamenteTsPlus() As Boolean
        Dim VErro As String = ""
        Dim VArquivosEsperados(6) As String
        Try
            VArquivosEsperados(0) = "SumatraPDF.exe"
            VArquivosEsperados(1) = "SumatraPDF-settings.txt"
            VArquivosEsperados(2) = "PdfPreview.dll"
            VArquivosEsperados(3) = "PdfFilter.dll"
            VArquivosEsperados(4) = "libmupdf.dll"
            VArquivosEsperados(5) = "DroidSansFallback.ttf"

            For i As Integer = 0 To 6
                If VArquivosEsperados(i) <> "" Then
                    If Not My.Computer.FileSystem.FileExists(Application.StartupPath & "\ts\" & VArquivosEsperados(i)) Then
                        If VErro <> "" Then VErro &= vbNewLine
                        VErro &= "ts\" & VArquivosEsperados(i)
                    End If
                End If
            Next

            If VErro = "" Then
                Return True
            Else
                ObjControleLogs.PArmazenaLogTabulado(Me.Text, "ERRO", "Arquivos TSPlus não encontrados:")
                ObjControleLogs.PArmazenaLogTabulado(Me.Text, "ERRO", VErro)
                ' Opacity 1 makes TmrFechamento's Opacity = 0 test fail, and both timers are
                ' disabled, so the process cannot close while the problem form is open.
                Me.ShowInTaskbar = True
                Me.Opacity = 1
                Me.Visible = False
                TmrFechamento.Enabled = False
                TmrFechamentoObrigatorio.Enabled = False
                VFormProblemasInstalacao = New FrmProblemasInstalacao
                FrmProblemasInstalacao.TxtArquivosFaltantes.Text = "Arquivos não encontrados no diretório da aplicação:" & vbNewLine & vbNewLine & Application.StartupPath & vbNewLine & vbNewLine
                FrmProblemasInstalacao.TxtArquivosFaltantes.Text += VErro
                FrmProblemasInstalacao.Show()
                Return False
            End If
        Catch ex As Exception
            MsgBox("Ocorreu um erro na verificação de aplicativos instalados corretamente." & vbNewLine & vbNewLine & "Erro: " & ex.Message, MsgBoxStyle.Exclamation, "Talneno GG Plugin")
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no FVerificaArquivosInstaladosCorretamenteTsPlus: " & ex.Message)
            'Fechar janela caso exista input de parâmetros
            Application.Exit()
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Same check for the "gg" folder. The array has 39 slots but only 16 are filled (0, 1, 21 to
    ''' 28 and 32 to 37), and empty slots are skipped, so an unused index costs nothing.
    ''' </summary>
    Private Function FVerificaArquivosInstaladosCorretamenteGoGlobal() As Boolean
        Dim VErro As String = ""
        Dim VArquivosEsperados(38) As String
        Try
            VArquivosEsperados(0) = "gg-client.exe"
            VArquivosEsperados(1) = "pdfprint.exe"
            VArquivosEsperados(21) = "cimage.dll"
            VArquivosEsperados(22) = "clipc4.dll"
            VArquivosEsperados(23) = "cplc4.dll"
            VArquivosEsperados(24) = "cs4.dll"
            VArquivosEsperados(25) = "dc4.dll"
            VArquivosEsperados(26) = "filec4.dll"
            VArquivosEsperados(27) = "ggscardc4.dll"
            VArquivosEsperados(28) = "GoPrintClient.dll"
            VArquivosEsperados(32) = "npg4.dll"
            VArquivosEsperados(33) = "pbr4.dll"
            VArquivosEsperados(34) = "sc4.dll"
            VArquivosEsperados(35) = "scres4.dll"
            VArquivosEsperados(36) = "sndc4.dll"
            VArquivosEsperados(37) = "UpdateClient.dll"

            For i As Integer = 0 To 38
                If VArquivosEsperados(i) <> "" Then
                    If Not My.Computer.FileSystem.FileExists(Application.StartupPath & "\gg\" & VArquivosEsperados(i)) Then
                        If VErro <> "" Then VErro &= vbNewLine
                        VErro &= "gg\" & VArquivosEsperados(i)
                    End If
                End If
            Next

            If VErro = "" Then
                Return True
            Else
                ObjControleLogs.PArmazenaLogTabulado(Me.Text, "ERRO", "Arquivos GG não encontrados:")
                ObjControleLogs.PArmazenaLogTabulado(Me.Text, "ERRO", VErro)
                ' As in the TS check, this form stays hidden at full opacity with both timers
                ' stopped, so only the problem form remains and the process does not close on its
                ' own.
                Me.ShowInTaskbar = True
                Me.Opacity = 1
                Me.Visible = False
                TmrFechamento.Enabled = False
                TmrFechamentoObrigatorio.Enabled = False
                VFormProblemasInstalacao = New FrmProblemasInstalacao
                FrmProblemasInstalacao.TxtArquivosFaltantes.Text = "Arquivos não encontrados no diretório da aplicação:" & vbNewLine & vbNewLine & Application.StartupPath & vbNewLine & vbNewLine
                FrmProblemasInstalacao.TxtArquivosFaltantes.Text += VErro
                FrmProblemasInstalacao.Show()
                Return False
            End If
        Catch ex As Exception
            MsgBox("Ocorreu um erro na verificação de aplicativos instalados corretamente." & vbNewLine & vbNewLine & "Erro: " & ex.Message, MsgBoxStyle.Exclamation, "Talneno GG Plugin")
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no FVerificaArquivosInstaladosCorretamenteGoGlobal: " & ex.Message)
            'Fechar janela caso exista input de parâmetros
            Application.Exit()
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Writes VConteudoArquivoAberturaRDP to a temp file named after the current time, for example
    ''' "Talneno143005.rdp". Two launches within the same second get the same name, so an existing
    ''' file is deleted first.
    ''' </summary>
    Private Function FRealizaGravacaoArquivoTemporarioRDP() As Boolean
        Try
            VEnderecoArquivoChamadaRDP = Path.GetTempPath & "Talneno" & Format(Now, "HHmmss") & ".rdp"
            If File.Exists(VEnderecoArquivoChamadaRDP) Then
                File.Delete(VEnderecoArquivoChamadaRDP)
            End If

            Dim objWriter As New System.IO.StreamWriter(VEnderecoArquivoChamadaRDP)
            objWriter.Write(VConteudoArquivoAberturaRDP)
            objWriter.Close()
        Catch ex As Exception
            MsgBox("Ocorreu um erro na gravação do arquivo temporário de RDP." & vbNewLine & "Erro: " & ex.Message, MsgBoxStyle.Critical)
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no FRealizaGravacaoArquivoTemporarioRDP: " & ex.Message)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Always returns True. A delete failure is only logged, so callers cannot tell whether the
    ''' file is gone.
    ''' </summary>
    Private Function FRealizaLimpezaArquivoRDPTemporario() As Boolean

        Try
            If IO.File.Exists(VEnderecoArquivoChamadaRDP) Then
                IO.File.Delete(VEnderecoArquivoChamadaRDP)
            End If
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "INFO", "Arquivo de Conexão RDP limpo com sucesso.")
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Ocorreu um erro na limpeza do arquivo RDP de Acesso - ERRO: " & ex.Message)
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Any config value other than "0", including an empty one, selects a generic credential. The
    ''' host, user and decrypted password are stored under the host name, and a failure is only
    ''' shown to the user.
    ''' </summary>
    Private Sub PRegistraCredenciaisRDP()
        Dim utilizarCredencialGenerica As Boolean = IIf(FCarregaConfiguracaoArquivo("UtilizarCredencialGenerica") = "0", False, True)
        If Not ClsCredencialWindows.Grava(VEnderecoConexaoRDP, VUsuarioConexaoRDP, VSenhaDescriptografada, utilizarCredencialGenerica) Then
            MsgBox("Ocorreu um erro na tenativa de setar as credenciais locais." & vbNewLine & "Erro: " & ClsCredencialWindows.UltimoErro, MsgBoxStyle.Critical)
        End If
    End Sub

    ''' <summary>
    ''' Removes the credential stored for the current RDP host name. A failure is logged and not
    ''' shown.
    ''' </summary>
    Private Sub PLimpaCredenciaisRDP()
        If Not ClsCredencialWindows.Remove(VEnderecoConexaoRDP) Then
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Ocorreu um erro na tenativa de limpar as credenciais locais.")
        End If
    End Sub

    ''' <summary>
    ''' All three values must be non-empty. The RemoteDesktop path passes VSenhaDescriptografada,
    ''' while the RemoteApp and TS paths pass VSenhaUsuarioConexaoRDP, which their parsers set only
    ''' when a PW segment was present.
    ''' </summary>
    Private Function FVerificaParametrosRDPValidos(host As String, user As String, pass As String) As Boolean
        If host = "" Or user = "" Or pass = "" Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Returns True when "nopasscmd" appears anywhere in the message, in any case, or when the
    ''' machine-wide registry value is "1". An exception yields False, which keeps the password in
    ''' the arguments.
    ''' </summary>
    Private Function FVerificaNaoUtilizarAutenticacaoViaParametro(VMensagem As String) As Boolean
        Try
            If InStr(VMensagem.ToString.ToLower, "nopasscmd") > 0 Then
                Return True
            ElseIf FRetornaRegistroDoWindows(Registry.LocalMachine, "SOFTWARE\\QualeDor\\TalneNo Plugin", "NaoUtilizarAutenticacaoViaParametro") = "1" Then
                Return True
            End If
            Return False
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no FVerificaNaoUtilizarAutenticacaoViaParametro: " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Cuts the still-encoded password out of VMensagemDescriptografada and keeps its decoded form
    ''' in VSenhaDescriptografada. For "h=srv&amp;p=a%26b&amp;a=x" the start is 5 + 3 = 8 and the
    ''' end is 13, so VSenha is "a%26b", the message becomes "h=srv&amp;p=&amp;a=x" and the password
    ''' is "a&amp;b".
    ''' </summary>
    Private Sub FTratamentoCaracteresEspeciaisNaSenha(VAmbienteDeConexao As String)
        If VAmbienteDeConexao = "GOGLOBAL" Then 'Verifica tipo de virtualização utilizada
            'Pegar posição da senha sem remoção dos parâmetros ignorados (-p)
            VInicioSenha = VMensagemDescriptografada.IndexOf("&p=") + "&p=".Length
            VFinalSenha = VMensagemDescriptografada.LastIndexOf("&a=")
        ElseIf VAmbienteDeConexao = "REMOTEAPPTSPLUS" OrElse VAmbienteDeConexao = "RDPCOMSESSAO" Then 'Verifica tipo de virtualização utilizada
            'Pegar posição da senha sem remoção dos parâmetros ignorados
            VInicioSenha = VMensagemDescriptografada.IndexOf("&PW:") + "&PW:".Length + 1
            VFinalSenha = VMensagemDescriptografada.LastIndexOf("""&APPLICATIONS:")

        ElseIf VAmbienteDeConexao = "REMOTEDESKTOP" Then 'Verifica tipo de virtualização utilizada
            'Pegar posição da senha sem remoção dos parâmetros ignorados
            VInicioSenha = VMensagemDescriptografada.IndexOf("&PW:") + "&PW:".Length + 1
            ' For REMOTEDESKTOP the password ends at the last quote in the whole message. Since
            ' the end is searched from the right, a quote or marker text inside the password stays
            ' part of it.
            VFinalSenha = VMensagemDescriptografada.LastIndexOf("""")

        ElseIf VAmbienteDeConexao = "REMOTEAPP" Then 'Verifica tipo de virtualização utilizada
            'Pegar posição da senha sem remoção dos parâmetros ignorados
            VInicioSenha = VMensagemDescriptografada.IndexOf("&PW:") + "&PW:".Length + 1
            VFinalSenha = VMensagemDescriptografada.LastIndexOf("""&server port:")
        Else
            'Pegar posição da senha sem remoção dos parâmetros ignorados (-p)
            VInicioSenha = VMensagemDescriptografada.IndexOf("&p=") + "&p=".Length
            VFinalSenha = VMensagemDescriptografada.LastIndexOf("&a=")
        End If

        ' When the start marker is missing, IndexOf returns -1 and the start becomes 2 or 4. If
        ' the end marker is missing too, the end is -1, and the method leaves the message and both
        ' password fields unchanged.
        If VFinalSenha < VInicioSenha Then Exit Sub 'Mensagem sem senha
        VSenha = VMensagemDescriptografada.Substring(VInicioSenha, VFinalSenha - VInicioSenha)
        VMensagemDescriptografada = VMensagemDescriptografada.Substring(0, VInicioSenha) & VMensagemDescriptografada.Substring(VFinalSenha)
        VSenhaDescriptografada = HttpUtility.UrlDecode(VSenha)
    End Sub

    ''' <summary>
    ''' Protocol GG path. It converts the name=value pairs into GG switches, stores them as the
    ''' client arguments, launches the client, and may start the keep-alive watcher. On a successful
    ''' launch PRealizaChamadaAberturaGG already ran the status helper and update check, so they run
    ''' a second time here; the helper kill step keeps a single instance.
    ''' </summary>
    Private Sub PRealizaChamadaAberturaConexaoGG(VMensagem As String)
        VMensagem = FMontaParametrosRecebidos(VMensagem)
        If VMensagem <> "" Then

            ObjControleLogs.PArmazenaLogTabulado("FrmStart", "INFO", "PRealizaChamadaAberturaConexaoGG")

            VParametrosInicializacao = VMensagem
            ' The same normalisation as on the standard-input path: quotes are removed and doubled
            ' backslashes halved before PRealizaChamadaAberturaGG adds the password prefix.
            VParametrosInicializacao = VParametrosInicializacao.Replace("""", "")
            VParametrosInicializacao = VParametrosInicializacao.Replace("\\", "\")

            VParametrosInicializacao = VParametrosInicializacao.Trim

            PRealizaChamadaAberturaGG()

            If FRetornaRegistroDoWindows(Registry.LocalMachine, "SOFTWARE\\QualeDor\\TalneNo Plugin", "KeepAliveControlEnabledDefault") = "1" Or InStr(VMensagem.ToString.ToLower, "notimeout") > 0 Then
                PIniciaThreadControleTimeoutIDE()
            End If

            PRealizaAberturaConnectionStatus()

            PVerificaExisteAtualizacoesParaSeremRealizadas()

        End If
    End Sub

    Private Sub PVerificaExisteAtualizacoesParaSeremRealizadas()
        ObjControleLogs.PArmazenaLogTabulado("FrmStart", "INFO", "PVerificaExisteAtualizacoesParaSeremRealizadas")
        ' Evaluated once per launch. When True, the timer waits for the session to end before
        ' showing the alert, and the flag keeps the process alive meanwhile.
        VExistemAtualizacoesLocais = VObjAtualizacao.FVerificaExisteAtualizacaoLocal
        If VExistemAtualizacoesLocais Then
            TmrStatusAtualizacao.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Splits the message on "&amp;" and maps each name=value pair to GG switches. For example
    ''' "h=srv&amp;u=ana&amp;p=&amp;a=calc" gives " -h srv -u ana -a calc " plus a trailing space.
    ''' The emptied "p" is dropped because its value is empty, and PRealizaChamadaAberturaGG adds
    ''' the password itself.
    ''' </summary>
    Private Function FMontaParametrosRecebidos(VMensagem As String)
        Dim VMensagemRetorno As String = ""
        Dim VMensagemParametrosSeparados As String() = VMensagem.Split("&")
        Dim i As Integer = 0
        If Not VUtilizarObrigatoriamenteMetodoPadraoDePassagemDeSenhaGGNosArgumentos Then
            'Verificação para não utilizar senha automatica GG nos parametros
            VNaoEnviarSenhaAutenticacaoViaParametro = FVerificaNaoUtilizarAutenticacaoViaParametro(VMensagem)
            'A senha separada da mensagem (&p=) é a que a thread de controle preenche na tela
            If VNaoEnviarSenhaAutenticacaoViaParametro Then VSenhaAutenticacaoGG = VSenhaDescriptografada
        Else
            VNaoEnviarSenhaAutenticacaoViaParametro = False
        End If
        While i < VMensagemParametrosSeparados.Length
            ' Adding "=" first ensures at least two parts. "host=srv" gives ["host", "srv", ""],
            ' and a segment without "=" such as the CON marker gets an empty value and emits
            ' nothing. A value that contains "=" keeps only the text before it.
            Dim VParametroDefinido As String() = (VMensagemParametrosSeparados(i) & "=").Split("=") 'Parte sem "=" (CON:"GOGLOBAL") fica sem valor
            ' Both the short name "h" and the long name "host" fill the host for the status
            ' helper. For "host" the converter below sets it again.
            If VParametroDefinido(0) = "h" Or VParametroDefinido(0) = "host" Then
                VEnderecoDestinoAnaliseConectividade = VParametroDefinido(1)
                ObjControleLogs.PArmazenaLogTabulado("Plugin", "INFO", "Host localizado: " & VEnderecoDestinoAnaliseConectividade)
            End If
            VMensagemRetorno &= FConverteParametroFormatacaoGG(VParametroDefinido(0), VParametroDefinido(1))
            i += 1
        End While
        Return VMensagemRetorno & " "
    End Function

    ''' <summary>
    ''' Maps one pair to a GG switch. "true" and "false" become "1" and "0", and names not in the
    ''' list pass through as "-name value". An empty value emits nothing, even for flag-only names
    ''' such as "f". The "password" name always emits the shared decrypted password, not its own
    ''' value.
    ''' </summary>
    Private Function FConverteParametroFormatacaoGG(param As String, VValor As String) As String
        Dim s As String = ""

        If VValor <> "" Then
            If VValor.Length > 0 Then
                If VValor = "true" Then VValor = 1
                If VValor = "false" Then VValor = 0
                Select Case param
                    Case "host"
                        s &= " -h " & VValor
                        VEnderecoDestinoAnaliseConectividade = VValor
                        ObjControleLogs.PArmazenaLogTabulado("Plugin", "INFO", "Host localizado: " & VEnderecoDestinoAnaliseConectividade)
                    Case "user"
                        s &= " -u " & VValor
                    Case "password"
                        s &= " -p " & VSenhaDescriptografada
                    Case "app"
                        s &= " -a " & VValor
                    Case "port"
                        s &= " -hp " & VValor
                    Case "printerconfig"
                        s &= " -ac " & VValor
                    Case "keyboard"
                        s &= " -kb " & VValor
                    Case "args"
                        s &= " -r " & VValor
                    Case "multimonitor"
                        s &= " -mm " & VValor
                    Case "maxbpp"
                        s &= " -mx " & VValor
                    Case "f", "clientframe"
                        s &= " -f"
                    Case "c", "compression"
                        ' Compares the text with a number, so "compression=false" (which becomes
                        ' "0") gives " -nc". A non-numeric value such as "yes" raises a conversion
                        ' error that reaches the caller's Catch.
                        If VValor = 1 Then
                            s &= " -c"
                        Else
                            s &= " -nc"
                        End If
                    ' "nc" works in reverse to "compression": a value of 1 turns compression off.
                    Case "nc"
                        If VValor = 1 Then
                            s &= " -nc"
                        Else
                            s &= " -c"
                        End If

                    Case Else
                        ' In the mode where the password is typed later, a "p" pair is not emitted
                        ' and its password is kept for the typing thread instead.
                        If VNaoEnviarSenhaAutenticacaoViaParametro Then
                            If param = "p" Then
                                'Caso possua opção, deverá separar a senha GG dos parâmetros de inicialização e utilizar a thread de controle para preencher o campo
                                VSenhaAutenticacaoGG = VSenhaDescriptografada
                            Else
                                s &= " -" & param & " " & VValor
                            End If
                        Else
                            s &= " -" & param & " " & VValor
                        End If
                End Select
            End If
        End If

        Return s
    End Function

    ''' <summary>
    ''' Removes the first "-p" switch and its value from a GG command line and keeps the value for
    ''' the typing thread. For "-h srv -p s3cr -u ana", "-p" is at 8 and the next space after 11 is
    ''' at 15, so the password is "s3cr" and the text becomes "-h srv  -u ana".
    ''' </summary>
    Private Function FSeparaSenhaGGDosParametrosDeInicializacao(VMensagem As String) As String
        Dim iFirst As Integer = 0
        Dim iSecond As Integer = 0
        Try

            ' The first "-p" anywhere matches, in any case, including the start of a longer
            ' switch. When "-p" is the last token with no space after it, iSecond is 0 and Mid
            ' throws, so the Catch returns the text unchanged.
            If InStr(VMensagem.ToLower, "-p", CompareMethod.Binary) > 0 Then

                iFirst = InStr(VMensagem.ToLower, "-p", CompareMethod.Binary)
                iSecond = InStr(iFirst + 3, VMensagem.ToLower, " ", CompareMethod.Binary)

                'Usar posição pré definida se possível dentro da string.
                VSenhaAutenticacaoGG = Mid(VMensagem, iFirst, iSecond - iFirst).Trim.Replace("-p", "").Trim
                ' The tail is taken with a fixed length of 1000, so any text more than 1000
                ' characters beyond the password is dropped.
                VMensagem = Mid(VMensagem, 1, iFirst - 1) & Mid(VMensagem, iSecond, 1000)
                Return VMensagem
            Else
                Return VMensagem
            End If

        Catch ex As Exception
            Return VMensagem
        End Try

    End Function

    ''' <summary>
    ''' Reads the host from the first "-h" token the same way the password is found. For "-h srv -u
    ''' ana" it gives "srv". A "-h" at the very end makes Mid throw, which is ignored, so the host
    ''' keeps its previous value.
    ''' </summary>
    Private Sub PLocalizaHostGGAplicacao(VMensagem As String)
        Dim iFirst As Integer = 0
        Dim iSecond As Integer = 0
        Try

            If InStr(VMensagem.ToLower, "-h", CompareMethod.Binary) > 0 Then

                iFirst = InStr(VMensagem.ToLower, "-h", CompareMethod.Binary)
                iSecond = InStr(iFirst + 3, VMensagem.ToLower, " ", CompareMethod.Binary)

                'Usar posição pré definida se possível dentro da string.

                VEnderecoDestinoAnaliseConectividade = Mid(VMensagem, iFirst, iSecond - iFirst).Trim.Replace("-h", "").Trim

            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Starts the thread that types the GG password into the sign-in window. TmrFechamento is
    ''' enabled as well because this path skips the direct exit call.
    ''' </summary>
    Private Sub PIniciaThreadControlePassagemDeSenhaGGAposAbertura()
        CheckForIllegalCrossThreadCalls = False
        VThreadControlePassagemDeSenhaGGAposAbertura = New Threading.Thread(AddressOf PThreadControlePassagemDeSenhaGGAposAbertura)
        VThreadControlePassagemDeSenhaGGAposAbertura.Name = "Thread de controle de senha do usuário.."
        VThreadControlePassagemDeSenhaGGAposAbertura.Start()
        TmrFechamento.Enabled = True
    End Sub

    ''' <summary>
    ''' Waits for a top-level window titled exactly "Sign In", checking every 500 ms. The counter
    ''' allows checks 0 to 120, so up to 121 checks, about a minute. If found, it types TAB, the
    ''' password and ENTER, waits 5 seconds, and retries with the password in the arguments if the
    ''' window is still open. If never found, it goes straight to that retry.
    ''' </summary>
    Private Sub PThreadControlePassagemDeSenhaGGAposAbertura()
        Dim LNG_HWND As Integer
        Dim VTelaSenhaEncontrada As Boolean = False
        Dim VContadorDeExecucao As Integer = 0
        Try
WaitSignInScreen:
            LNG_HWND = FindWindowEx(0, 0, Nothing, "Sign In")
            If LNG_HWND <> 0 Then
                VTelaSenhaEncontrada = True
                GoTo PreencherSenha
            Else
                Threading.Thread.Sleep(500)
            End If

            If VContadorDeExecucao >= 120 Then
                GoTo PreencherSenha
            End If
            VContadorDeExecucao += 1
            GoTo WaitSignInScreen

PreencherSenha:

            If VTelaSenhaEncontrada Then
                SetActiveWindow(LNG_HWND)
                SetForegroundWindow(LNG_HWND)

                ' The pause gives the activated window time to take focus before SendKeys sends to
                ' whatever window is focused.
                Threading.Thread.Sleep(500)

                SendKeys.SendWait("{TAB}")
                ' SendKeys gives special meaning to + ^ % ~ ( ) { } [ ], so a password containing
                ' them is sent as modifier or command keys, not as literal characters.
                SendKeys.SendWait(VSenhaAutenticacaoGG)
                SendKeys.SendWait("{ENTER}")

                Threading.Thread.Sleep(5000)

                If FindWindowEx(0, 0, Nothing, "Sign In") <> 0 Then
                    'Detectou que a tela de login ainda está aberta
                    PRealizaNovamenteProcedimentoConexaoObrigandoPassagemDeSenhaNoParametroDoGG()
                End If

            Else
                'Não detectou a tela de senha. Deverá realizar falha na abertura e realizar nova tentativa obrigando passar senha via argumento de inicialização.
                PRealizaNovamenteProcedimentoConexaoObrigandoPassagemDeSenhaNoParametroDoGG()
            End If
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no PThreadControlePassagemDeSenhaGGAposAbertura: " & ex.Message)
            'Não detectou a tela de senha. Deverá realizar falha na abertura e realizar nova tentativa obrigando passar senha via argumento de inicialização.
            PRealizaNovamenteProcedimentoConexaoObrigandoPassagemDeSenhaNoParametroDoGG()
        End Try
    End Sub

    ''' <summary>
    ''' Forces the password into the GG arguments and ends the first client by its process id. It
    ''' rebuilds the launch from the stored message and then finishes. With the forced flag set,
    ''' PConcluiChamadaAplicacaoFilha takes the exit branch, so this cannot loop back into another
    ''' typing thread.
    ''' </summary>
    Private Sub PRealizaNovamenteProcedimentoConexaoObrigandoPassagemDeSenhaNoParametroDoGG()
        VUtilizarObrigatoriamenteMetodoPadraoDePassagemDeSenhaGGNosArgumentos = True
        FEncerraProcessoWindowsPeloID(VIDProcessoVirtualizacaoAberto)
        PRealizaChamadaAberturaConexaoGG(VMensagemDescriptografada)
        PConcluiChamadaAplicacaoFilha()
    End Sub

    ''' <summary>
    ''' Builds the final GG arguments and starts gg\gg-client.exe, storing its process id. The reply
    ''' to the browser is "OK" or the error text, and the failure flag it sets is what
    ''' PConcluiChamadaAplicacaoFilha reads.
    ''' </summary>
    Private Sub PRealizaChamadaAberturaGG()
        Try
            Dim VUtilizarParametroVirtTecladoPTBR As Boolean = FCarregaConfiguracaoArquivo("UtilizarParametroVirtTecladoPTBR") = "1"

            ' For example, with VParametrosInicializacao "-h srv -u ana" and password "x" this
            ' gives "-p x -h srv -u ana". The prefix is added to the stored text itself, so both
            ' callers reset VParametrosInicializacao before calling; otherwise it would
            ' accumulate.
            VParametrosInicializacao = If(VNaoEnviarSenhaAutenticacaoViaParametro, "", "-p " & VSenhaDescriptografada & " ") & VParametrosInicializacao & If(VUtilizarParametroVirtTecladoPTBR, " -kb 00000409", "")
            If FIniciaAplicativoWindows(IO.Path.Combine(Application.StartupPath, "gg", "gg-client.exe"), VParametrosInicializacao, VIDProcessoVirtualizacaoAberto) Then
                ObjControleLogs.PArmazenaLogTabulado("Plugin", "INFO", "PRealizaChamadaAberturaGG CHROME")
                PEnviaMensagemAplicativoChrome("OK")
                VProblemaIniciarAplicacaoFilha = False
                ' These helpers run only after a successful start, so a failed launch leaves no
                ' helper processes behind.
                PAbreAplicativoGerenciamentoAberturaArquivosEUrlsLocal()
                PRealizaAberturaConnectionStatus()
                PVerificaExisteAtualizacoesParaSeremRealizadas()

            Else
                PEnviaMensagemAplicativoChrome("Ocorreu um erro na abertura do plugin de conexão: " & VUltimaMensagemDeErro)
                VProblemaIniciarAplicacaoFilha = True
            End If
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no PRealizaChamadaAberturaGG: " & ex.Message)
            PEnviaMensagemAplicativoChrome("Ocorreu um erro na abertura do plugin de conexão: " & ex.Message)
            VMensagemErroAberturaProcessoGG = ex.Message
            VProblemaIniciarAplicacaoFilha = True
        End Try
    End Sub

    ''' <summary>
    ''' Full-desktop RDP path. It parses the /v: switches, replaces the stored credential, and
    ''' starts mstsc. It then blocks this thread for 30 seconds, giving mstsc time to read the
    ''' credential, before removing it again.
    ''' </summary>
    Private Sub PRealizaChamadaAberturaConexaoRemoteDesktop(VMensagem As String)
        PCarregaInformacoesParaChamadaRemoteDesktop(VMensagem)
        PLimpaCredenciaisRDP()
        PRegistraCredenciaisRDP()
        PCriaChamaConexaoRemoteDesktop()
        Threading.Thread.Sleep(30000)
        PLimpaCredenciaisRDP()
    End Sub

    ''' <summary>
    ''' RDPCOMSESSAO uses the TS .rdp builder with its own name, which leaves out
    ''' remoteapplicationmode so a full desktop opens. The trust registration runs before the
    ''' connection is opened, and the clipboard text is set just before. After 5 seconds the newest
    ''' mstsc id is captured for the watchers.
    ''' </summary>
    Private Sub PRealizaChamadaAberturaConexaoRemoteDesktopComSessaoTalneNo(VMensagem As String, NomeChamadaConexao As String)
        If PCarregaInformacoesParaChamadaRemoteAppTSPlus(VMensagem, NomeChamadaConexao) Then
            If FVerificaParametrosRDPValidos(VEnderecoConexaoRDP, VUsuarioConexaoRDP, VSenhaUsuarioConexaoRDP) Then
                PLimpaCredenciaisRDP()
                PRegistraCredenciaisRDP()
            End If

            PRealizaRegistroConfiabilidadeConexaoRDP()
            PAbreAplicativoGerenciamentoDeImpressaoPDF()

            PAbreAplicativoGerenciamentoAberturaArquivosEUrlsLocal()
            PRealizaConfiguracaoParametrosClipboardChamadaRemoteDesktopComSessaoTalneNo(VMensagem)
            PIniciaThreadControleMinimizarSplashRemoteApp()
            PRealizaChamaConexaoRemoteAppTSPlus()
            PGeraArquivoImpressoraPadrao()

            ' The pause gives mstsc time to start, so FCarregaIDProcessoRDPAberto can find it
            ' among processes started in the last two minutes.
            Threading.Thread.Sleep(5000)

            VIDProcessoVirtualizacaoAberto = FCarregaIDProcessoRDPAberto()
            ' The credential watcher sets its flag before starting, which keeps
            ' PFechaAplicacaoAposProcedimentosExecucao from ending the process until the session
            ' ends or 24 hours pass.
            PIniciaThreadControleLimpezaCredenciaisRDP()
            If FRetornaRegistroDoWindows(Registry.LocalMachine, "SOFTWARE\\QualeDor\\TalneNo Plugin", "KeepAliveControlEnabledDefault") = "1" Or InStr(VMensagem.ToString.ToLower, "notimeout") > 0 Then
                PIniciaThreadControleTimeoutIDE()
            End If

            PRealizaAberturaConnectionStatus()

            PVerificaExisteAtualizacoesParaSeremRealizadas()
            PIniciaThreadControleMinimizarTelaSignOutRemoteApp()
        End If
    End Sub

    ''' <summary>
    ''' Starts mstsc with the /v: switches only when host, user and password are all present.
    ''' Missing values or a failed start are reported in a message box.
    ''' </summary>
    Private Sub PCriaChamaConexaoRemoteDesktop()
        Try
            If FVerificaParametrosRDPValidos(VEnderecoConexaoRDP, VUsuarioConexaoRDP, VSenhaDescriptografada) Then
                If Not FIniciaAplicativoWindows("c:\Windows\System32\mstsc.exe", VParametroInicializacaoRDP, 0) Then
                    MsgBox("Ocorreu um erro na chamada de conexão do RDP." & vbNewLine & "Erro: " & VUltimaMensagemDeErro, MsgBoxStyle.Critical)
                End If
            Else
                MsgBox("Ocorreu um erro na chamada de conexão do RDP." & vbNewLine & "Erro: " & VUltimaMensagemDeErro, MsgBoxStyle.Critical)
            End If
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no PCriaChamaConexaoRemoteDesktop: " & ex.Message)
            MsgBox("Ocorreu um erro na chamada do arquivo RDP." & vbNewLine & "Erro: " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Walks the "&amp;" segments. "/%12/" is turned back into a literal "&amp;". HOST adds "
    ''' /v:host" and PORT appends ":port", so HOST must come first to form, for example, "
    ''' /v:srv:3390". USER sets the user, and a segment containing "PW" takes the decrypted
    ''' password. Other segments, except the CON marker, empty ones and one special one-character
    ''' segment, are added as raw mstsc switches.
    ''' </summary>
    Private Sub PCarregaInformacoesParaChamadaRemoteDesktop(VMensagem As String)
        Dim VMensagemParametrosSeparados As String() = VMensagem.Split("&")
        Dim s As String = ""
        Dim i As Integer = 0
        Try
            While i < VMensagemParametrosSeparados.Length
                VMensagemParametrosSeparados(i) = VMensagemParametrosSeparados(i).Replace("/%12/", "&")

                s = FDesmontaPropriedadeParametros("HOST", VMensagemParametrosSeparados(i))
                If s <> "" Then
                    VEnderecoConexaoRDP = s
                    ' VParametroInicializacaoRDP is extended here, never reset, so it must start
                    ' empty for each launch.
                    VParametroInicializacaoRDP &= " /v:" & s
                    VEnderecoDestinoAnaliseConectividade = s
                    ObjControleLogs.PArmazenaLogTabulado("Plugin", "INFO", "Host localizado: " & VEnderecoDestinoAnaliseConectividade)
                    i += 1
                Else
                    s = FDesmontaPropriedadeParametros("PORT", VMensagemParametrosSeparados(i))
                    If s <> "" Then
                        VPortaConexaoRDP = s
                        VParametroInicializacaoRDP &= ":" & s
                        i += 1
                    Else
                        s = FDesmontaPropriedadeParametros("USER", VMensagemParametrosSeparados(i))
                        If s <> "" Then
                            VUsuarioConexaoRDP = HttpUtility.UrlDecode(s)
                            i += 1
                        ElseIf InStr(VMensagemParametrosSeparados(i), "PW", CompareMethod.Binary) <> 0 Then
                            VSenhaUsuarioConexaoRDP = VSenhaDescriptografada
                            i += 1
                        Else
                            If VMensagemParametrosSeparados(i).ToUpper <> "CON:""REMOTEDESKTOP""" And VMensagemParametrosSeparados(i) <> "" And VMensagemParametrosSeparados(i) <> "Ë" Then
                                VParametroInicializacaoRDP &= " " & VMensagemParametrosSeparados(i)
                            End If
                            i += 1
                        End If
                    End If
                End If

            End While

            ' Only the value "1" adds /multimon. A missing or other value keeps a single monitor.
            If FCarregaConfiguracaoArquivo("UtilizarTodosOsMonitores") = "1" Then
                VParametroInicializacaoRDP &= " /multimon"
            End If
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no PCarregaInformacoesParaChamadaRemoteDesktop: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The flag is set before the thread starts, so a closing timer tick in between cannot end the
    ''' process.
    ''' </summary>
    Private Sub PIniciaThreadControleLimpezaCredenciaisRDP()
        VProcessoControleLimpezaCredenciaisRDPAtivo = True
        CheckForIllegalCrossThreadCalls = False
        VThreadControleLimpezaCredenciaisRDP = New Threading.Thread(AddressOf PThreadThreadControleLimpezaCredenciaisRDP)
        VThreadControleLimpezaCredenciaisRDP.Start()
    End Sub

    ''' <summary>
    ''' Every 30 seconds it checks two things. After 24 hours from VDataInicioPlugin it clears its
    ''' flag and tries to exit. When the mstsc process is gone, GetProcessById throws for the
    ''' missing id, so the Catch branch deletes the .rdp file, removes the credential and tries to
    ''' exit. The loop never ends by itself.
    ''' </summary>
    Private Sub PThreadThreadControleLimpezaCredenciaisRDP()

        ' The start time is taken only while it still holds the 01/01/1900 value, so this watcher
        ' and the keep-alive watcher share one start time.
        If VDataInicioPlugin = "01/01/1900" Then
            VDataInicioPlugin = Now
        End If
        Do

            System.Threading.Thread.Sleep(30000)
            Try

                If DateDiff(DateInterval.Hour, VDataInicioPlugin, Now) >= 24 Then
                    VProcessoControleLimpezaCredenciaisRDPAtivo = False
                    PFechaAplicacaoAposProcedimentosExecucao()
                End If
            Catch ex As Exception

            End Try


            Try
                If IsNothing(System.Diagnostics.Process.GetProcessById(VIDProcessoVirtualizacaoAberto)) Then
                    FRealizaLimpezaArquivoRDPTemporario()
                    PLimpaCredenciaisRDP()
                    VProcessoControleLimpezaCredenciaisRDPAtivo = False
                    PFechaAplicacaoAposProcedimentosExecucao()
                End If
            Catch ex As Exception
                ObjControleLogs.PArmazenaLogTabulado("Plugin", "INFO", "Processo ja de virtualização já encerrado no computador.")
                FRealizaLimpezaArquivoRDPTemporario()
                PLimpaCredenciaisRDP()
                VProcessoControleLimpezaCredenciaisRDPAtivo = False
                PFechaAplicacaoAposProcedimentosExecucao()
            End Try

        Loop
    End Sub

    ''' <summary>
    ''' Starts the thread that minimizes the connection splash windows. It runs without a closing
    ''' flag, so it does not keep the process open.
    ''' </summary>
    Private Sub PIniciaThreadControleMinimizarSplashRemoteApp()
        CheckForIllegalCrossThreadCalls = False
        VThreadControleMinimizarSplashRemoteApp = New Threading.Thread(AddressOf PThreadControleMinimizarSplashRemoteApp)
        VThreadControleMinimizarSplashRemoteApp.Start()
    End Sub

    ''' <summary>
    ''' Starts the sign-out window watcher. The thread sets its own flag, which then holds the
    ''' process open while it runs.
    ''' </summary>
    Private Sub PIniciaThreadControleMinimizarTelaSignOutRemoteApp()
        CheckForIllegalCrossThreadCalls = False
        VThreadControleMinimizarTelaSignOutRemoteApp = New Threading.Thread(AddressOf PThreadControleMinimizarTelaSignOutRemoteApp)
        VThreadControleMinimizarTelaSignOutRemoteApp.Start()
    End Sub

    ''' <summary>
    ''' Runs only after the trust registration succeeded and when the registry value
    ''' MinimizeRemoteAppSplash is "1". It makes 26 passes over three window titles: the first 10
    ''' passes sleep 50 ms, the other 16 sleep 100 ms each. Once any of the titles has been
    ''' minimized, each later sleep is 120 s, so the thread then lingers for up to 32 minutes.
    ''' </summary>
    Private Sub PThreadControleMinimizarSplashRemoteApp()
        If VProcedimentoDeRegistroConfiabilidadeRealizadoComSucesso Then
            If FRetornaRegistroDoWindows(Registry.LocalMachine, "SOFTWARE\\QualeDor\\TalneNo Plugin", "MinimizeRemoteAppSplash") <> "1" Then Exit Sub

            Dim VTempoEsperar As Integer = 100
            For i = 0 To 25
                'Verifica a cada 50 milisegundos se a janela foi aberta
                If FMinimizaJanelaRemoteApp("RemoteApp") Then
                    VTempoEsperar = 120
                    VTempoEsperar = VTempoEsperar * 1000
                End If
                ' The title is built from the RDP host, with and without a trailing "...", so both
                ' forms of the connecting window are caught.
                If FMinimizaJanelaRemoteApp("Connecting to " & VEnderecoConexaoRDP & "...") <> 0 Then
                    VTempoEsperar = 120
                    VTempoEsperar = VTempoEsperar * 1000
                End If
                If FMinimizaJanelaRemoteApp("Connecting to " & VEnderecoConexaoRDP) <> 0 Then
                    VTempoEsperar = 120
                    VTempoEsperar = VTempoEsperar * 1000
                End If

                'Detectou uma vez. Agora aguarda 120 segundos para finalizar o processo de execução
                If i >= 10 Then
                    Threading.Thread.Sleep(VTempoEsperar)
                Else
                    Threading.Thread.Sleep(50)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Only when MinimizeRemoteAppSplash is "1". It holds the process open through its flag, waits
    ''' 2 seconds, and then every 200 ms minimizes a window titled "RemoteApp". The limit of 28800
    ''' passes is 96 minutes at 200 ms. Every tenth pass it checks whether the session process has
    ''' ended.
    ''' </summary>
    Private Sub PThreadControleMinimizarTelaSignOutRemoteApp()
        Try
            Dim VTempoEsperar As Integer = 200
            If FRetornaRegistroDoWindows(Registry.LocalMachine, "SOFTWARE\\QualeDor\\TalneNo Plugin", "MinimizeRemoteAppSplash") <> "1" Then Exit Sub

            VProcessoControleOcultaTelaSignoutRemoteApp = True
            Threading.Thread.Sleep(2000)
            Dim VContador As Double
            Do
                Threading.Thread.Sleep(VTempoEsperar)
                'Verifica se a janela foi aberta
                If FMinimizaJanelaRemoteApp("RemoteApp") Then
                    ' After the first minimize each pass sleeps 120 s, so the same 28800-pass
                    ' limit then stretches far beyond 96 minutes, and the process check every
                    ' tenth pass becomes the usual way out.
                    VTempoEsperar = 120
                    VTempoEsperar = VTempoEsperar * 1000
                End If

                VContador += 1
                If VContador >= 28800 Then
                    Exit Do
                Else
                    If (VContador Mod 10) = 0 Then
                        Try
                            If IsNothing(System.Diagnostics.Process.GetProcessById(VIDProcessoVirtualizacaoAberto)) Then
                                Exit Do
                            End If
                        Catch ex As Exception
                            Exit Do
                        End Try
                    End If
                End If
            Loop

            ' Clearing the flag on both exits lets the closing timers end the process once the
            ' other conditions allow it.
            VProcessoControleOcultaTelaSignoutRemoteApp = False
        Catch ex As Exception
            VProcessoControleOcultaTelaSignoutRemoteApp = False
        End Try
    End Sub

    ''' <summary>
    ''' Matches the exact window title and minimizes only windows that have a minimize box. The
    ''' Object result holds True or False, and callers compare it with 0 or use it as a Boolean.
    ''' </summary>
    Private Function FMinimizaJanelaRemoteApp(VNomeJanela) As Object
        Dim VRetorno As Integer = FindWindowEx(0, 0, Nothing, VNomeJanela)

        If VRetorno > 0 Then
            If FVerificaJanelaPossuiMinimizar(VRetorno) Then
                PMinimizaJanela(VRetorno)
                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Looks up a window by both its class and its title, so another window that happens to share
    ''' the title is not matched.
    ''' </summary>
    Private Function FEscondeJanelaRemoteApp() As Boolean
        Dim par = FindWindow("TscShellContainerClass", "RemoteApp")
        If par <> IntPtr.Zero Then
            PMinimizaJanela(par)
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' RemoteApp path. It builds the .rdp text and stores the credential only when host, user and
    ''' password are present, then opens the file. It blocks for 20 seconds, deletes the file only
    ''' when the values were valid, and always removes the credential.
    ''' </summary>
    Private Sub PRealizaChamadaAberturaConexaoRemoteApp(VMensagem As String)
        PCarregaInformacoesParaChamadaRemoteApp(VMensagem)
        If FVerificaParametrosRDPValidos(VEnderecoConexaoRDP, VUsuarioConexaoRDP, VSenhaUsuarioConexaoRDP) Then
            PLimpaCredenciaisRDP()
            PRegistraCredenciaisRDP()
        End If
        PCriaChamaConexaoRemoteApp()
        Threading.Thread.Sleep(20000)
        If FVerificaParametrosRDPValidos(VEnderecoConexaoRDP, VUsuarioConexaoRDP, VSenhaUsuarioConexaoRDP) Then
            FRealizaLimpezaArquivoRDPTemporario()
        End If
        PLimpaCredenciaisRDP()
    End Sub

    ''' <summary>
    ''' Opens the written .rdp file through the shell, so its associated program starts the
    ''' connection. A write or start failure is shown in a message box.
    ''' </summary>
    Private Sub PCriaChamaConexaoRemoteApp()
        Try
            If FRealizaGravacaoArquivoTemporarioRDP() Then
                If Not FIniciaAplicativoWindows(VEnderecoArquivoChamadaRDP, "", 0) Then
                    MsgBox("Ocorreu um erro na chamada de conexão do RDP." & vbNewLine & "Erro: " & VUltimaMensagemDeErro, MsgBoxStyle.Critical)
                End If
            Else
                MsgBox("Ocorreu um erro na tentativa de criação do arquivo temporário de conexão RDP." & vbNewLine & "Erro: " & VUltimaMensagemDeErro, MsgBoxStyle.Critical)
            End If
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no PCriaChamaConexaoRemoteApp: " & ex.Message)
            MsgBox("Ocorreu um erro na chamada do arquivo RDP." & vbNewLine & "Erro: " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the .rdp text from the message. HOST becomes a "full address:s:" line, and other
    ''' segments are copied as raw lines, so a segment such as "server port:i:3390" becomes its own
    ''' line. The text is appended to, never reset, here.
    ''' </summary>
    Private Sub PCarregaInformacoesParaChamadaRemoteApp(VMensagem As String)
        Dim VMensagemParametrosSeparados As String() = VMensagem.Split("&")
        Dim s As String = ""
        Dim i As Integer = 0
        Try
            While i < VMensagemParametrosSeparados.Length
                VMensagemParametrosSeparados(i) = VMensagemParametrosSeparados(i).Replace("/%12/", "&")

                s = FDesmontaPropriedadeParametros("HOST", VMensagemParametrosSeparados(i))
                If s <> "" Then
                    If VConteudoArquivoAberturaRDP <> "" Then VConteudoArquivoAberturaRDP &= vbNewLine
                    VConteudoArquivoAberturaRDP &= "full address:s:" & s
                    VEnderecoConexaoRDP = s
                    VEnderecoDestinoAnaliseConectividade = s
                    ObjControleLogs.PArmazenaLogTabulado("Plugin", "INFO", "Host localizado: " & VEnderecoDestinoAnaliseConectividade)
                    i += 1
                Else
                    s = FDesmontaPropriedadeParametros("USER", VMensagemParametrosSeparados(i))
                    If s <> "" Then
                        VUsuarioConexaoRDP = HttpUtility.UrlDecode(s)
                        i += 1
                    ElseIf InStr(VMensagemParametrosSeparados(i), "PW", CompareMethod.Binary) <> 0 Then
                        VSenhaUsuarioConexaoRDP = VSenhaDescriptografada
                        i += 1
                    Else
                        If VMensagemParametrosSeparados(i).ToUpper <> "CON:""REMOTEAPP""" And VMensagemParametrosSeparados(i) <> "" And VMensagemParametrosSeparados(i) <> "Ë" Then
                            If VConteudoArquivoAberturaRDP <> "" Then VConteudoArquivoAberturaRDP &= vbNewLine
                            VConteudoArquivoAberturaRDP &= VMensagemParametrosSeparados(i)
                        End If
                        i += 1

                    End If
                End If
            End While
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no PCarregaInformacoesParaChamadaRemoteApp: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same sequence as the RDPCOMSESSAO path, but with its CON name, so the generated file has
    ''' remoteapplicationmode on, and with the RDC clipboard prefix.
    ''' </summary>
    Private Sub PRealizaChamadaAberturaConexaoRemoteAppTSPlus(VMensagem As String, NomeChamadaConexao As String)
        If PCarregaInformacoesParaChamadaRemoteAppTSPlus(VMensagem, NomeChamadaConexao) Then
            If FVerificaParametrosRDPValidos(VEnderecoConexaoRDP, VUsuarioConexaoRDP, VSenhaUsuarioConexaoRDP) Then
                PLimpaCredenciaisRDP()
                PRegistraCredenciaisRDP()
            End If

            PRealizaRegistroConfiabilidadeConexaoRDP()
            PAbreAplicativoGerenciamentoDeImpressaoPDF()

            PAbreAplicativoGerenciamentoAberturaArquivosEUrlsLocal()
            PRealizaConfiguracaoParametrosClipboardChamadaRemoteAppTSPlus()
            PIniciaThreadControleMinimizarSplashRemoteApp()
            PRealizaChamaConexaoRemoteAppTSPlus()
            PGeraArquivoImpressoraPadrao()

            Threading.Thread.Sleep(5000)

            VIDProcessoVirtualizacaoAberto = FCarregaIDProcessoRDPAberto()
            PIniciaThreadControleLimpezaCredenciaisRDP()
            If FRetornaRegistroDoWindows(Registry.LocalMachine, "SOFTWARE\\QualeDor\\TalneNo Plugin", "KeepAliveControlEnabledDefault") = "1" Or InStr(VMensagem.ToString.ToLower, "notimeout") > 0 Then
                PIniciaThreadControleTimeoutIDE()
            End If

            PRealizaAberturaConnectionStatus()

            PVerificaExisteAtualizacoesParaSeremRealizadas()
            PIniciaThreadControleMinimizarTelaSignOutRemoteApp()
        End If
    End Sub

    ''' <summary>
    ''' Replaces the default-printer file in the printer folder with the current default printer's
    ''' name, which PrintersData returns. A failure is only logged.
    ''' </summary>
    Private Sub PGeraArquivoImpressoraPadrao()
        Try
            Dim sppath As String = IO.Path.Combine(VEnderecoDiretorioDriversImpressoras, VArquivosImpressoraPadrao)
            Dim s As String = PrintersData.RetornarImpressoraPadrao
            If IO.File.Exists(sppath) Then
                IO.File.Delete(sppath)
            End If
            IO.File.WriteAllText(sppath, s)

        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Não foi possível gerar o arquivo de impressora padrão" & ex.Message)
        End Try
    End Sub

    Private Sub PRealizaRegistroConfiabilidadeConexaoRDP()
        PConfirmaDiretorioControleConfiabilidadeConexaoRDPExiste()
        PConfirmaServicoPluginEstaAtivo()
        Try
            If IO.Directory.Exists(VEnderecoDiretorioComunicacaoConfiabilidadeConexaoRDP) Then
                ' This name is the link with the process that reads the folder, so host name, name
                ' format and file content must stay as they are.
                Dim VnomeArquivo As String = VEnderecoConexaoRDP.Replace(".", "-") & ".txt"
                Dim VEnderecoBuscaRegistro As String = VEnderecoConexaoRDP

                Dim userSid As String = GetVUserSid()

                Registry.Users.OpenSubKey(userSid)?.Close()

                If FCriaArquivoTextoControleConfiabilidadeConexaoRDPExiste(VEnderecoDiretorioComunicacaoConfiabilidadeConexaoRDP & "\" & VnomeArquivo, userSid) = True Then
                    System.Threading.Thread.Sleep(300)
                    If FRetornaRegistroDoWindows(Registry.LocalMachine, "Software\\Microsoft\\Terminal Server Client\\LocalDevices", VEnderecoBuscaRegistro) = "239" Then
                        VProcedimentoDeRegistroConfiabilidadeRealizadoComSucesso = True
                    Else
                        'À partir desse momento = primeira verificação falhou.
                        System.Threading.Thread.Sleep(1000)
                        If FRetornaRegistroDoWindows(Registry.LocalMachine, "Software\\Microsoft\\Terminal Server Client\\LocalDevices", VEnderecoBuscaRegistro) = "239" Then
                            VProcedimentoDeRegistroConfiabilidadeRealizadoComSucesso = True
                        Else
                            System.Threading.Thread.Sleep(3000)
                            If FRetornaRegistroDoWindows(Registry.LocalMachine, "Software\\Microsoft\\Terminal Server Client\\LocalDevices", VEnderecoBuscaRegistro) = "239" Then
                                VProcedimentoDeRegistroConfiabilidadeRealizadoComSucesso = True
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no PRealizaRegistroConfiabilidadeConexaoRDP: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the SID text of the current user, or "" when UserPrincipal cannot resolve it. The
    ''' trust file then gets an empty second line.
    ''' </summary>
    Private Shared Function GetVUserSid() As String
        Try
            Return UserPrincipal.Current.Sid.Value
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' The file is always recreated empty, then opened for append and given two lines: the RDP host
    ''' and the SID. It returns False if any step throws. The return type is Object because none is
    ''' declared.
    ''' </summary>
    Function FCriaArquivoTextoControleConfiabilidadeConexaoRDPExiste(VEnderecoArquivo As String, Optional VUserSid As String = "")
        Try
            If Not IO.File.Exists(VEnderecoArquivo) Then
                IO.File.Create(VEnderecoArquivo).Dispose()
            Else
                IO.File.Delete(VEnderecoArquivo)
                IO.File.Create(VEnderecoArquivo).Dispose()
            End If
            Try
                Dim VWriter As System.IO.StreamWriter
                VWriter = My.Computer.FileSystem.OpenTextFileWriter(VEnderecoArquivo, True)
                VWriter.WriteLine(VEnderecoConexaoRDP)
                VWriter.WriteLine(VUserSid)
                VWriter.Close()
            Catch ex As Exception
                ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no FCriaArquivoTextoControleConfiabilidadeConexaoRDPExiste: " & ex.Message)
                Return False
            End Try
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no FCriaArquivoTextoControleConfiabilidadeConexaoRDPExiste: " & ex.Message)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Creates the communication folder and grants the current user full control, but only when the
    ''' folder did not exist yet. An existing folder keeps whatever permissions it has.
    ''' </summary>
    Private Sub PConfirmaDiretorioControleConfiabilidadeConexaoRDPExiste()
        Try
            If Not IO.Directory.Exists(VEnderecoDiretorioComunicacaoConfiabilidadeConexaoRDP) Then
                IO.Directory.CreateDirectory(VEnderecoDiretorioComunicacaoConfiabilidadeConexaoRDP)
                PAdicionaPermissaoDiretorio(VEnderecoDiretorioComunicacaoConfiabilidadeConexaoRDP)
            End If
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no PConfirmaDiretorioControleConfiabilidadeConexaoRDPExiste: " & ex.Message)
        End Try
    End Sub

    Private Sub PAdicionaPermissaoDiretorio(VDiretorio As String)
        Try
            Dim VPath As String = VDiretorio
            Dim objDirInfo As New DirectoryInfo(VPath)
            Dim objDirSecurity As DirectorySecurity = objDirInfo.GetAccessControl()
            ' The rule names the account by Environment.UserName, without a domain, so the name is
            ' resolved on this machine.
            objDirSecurity.AddAccessRule(New FileSystemAccessRule(Environment.UserName, FileSystemRights.FullControl, AccessControlType.Allow))
            objDirInfo.SetAccessControl(objDirSecurity)
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no PAdicionaPermissaoDiretorio: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Starts the plugin's Windows service only when it is stopped, so the trust file has a reader
    ''' before the connection starts.
    ''' </summary>
    Private Sub PConfirmaServicoPluginEstaAtivo()
        If FVerificaServicoDoWindowsEstaParado("TalneNoServicePlugin") Then
            PIniciaServicoWindows("TalneNoServicePlugin")
        End If
    End Sub

    ''' <summary>
    ''' URL-encodes the shared PDF path in place and starts the print helper with the marker text
    ''' appended, for example "C%3a%5cTemp%5cPDF%5cMyPDFprinting". The shared variable stays
    ''' encoded, which is why both clipboard builders decode it again, so this call must come before
    ''' them.
    ''' </summary>
    Private Sub PAbreAplicativoGerenciamentoDeImpressaoPDF()
        Try
            VEnderecoGravacaoArquivosImpressaoPDFTsPlus = HttpUtility.UrlEncode(VEnderecoGravacaoArquivosImpressaoPDFTsPlus)
            Process.Start(IO.Path.Combine(Application.StartupPath, "AlveRio.exe"), VEnderecoGravacaoArquivosImpressaoPDFTsPlus & "MyPDFprinting")
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no PAbreAplicativoGerenciamentoDeImpressaoPDF: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the clipboard text for the TS RemoteApp path: "RDC" plus the PDF path without its
    ''' last character, the fixed client path, and the application list, each followed by "|". It
    ''' then puts the text on the clipboard.
    ''' </summary>
    Private Sub PRealizaConfiguracaoParametrosClipboardChamadaRemoteAppTSPlus()
        Try
            VEnderecoGravacaoArquivosImpressaoPDFTsPlus = HttpUtility.UrlDecode(VEnderecoGravacaoArquivosImpressaoPDFTsPlus)
            ' Mid drops the last character, for example "C:\Temp\PDF\" gives "RDCC:\Temp\PDF|". An
            ' empty path makes the length -1, which throws into the Catch, but the clipboard is
            ' still set below.
            VClipBoardConfiguracao &= "RDC" & Mid(VEnderecoGravacaoArquivosImpressaoPDFTsPlus, 1, Len(VEnderecoGravacaoArquivosImpressaoPDFTsPlus) - 1) & "|"
            VClipBoardConfiguracao &= "C:\Program Files (x86)\QualeDor Cloud Solutions\TalneNo Control Service\ACS_TalneNo_Client.exe|"
            If VConteudoAplicativosConexaoRDP <> "" Then
                VClipBoardConfiguracao &= (VConteudoAplicativosConexaoRDP & "|")
            End If

            ' The whole text is decoded once more, so any "+" or "%xx" left in the application
            ' list becomes a space or a character.
            VClipBoardConfiguracao = HttpUtility.UrlDecode(VClipBoardConfiguracao)
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Ocorreu um erro na montagem da infomação do Clipboard. | Erro: " & ex.Message)
        End Try

        Try
            ' Copy = True keeps the data on the clipboard after this process exits. The 10 retries
            ' 200 ms apart cover the clipboard being locked by another program.
            Clipboard.SetDataObject(VClipBoardConfiguracao, True, 10, 200)
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "INFO", "Chamada de parametros do Clipboard com sucesso.")
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Ocorreu um erro na chamada da configuração de parâmetros do clipboard. | Erro: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Takes the APPLICATIONS value from the "&amp;" segments. If several are present, the last one
    ''' wins. i and s have no declared type, and i starts at Nothing, which the loop compares as 0.
    ''' </summary>
    Private Sub CarregaDadosDeAplicativosConexaoRDP(VMensagem As String)
        Dim VMensagemParametrosSeparados As String() = VMensagem.Split("&")
        Dim i, s
        While i < VMensagemParametrosSeparados.Length
            VMensagemParametrosSeparados(i) = VMensagemParametrosSeparados(i).Replace("/%12/", "&")
            s = FDesmontaPropriedadeParametros("APPLICATIONS", VMensagemParametrosSeparados(i))
            If s <> "" Then
                VConteudoAplicativosConexaoRDP = HttpUtility.UrlDecode(s)
                i += 1
            Else
                i += 1

            End If
        End While
    End Sub

    ''' <summary>
    ''' Same as the TS RemoteApp builder, but with the "RAS" prefix for the session path. It
    ''' likewise relies on the PDF path having been encoded by
    ''' PAbreAplicativoGerenciamentoDeImpressaoPDF.
    ''' </summary>
    Private Sub PRealizaConfiguracaoParametrosClipboardChamadaRemoteDesktopComSessaoTalneNo(VMensagem As String)
        Try
            VEnderecoGravacaoArquivosImpressaoPDFTsPlus = HttpUtility.UrlDecode(VEnderecoGravacaoArquivosImpressaoPDFTsPlus)
            VClipBoardConfiguracao &= "RAS" & Mid(VEnderecoGravacaoArquivosImpressaoPDFTsPlus, 1, Len(VEnderecoGravacaoArquivosImpressaoPDFTsPlus) - 1) & "|"
            VClipBoardConfiguracao &= "C:\Program Files (x86)\QualeDor Cloud Solutions\TalneNo Control Service\ACS_TalneNo_Client.exe|"
            If VConteudoAplicativosConexaoRDP <> "" Then
                VClipBoardConfiguracao &= (VConteudoAplicativosConexaoRDP & "|")
            End If

            VClipBoardConfiguracao = HttpUtility.UrlDecode(VClipBoardConfiguracao)
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Ocorreu um erro na montagem da infomação do Clipboard de chamada RDP com sessão TalneNo. | Erro: " & ex.Message)
        End Try

        Try
            Clipboard.SetDataObject(VClipBoardConfiguracao, True, 10, 200)
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "INFO", "Chamada de parametros do Clipboard de chamada RDP com sessão TalneNo com sucesso.")
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Ocorreu um erro na chamada da configuração de parâmetros do clipboard de chamada RDP com sessão TalneNo. | Erro: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Re-posts the clipboard text on each tick, in case another program replaced it.
    ''' </summary>
    Private Sub TmrClipboard_Tick(sender As Object, e As EventArgs) Handles TmrClipboard.Tick
        Try
            VTentativasClipBoardConfiguracao += 1
            If VTentativasClipBoardConfiguracao > 30 Then
                TmrClipboard.Enabled = False
            End If

            Clipboard.SetDataObject(VClipBoardConfiguracao, True, 10, 200)
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "INFO", "Chamada de parametros do Clipboard com sucesso.")
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Ocorreu um erro na chamada da configuração de parâmetros do clipboard. | Erro: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the TS .rdp text to the temp file and opens it through the shell. Either failure is
    ''' shown in a message box.
    ''' </summary>
    Private Sub PRealizaChamaConexaoRemoteAppTSPlus()
        Try
            If FRealizaGravacaoArquivoTemporarioRDP() Then
                If Not FIniciaAplicativoWindows(VEnderecoArquivoChamadaRDP, "", 0) Then
                    MsgBox("Ocorreu um erro na chamada de conexão do RDP." & vbNewLine & "Erro: " & VUltimaMensagemDeErro, MsgBoxStyle.Critical)
                End If
            Else
                MsgBox("Ocorreu um erro na tentativa de criação do arquivo temporário de conexão RDP." & vbNewLine & "Erro: " & VUltimaMensagemDeErro, MsgBoxStyle.Critical)
            End If
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no PRealizaChamaConexaoRemoteAppTSPlus: " & ex.Message)
            MsgBox("Ocorreu um erro na chamada do arquivo RDP." & vbNewLine & "Erro: " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the id of the first mstsc process started within the last two minutes, in the order
    ''' GetProcessesByName lists them, which need not be the newest. It returns 0 when none matches
    ''' or when reading StartTime throws, for example when access is denied.
    ''' </summary>
    Private Function FCarregaIDProcessoRDPAberto() As Double
        Try
            Dim VIDProcessoVirtualizacaoAberto_TEMP As New Process
            Dim p As Process() = System.Diagnostics.Process.GetProcessesByName("mstsc")
            For Each VIDProcessoVirtualizacaoAberto_TEMP In p
                If DateAdd(DateInterval.Minute, -2, Now) <= VIDProcessoVirtualizacaoAberto_TEMP.StartTime Then
                    Return VIDProcessoVirtualizacaoAberto_TEMP.Id
                End If

            Next
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no FCarregaIDProcessoRDPAberto: " & ex.Message)
            Return 0
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Puts the line into the first empty slot of the 71-slot array. When all slots 0 to 70 are
    ''' taken, the loop ends and the line is silently dropped. The array is a reference, so the
    ''' caller sees the change.
    ''' </summary>
    Private Sub PAdicionaConfiguracaoPadraoMontagemArquivoRDP(VVetor As String(), VConteudo As String)
        If VConteudo <> "" Then
            Try
                Dim VLimite As Integer = 0
                While VLimite <= 70
                    If VVetor(VLimite) = "" Then
                        VVetor(VLimite) = VConteudo
                        Exit While
                    Else
                        VLimite += 1
                    End If
                End While
            Catch ex As Exception
                ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no PAdicionaConfiguracaoPadraoMontagemArquivoRDP: " & ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Replaces the first slot that contains the name part, which is the text up to and including
    ''' the first ":", and appends the line when no slot matches. The match is a substring match:
    ''' "devicestoredirect:" also matches the "usbdevicestoredirect:" slot added earlier. Content
    ''' without ":" is always appended.
    ''' </summary>
    Private Sub PSubstituiPropriedadePadraoDefinidaMontagemArquivoRDP(ByRef VVetor As String(), VConteudoPropriedade As String)
        Dim VSegundoPonto As Integer
        Dim VNomePropriedade As String = ""
        Dim VLimite As Integer = 0
        If VConteudoPropriedade <> "" Then
            Try
                While VLimite <= 70
                    VSegundoPonto = InStr(VConteudoPropriedade, ":", CompareMethod.Binary)
                    If VSegundoPonto > 0 Then
                        VNomePropriedade = Mid(VConteudoPropriedade, 1, VSegundoPonto)
                        If InStr(VVetor(VLimite), VNomePropriedade, CompareMethod.Binary) > 0 Then
                            VVetor(VLimite) = VConteudoPropriedade
                            Exit Sub
                        End If
                    End If
                    VLimite += 1
                End While
                PAdicionaConfiguracaoPadraoMontagemArquivoRDP(VVetor, VConteudoPropriedade)

            Catch ex As Exception
                ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no PSubstituiPropriedadePadraoDefinidaMontagemArquivoRDP: " & ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Joins the slots with line breaks until the first empty one. The add routine always fills the
    ''' first free slot, so no gaps come before the end.
    ''' </summary>
    Private Function FConvertePropriedadesRDPDeVetorParaTexto(ByVal VVetor) As String
        Dim VRetornoTexto As String = ""
        Dim VLimite As Integer = 0
        While VLimite <= 70
            If VVetor(VLimite) <> "" Then
                If VRetornoTexto <> "" Then VRetornoTexto &= vbNewLine
                VRetornoTexto &= VVetor(VLimite)
                VLimite += 1
            Else
                Exit While
            End If
        End While
        Return VRetornoTexto
    End Function

    ''' <summary>
    ''' Builds the .rdp text for the TS paths. It may ask the user to confirm, then adds the
    ''' defaults to the array, lets message segments override them by name, and places the "full
    ''' address" line first. The Finally block always copies the result into
    ''' VConteudoArquivoAberturaRDP, even when cancelled or after an error.
    ''' </summary>
    Private Function PCarregaInformacoesParaChamadaRemoteAppTSPlus(VMensagem As String, NomeChamadaConexao As String) As Boolean
        Dim VMensagemParametrosSeparados As String() = VMensagem.Split("&")
        Dim VVetorArquivoRDP(70) As String
        Dim VTextoArquivoRDP As String = ""
        Dim s As String = ""
        Dim i As Integer = 0

        Try
            If FCarregaConfiguracaoArquivo("ConfirmarConfPersonalizada") = "1" Then
                Dim frm As New FrmConfirmarConfigPersonalizada
                Dim result As Windows.Forms.DialogResult = frm.ShowDialog

                'Usuário cancelou a abertura do RDP.
                If result <> Windows.Forms.DialogResult.OK Then Return False
            End If

            ' USB devices, camera and drive redirection are on unless the value is exactly "0", so
            ' a missing value enables them. Multiple monitors are on only for "1".
            Dim utilizarPerifericos As Boolean = FCarregaConfiguracaoArquivo("UtilizarPerifericosUSB") <> "0"
            Dim utilizarCamera As Boolean = FCarregaConfiguracaoArquivo("UtilizarCamera") <> "0"
            Dim redirecionarDrivesLocais As Boolean = FCarregaConfiguracaoArquivo("RedirecionarDrivesLocais") <> "0"
            Dim utilizarTodosOsMonitores As Boolean = FCarregaConfiguracaoArquivo("UtilizarTodosOsMonitores") = "1"

            PAdicionaConfiguracaoPadraoMontagemArquivoRDP(VVetorArquivoRDP, "server port:i:" & "3389")
            PAdicionaConfiguracaoPadraoMontagemArquivoRDP(VVetorArquivoRDP, "screen mode id:i:2")
            PAdicionaConfiguracaoPadraoMontagemArquivoRDP(VVetorArquivoRDP, $"use multimon:i:{If(utilizarTodosOsMonitores, "1", "0")}")
            PAdicionaConfiguracaoPadraoMontagemArquivoRDP(VVetorArquivoRDP, "desktopwidth:i:1024")
            PAdicionaConfiguracaoPadraoMontagemArquivoRDP(VVetorArquivoRDP, "desktopheight:i:768")
            PAdicionaConfiguracaoPadraoMontagemArquivoRDP(VVetorArquivoRDP, "displayconnectionbar:i:1")
            PAdicionaConfiguracaoPadraoMontagemArquivoRDP(VVetorArquivoRDP, "winposstr:s:0,3,0,0,800,600")
            PAdicionaConfiguracaoPadraoMontagemArquivoRDP(VVetorArquivoRDP, "disable cursor setting:i:0")
            PAdicionaConfiguracaoPadraoMontagemArquivoRDP(VVetorArquivoRDP, "smart sizing:i:1")
            PAdicionaConfiguracaoPadraoMontagemArquivoRDP(VVetorArquivoRDP, "compression:i:1")
            PAdicionaConfiguracaoPadraoMontagemArquivoRDP(VVetorArquivoRDP, "session bpp:i:16")
            PAdicionaConfiguracaoPadraoMontagemArquivoRDP(VVetorArquivoRDP, "allow desktop composition:i:0")
            PAdicionaConfiguracaoPadraoMontagemArquivoRDP(VVetorArquivoRDP, "disable themes:i:1")
            PAdicionaConfiguracaoPadraoMontagemArquivoRDP(VVetorArquivoRDP, "disable menu anims:i:1")
            PAdicionaConfiguracaoPadraoMontagemArquivoRDP(VVetorArquivoRDP, "disable wallpaper:i:1")
            PAdicionaConfiguracaoPadraoMontagemArquivoRDP(VVetorArquivoRDP, "allow font smoothing:i:1")
            PAdicionaConfiguracaoPadraoMontagemArquivoRDP(VVetorArquivoRDP, "bitmapcachepersistenable:i:1")
            PAdicionaConfiguracaoPadraoMontagemArquivoRDP(VVetorArquivoRDP, "disable full window drag:i:1")
            PAdicionaConfiguracaoPadraoMontagemArquivoRDP(VVetorArquivoRDP, "connection type:i:1")
            PAdicionaConfiguracaoPadraoMontagemArquivoRDP(VVetorArquivoRDP, "redirectclipboard:i:1")
            PAdicionaConfiguracaoPadraoMontagemArquivoRDP(VVetorArquivoRDP, "redirectposdevices:i:1")
            PAdicionaConfiguracaoPadraoMontagemArquivoRDP(VVetorArquivoRDP, $"redirectdrives:i:{If(redirecionarDrivesLocais, "1", "0")}")
            PAdicionaConfiguracaoPadraoMontagemArquivoRDP(VVetorArquivoRDP, "redirectprinters:i:1")
            PAdicionaConfiguracaoPadraoMontagemArquivoRDP(VVetorArquivoRDP, "redirectcomports:i:1")
            PAdicionaConfiguracaoPadraoMontagemArquivoRDP(VVetorArquivoRDP, "redirectsmartcards:i:1")

            If utilizarCamera Then PAdicionaConfiguracaoPadraoMontagemArquivoRDP(VVetorArquivoRDP, "camerastoredirect:s:*")

            If utilizarPerifericos Then
                ' Reads the device lists from config. Unless "virtualize all" is exactly "0",
                ' every USB device is redirected; otherwise the generated usbdevicestoredirect
                ' line replaces any earlier one with that name, or is appended.
                Dim dispositivos = JallaVia.GestorDeDispositivos.FParseConfigParaDispositivosUsbEncontrados(FCarregaConfiguracaoArquivo("DispositivosVirtualizados"), FCarregaConfiguracaoArquivo("DispositivosIgnorados"), FCarregaConfiguracaoArquivo("DispositivosNaoVirtualizados"))

                If FCarregaConfiguracaoArquivo("DispositivosVirtualizarTodos") <> "0" Then
                    PAdicionaConfiguracaoPadraoMontagemArquivoRDP(VVetorArquivoRDP, "usbdevicestoredirect:s:*")
                Else
                    Dim rdp = JallaVia.GestorDeDispositivos.MontarAtualizarConfigRdp(dispositivos)
                    PSubstituiPropriedadePadraoDefinidaMontagemArquivoRDP(VVetorArquivoRDP, rdp)
                End If
            End If

            PAdicionaConfiguracaoPadraoMontagemArquivoRDP(VVetorArquivoRDP, "devicestoredirect:s:*")

            PAdicionaConfiguracaoPadraoMontagemArquivoRDP(VVetorArquivoRDP, "videoplaybackmode:i:1")
            PAdicionaConfiguracaoPadraoMontagemArquivoRDP(VVetorArquivoRDP, "audiomode:i:0")
            PAdicionaConfiguracaoPadraoMontagemArquivoRDP(VVetorArquivoRDP, "keyboardhook:i:0")
            PAdicionaConfiguracaoPadraoMontagemArquivoRDP(VVetorArquivoRDP, "audiocapturemode:i:1")

            PAdicionaConfiguracaoPadraoMontagemArquivoRDP(VVetorArquivoRDP, "authentication level:i:0")
            PAdicionaConfiguracaoPadraoMontagemArquivoRDP(VVetorArquivoRDP, "autoreconnection enabled:i:1")
            PAdicionaConfiguracaoPadraoMontagemArquivoRDP(VVetorArquivoRDP, "auto connect:i:1")
            PAdicionaConfiguracaoPadraoMontagemArquivoRDP(VVetorArquivoRDP, "domain:s:")
            PAdicionaConfiguracaoPadraoMontagemArquivoRDP(VVetorArquivoRDP, "prompt for credentials on client:i:0")
            ' Only the RemoteApp launch gets remoteapplicationmode. RDPCOMSESSAO leaves it out and
            ' opens a full desktop.
            If NomeChamadaConexao <> "RDPCOMSESSAO" Then
                PAdicionaConfiguracaoPadraoMontagemArquivoRDP(VVetorArquivoRDP, "remoteapplicationmode:i:1")
            End If

            PAdicionaConfiguracaoPadraoMontagemArquivoRDP(VVetorArquivoRDP, "remoteapplicationprogram:s:logonsession")
            PAdicionaConfiguracaoPadraoMontagemArquivoRDP(VVetorArquivoRDP, "remoteapplicationname:s:RemoteApp")
            PAdicionaConfiguracaoPadraoMontagemArquivoRDP(VVetorArquivoRDP, "disableconnectionsharing:i:1")
            PAdicionaConfiguracaoPadraoMontagemArquivoRDP(VVetorArquivoRDP, "shell working directory:s:C:\ProgramData")
            PAdicionaConfiguracaoPadraoMontagemArquivoRDP(VVetorArquivoRDP, "disableremoteappcapscheck:i:1")
            PAdicionaConfiguracaoPadraoMontagemArquivoRDP(VVetorArquivoRDP, "remoteapplicationcmdline:s:")
            PAdicionaConfiguracaoPadraoMontagemArquivoRDP(VVetorArquivoRDP, "remoteapplicationicon:s:")
            PAdicionaConfiguracaoPadraoMontagemArquivoRDP(VVetorArquivoRDP, "gatewayhostname:s:")
            PAdicionaConfiguracaoPadraoMontagemArquivoRDP(VVetorArquivoRDP, "gatewayusagemethod:i:4")
            PAdicionaConfiguracaoPadraoMontagemArquivoRDP(VVetorArquivoRDP, "gatewaycredentialssource:i:4")
            PAdicionaConfiguracaoPadraoMontagemArquivoRDP(VVetorArquivoRDP, "gatewayprofileusagemethod:i:0")
            PAdicionaConfiguracaoPadraoMontagemArquivoRDP(VVetorArquivoRDP, "use redirection server name:i:0")

            ' "/%12/" is turned back into "&". HOST is kept apart as the first line, USER and
            ' "PW:" add username and password-hash lines, and APPLICATIONS is kept for the
            ' clipboard. Every other segment overrides a default by name.
            While i < VMensagemParametrosSeparados.Length
                VMensagemParametrosSeparados(i) = VMensagemParametrosSeparados(i).Replace("/%12/", "&")

                s = FDesmontaPropriedadeParametros("HOST", VMensagemParametrosSeparados(i))


                If s <> "" Then
                    If VTextoArquivoRDP <> "" Then VTextoArquivoRDP &= vbNewLine
                    VTextoArquivoRDP &= "full address:s:" & s
                    VEnderecoConexaoRDP = s
                    VEnderecoDestinoAnaliseConectividade = s
                    ObjControleLogs.PArmazenaLogTabulado("Plugin", "INFO", "Host localizado: " & VEnderecoDestinoAnaliseConectividade)
                    i += 1
                Else
                    s = FDesmontaPropriedadeParametros("USER", VMensagemParametrosSeparados(i))
                    If s <> "" Then
                        VUsuarioConexaoRDP = HttpUtility.UrlDecode(s)
                        i += 1
                        PAdicionaConfiguracaoPadraoMontagemArquivoRDP(VVetorArquivoRDP, "username:s:" & VUsuarioConexaoRDP)
                    ElseIf InStr(VMensagemParametrosSeparados(i), "PW:", CompareMethod.Binary) <> 0 Then
                        VSenhaUsuarioConexaoRDP = VSenhaDescriptografada
                        i += 1
                        PAdicionaConfiguracaoPadraoMontagemArquivoRDP(VVetorArquivoRDP, "password 51:b:" & FGeraHashSenhasRemoteDesktop(VSenhaUsuarioConexaoRDP))
                    Else
                        s = FDesmontaPropriedadeParametros("APPLICATIONS", VMensagemParametrosSeparados(i))
                        If s <> "" Then
                            VConteudoAplicativosConexaoRDP = HttpUtility.UrlDecode(s)
                            i += 1
                        Else
                            ' The CON marker is compared in upper case against CON:"NAME", built
                            ' from the upper-case name passed in, so the marker never ends up in
                            ' the file.
                            If VMensagemParametrosSeparados(i).ToUpper <> "CON:""" & NomeChamadaConexao & """" And VMensagemParametrosSeparados(i) <> "" And VMensagemParametrosSeparados(i) <> "Ë" Then
                                PSubstituiPropriedadePadraoDefinidaMontagemArquivoRDP(VVetorArquivoRDP, VMensagemParametrosSeparados(i))
                            End If
                            i += 1
                        End If
                    End If
                End If
            End While

            ' Added after the message segments, so this drive line replaces any drivestoredirect
            ' value the message set.
            PSubstituiPropriedadePadraoDefinidaMontagemArquivoRDP(VVetorArquivoRDP, $"drivestoredirect:s:{If(redirecionarDrivesLocais, "*", "")}")
            VTextoArquivoRDP &= vbNewLine & FConvertePropriedadesRDPDeVetorParaTexto(VVetorArquivoRDP)

        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", $"Erro no PCarregaInformacoesParaChamadaRemoteAppTSPlus: {ex.Message}")
            MsgBox("Ocorreu um problema no plugin Talneno." & vbNewLine & vbNewLine &
                   "Entre em contato com nosso suporte técnico e apresente a mensagem abaixo:" & vbNewLine & vbNewLine & "Erro: " & ex.Message & vbNewLine & vbNewLine & "Method: PCarregaInformacoesParaChamadaRemoteAppTSPlus", MsgBoxStyle.Exclamation, "Talneno Plugin")
            Return False
        Finally
            ' Runs on every exit, including cancel and errors, so the file writer always sees this
            ' call's text and never a leftover from an earlier build.
            VConteudoArquivoAberturaRDP = VTextoArquivoRDP
        End Try

        Return True
    End Function

    ''' <summary>
    ''' The flag is set before the thread starts, so the closing timers wait for this watcher.
    ''' </summary>
    Private Sub PIniciaThreadControleTimeoutIDE()
        VProcessoControleTimeoutIDEAtivo = True
        CheckForIllegalCrossThreadCalls = False
        VThreadControleTimeoutIDE = New Threading.Thread(AddressOf PThreadThreadControleTimeoutIDE)
        VThreadControleTimeoutIDE.Name = "Thread de controle de timeout de IDE.."
        VThreadControleTimeoutIDE.Start()
    End Sub

    ''' <summary>
    ''' Every 10 seconds it sends the keep-alive keys, then applies the same 24-hour and
    ''' process-gone checks as the credential watcher. An unknown or 0 process id goes through the
    ''' Catch and clears the flag.
    ''' </summary>
    Private Sub PThreadThreadControleTimeoutIDE()
        If VDataInicioPlugin = "01/01/1900" Then
            VDataInicioPlugin = Now
        End If
        Do
            Threading.Thread.Sleep(10000)
            PEnviaKeepAliveTimeOutIDE()

            Try

                If DateDiff(DateInterval.Hour, VDataInicioPlugin, Now) >= 24 Then
                    VProcessoControleTimeoutIDEAtivo = False
                    PFechaAplicacaoAposProcedimentosExecucao()
                End If
            Catch ex As Exception
                ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no PThreadThreadControleTimeoutIDE: " & ex.Message)
            End Try

            Try
                If IsNothing(System.Diagnostics.Process.GetProcessById(VIDProcessoVirtualizacaoAberto)) Then
                    VProcessoControleTimeoutIDEAtivo = False
                    PFechaAplicacaoAposProcedimentosExecucao()
                End If
            Catch ex As Exception
                ObjControleLogs.PArmazenaLogTabulado("Plugin", "INFO", "Processo de Virtualização já foi encerrado.")
                VProcessoControleTimeoutIDEAtivo = False
                PFechaAplicacaoAposProcedimentosExecucao()
            End Try
        Loop
    End Sub

    ''' <summary>
    ''' When the custom mode is "1", it sends one ENTER to the configured window title and to its "
    ''' (Remote)" and " (Remoto)" forms. Otherwise it sends two ENTERs to each "Warning" title form.
    ''' </summary>
    Private Sub PEnviaKeepAliveTimeOutIDE()
        If FRetornaRegistroDoWindows(Registry.LocalMachine, "SOFTWARE\\QualeDor\\TalneNo Plugin", "KeepAliveControlCustomControl") = "1" Then
            Dim VNomeJanela As String = FCarregaNomeJanelaControleKeepAlive()
            PEnviaKeepAliveCustomizacao1EnterApenas(VNomeJanela)
            PEnviaKeepAliveCustomizacao1EnterApenas(VNomeJanela & " (Remote)")
            PEnviaKeepAliveCustomizacao1EnterApenas(VNomeJanela & " (Remoto)")
            Exit Sub
        End If
        PEnviaKeepAlivePadrao("Warning")
        PEnviaKeepAlivePadrao("Warning (Remote)")
        PEnviaKeepAlivePadrao("Warning (Remoto)")
    End Sub

    Private Sub PEnviaKeepAliveCustomizacao1EnterApenas(VNomeJanela As String)
        Try
            Dim VnlngHWND
            ' The handle is an untyped variable holding the Integer from FindWindowEx. The two
            ' window calls convert it to their IntPtr parameter.
            VnlngHWND = FindWindowEx(0, 0, Nothing, VNomeJanela)
            If VnlngHWND <> 0 Then
                Try
                    SetActiveWindow(VnlngHWND)
                Catch ex As Exception
                    ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no PEnviaKeepAliveCustomizacao1EnterApenas: " & ex.Message)
                End Try
                Try
                    SetForegroundWindow(CLng(VnlngHWND))
                Catch ex As Exception
                    ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no PEnviaKeepAliveCustomizacao1EnterApenas: " & ex.Message)
                End Try
                ' The delay comes from the registry, 1000 ms by default, and gives the window time
                ' to take focus before the key is sent.
                Threading.Thread.Sleep(FCarregaTempoEnvioEnterJanelaKeepAlive)
                SendKeys.SendWait("{ENTER}")
            End If
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no PEnviaKeepAliveCustomizacao1EnterApenas: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' A non-numeric value, including an empty one, gives 1000, and so does anything above 10000.
    ''' Otherwise the registry value is used as it is, for example "2500" gives 2500. Only the upper
    ''' bound is checked.
    ''' </summary>
    Private Function FCarregaTempoEnvioEnterJanelaKeepAlive() As Integer
        Dim VRetorno As Object
        Try
            VRetorno = FRetornaRegistroDoWindows(Registry.LocalMachine, "SOFTWARE\\QualeDor\\TalneNo Plugin", "KeepAliveControlTimeToSendEnterCommand")
            If Not IsNumeric(VRetorno) Then
                Return 1000
            Else
                If CDbl(VRetorno) > 10000 Then
                    Return 1000
                End If
            End If
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no FCarregaTempoEnvioEnterJanelaKeepAlive: " & ex.Message)
            Return 1000
        End Try
        Return VRetorno
    End Function

    ''' <summary>
    ''' A blank or unreadable value falls back to the title "Warning", the same title the default
    ''' mode uses.
    ''' </summary>
    Private Function FCarregaNomeJanelaControleKeepAlive() As String
        Dim VRetorno As String = ""
        Try
            VRetorno = FRetornaRegistroDoWindows(Registry.LocalMachine, "SOFTWARE\\QualeDor\\TalneNo Plugin", "KeepAliveControlWindowName")
            If VRetorno.Trim = "" Then
                Return "Warning"
            End If
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no FCarregaNomeJanelaControleKeepAlive: " & ex.Message)
            Return "Warning"
        End Try
        Return VRetorno
    End Function

    ''' <summary>
    ''' Finds the window by exact title and brings it forward. After 1 s it sends ENTER, and after
    ''' another 1 s a second ENTER, in case the first one only activated it.
    ''' </summary>
    Private Sub PEnviaKeepAlivePadrao(VNomeJanela As String)
        Try
            Dim VnlngHWND
            VnlngHWND = FindWindowEx(0, 0, Nothing, VNomeJanela)
            If VnlngHWND <> 0 Then
                Try
                    SetActiveWindow(VnlngHWND)
                Catch ex As Exception
                    ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no PEnviaKeepAlivePadrao: " & ex.Message)
                End Try
                Try
                    SetForegroundWindow(CLng(VnlngHWND))
                Catch ex As Exception
                    ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no PEnviaKeepAlivePadrao: " & ex.Message)
                End Try
                Threading.Thread.Sleep(1000)
                SendKeys.SendWait("{ENTER}")
                Threading.Thread.Sleep(1000)
                SendKeys.SendWait("{ENTER}")

            End If
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no PEnviaKeepAlivePadrao: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Asks for updates again, then hides this form and shows the alert as a modal window. Form
    ''' clamps Opacity 100 to 1, which also keeps TmrFechamento from closing the process while the
    ''' alert is open.
    ''' </summary>
    Private Sub PRealizaChamadaAtualizacao()

        If VObjAtualizacao.FVerificaExisteAtualizacaoLocal Then
            Using VFormAlerta As New FrmAlertaAtualizacao
                Me.Visible = False
                Me.Opacity = 100
                VFormAlerta.ShowDialog()
            End Using
        End If

    End Sub

    ''' <summary>
    ''' Opens the update window as a modal dialog and disposes it when the dialog closes. In
    ''' DirectConnect mode the button is disabled.
    ''' </summary>
    Private Sub BtnVerificarAtualizacoes_Click(sender As Object, e As EventArgs) Handles BtnVerificarAtualizacoes.Click
        Using VFormVerificarAtualizacoes As New FrmVerificarAtualizacoes
            VFormVerificarAtualizacoes.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' Waits until the keep-alive and credential watchers have both finished and the session
    ''' process id is no longer running. It then stops itself, shows the update alert and clears the
    ''' pending flag, so the closing timers can end the process.
    ''' </summary>
    Private Sub TmrStatusAtualizacao_Tick(sender As Object, e As EventArgs) Handles TmrStatusAtualizacao.Tick
        If VProcessoControleTimeoutIDEAtivo = False Then
            ObjControleLogs.PArmazenaLogTabulado("FrmStart", "INFO", "VProcessoControleTimeoutIDEAtivo = False")
            If VProcessoControleLimpezaCredenciaisRDPAtivo = False Then
                ObjControleLogs.PArmazenaLogTabulado("FrmStart", "INFO", "VProcessoControleLimpezaCredenciaisRDPAtivo = False")
                Dim p As Process() = Process.GetProcesses()
                If (Not p.Any(Function(x) x.Id = VIDProcessoVirtualizacaoAberto)) Then
                    ObjControleLogs.PArmazenaLogTabulado("FrmStart", "INFO", "VIDProcessoVirtualizacaoAberto = False")
                    TmrStatusAtualizacao.Enabled = False
                    ObjControleLogs.PArmazenaLogTabulado("FrmStart", "INFO", "TmrStatusAtualizacao = False")
                    PRealizaChamadaAtualizacao()
                    ObjControleLogs.PArmazenaLogTabulado("FrmStart", "INFO", "PRealizaChamadaAtualizacao")
                    VExistemAtualizacoesLocais = False
                    ObjControleLogs.PArmazenaLogTabulado("FrmStart", "INFO", "VExistemAtualizacoesLocais = False")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Started on every normal start. The thread writes the printer-driver list in the background
    ''' and sets no closing flag.
    ''' </summary>
    Private Sub PIniciaThreadMonitorarDriversImpressorasInstalados()
        CheckForIllegalCrossThreadCalls = False
        VThreadControleDriversImpressorasInstalados = New Threading.Thread(AddressOf PThreadControleDriversImpressorasInstalados)
        VThreadControleDriversImpressorasInstalados.Name = "Thread de controle Drivers de Impressoras.."
        VThreadControleDriversImpressorasInstalados.Start()
    End Sub

    ''' <summary>
    ''' Writes each distinct driver name on its own line, so three printers sharing two drivers give
    ''' two lines. A Nothing or empty list only writes a log entry and leaves any earlier file as it
    ''' is.
    ''' </summary>
    Private Sub PThreadControleDriversImpressorasInstalados()
        Try
            Dim impressoras As List(Of PrintersData) = PrintersData.RetornarDrivers

            If impressoras?.Count > 0 Then
                Dim padrao As String = vbNewLine
                Dim textoDrivers As String = String.Join(padrao, impressoras.Select(Function(x) x.NomeDriver).Distinct.ToArray())
                GravarArquivo(IO.Path.Combine(VEnderecoDiretorioDriversImpressoras, VArquivosDriversImpressoras), textoDrivers)
            Else
                ObjControleLogs.PArmazenaLogTabulado("Plugin", "OK", "Não foram econtrados drivers de impressora nesta maquina")
            End If

        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", String.Format("Erro em PThreadControleDriversImpressorasInstalados() - {0}", ex.Message))
        End Try

    End Sub

    ''' <summary>
    ''' Creates the folder if needed, then overwrites the whole file. A failure is only logged.
    ''' </summary>
    Private Shared Sub GravarArquivo(arquivo As String, texto As String)
        Try
            If Not IO.Directory.Exists(IO.Path.GetDirectoryName(arquivo)) Then IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(arquivo))
            IO.File.WriteAllText(arquivo, texto)
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", String.Format("Erro em GravarArquivo() - Não foi possível gravar o arquivo {0} - {1}", arquivo, ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' Ends any running instance of the file-opening helper, matched by exact process name, before
    ''' a new one starts. An exception ends the loop early.
    ''' </summary>
    Private Sub PEncerraProcessoTalneNoOpenFileEmAberto()
        Try
            Dim listProcess As Process() = Process.GetProcesses()
            Dim lista As List(Of Process)
            lista = listProcess.Where(Function(x) x.ProcessName = "DraleTo").ToList
            lista.ForEach(Sub(x)
                              If Not x.HasExited Then
                                  x.Kill()
                              End If
                          End Sub)

        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro PEncerraProcessoTalneNoOpenFileEmAberto: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Restarts the local file and URL helper with the URL-encoded address followed by the marker
    ''' text. The old instance is ended first, so one runs per launch.
    ''' </summary>
    Private Sub PAbreAplicativoGerenciamentoAberturaArquivosEUrlsLocal()
        Try
            Dim VParametroExecucaoArquivos As String = ""
            PEncerraProcessoTalneNoOpenFileEmAberto()

            If VUsuarioConexaoRDP.Contains("\") Then
                Dim e = VUsuarioConexaoRDP.Substring(VUsuarioConexaoRDP.IndexOf("\") + 1, VUsuarioConexaoRDP.Length - (VUsuarioConexaoRDP.IndexOf("\") + 1))
            Else
                VUsuarioConexaoRDP.ToString()
            End If
            VParametroExecucaoArquivos = VEnderecoRDP6TsPlus
            VParametroExecucaoArquivos = HttpUtility.UrlEncode(VParametroExecucaoArquivos)
            Process.Start(IO.Path.Combine(Application.StartupPath, "DraleTo.exe"), VParametroExecucaoArquivos & "MyOpenFileLocally")
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no PAbreAplicativoGerenciamentoAberturaArquivosEUrlsLocal: " & ex.Message)
        End Try
    End Sub

End Class
