Imports System.IO
Imports System.Security.Cryptography
Imports System.ServiceProcess
Imports System.Text
Imports Microsoft.Win32

''' <summary>
''' Funções compartilhadas pelos formulários do plugin. Configuração (MeldeVik.config) e registro passam pelo
''' código de JallaVia (ConfiguracaoPlugin, ClasseFunctions); a entrada Run do systray, pelo MdlStartup do BrimeVik.
''' </summary>
Public Module MdlFunctions

    ''' <summary>
    ''' Win32 ShowWindow commands: 0 hides the window, and 6 minimizes it and activates the next
    ''' top-level window.
    ''' </summary>
    Private Const SW_HIDE As Integer = 0
    Private Const SW_MINIMIZE As Integer = 6
    ''' <summary>
    ''' GWL_STYLE makes GetWindowLong return the window's style bits. WS_MINIMIZEBOX is the bit that
    ''' FVerificaJanelaPossuiMinimizar tests.
    ''' </summary>
    Private Const GWL_STYLE As Integer = -16
    Private Const WS_MINIMIZEBOX As Integer = &H20000

    ''' <summary>
    ''' Passing Nothing as the class name matches a window of any class by its title alone. The
    ''' result is IntPtr.Zero when no top-level window matches.
    ''' </summary>
    Public Declare Auto Function FindWindow Lib "user32" (ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr
    Private Declare Auto Function ShowWindow Lib "user32" (ByVal hWnd As IntPtr, ByVal nCmdShow As Integer) As Boolean
    Private Declare Auto Function GetWindowLong Lib "user32" (ByVal hWnd As IntPtr, ByVal nIndex As Integer) As Integer

#Region "Configuração (MeldeVik.config)"
    ''' <summary>
    ''' A new ConfiguracaoPlugin over Application.StartupPath is built on each call, so reads and
    ''' writes target the config in the executable's folder. A key with no value comes back as "".
    ''' </summary>
    Public Function FCarregaConfiguracaoArquivo(ByVal VChave As String) As String
        Return New JallaVia.ConfiguracaoPlugin(Application.StartupPath).FCarregaConfiguracaoArquivo(VChave)
    End Function

    Public Sub PGravaConfiguracaoArquivo(ByVal VChave As String, ByVal VValor As String)
        Call New JallaVia.ConfiguracaoPlugin(Application.StartupPath).PGravaConfiguracaoArquivo(VChave, VValor)
    End Sub

    Public Sub PGravarInformacaoSistemaSistema()
        'Versão, último acesso e usuário que a verificação de atualização envia ao servidor
        Try
            ' The three writes run in this order. An exception in one skips the ones after it and
            ' is only logged, never raised to the caller.
            ObjFunctions.PGravarVersao(Application.ProductVersion)
            ObjFunctions.PGravaDataUltimoAcessoSistema(Now)
            ObjFunctions.PGravaNomeUsuario()
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no PGravarInformacaoSistemaSistema: " & ex.Message)
        End Try
    End Sub
#End Region

#Region "Registro do Windows"
    Public Function FRetornaRegistroDoWindows(ByVal TipoRegistro As RegistryKey, ByVal VEnderecoChave As String, ByVal VNomeChave As String) As Object
        Return ObjFunctions.FRetornaRegistroDoWindows(TipoRegistro, VEnderecoChave, VNomeChave)
    End Function

    Public Function FSetaRegistroDoWindowsPeloEnderecoCompleto(ByVal VEscopoRegistro As EscopoRegistro, ByVal VEnderecoChave As String, ByVal VNomeChave As String, ByVal VValorChave As Object, Optional ByVal VChave64x As Boolean = False, Optional ByVal VTipoRegistro As RegistryValueKind = RegistryValueKind.String) As Boolean
        Return ObjFunctions.FSetaRegistroDoWindowsPeloEnderecoCompleto(VEscopoRegistro, VEnderecoChave, VNomeChave, VValorChave, VChave64x, VTipoRegistro)
    End Function

    ''' <summary>Cria a chave formada pelas pastas não vazias, na ordem dadas, sob a raiz indicada.</summary>
    Public Function FCriaPastaRegistroDoWindows(ByVal VRaiz As RegistryHive, ByVal VPasta1 As String, ByVal VPasta2 As String, ByVal VPasta3 As String, ByVal VPasta4 As String, ByVal VPasta5 As String, ByVal VPasta6 As String, ByVal VPasta7 As String, ByVal VPasta8 As String, ByVal VPasta9 As String, ByVal VPasta10 As String, ByVal VChave64x As Boolean) As Boolean
        ' Empty folders are dropped before joining, so "Software", "", "App" gives "Software\App".
        ' VB string comparison treats Nothing as "", so Nothing folders are dropped too.
        Dim VEnderecoChave As String = String.Join("\", {VPasta1, VPasta2, VPasta3, VPasta4, VPasta5, VPasta6, VPasta7, VPasta8, VPasta9, VPasta10}.Where(Function(x) x <> ""))
        ' Every hive other than CurrentUser, for example LocalMachine or Users, maps to
        ' EscopoRegistro.Sistema.
        Dim VEscopo As EscopoRegistro = If(VRaiz = RegistryHive.CurrentUser, EscopoRegistro.Usuario, EscopoRegistro.Sistema)
        ' Only the key path carries information here: the value name is empty, the value is
        ' Nothing and the kind is the default String.
        Return ObjFunctions.FSetaRegistroDoWindowsPeloEnderecoCompleto(VEscopo, VEnderecoChave, "", Nothing, VChave64x)
    End Function
#End Region

#Region "Parâmetros da mensagem"
    ''' <summary>
    ''' Valor da propriedade PROPRIEDADE:"valor" entre os parâmetros separados por &amp; (sem as aspas); "" quando não existe.
    ''' </summary>
    Public Function FDesmontaPropriedadeParametros(ByVal VPropriedade As String, ByVal VMensagem As String) As String
        ' A Nothing or empty message returns "" without being split.
        If String.IsNullOrEmpty(VMensagem) Then Return ""
        ' Example: property "HOST" in message USER:"ana"&HOST: "pc1" matches the second part. Its
        ' rest, " "pc1"", is trimmed and its quotes are removed, giving pc1. The first match wins,
        ' and the match is case-sensitive, so "host:" would not match.
        For Each VParametro As String In VMensagem.Split("&"c)
            If VParametro.StartsWith(VPropriedade & ":", StringComparison.Ordinal) Then
                Dim VValor As String = VParametro.Substring(VPropriedade.Length + 1).Trim
                ' The length check keeps a lone quote character, which both starts and ends with a
                ' quote, from being cut to an empty string.
                If VValor.Length >= 2 AndAlso VValor.StartsWith("""") AndAlso VValor.EndsWith("""") Then
                    VValor = VValor.Substring(1, VValor.Length - 2)
                End If
                Return VValor
            End If
        Next
        Return ""
    End Function

    ''' <summary>Senha para "password 51:b:": protegida pelo DPAPI do usuário (UTF-16), em hexadecimal.</summary>
    Public Function FGeraHashSenhasRemoteDesktop(ByVal VSenha As String) As String
        ' CurrentUser scope means only the same Windows user account can unprotect the result. A
        ' Nothing password makes GetBytes throw.
        Dim VBytes As Byte() = ProtectedData.Protect(Encoding.Unicode.GetBytes(VSenha), Nothing, DataProtectionScope.CurrentUser)
        ' BitConverter yields text like "0A-1B". Removing the dashes leaves uppercase hex with two
        ' characters per byte.
        Return BitConverter.ToString(VBytes).Replace("-", "")
    End Function
#End Region

#Region "Língua, nomes e imagens"
    Public Sub PGaranteCodigoLinguaPlugin()
        ' The language is set once. A value that is already non-empty is never replaced.
        If VLinguaSistemaOperacional <> "" Then Exit Sub
        ' Mid is 1-based, so this takes the first two letters of the culture name, so "pt-BR"
        ' gives "PT". Any other culture, "fr-FR" or the invariant culture's empty name alike,
        ' falls to "EN".
        Select Case Mid(Globalization.CultureInfo.CurrentCulture.Name.ToUpper, 1, 2)
            Case "PT", "ES"
                VLinguaSistemaOperacional = Mid(Globalization.CultureInfo.CurrentCulture.Name.ToUpper, 1, 2)
            Case Else
                VLinguaSistemaOperacional = "EN"
        End Select
    End Sub

    Public Sub PCustomizaNomesEImagens(ByVal VFormulario As Form, ByVal VImagem As PictureBox)
        ' Only a blank title is replaced. The image is replaced whenever a PictureBox is given.
        If VFormulario.Text = "" Then VFormulario.Text = VNomePlugin
        If VImagem IsNot Nothing Then VImagem.Image = My.Resources.imagem
    End Sub
#End Region

#Region "Processos, serviços e systray"
    Public Sub PGaranteSystrayAtivo()
        Try
            ' Any process named BrimeVik on the machine counts, whichever folder it was started
            ' from.
            If Process.GetProcessesByName("BrimeVik").Length = 0 Then
                ' The executable is expected beside this one. If it is missing, Process.Start
                ' throws and the error is logged.
                Process.Start(Path.Combine(Application.StartupPath, "BrimeVik.exe"))
            End If
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no PGaranteSystrayAtivo: " & ex.Message)
        End Try
    End Sub

    Public Sub PAplicaAutoStartSystray(ByVal VIniciarComWindows As Boolean)
        Try
            If VIniciarComWindows Then
                ' Both branches delegate to BrimeVik.MdlStartup. Failures are logged rather than
                ' raised.
                BrimeVik.MdlStartup.PGravaEntradaRunSeNecessario()
            Else
                BrimeVik.MdlStartup.PRemoveEntradaRun()
            End If
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no PAplicaAutoStartSystray: " & ex.Message)
        End Try
    End Sub

    Public Function FEncerraProcessoWindowsPeloID(ByVal VIdProcesso As Integer) As Boolean
        Try
            ' An unknown ID or a process that cannot be killed throws. Either case returns False
            ' without logging.
            Process.GetProcessById(VIdProcesso).Kill()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function FVerificaServicoDoWindowsEstaParado(ByVal VNomeServico As String) As Boolean
        Try
            ' The service name must equal ServiceName exactly. A service that does not exist
            ' returns False, the same as one that is running.
            Using VServico As ServiceController = ServiceController.GetServices().FirstOrDefault(Function(x) x.ServiceName = VNomeServico)
                Return VServico IsNot Nothing AndAlso VServico.Status = ServiceControllerStatus.Stopped
            End Using
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no FVerificaServicoDoWindowsEstaParado: " & ex.Message)
            Return False
        End Try
    End Function

    Public Sub PIniciaServicoWindows(ByVal VNomeServico As String)
        ObjFunctions.FIniciarServicoWindows(VNomeServico)
    End Sub
#End Region

#Region "Janelas (user32)"
    Public Function FCarregaHandleJanelaPeloNome(ByVal VNomeJanela As String) As Boolean
        ' True when some top-level window has exactly this title, whatever its class.
        Return FindWindow(Nothing, VNomeJanela) <> IntPtr.Zero
    End Function

    Public Sub PEscondeJanela(ByVal VNomeJanela As String)
        ' When no window matches, IntPtr.Zero is passed on to ShowWindow.
        PEscondeJanela(FindWindow(Nothing, VNomeJanela))
    End Sub

    Public Sub PEscondeJanela(ByVal VHandle As IntPtr)
        ShowWindow(VHandle, SW_HIDE)
    End Sub

    Public Sub PMinimizaJanela(ByVal VHandle As IntPtr)
        ShowWindow(VHandle, SW_MINIMIZE)
    End Sub

    Public Function FVerificaJanelaPossuiMinimizar(ByVal VHandle As IntPtr) As Boolean
        ' Example: a style of &HCA0000 And &H20000 gives &H20000, which is nonzero, so the result
        ' is True.
        Return (GetWindowLong(VHandle, GWL_STYLE) And WS_MINIMIZEBOX) <> 0
    End Function
#End Region

End Module
