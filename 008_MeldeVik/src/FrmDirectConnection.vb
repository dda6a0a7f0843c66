' Drives a login form that turns the host, port, user and password typed in it into a temporary
' Remote Desktop connection file, launches that file and then waits hidden until the session ends.
' On load it applies branding, picks a UI language and refills the fields from a JSON file in the
' user's Documents folder. Connecting runs a fixed sequence: validate, write the .rdp file, write
' a host control file and poll the registry, start a splash-hiding thread, set the clipboard, save
' the form data, launch the client and a status helper, hide the form, then delete the file. Two
' timers take over after that. One exits the application once the client process is gone; the
' other first shows pending local updates, and the shared update flag holds the exit back until
' that is done.
Imports System.Globalization
Imports System.IO
Imports System.Security.AccessControl
Imports System.Text
Imports System.Web
Imports JallaVia
Imports Microsoft.Win32
Imports System.DirectoryServices.AccountManagement
Imports System.Threading

Public Class FrmDirectConnection

    ''' <summary>
    ''' Id of the client process found by CarregarIdProcesso; it stays 0 until a match is found and
    ''' is what both timers test to decide whether the session is still open.
    ''' </summary>
    Private _idProcesso As Long
    ''' <summary>
    ''' Set after connecting when local updates are pending; while True, VerificarEncerrarAplicacao
    ''' refuses to exit, and VerificarAtualizacaoAplicacao clears it once the update dialog has run.
    ''' </summary>
    Private _existemAtualizacoesLocais As Boolean
    ''' <summary>
    ''' Path of the saved-connection JSON, built during load; GravarDadosConexao writes to it and so
    ''' relies on load having run first.
    ''' </summary>
    Private _arquivoConexao As String

    ''' <summary>
    ''' Any exception from the start-up steps is shown in a message box titled with VNomePlugin, and
    ''' the form still opens.
    ''' </summary>
    Private Sub FrmDirectConnection_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Cursor.Current = Cursors.WaitCursor
        Try
            Call CarregarInformacoesIniciais()
        Catch ex As Exception
            Dim tituloJanela As String = VNomePlugin
            MessageBox.Show(ex.Message, tituloJanela, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Update checker shared by the post-connect check and the update dialog call; both query
    ''' FVerificaExisteAtualizacaoLocal on it.
    ''' </summary>
    Private VObjAtualizacao As New Atualizacao

    ''' <summary>
    ''' Order matters: branding first, then the label texts for the chosen language, then the saved
    ''' field values, so nothing later overwrites the restored data.
    ''' </summary>
    Sub CarregarInformacoesIniciais()
        PCustomizaNomesEImagens(Me, PicIcone)
        Call RealizarTraducaoTela()
        Call CarregarInformacoesRegistroUsuario()
    End Sub

    ''' <summary>
    ''' Takes the first two letters of the culture name, upper-cased. "pt-BR" gives "PT" and "es-MX"
    ''' gives "ES"; "fr-FR", or an empty name, falls through to "EN".
    ''' </summary>
    Private Sub CarregarConfiguracoesDeLingua()

        If Mid(CultureInfo.CurrentCulture.Name.ToUpper, 1, 2) = "PT" Then
            VLinguaSistemaOperacional = "PT"
        ElseIf Mid(CultureInfo.CurrentCulture.Name.ToUpper, 1, 2) = "EN" Then
            VLinguaSistemaOperacional = "EN"
        ElseIf Mid(CultureInfo.CurrentCulture.Name.ToUpper, 1, 2) = "ES" Then
            VLinguaSistemaOperacional = "ES"
        Else
            VLinguaSistemaOperacional = "EN"
        End If

    End Sub

    ''' <summary>
    ''' Only EN and ES replace label texts. For PT just the version label is set, so every other
    ''' label keeps its design-time text.
    ''' </summary>
    Private Sub RealizarTraducaoTela()
        Call CarregarConfiguracoesDeLingua()

        If VLinguaSistemaOperacional = "EN" Then

            LblTitulo.Text = "Login Platform"
            LblDescricao.Text = "Insert your connection and authentication data below"
            LblEndereco.Text = "Host:"
            LblPorta.Text = "Port:"
            LblUsuario.Text = "User:"
            LblSenha.Text = "Password:"
            BtnConectar.Text = "Connect >>"
            LblNovasAtualizacoes.Text = "Check for New Updates"
            LblDetalhes.Text = "More Information"
            LblVersao.Text = "Version: " & Application.ProductVersion


        ElseIf VLinguaSistemaOperacional = "ES" Then

            LblTitulo.Text = "Ingreso en el Sistema"
            LblDescricao.Text = "Ingrese los datos de inicio de sesión y autenticación de su usuario"
            LblEndereco.Text = "Host:"
            LblPorta.Text = "Puerta:"
            LblUsuario.Text = "Usuario:"
            LblSenha.Text = "Contraseña:"
            BtnConectar.Text = "Conectar >>"
            LblNovasAtualizacoes.Text = "Buscar nuevas actualizaciones"
            LblDetalhes.Text = "Más informaciones"
            LblVersao.Text = "Versión: " & Application.ProductVersion

        Else

            LblVersao.Text = "Versão: " & Application.ProductVersion

        End If

    End Sub

    ''' <summary>
    ''' Missing file, bad JSON or any other error leaves the fields as they are, because the catch
    ''' is empty.
    ''' </summary>
    Private Sub CarregarInformacoesRegistroUsuario()
        Try
            ' The folder name is VNomePlugin with its dots removed. For example, "My.Plugin" gives
            ' Documents\MyPlugin\conexao.json.
            _arquivoConexao = Path.Combine(
                Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments),
                VNomePlugin.Replace(".", ""),
                "conexao.json"
            )

            If Not File.Exists(_arquivoConexao) Then
                Return
            End If

            ' Uses JavaScriptSerializer from System.Web.Extensions; property names in the JSON
            ' must match the Conexao members.
            Dim conexaoSalva As Conexao = New Web.Script.Serialization.JavaScriptSerializer().Deserialize(Of Conexao)(File.ReadAllText(_arquivoConexao))

            ' With a null result the null-conditional yields Nothing, which the If treats as
            ' False, so the fields stay empty.
            If conexaoSalva?.LembrarDadosAutenticacao Then
                With conexaoSalva
                    ChkLembrarDadosConexaoAutenticacao.Checked = conexaoSalva.LembrarDadosAutenticacao

                    ' Each value is passed through FDescarregaStringEspecial, the counterpart of
                    ' FCarregaStringEspecial used when saving, so stored text is not read back
                    ' raw.
                    TxtEndereco.Text = ObjFunctions.FDescarregaStringEspecial(.Endereco, "")
                    TxtPorta.Text = ObjFunctions.FDescarregaStringEspecial(.Porta, "")
                    TxtUsuario.Text = ObjFunctions.FDescarregaStringEspecial(.Usuario, "")
                    TxtSenha.Text = ObjFunctions.FDescarregaStringEspecial(.Senha, "")

                    BtnConectar.Focus()
                End With
            End If
        Catch ex As Exception

        End Try
    End Sub

#Region "Validações e conexão"

    ''' <summary>
    ''' Each step below reads state set by an earlier one. VEnderecoConexaoRDP must be set before
    ''' the registry step and the splash thread, and the client must be launched before the status
    ''' helper so _idProcesso is known.
    ''' </summary>
    Sub Conectar()
        If Not ValidarInformacaoConexao() Then
            Return
        End If

        ' An empty result means the temp file could not be written; GravarArquivoTemp has already
        ' shown the error, so the method just stops.
        Dim arquivoConexao As String = CriarArquivoConexao()

        If String.IsNullOrWhiteSpace(arquivoConexao) Then
            Return
        End If

        ' Disabled from here on, so a second click cannot launch a second session while this
        ' sequence runs.
        BtnConectar.Enabled = False

        VEnderecoConexaoRDP = TxtEndereco.Text
        ' Runs before the splash thread starts, because that thread reads the success flag once,
        ' on entry.
        Call PRealizaRegistroConfiabilidadeConexaoRDP()
        Call PIniciaThreadControleMinimizarSplashRemoteApp()
        Call PRealizaConfiguracaoParametrosClipboardChamadaRemoteAppTSPlus()
        Call GravarDadosConexao()

        ExecutarArquivoConexao(arquivoConexao)

        Call PRealizaChamadaAplicacaoConnectionStatus()

        DeixarTelaInvisivel()

        ' May enable TmrStatusAtualizacao; TmrFechamento is enabled afterwards, so the update flag
        ' is already set when the first closing check runs.
        Call PVerificaExisteAtualizacoesParaSeremRealizadas()

        TmrFechamento.Enabled = True

        ' Gives the launched client 3 seconds to read the file before it is deleted. The file
        ' holds the user name and the encoded password line. This blocks the UI thread, so neither
        ' timer can tick until the method returns.
        Thread.Sleep(3000)

        ExcluirArquivoConexao(arquivoConexao)
    End Sub

    ''' <summary>
    ''' When the box is unchecked only the flag is stored and the other fields are left unset, so
    ''' the next load finds LembrarDadosAutenticacao False and restores nothing.
    ''' </summary>
    Private Sub GravarDadosConexao()
        Try
            Dim conexao As New Conexao
            With conexao
                .LembrarDadosAutenticacao = ChkLembrarDadosConexaoAutenticacao.Checked

                If .LembrarDadosAutenticacao Then
                    .Endereco = ObjFunctions.FCarregaStringEspecial(TxtEndereco.Text, "")
                    .Porta = ObjFunctions.FCarregaStringEspecial(TxtPorta.Text, "")
                    .Usuario = ObjFunctions.FCarregaStringEspecial(TxtUsuario.Text, "")
                    .Senha = ObjFunctions.FCarregaStringEspecial(TxtSenha.Text, "")
                End If
            End With

            ' Always written, even unchecked, which replaces any saved details with empty fields.
            Directory.CreateDirectory(Path.GetDirectoryName(_arquivoConexao))
            ' Directory creation and writing errors are swallowed, so failing to save never stops
            ' the connection.
            File.WriteAllText(_arquivoConexao, New Web.Script.Serialization.JavaScriptSerializer().Serialize(conexao))
        Catch ex As Exception

        End Try
    End Sub

    Private Sub DeixarTelaInvisivel()
        Visible = False
        ShowInTaskbar = False
    End Sub

    ''' <summary>
    ''' All four fields are checked without stopping at the first blank, so every empty or
    ''' whitespace-only field turns red in one pass.
    ''' </summary>
    Private Function ValidarInformacaoConexao() As Boolean
        Dim informacaoConexaoValida As Boolean = True

        If String.IsNullOrWhiteSpace(TxtEndereco.Text) Then
            AlertarCampo("", TxtEndereco)
            informacaoConexaoValida = False
        End If

        If String.IsNullOrWhiteSpace(TxtPorta.Text) Then
            AlertarCampo("", TxtPorta)
            informacaoConexaoValida = False
        End If

        If String.IsNullOrWhiteSpace(TxtUsuario.Text) Then
            AlertarCampo("", TxtUsuario)
            informacaoConexaoValida = False
        End If

        If String.IsNullOrWhiteSpace(TxtSenha.Text) Then
            AlertarCampo("", TxtSenha)
            informacaoConexaoValida = False
        End If

        Return informacaoConexaoValida
    End Function

    ''' <summary>
    ''' Removing before adding keeps exactly one TextChanged handler, even when the same field is
    ''' flagged on several attempts.
    ''' </summary>
    Private Sub AlertarCampo(mensagem As String, campoTexto As TextBox)
        campoTexto.BackColor = Color.Red

        RemoveHandler campoTexto.TextChanged, AddressOf OnAlteracaoCampoFocado
        AddHandler campoTexto.TextChanged, AddressOf OnAlteracaoCampoFocado
    End Sub

    ''' <summary>
    ''' The first edit after an alert restores the normal window colour. The handler stays attached,
    ''' which just repeats the same colour on later edits.
    ''' </summary>
    Public Sub OnAlteracaoCampoFocado(sender As Object, e As EventArgs)
        Try
            DirectCast(sender, TextBox).BackColor = SystemColors.Window
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Builds the Remote Desktop connection file as "name:type:value" lines, where "i" is integer,
    ''' "s" string and "b" binary. Address, port and user are inserted as typed.
    ''' </summary>
    Private Function CriarArquivoConexao() As String
        Dim conteudoArquivo As New StringBuilder

        ' --- Conexão ---
        conteudoArquivo.AppendLine(String.Format("full address:s:{0}", TxtEndereco.Text))
        conteudoArquivo.AppendLine(String.Format("server port:i:{0}", TxtPorta.Text))

        ' --- Exibição ---
        conteudoArquivo.AppendLine("screen mode id:i:2")
        ' Multi-monitor is on only when the setting is exactly "1", while drives and USB below are
        ' on unless the setting is exactly "0", so a missing value gives opposite defaults.
        Dim usarTodosMonitores As Boolean = FCarregaConfiguracaoArquivo("UtilizarTodosOsMonitores") = "1"
        conteudoArquivo.AppendLine(String.Format("use multimon:i:{0}", If(usarTodosMonitores, "1", "0")))

        conteudoArquivo.AppendLine("desktopwidth:i:1024")
        conteudoArquivo.AppendLine("desktopheight:i:768")
        conteudoArquivo.AppendLine("displayconnectionbar:i:1")
        conteudoArquivo.AppendLine("winposstr:s:0,3,0,0,800,600")
        conteudoArquivo.AppendLine("disable cursor setting:i:0")

        conteudoArquivo.AppendLine("smart sizing:i:1")

        ' --- Desempenho ---
        conteudoArquivo.AppendLine("compression:i:1")
        conteudoArquivo.AppendLine("session bpp:i:16")
        conteudoArquivo.AppendLine("allow desktop composition:i:0")
        conteudoArquivo.AppendLine("disable themes:i:1")
        conteudoArquivo.AppendLine("disable menu anims:i:1")
        conteudoArquivo.AppendLine("disable wallpaper:i:1")
        conteudoArquivo.AppendLine("allow font smoothing:i:1")
        conteudoArquivo.AppendLine("bitmapcachepersistenable:i:1")
        conteudoArquivo.AppendLine("disable full window drag:i:1")
        conteudoArquivo.AppendLine("connection type:i:1")

        ' --- Recursos locais ---
        conteudoArquivo.AppendLine("redirectclipboard:i:1")
        conteudoArquivo.AppendLine("redirectposdevices:i:1")

        ' Feeds two lines: redirectdrives here and drivestoredirect further down ("*" when on,
        ' empty when off).
        Dim redirecionarDrivesLocais As Boolean = Not FCarregaConfiguracaoArquivo("RedirecionarDrivesLocais") = "0"
        conteudoArquivo.AppendLine(String.Format("redirectdrives:i:{0}", If(redirecionarDrivesLocais, "1", "0")))
        conteudoArquivo.AppendLine("redirectprinters:i:1")
        conteudoArquivo.AppendLine("redirectcomports:i:1")
        conteudoArquivo.AppendLine("redirectsmartcards:i:1")

        If Not FCarregaConfiguracaoArquivo("UtilizarPerifericosUSB") = "0" Then
            ' The three device lists are parsed before the wildcard check, so they are read even
            ' when the wildcard line ends up being written.
            Dim dispositivosUsbResponse As DispositivosUsbEncontrados = GestorDeDispositivos.FParseConfigParaDispositivosUsbEncontrados(
                FCarregaConfiguracaoArquivo("DispositivosVirtualizados"),
                FCarregaConfiguracaoArquivo("DispositivosIgnorados"),
                FCarregaConfiguracaoArquivo("DispositivosNaoVirtualizados")
            )

            If Not FCarregaConfiguracaoArquivo("DispositivosVirtualizarTodos") = "0" Then
                conteudoArquivo.AppendLine("usbdevicestoredirect:s:*")
            Else
                ' AppendLine receives whatever MontarAtualizarConfigRdp returns, converted to
                ' text.
                Dim resultadoUsbDevices As Object = GestorDeDispositivos.MontarAtualizarConfigRdp(dispositivosUsbResponse)
                conteudoArquivo.AppendLine(resultadoUsbDevices)
            End If
        End If

        ' --- Outros dispositivos ---
        conteudoArquivo.AppendLine("devicestoredirect:s:*")

        ' --- Áudio e vídeo ---
        conteudoArquivo.AppendLine("videoplaybackmode:i:1")
        conteudoArquivo.AppendLine("audiomode:i:0")

        ' --- Teclado ---
        conteudoArquivo.AppendLine("keyboardhook:i:0")

        ' --- Gravação de áudio ---
        conteudoArquivo.AppendLine("audiocapturemode:i:1")

        ' --- Avançado ---
        conteudoArquivo.AppendLine("authentication level:i:2")
        conteudoArquivo.AppendLine("autoreconnection enabled:i:1")
        conteudoArquivo.AppendLine("auto connect:i:1")

        ' --- Configurações de login da sessão ---
        conteudoArquivo.AppendLine("domain:s:")
        conteudoArquivo.AppendLine("prompt for credentials on client:i:0")

        ' --- Extras RemoteApp ---
        conteudoArquivo.AppendLine("remoteapplicationmode:i:1")
        conteudoArquivo.AppendLine("remoteapplicationprogram:s:logonsession")
        ' The name "RemoteApp" is the window title PEscondeJanelaRemoteApp searches for, so the
        ' two must stay in step.
        conteudoArquivo.AppendLine("remoteapplicationname:s:RemoteApp")

        'Compartilhamento de conexão
        conteudoArquivo.AppendLine("disableconnectionsharing:i:1")

        conteudoArquivo.AppendLine("shell working directory:s:C:\ProgramData")
        conteudoArquivo.AppendLine("disableremoteappcapscheck:i:1")
        conteudoArquivo.AppendLine("remoteapplicationcmdline:s:")
        conteudoArquivo.AppendLine("remoteapplicationicon:s:")

        ' --- Servidor Gateway ---
        conteudoArquivo.AppendLine("gatewayhostname:s:")
        conteudoArquivo.AppendLine("gatewayusagemethod:i:4")
        conteudoArquivo.AppendLine("gatewaycredentialssource:i:4")
        conteudoArquivo.AppendLine("gatewayprofileusagemethod:i:0")

        ' --- Não utilizado ---
        conteudoArquivo.AppendLine("use redirection server name:i:0")

        ' --- Unidades local ---
        conteudoArquivo.AppendLine(String.Format("drivestoredirect:s:{0}", If(redirecionarDrivesLocais, "*", "")))

        ' --- Senha e usuário ---
        conteudoArquivo.AppendLine(String.Format("username:s:{0}", TxtUsuario.Text))
        ' The password field is whatever FGeraHashSenhasRemoteDesktop returns for the typed
        ' password, written as a binary-typed value.
        conteudoArquivo.AppendLine(String.Format("password 51:b:{0}", FGeraHashSenhasRemoteDesktop(TxtSenha.Text)))

        ' Returns the file path, or "" when writing failed.
        Return GravarArquivoTemp(conteudoArquivo.ToString)
    End Function

    Private Function GravarArquivoTemp(rdp As String) As String
        Dim arquivoTemp As String

        Try
            ' The name has only second resolution, e.g. 14:05:09 gives "Talneno140509.rdp". Two
            ' connects in the same second reuse it, and the older file is deleted first.
            arquivoTemp = Path.GetTempPath + "Talneno" + Format(Now, "HHmmss") + ".rdp"

            If File.Exists(arquivoTemp) Then
                File.Delete(arquivoTemp)
            End If

            File.WriteAllText(arquivoTemp, rdp)

            Return arquivoTemp

        Catch ex As Exception
            ' The failure is shown to the user and logged here; the caller only sees the empty
            ' string.
            MsgBox("Ocorreu um erro na gravação do arquivo temporário de RDP." & vbNewLine &
                   "Erro: " & ex.Message, MsgBoxStyle.Critical)

            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no FRealizaGravacaoArquivoTemporarioRDP: " & ex.Message, "")
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Makes sure the control directory and the Windows service exist first. It then writes a file
    ''' named after the host and polls a registry value until it reads "239", setting the shared
    ''' success flag on a match.
    ''' </summary>
    Private Sub PRealizaRegistroConfiabilidadeConexaoRDP()
        Call PConfirmaDiretorioControleConfiabilidadeConexaoRDPExiste()
        Call PConfirmaServicoPluginEstaAtivo()

        Try
            If Directory.Exists(VEnderecoDiretorioComunicacaoConfiabilidadeConexaoRDP) Then

                Dim VNomeArquivoRDP As String = VEnderecoConexaoRDP.Replace(".", "-") + ".txt"
                Dim VConexaoRDP As String = VEnderecoConexaoRDP


                Dim userSid As String = GetVUserSid()
                Registry.Users.OpenSubKey(userSid)?.Close()

                'Criação do arquivo
                If FCriaArquivoTextoControleConfiabilidadeConexaoRDPExiste(VEnderecoDiretorioComunicacaoConfiabilidadeConexaoRDP + "\" + VNomeArquivoRDP, userSid) = True Then
                    ' The registry is checked three times, 1 s, 2 s and 5 s after the file is
                    ' written (waits of 1, 1 and 3 seconds). If no check matches, the flag is left
                    ' as it was.
                    Thread.Sleep(1000)
                    If FRetornaRegistroDoWindows(Registry.LocalMachine, "Software\\Microsoft\\Terminal Server Client\\LocalDevices", VConexaoRDP) = "239" Then
                        VProcedimentoDeRegistroConfiabilidadeRealizadoComSucesso = True
                    Else
                        Thread.Sleep(1000)
                        If FRetornaRegistroDoWindows(Registry.LocalMachine, "Software\\Microsoft\\Terminal Server Client\\LocalDevices", VConexaoRDP) = "239" Then
                            VProcedimentoDeRegistroConfiabilidadeRealizadoComSucesso = True
                        Else
                            Thread.Sleep(3000)
                            If FRetornaRegistroDoWindows(Registry.LocalMachine, "Software\\Microsoft\\Terminal Server Client\\LocalDevices", VConexaoRDP) = "239" Then
                                VProcedimentoDeRegistroConfiabilidadeRealizadoComSucesso = True
                            End If
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no PRealizaRegistroConfiabilidadeConexaoRDP: " & ex.Message, "")
        End Try
    End Sub

    ''' <summary>
    ''' Any failure reading the current user's SID returns "", and that empty string is then written
    ''' as the file's second line.
    ''' </summary>
    Private Shared Function GetVUserSid() As String
        Dim userSid As String

        Try
            userSid = UserPrincipal.Current.Sid.Value
        Catch ex As Exception
            userSid = ""
        End Try

        Return userSid
    End Function

    Private Sub PConfirmaServicoPluginEstaAtivo()
        ' The service is started only when it reports as stopped; otherwise nothing is done.
        If FVerificaServicoDoWindowsEstaParado("TalneNoServicePlugin") = True Then
            PIniciaServicoWindows("TalneNoServicePlugin")
        End If
    End Sub

    Private Sub PConfirmaDiretorioControleConfiabilidadeConexaoRDPExiste()
        Try
            ' The rule is added only when this call creates the directory, so a directory that
            ' already exists keeps its current ACL.
            If Not Directory.Exists(VEnderecoDiretorioComunicacaoConfiabilidadeConexaoRDP) Then
                Directory.CreateDirectory(VEnderecoDiretorioComunicacaoConfiabilidadeConexaoRDP)
                PAdicionaPermissaoDiretorio(VEnderecoDiretorioComunicacaoConfiabilidadeConexaoRDP)
            End If
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no PConfirmaDiretorioControleConfiabilidadeConexaoRDPExiste: " & ex.Message, "")
        End Try
    End Sub
    Private Sub PAdicionaPermissaoDiretorio(VDiretorio As String)
        Try
            Dim dInfo As New DirectoryInfo(VDiretorio)
            Dim dSecurity As DirectorySecurity = dInfo.GetAccessControl()
            ' Grants full control to the current user name, using the constructor without
            ' inheritance flags, so the rule is set on the directory entry itself.
            dSecurity.AddAccessRule(New FileSystemAccessRule(Environment.UserName, FileSystemRights.FullControl, AccessControlType.Allow))
            dInfo.SetAccessControl(dSecurity)

        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no PAdicionaPermissaoDiretorio: " & ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Returns True only when the file was recreated and both lines written. Any failure is logged
    ''' and returns False. The declared return type is Object, which is why callers compare it with
    ''' True.
    ''' </summary>
    Public Function FCriaArquivoTextoControleConfiabilidadeConexaoRDPExiste(VEnderecoArquivo As String, Optional VUserSid As String = "")
        Try
            If Not File.Exists(VEnderecoArquivo) Then
                File.Create(VEnderecoArquivo).Dispose()

            Else
                ' Deleting and recreating empties the file, so the append-mode writer below leaves
                ' exactly two lines: the host address, then the SID.
                File.Delete(VEnderecoArquivo)
                File.Create(VEnderecoArquivo).Dispose()

            End If

            Try
                Dim objWriters As StreamWriter
                objWriters = My.Computer.FileSystem.OpenTextFileWriter(VEnderecoArquivo, True)
                objWriters.WriteLine(VEnderecoConexaoRDP)
                objWriters.WriteLine(VUserSid)
                objWriters.Close()

            Catch ex As Exception
                ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no FCriaArquivoTextoControleConfiabilidadeConexaoRDPExiste: " & ex.Message, "")
                Return False
            End Try

        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no FCriaArquivoTextoControleConfiabilidadeConexaoRDPExiste: " & ex.Message, "")
            Return False
        End Try

        Return True
    End Function


#Region "Controle de Minimizar Splash do RemoteApp"
    Private Sub PIniciaThreadControleMinimizarSplashRemoteApp()
        ' Turns off WinForms cross-thread checks for the whole process, not just this thread.
        Control.CheckForIllegalCrossThreadCalls = False
        VThreadControleMinimizarSplashRemoteApp = New Thread(AddressOf PThreadControleMinimizarSplashRemoteApp)
        ' As a background thread it does not keep the process alive after Application.Exit.
        VThreadControleMinimizarSplashRemoteApp.IsBackground = True
        VThreadControleMinimizarSplashRemoteApp.Start()
    End Sub

    Private Sub PThreadControleMinimizarSplashRemoteApp()
        If VProcedimentoDeRegistroConfiabilidadeRealizadoComSucesso Then
            ' The double negative means the loop runs only when the registry value equals "1", and
            ' only if the reliability step succeeded.
            If Not FRetornaRegistroDoWindows(Registry.LocalMachine, "SOFTWARE\\QualeDor\\TalneNo Plugin", "MinimizeRemoteAppSplash") <> "1" Then
                Dim VTempoEsperaSplash As Integer = 100
                ' Runs 26 passes: the first 10 sleep 50 ms, the other 16 sleep VTempoEsperaSplash.
                ' With no splash found, that is 500 ms plus 16 × 100 ms, about 2.1 s. Once a
                ' splash is hidden, each later pass from the tenth onward sleeps 120000 ms (2
                ' minutes).
                For KJ As Integer = 0 To 25
                    If FCarregaHandleJanelaPeloNome("Connecting to " + VEnderecoConexaoRDP + "...") Then
                        PEscondeJanela("Connecting to " + VEnderecoConexaoRDP + "...")
                        VTempoEsperaSplash = 120
                        VTempoEsperaSplash = VTempoEsperaSplash * 1000
                    End If

                    ' Titles are checked both with and without the trailing "..." because either
                    ' form may match.
                    If FCarregaHandleJanelaPeloNome("Connecting to " + VEnderecoConexaoRDP) Then
                        PEscondeJanela("Connecting to " + VEnderecoConexaoRDP)
                        VTempoEsperaSplash = 120
                        VTempoEsperaSplash = VTempoEsperaSplash * 1000
                    End If

                    If KJ < 10 Then
                        Thread.Sleep(50)
                    Else
                        Thread.Sleep(VTempoEsperaSplash)
                    End If
                Next
            End If
        End If
    End Sub

    Private Sub PEscondeJanelaRemoteApp()
        ' FindWindow returns IntPtr.Zero when no window has this class and title, so nothing is
        ' hidden then.
        Dim VLocalJanelaRemoteApp As IntPtr = FindWindow("TscShellContainerClass", "RemoteApp")
        If VLocalJanelaRemoteApp <> IntPtr.Zero Then
            PEscondeJanela(VLocalJanelaRemoteApp)
        End If
    End Sub
#End Region

#Region "Parametros Clipboard TSPlus"
    ''' <summary>
    ''' Builds a "|"-separated string from the decoded print-output path and a fixed client path,
    ''' then places it on the clipboard before the session starts.
    ''' </summary>
    Private Sub PRealizaConfiguracaoParametrosClipboardChamadaRemoteAppTSPlus()
        Dim VClipBoardMontado = ""

        Try
            ' The decoded value is written back to the shared variable, so later readers see the
            ' decoded form.
            VEnderecoGravacaoArquivosImpressaoPDFTsPlus = HttpUtility.UrlDecode(VEnderecoGravacaoArquivosImpressaoPDFTsPlus)

            ' Mid keeps all but the last character of the path. For example, a 10-character value
            ' contributes its first 9.
            VClipBoardMontado = VClipBoardMontado + "RDC" + Mid(VEnderecoGravacaoArquivosImpressaoPDFTsPlus, 1, Len(VEnderecoGravacaoArquivosImpressaoPDFTsPlus) - 1) + "|"
            VClipBoardMontado = VClipBoardMontado + "C:\Program Files (x86)\QualeDor Cloud Solutions\TalneNo Control Service\ACS_TalneNo_Client.exe" + "|"
            VClipBoardMontado = HttpUtility.UrlDecode(VClipBoardMontado)
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Ocorreu um erro na montagem da infomação do Clipboard. | Erro: " + ex.Message, "")
        End Try

        Try
            ' Copy is True, so the data stays on the clipboard after this process ends; the call
            ' retries up to 10 times, 200 ms apart, if the clipboard is busy. If building the
            ' string failed, the empty initial value is placed on the clipboard instead.
            Clipboard.SetDataObject(VClipBoardMontado, True, 10, 200)
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "INFO", "Chamada de parametros do Clipboard com sucesso.", "")
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Ocorreu um erro na chamada da configuração de parâmetros do clipboard. | Erro: " + ex.Message, "")
        End Try

    End Sub
#End Region

    ''' <summary>
    ''' Opens the .rdp file through its shell file association, with the temp folder as working
    ''' directory, then looks up the client's process id.
    ''' </summary>
    Private Sub ExecutarArquivoConexao(arquivoRDP As String)
        Dim processInfo As New ProcessStartInfo With {
            .WorkingDirectory = Path.GetDirectoryName(arquivoRDP),
            .FileName = arquivoRDP
        }

        Process.Start(processInfo)

        CarregarIdProcesso()
    End Sub

    Private Sub CarregarIdProcesso()
        Try
            Thread.Sleep(100)

            ' Any mstsc process started within the last minute matches, and the last one
            ' enumerated wins. With two recent clients, _idProcesso may point at either. An
            ' exception, for example when StartTime cannot be read, ends the scan and keeps the id
            ' found so far.
            For Each processo As Process In Process.GetProcessesByName("mstsc")
                If DateAdd(DateInterval.Minute, -1, Now) <= processo.StartTime Then
                    _idProcesso = processo.Id
                End If
            Next
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no FCarregaIDProcessoRDPAberto: " & ex.Message, "")
        End Try

    End Sub

    ''' <summary>
    ''' Errors such as the file still being in use are ignored, so the file may remain in the temp
    ''' folder.
    ''' </summary>
    Private Sub ExcluirArquivoConexao(arquivoRDP As String)
        Try
            File.Delete(arquivoRDP)
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "Verificação atualização ao sair"
    Private Sub VerificarFechamentoTela()
        If CBool(VerificarEncerrarAplicacao()) Then
            Application.Exit()
        End If
    End Sub

    ''' <summary>
    ''' Exits only when no live process has _idProcesso and no local update is pending. While
    ''' updates are pending, exit waits until VerificarAtualizacaoAplicacao clears the flag.
    ''' </summary>
    Private Function VerificarEncerrarAplicacao()
        If Process.GetProcesses.Any(Function(x) x.Id = Me._idProcesso AndAlso Not x.HasExited) Then
            Return False
        ElseIf _existemAtualizacoesLocais Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Runs once after connecting. When updates exist, TmrStatusAtualizacao starts watching for the
    ''' end of the session.
    ''' </summary>
    Private Sub PVerificaExisteAtualizacoesParaSeremRealizadas()
        ObjControleLogs.PArmazenaLogTabulado("FrmStart", "INFO", "PVerificaExisteAtualizacoesParaSeremRealizadas", "")
        _existemAtualizacoesLocais = VObjAtualizacao.FVerificaExisteAtualizacaoLocal

        If _existemAtualizacoesLocais Then
            TmrStatusAtualizacao.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Acts only once the client process is gone. It stops its own timer first so the dialog is not
    ''' reopened on later ticks, then clears the flag so the next closing tick can exit.
    ''' </summary>
    Private Sub VerificarAtualizacaoAplicacao()
        If Not Process.GetProcesses.Any(Function(x) x.Id = _idProcesso AndAlso Not x.HasExited) _
           Then

            ObjControleLogs.PArmazenaLogTabulado("FrmStart", "INFO", "VIDProcessoVirtualizacaoAberto = False", "")
            Me.TmrStatusAtualizacao.Enabled = False
            ObjControleLogs.PArmazenaLogTabulado("FrmStart", "INFO", "TmrStatusAtualizacao = False", "")
            Call PRealizaChamadaAtualizacao()
            ObjControleLogs.PArmazenaLogTabulado("FrmStart", "INFO", "PRealizaChamadaAtualizacao", "")

            _existemAtualizacoesLocais = False
            ObjControleLogs.PArmazenaLogTabulado("FrmStart", "INFO", "VExistemAtualizacoesLocais = False", "")
        End If
    End Sub

    Private Sub PRealizaChamadaAtualizacao()
        ' Checks again at the end of the session, so the dialog appears only if updates are still
        ' pending at that moment.
        If VObjAtualizacao.FVerificaExisteAtualizacaoLocal = True Then
            Using frm As New FrmAlertaAtualizacao
                Me.Visible = False
                Me.Opacity = 100
                frm.ShowDialog()
            End Using
        End If
    End Sub

#End Region

#Region "Manipulação de janela de Status TalneNo"

    ''' <summary>
    ''' Proceeds for any registry value other than "0". Running status helpers are killed before a
    ''' new one starts, so only one stays open.
    ''' </summary>
    Private Sub PRealizaAberturaConnectionStatus()
        If Not FRetornaRegistroDoWindows(Registry.LocalMachine, "SOFTWARE\\QualeDor\\TalneNo Plugin", "ExibirStatusConexao") = "0" Then
            Call PEncerraProcessoConnectionStatusEmAberto()
            Call PRealizaChamadaAplicacaoConnectionStatus()
        End If
    End Sub

    Private Sub PRealizaChamadaAplicacaoConnectionStatus()
        Try
            Dim VStringConsole As String = "host:" + TxtEndereco.Text + "|"
            VStringConsole = VStringConsole + "id:" & _idProcesso & "|"
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "INFO", "Chmando Connection Status:  " + VStringConsole, "")

            Dim caminhoConnectionStatus As String = Path.Combine(Application.StartupPath, "TorbeTor.exe")
            ' When the helper executable is not next to the application, nothing is started and
            ' nothing is logged.
            If File.Exists(caminhoConnectionStatus) Then
                Process.Start(caminhoConnectionStatus, VStringConsole)
            End If
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro PRealizaChamadaAplicacaoConnectionStatus: " & ex.Message, "")
        End Try
    End Sub

    Private Sub PEncerraProcessoConnectionStatusEmAberto()
        Try
            ' Matches on process name without extension; any helper that has already exited is
            ' skipped before Kill.
            Dim VListaDeProcessos As List(Of Process) = Process.GetProcesses().Where(Function(x)
                                                                                          Return x.ProcessName = "TorbeTor"
                                                                                      End Function).ToList

            VListaDeProcessos.ForEach(Sub(x)
                                           If x.HasExited = False Then
                                               x.Kill()
                                           End If
                                       End Sub)
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro PEncerraProcessoConnectionStatusEmAberto: " & ex.Message, "")
        End Try

    End Sub

#End Region

#Region "Eventos da tela"

    Private Sub BtnConectar_Click(sender As Object, e As EventArgs) Handles BtnConectar.Click
        Cursor.Current = Cursors.WaitCursor
        Try
            Call Conectar()
        Catch ex As Exception
            Dim tituloJanela As String = VNomePlugin
            MessageBox.Show(ex.Message, tituloJanela, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub LblDetalhes_Click(sender As Object, e As EventArgs) Handles LblDetalhes.Click
        Cursor.Current = Cursors.WaitCursor

        Try
            ' Opened modally in DirectConnect mode.
            Using frm As New FrmStart(TipoChamadaInterna.DirectConnect)
                frm.ShowDialog()
                ' Its Close button hides it; under Mono a modal dialog ended by hiding leaves this form disabled.
                Enabled = True
            End Using
        Catch ex As Exception
            Dim tituloJanela As String = VNomePlugin
            MessageBox.Show(ex.Message, tituloJanela, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub LblNovasAtualizacoes_Click(sender As Object, e As EventArgs) Handles LblNovasAtualizacoes.Click
        Using frm As New FrmVerificarAtualizacoes
            frm.ShowDialog()
        End Using
    End Sub

#End Region

#Region "Verificação fechamento aplicação"
    ''' <summary>
    ''' Exceptions are swallowed, so a failed check simply runs again on the next tick.
    ''' </summary>
    Private Sub TmrFechamento_Tick(sender As Object, e As EventArgs) Handles TmrFechamento.Tick
        Try
            Call VerificarFechamentoTela()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as the closing timer: errors are dropped and retried on the next tick.
    ''' </summary>
    Private Sub TmrStatusAtualizacao_Tick(sender As Object, e As EventArgs) Handles TmrStatusAtualizacao.Tick
        Try
            Call VerificarAtualizacaoAplicacao()
        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class
