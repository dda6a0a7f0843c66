Imports System.IO
Imports System.IO.Compression
Imports System.Management
Imports System.Net
Imports System.Net.NetworkInformation
Imports System.ServiceProcess
Imports System.Xml
Imports System.Reflection
Imports System.Globalization
Imports System.Security.Principal
Imports System.Threading
Imports Microsoft.Win32
Imports Microsoft.VisualBasic.ApplicationServices

''' <summary>
''' Gathers helpers for the settings file, Windows processes, services, the registry and string
''' encryption. Every encryption helper goes through VObjSecurity, which the constructor creates.
''' </summary>
Public Class ClasseFunctions
    Dim VChave As String, VChaveExportacao As String
    Dim VObjSecurity As ClasseSecurity
#Region "Variaveis"
    ''' <summary>
    ''' Settings file name. The file sits beside the assembly unless a directory is passed, and the
    ''' string constants that follow, up to TRAZER_NAVEGADOR_PARA_FRENTE, name child elements of its
    ''' config root.
    ''' </summary>
    Private Const ARQUIVO_CONFIGURACAO As String = "MeldeVik.config"
    Private Const VERSAO_SISTEMA As String = "VersaoSistema"
    Private VERSAO_BAIXADA As String = "VersaoBaixada"
    Private Const DATA_ULTIMO_ACESSO As String = "UltimoAcesso"
    Private Const STATUS_ATUALIZACAO_LOCAL As String = "StatusAtualizacaoLocal"
    Private Const DATA_ULTIMO_DOWNLOAD As String = "UltimoDownload"
    Private Const DATA_INSTALACAO As String = "DataInstalacao"
    Private Const DATA_ATUALIZACAO As String = "DataAtualizacao"
    Private Const ATUALIZACAO_MANUAL As String = "AtualizacaoManual"
    Private Const NOME_USUARIO As String = "NomeUsuario"
    Private Const TRAZER_NAVEGADOR_PARA_FRENTE As String = "TrazerNavegadorParaFrente"
    ''' <summary>
    ''' Custom DateTimeOffset format where K appends the offset, such as "+00:00" for a zero offset,
    ''' so stored times keep their time zone.
    ''' </summary>
    Private Const ISO_DATE_TIMEZONE_FORMAT As String = "yyyy-MM-ddTHH:mm:ssK"
    ''' <summary>
    ''' The three places checked for the printer executable. From a 32-bit process on 64-bit
    ''' Windows, System32 is redirected, and Sysnative reaches the real folder.
    ''' </summary>
    Private Const PATH_VPPRINT_REAL As String = "C:\Windows\System32\vpprint.exe"
    Private Const PATH_VPPRINT_x86_REDIRECT As String = "C:\Windows\Sysnative\vpprint.exe"
    Private Const PATH_VPPRINT_x64_REDIRECT As String = "C:\Windows\SysWOW64\vpprint.exe"
#End Region
#Region "Metodos de inicialização"

    'Construtor para tornar estrita a criação do objeto
    Public Sub New(Optional ByVal CodigoInicializacao As String = "")
        ' An instance is created only when the exact initialization code is passed; any other
        ' value throws ArgumentException. The same code is handed on to ClasseSecurity.
        If CodigoInicializacao <> "991239592992663748RSBNORTONDN1001" Then
            Throw New ArgumentException("Não foi possível instanciar essa classe. A " & _
                                                       "mesma só pode se instanciada por objetos próprios DordaRio", _
                                                       "Fatal Error")
        Else
            VObjSecurity = New ClasseSecurity("991239592992663748RSBNORTONDN1001")
        End If


    End Sub
#End Region
#Region "Propriedades"
    Private ReadOnly Property VDiretorioLocal As String
        Get
            ' Directory of the assembly running this code, used as the settings file location when
            ' no directory is passed.
            Return Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location)
        End Get
    End Property

    Private Property Chave As String
        Get
            ' Recomputed on every read through VObjSecurity from fixed arguments, so the
            ' constructor must have run. It is the default key for FCarregaStringEspecial and
            ' FDescarregaStringEspecial.
            Return VObjSecurity.FDescarregaHashMD5("7QqA6jhoUJ6O9TZ1W2BtDlio0Q1nnZV0wf1u2jMd6g0=", "991239592")
        End Get
        Set(value As String)
            VChave = value
        End Set
    End Property

    Private Property ChaveExportacao As String
        Get
            ' Same scheme as Chave with different fixed input. It is used by the backup export
            ' pair FCarregaStringExportacaoBackup and FDescarregaStringEspecialExportacao.
            Return VObjSecurity.FDescarregaHashMD5("7QqA6jhoUJ6O9TZ1W2BtDq9hzW1F8iJmyiuj4dZXJ7c3VEVfLND7Mg==", "991239592")
        End Get
        Set(value As String)
            VChave = value
        End Set
    End Property

#End Region

#Region "Métodos de PGravaConfiguracao"
    ' The plugin's threads read and write the file at once: one at a time, or a reader gets a file
    ' being rewritten (empty) and two writers collide.
    Private Shared ReadOnly VTravaArquivoConfiguracao As New Object

    ''' <summary>
    ''' Loads the settings document, or creates and saves one holding just an empty config root when
    ''' the file is missing. A diretorio of Nothing means the assembly folder.
    ''' </summary>
    Friend Function FRetornaArquivoConfiguracao(Optional ByVal diretorio As String = Nothing) As XmlDocument
        Dim VCaminhoArquivo As String = Path.Combine(If(diretorio, VDiretorioLocal), ARQUIVO_CONFIGURACAO)
        Dim VRetorno As New XmlDocument
        SyncLock VTravaArquivoConfiguracao
            If File.Exists(VCaminhoArquivo) Then
                VRetorno.Load(VCaminhoArquivo)
            Else
                VRetorno.AppendChild(VRetorno.CreateElement("config"))
                VRetorno.Save(VCaminhoArquivo)
            End If
        End SyncLock
        Return VRetorno
    End Function

    ''' <summary>
    ''' Writes without taking the lock itself. Its caller, PGravaConfiguracao, already holds
    ''' VTravaArquivoConfiguracao.
    ''' </summary>
    Private Sub PGravaArquivo(ByVal documento As XmlDocument, Optional ByVal diretorio As String = Nothing)
        Dim VCaminhoArquivo As String = Path.Combine(If(diretorio, VDiretorioLocal), ARQUIVO_CONFIGURACAO)

        documento.Save(VCaminhoArquivo)
    End Sub
    Friend Sub PGravaConfiguracao(Of T)(ByVal tag As String, ByVal conteudo As T, Optional ByVal diretorio As String = Nothing)
        ' Monitor locks are reentrant per thread, so the nested SyncLock in
        ' FRetornaArquivoConfiguracao does not block. Holding the lock across load, edit and save
        ' keeps concurrent writers from losing each other's changes.
        SyncLock VTravaArquivoConfiguracao
            Dim document As XmlDocument = FRetornaArquivoConfiguracao(diretorio)
            ' Adds the root when the loaded document has no config element.
            If document.GetElementsByTagName("config").Count = 0 Then
                document.AppendChild(document.CreateElement("config"))
            End If
            Dim config As XmlElement = document("config")
            ' A missing setting gets a new empty child before its text is set, so each tag appears
            ' once and later writes overwrite it.
            If config.Item(tag) Is Nothing Then
                config.AppendChild(document.CreateElement(tag))
            End If
            ' ToString() runs under the current culture, so a Date is stored in that culture's
            ' format and parsed back by Convert.ChangeType under the same rules. Booleans become
            ' "True" or "False".
            config.Item(tag).InnerText = conteudo.ToString()
            config = Nothing
            PGravaArquivo(document, diretorio)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Reads one setting and converts its text to T. A missing tag or a failed conversion returns
    ''' Nothing, which for value types is the default: 0, False or Date.MinValue.
    ''' </summary>
    Friend Function FRetornaConfiguracao(Of T)(ByVal tag As String, Optional ByVal diretorio As String = Nothing) As T
        Dim document As XmlDocument = FRetornaArquivoConfiguracao(diretorio)
        If document.GetElementsByTagName("config").Count > 0 Then
            Dim config As XmlElement = document("config")
            If config.Item(tag) IsNot Nothing Then
                Try
                    ' Example: text "2" with T Integer gives 2, while text "abc" throws inside
                    ' ChangeType and lands in the Catch.
                    Return CType(Convert.ChangeType(config.Item(tag).InnerText, GetType(T)), T)
                Catch ex As Exception
                    Return Nothing
                End Try
            End If
            config = Nothing
        End If
        Return Nothing
    End Function

    Public Sub PGravarVersao(ByVal versao As String)
        PGravaConfiguracao(Of String)(VERSAO_SISTEMA, versao)
    End Sub

    Public Function FRetornaVersao() As String
        Return FRetornaConfiguracao(Of String)(VERSAO_SISTEMA)
    End Function

    Public Function FRetornaVersaoBaixada() As String
        Return FRetornaConfiguracao(Of String)(VERSAO_BAIXADA)
    End Function

    Public Sub PGravarVersaoBaixada(ByVal versao As String)
        PGravaConfiguracao(Of String)(VERSAO_BAIXADA, versao)
    End Sub


    Public Sub PGravaDataInstalacao(ByVal data As Date)
        ' Stored through Date.ToString(), so the text depends on the culture.
        ' FRetornaDataInstalacao gives Date.MinValue when the tag is missing or unreadable.
        PGravaConfiguracao(Of Date)(DATA_INSTALACAO, data)
    End Sub

    Public Function FRetornaDataInstalacao() As Date
        Return FRetornaConfiguracao(Of Date)(DATA_INSTALACAO)
    End Function

    Public Sub PGravaDataAtualizacao(ByVal data As DateTimeOffset)
        ' Saved as text in ISO_DATE_TIMEZONE_FORMAT rather than as a Date, so the offset survives
        ' the round trip through FRetornaDataAtualizacao.
        PGravaConfiguracao(Of String)(DATA_ATUALIZACAO, data.ToString(ISO_DATE_TIMEZONE_FORMAT))
    End Sub

    Public Function FRetornaDataAtualizacao() As DateTimeOffset?
        Dim VRetorno As DateTimeOffset
        ' Parses with the invariant culture against the same format, and AssumeLocal matters only
        ' when no offset is present. A missing tag passes Nothing, which makes TryParseExact fail
        ' and the method return Nothing.
        If DateTimeOffset.TryParseExact(FRetornaConfiguracao(Of String)(DATA_ATUALIZACAO), ISO_DATE_TIMEZONE_FORMAT, CultureInfo.InvariantCulture, DateTimeStyles.AssumeLocal, VRetorno) Then
            Return VRetorno
        End If
        Return Nothing
    End Function

    Public Function FRetornaDataFormatada() As String
        ' Current local time with its offset, in the stored format.
        Return DateTimeOffset.Now.ToString(ISO_DATE_TIMEZONE_FORMAT)
    End Function

    Public Function FRetornaDataFormatada(ByVal data As Date) As String
        Try
            ' The offset comes from data.Kind: Utc gives zero, while Local or Unspecified give the
            ' local offset. A value whose UTC equivalent falls outside the DateTimeOffset range,
            ' such as Date.MinValue in a zone ahead of UTC, throws and yields "".
            Return New DateTimeOffset(data).ToString(ISO_DATE_TIMEZONE_FORMAT)
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Sub PGravaDataUltimoAcessoSistema(ByVal data As Date)
        PGravaConfiguracao(Of Date)(DATA_ULTIMO_ACESSO, data)
    End Sub

    Public Sub PGravaNomeUsuario()
        ' Records the Windows user name of the running process.
        PGravaConfiguracao(Of String)(NOME_USUARIO, Environment.UserName)
    End Sub

    Public Function FRetornaTrazerNavegadorParaFrente() As Boolean
        Try
            ' A missing tag reads as "" and so returns True. After trimming and lowering, only "0"
            ' or "false" turn the option off, so " FALSE " gives False and "no" gives True.
            Dim config As String = If(FRetornaConfiguracao(Of String)(TRAZER_NAVEGADOR_PARA_FRENTE), "").Trim().ToLowerInvariant
            Return Not (config = "0" OrElse config = "false")
        Catch ex As Exception
            Return True
        End Try
    End Function

    Public Function FRetornaDataUltimoAcessoSistema() As Date
        Return FRetornaConfiguracao(Of Date)(DATA_ULTIMO_ACESSO)
    End Function

    Public Sub PGravaAtualizacaoLocalManual(ByVal manual As Boolean)
        ' Read back by FRetornaAtualizacaoLocalManual, where a missing tag gives False.
        PGravaConfiguracao(Of Boolean)(ATUALIZACAO_MANUAL, manual)
    End Sub

    Public Function FRetornaAtualizacaoLocalManual() As Boolean
        Return FRetornaConfiguracao(Of Boolean)(ATUALIZACAO_MANUAL)
    End Function

    Public Sub PGravaStatusAtualizacaoLocal(ByVal status As StatusAtualizacaoLocal)
        ' The enum is saved as its Integer value, and FRetornaStatusAtualizacaoLocal converts it
        ' back; a missing tag reads as 0.
        PGravaConfiguracao(Of Integer)(STATUS_ATUALIZACAO_LOCAL, status)
    End Sub

    Public Function FRetornaStatusAtualizacaoLocal() As StatusAtualizacaoLocal
        Return FRetornaConfiguracao(Of Integer)(STATUS_ATUALIZACAO_LOCAL)
    End Function

    Public Function FRetornaDataUltimoDownload() As Date
        Return FRetornaConfiguracao(Of Date)(DATA_ULTIMO_DOWNLOAD)
    End Function

    Public Sub PGravaDataUltimoDownload(ByVal data As Date)
        PGravaConfiguracao(Of Date)(DATA_ULTIMO_DOWNLOAD, data)
    End Sub

#End Region
#Region "Métodos de Sistema Operacional"
Public Function FVerificaAcessoAdministrador() As Boolean
    ' True only when the current process token is in the local Administrators role. Under UAC, a
    ' non-elevated process of an admin user gets False.
    Dim identity As WindowsIdentity = WindowsIdentity.GetCurrent()
    Dim principal As WindowsPrincipal = New WindowsPrincipal(identity)
    Return principal.IsInRole(WindowsBuiltInRole.Administrator)
   End Function
    Public Function FEncerraProcesso(nomeProcesso As String) As Boolean
        Dim processos() As Process = Nothing
        ' The name is matched without the .exe extension, and having no matching process counts as
        ' success.
        processos = Process.GetProcessesByName(nomeProcesso)
        If processos Is Nothing OrElse processos.Length = 0 Then
            Return True
        End If
        Try
            ' Processes are killed one by one with a 100 ms pause. The first failure returns False
            ' and leaves the remaining processes running.
            For Each processo In processos
                processo.Kill()
                Thread.Sleep(100)
            Next
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    Public Function FEncerrarServicoWindows(nomeServico As String) As Boolean
        Try
            ' Looks up the service by exact ServiceName among all installed services. Using
            ' disposes the controller on every return path.
            Using servico As ServiceController = ServiceController.GetServices().FirstOrDefault(Function(x) x.ServiceName = nomeServico)
                If servico Is Nothing Then
                    ' A service that does not exist has nothing to stop, so it counts as stopped.
                    Return True
                End If
                Call MdlVariaveis.ObjControleLogs.PArmazenaLogTabulado("Atualização", "INFO", "Serviço localizado." & nomeServico, "")

                If servico.Status = ServiceControllerStatus.Stopped Then
                    Return True
                End If
                servico.Stop()
                Threading.Thread.Sleep(100)
                ' Polls up to 11 times at 1-second intervals after Stop, so the wait tops out
                ' around 11 seconds. A service still stopping after that returns False, as does
                ' any exception.
                For i = 0 To 10
                    servico.Refresh()
                    If servico.Status = ServiceControllerStatus.Stopped Then
                        Call MdlVariaveis.ObjControleLogs.PArmazenaLogTabulado("Atualização", "INFO", "Serviço encerrado." & nomeServico, "")
                        Return True
                    End If
                    Threading.Thread.Sleep(1000)
                Next i
                Return False
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function FIniciarServicoWindows(nomeServico As String) As Boolean
        Try
            Using servico As ServiceController = ServiceController.GetServices().FirstOrDefault(Function(x) x.ServiceName = nomeServico)
                If servico Is Nothing Then
                    ' Unlike FEncerrarServicoWindows, a missing service is a failure here, since
                    ' it cannot be running.
                    Return False
                End If
                Call MdlVariaveis.ObjControleLogs.PArmazenaLogTabulado("Atualização", "INFO", "Serviço localizado." & nomeServico, "")

                If servico.Status = ServiceControllerStatus.Running Then
                    Return True
                End If
                servico.Start()
                Threading.Thread.Sleep(100)
                ' Same 11-poll wait as the stop routine, this time waiting for Running.
                For i = 0 To 10
                    servico.Refresh()
                    If servico.Status = ServiceControllerStatus.Running Then
                        Call MdlVariaveis.ObjControleLogs.PArmazenaLogTabulado("Atualização", "INFO", "Serviço iniciado." & nomeServico, "")
                        Return True
                    End If
                    Threading.Thread.Sleep(1000)
                Next i
                Return False
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Obtém o nome do Sistema Operacional da Máquina que esta realizando a chamada
    ''' </summary>
    ''' <returns>retorna string contendo o nome do sistema</returns>
    Public Function FRetornaSistemaOperacional() As String
        ' Takes the Caption of the first Win32_OperatingSystem instance from WMI; an empty result
        ' gives String.Empty.
        Dim result As Object = (From x As ManagementObject In (New ManagementObjectSearcher("SELECT Caption FROM Win32_OperatingSystem").Get()) Select x.GetPropertyValue("Caption")).FirstOrDefault
        If result Is Nothing Then
            result = String.Empty
        End If

        Return CStr(result)
    End Function

    ''' <summary>
    ''' Obtém o nome amigável da maquina que esta realizando a chamada
    ''' </summary>
    ''' <returns>Retorna string contendo o nome da maquina</returns>
    Public Function FRetornaNomeComputador() As String
        Return Environment.MachineName
    End Function

    ''' <summary>
    ''' Obtém o endereço MAC da primeira interface de rede ativa da maquina que solicitou à chamada
    ''' </summary>
    ''' <returns>Retorna uma string contendo o endereço MAC</returns>
    Public Function FRetornaMacAddress() As String
        Dim objIps As NetworkInterface() = NetworkInterface.GetAllNetworkInterfaces()
        ' Uses the first interface whose status is Up, in the order the system lists them.
        ' PhysicalAddress.ToString() gives bare hex digits with no separators.
        Return objIps.FirstOrDefault(Function(x) x.OperationalStatus = Net.NetworkInformation.OperationalStatus.Up).GetPhysicalAddress().ToString()
    End Function

    ''' <summary>
    ''' Obtém o primeiro ipv4 encontrado na maquina que solicitou à chamada
    ''' </summary>
    ''' <returns>Retorna uma string contendo o ip, ou caso não encontrado uma string vazia para identificar não encontrado</returns>
    Public Function FRetornaIPAddress() As String
        Try
            ' Resolves the local host name through DNS and returns the first IPv4 entry, skipping
            ' IPv6 ones. No IPv4 address, or a resolution error, gives String.Empty.
            Dim objIp As IPAddress() = System.Net.Dns.GetHostEntry(System.Net.Dns.GetHostName()).AddressList

            For Each objAddress As IPAddress In objIp
                If objAddress.AddressFamily = System.Net.Sockets.AddressFamily.InterNetwork Then
                    Return objAddress.ToString()
                End If
            Next
        Catch ex As Exception
        End Try
        Return String.Empty
    End Function

#End Region

#Region "Métodos de Manipulação de Registros"

    ''' <summary>
    ''' Grava Registro de Atualização do Produto 
    ''' </summary>
    ''' <param name="atualizacao">Realiza ou não a Atualização Automatica</param>
    ''' <remarks>Faz a Gravação de Informações no Registro do Window</remarks>
    Public Sub PGravaRegAtualizacaoAutomatica(ByVal atualizacao As Boolean)
        ' Stores "1" or "0" as a string under HKLM, in the default 32-bit view of
        ' FSetaRegistroDoWindowsPeloEnderecoCompleto. Writing there normally needs administrator
        ' rights.
        If atualizacao Then
            'realiza a gravação da atualização 
            FSetaRegistroDoWindowsPeloEnderecoCompleto(EscopoRegistro.Sistema, "SOFTWARE\\QualeDor\\TalneNo Plugin", "AtualizacaoAutomatica", "1")
        Else
            'gravar como desativado
            FSetaRegistroDoWindowsPeloEnderecoCompleto(EscopoRegistro.Sistema, "SOFTWARE\\QualeDor\\TalneNo Plugin", "AtualizacaoAutomatica", "0")
        End If
    End Sub

    ''' <summary>
    ''' Retorn Status da Atualizacao Automatica
    ''' </summary>
    ''' <returns>bolean</returns>
    Public Function FRetornaRegAtualizacaoAutomatica() As Boolean
        ' Anything other than "0" counts as enabled, including the "" returned when the key is
        ' absent, so automatic update is on by default.
        Dim VRetornoRegistro As Object = Me.FRetornaRegistroDoWindows(Registry.LocalMachine, "SOFTWARE\\QualeDor\\TalneNo Plugin", "AtualizacaoAutomatica")
        Return (VRetornoRegistro <> "0")
    End Function

    Public Function FRecursoDirectConnect() As Boolean
        Dim VRetornoRegistro As Object = Me.FRetornaRegistroDoWindows(Registry.LocalMachine, "SOFTWARE\\QualeDor\\TalneNo Plugin", "DirectConnect")
        ' Only a stored "1" enables the feature; absence or any other value leaves it off.
        Return (VRetornoRegistro = "1")
    End Function

    ''' <summary>
    ''' Reads a value from the given root, then falls back to the 64-bit view of HKLM when the first
    ''' read yields nothing or "". An empty address returns Nothing, and errors while opening or
    ''' reading become "" rather than exceptions.
    ''' </summary>
    Public Function FRetornaRegistroDoWindows(TipoRegistro As RegistryKey, VEnderecoChave As String, VNomeChave As String) As Object
        Dim VRegKeySkyDistribuicao As RegistryKey = Nothing
        Dim VValorChave As Object = Nothing

        If VEnderecoChave <> "" Then
            VRegKeySkyDistribuicao = TipoRegistro
            Try
                ' Doubled backslashes are collapsed to the single separator the registry expects.
                ' OpenSubKey returns Nothing for a missing key, which makes the next GetValue
                ' throw and become "".
                VRegKeySkyDistribuicao = VRegKeySkyDistribuicao.OpenSubKey(VEnderecoChave.Replace("\\", "\"), False)
            Catch ex As Exception
                VValorChave = ""
            End Try

            Try
                VValorChave = VRegKeySkyDistribuicao.GetValue(VNomeChave)
                VRegKeySkyDistribuicao.Close()
            Catch ex As Exception
                VValorChave = ""
            End Try

            If IsNothing(VValorChave) Then
                VValorChave = ""
            End If

            ' The fallback uses HKLM in the 64-bit view, whatever root TipoRegistro named.
            If VValorChave.ToString = "" Then
                Dim VChaveBase64 As RegistryKey = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry64)
                VRegKeySkyDistribuicao = VChaveBase64
                Try
                    VRegKeySkyDistribuicao = VRegKeySkyDistribuicao.OpenSubKey(VEnderecoChave.Replace("\\", "\"), False)
                Catch ex As Exception
                    VValorChave = ""
                End Try
                Try
                    VValorChave = VRegKeySkyDistribuicao.GetValue(VNomeChave)
                    VRegKeySkyDistribuicao.Close()
                Catch ex As Exception
                    VValorChave = ""
                End Try
                VChaveBase64.Close()
            End If
        End If

        Return VValorChave
    End Function

    ''' <summary>
    ''' Routes to the 64-bit or 32-bit registry view. Both create any missing keys along the path
    ''' and return False only when the final write or close fails.
    ''' </summary>
    Public Function FSetaRegistroDoWindowsPeloEnderecoCompleto(VEscopoRegistro As EscopoRegistro, VEnderecoChave As String, VNomeChave As String, VValorChave As Object, Optional VChave64x As Boolean = False, Optional VTipoRegistro As RegistryValueKind = RegistryValueKind.String) As Boolean

        If VChave64x Then
            If Me.FRealizaArmazenaRegistroViaAplicacaoLocal_64x(VEscopoRegistro, VEnderecoChave, VNomeChave, VValorChave, VTipoRegistro) Then
                Return True
            End If
        Else
            If Me.FRealizaArmazenaRegistroViaAplicacaoLocal_32x(VEscopoRegistro, VEnderecoChave, VNomeChave, VValorChave, VTipoRegistro) Then
                Return True
            End If
        End If

        Return False
    End Function

    Private Function FRealizaArmazenaRegistroViaAplicacaoLocal_64x(ByVal VEscopoRegistro As EscopoRegistro, ByVal VEnderecoChave As String, ByVal VNomeChave As String, ByVal VValorChave As Object, Optional ByVal VTipoChave As RegistryValueKind = RegistryValueKind.String) As Boolean
        ' Normalizes the separator: "A\\B" and "A\B" both become "A\\B", which Split then turns
        ' into the segments A and B.
        VEnderecoChave = VEnderecoChave.Replace("\\", "\").Replace("\", "\\")

        Dim VOpcaoRegistro As RegistryKey
        Dim VOpcaoRegistroLocal As RegistryKey
        Dim VRegKeySkyDistribuicao As RegistryKey
        VOpcaoRegistro = Nothing
        VOpcaoRegistroLocal = Nothing
        VRegKeySkyDistribuicao = Nothing

        Dim VEsquemaRegistro() As String
        VEsquemaRegistro = Split(VEnderecoChave, "\\")

        ' Sistema and any other scope map to LocalMachine, and Usuario maps to CurrentUser.
        If VEscopoRegistro = EscopoRegistro.Sistema Then
            VRegKeySkyDistribuicao = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry64)
        ElseIf VEscopoRegistro = EscopoRegistro.Usuario Then
            VRegKeySkyDistribuicao = RegistryKey.OpenBaseKey(RegistryHive.CurrentUser, RegistryView.Registry64)
        Else
            VRegKeySkyDistribuicao = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry64)
        End If

        ' Walks the path one segment at a time, opening each key writable and creating it when
        ' absent. The parent handle is closed after each step, and errors at a step are swallowed
        ' so the walk goes on.
        For VControleRegistro As Integer = 0 To VEsquemaRegistro.Length - 1
            Try
                VOpcaoRegistroLocal = VRegKeySkyDistribuicao
                VRegKeySkyDistribuicao = VRegKeySkyDistribuicao.OpenSubKey(VEsquemaRegistro(VControleRegistro), True)
                If IsNothing(VRegKeySkyDistribuicao) Then
                    Try
                        VRegKeySkyDistribuicao = VOpcaoRegistroLocal.CreateSubKey(VEsquemaRegistro(VControleRegistro))
                    Catch ex As Exception

                    End Try
                End If
                VOpcaoRegistroLocal.Close()
            Catch ex As Exception

            End Try
        Next

        Try
            ' With an empty value name, the call only makes sure the key path exists.
            If VNomeChave <> "" Then
                VRegKeySkyDistribuicao.SetValue(VNomeChave, VValorChave, VTipoChave)
            End If
            VRegKeySkyDistribuicao.Close()
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    Private Function FRealizaArmazenaRegistroViaAplicacaoLocal_32x(ByVal VEscopoRegistro As EscopoRegistro, ByVal VEnderecoChave As String, ByVal VNomeChave As String, ByVal VValorChave As Object, Optional ByVal VTipoChave As RegistryValueKind = RegistryValueKind.String) As Boolean
        ' Same walk as the 64-bit routine but in the 32-bit view, which on 64-bit Windows places
        ' HKLM\SOFTWARE keys under WOW6432Node.
        VEnderecoChave = VEnderecoChave.Replace("\\", "\").Replace("\", "\\")

        Dim VOpcaoRegistro As RegistryKey
        Dim VOpcaoRegistroLocal As RegistryKey
        Dim VRegKeySkyDistribuicao As RegistryKey
        VOpcaoRegistro = Nothing
        VOpcaoRegistroLocal = Nothing
        VRegKeySkyDistribuicao = Nothing

        Dim VEsquemaRegistro() As String
        VEsquemaRegistro = Split(VEnderecoChave, "\\")

        If VEscopoRegistro = EscopoRegistro.Sistema Then
            VRegKeySkyDistribuicao = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry32)
        ElseIf VEscopoRegistro = EscopoRegistro.Usuario Then
            VRegKeySkyDistribuicao = RegistryKey.OpenBaseKey(RegistryHive.CurrentUser, RegistryView.Registry32)
        Else
            VRegKeySkyDistribuicao = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry32)
        End If

        For VControleRegistro As Integer = 0 To VEsquemaRegistro.Length - 1
            Try
                VOpcaoRegistroLocal = VRegKeySkyDistribuicao
                VRegKeySkyDistribuicao = VRegKeySkyDistribuicao.OpenSubKey(VEsquemaRegistro(VControleRegistro), True)
                If IsNothing(VRegKeySkyDistribuicao) Then
                    Try
                        VRegKeySkyDistribuicao = VOpcaoRegistroLocal.CreateSubKey(VEsquemaRegistro(VControleRegistro))
                    Catch ex As Exception

                    End Try
                End If
                VOpcaoRegistroLocal.Close()
            Catch ex As Exception

            End Try
        Next

        Try
            If VNomeChave <> "" Then
                VRegKeySkyDistribuicao.SetValue(VNomeChave, VValorChave, VTipoChave)
            End If
            VRegKeySkyDistribuicao.Close()
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

#End Region

#Region "Métodos de Criptografia"

    Public Function FRealizaCriptografiaInternaRespostaWebService(ByVal VTexto As String) As String
        ' The per-call key is the current time as HHmmss. The text is URL-encoded here and again
        ' inside FCarregaStringEspecial, then encrypted with that key.
        Dim VChaveCripto As String = Me.FGeraChaveWebDeCripto
        VTexto = System.Web.HttpUtility.UrlEncode(VTexto)
        VTexto = Me.FCarregaStringEspecial(VTexto, VChaveCripto)
        ' Passing "" makes FCarregaStringEspecial encrypt the time key with the default Chave.
        VChaveCripto = Me.FCarregaStringEspecial(VChaveCripto, "")

        ' Result layout: the encrypted key, then spaces up to 20 characters counted on its trimmed
        ' length, then the encrypted text. For example, a 14-character encrypted key is followed
        ' by 6 spaces.
        Return VChaveCripto & Space(20 - VChaveCripto.Trim.Length) & VTexto
    End Function

    ''' <summary>
    ''' Procedimento que carrega a criptografia especializada para ser trafegada via HTTP
    ''' como incluir um parametro na URL do WEBSERVICE incluir usar a funcao da .net Server.URLEncode
    ''' </summary>
    ''' <param name="VTexto">String que será codificada para trafego via url</param>
    ''' <param name="VParametro">Parametro opcional que define a chave de criptação caso não informado usa a chave utilizada na classe para codificar</param>
    ''' <returns>Retorna a Criptografia especializada para ser tradafada via HTTP</returns>
    ''' <remarks>Não esquecer de usar a funcao da .net Server.URLEncode para codificar a string de URL</remarks>
    Public Function FCarregaStringEspecial(ByVal VTexto As String, Optional ByVal VParametro As String = "") As String


        'criptografa texto e codifica para trafego via URL
        If VTexto = "" Then Return ""
        ' This encoding is undone by the UrlDecode in FDescarregaStringEspecial after decryption.
        ' An empty VParametro falls back to Chave.
        VTexto = System.Web.HttpUtility.UrlEncode(VTexto)

        'criptografa texto e codifica para trafego via URL
        Return Me.VObjSecurity.FCriptografaString(VTexto, IIf(VParametro <> "", VParametro, Chave))

    End Function

    ''' <summary>
    ''' Procedimento que descarrega a criptografia especializada para a string original
    ''' como incluir um parametro na URL do WEBSERVICE incluir usar a funcao da .net Server.URLEncode
    ''' </summary>
    ''' <param name="VTexto">Parametro contendo a String que será decodificada</param>
    ''' <param name="VParametro">Parameto opciona que define a chave de decriptação caso não informado usa a chave utilizada na classe para decodificar</param>
    ''' <returns>Retorna a string descriptografada e decodificada para ser tratada</returns>
    Public Function FDescarregaStringEspecial(ByVal VTexto As String, Optional ByVal VParametro As String = "") As String
        'descriptografa string
        If VTexto = "" Then Return ""
        ' Reverses FCarregaStringEspecial: decrypts with the same key choice, then applies one
        ' UrlDecode. Text from FRealizaCriptografiaInternaRespostaWebService was encoded twice and
        ' still needs a second decode.
        VTexto = Me.VObjSecurity.FDescriptografaString(VTexto, IIf(VParametro <> "", VParametro, Chave))
        Return System.Web.HttpUtility.UrlDecode(VTexto)
    End Function

    Public Function FCarregaStringExportacaoBackup(VTexto As String) As String
        If VTexto = "" Then Return ""
        VTexto = System.Web.HttpUtility.UrlEncode(VTexto)
        ' Reversed by FDescarregaStringEspecialExportacao. FDescarregaStringEspecial with its
        ' default Chave uses a different key.
        Return Me.VObjSecurity.FCriptografaString(VTexto, ChaveExportacao)
    End Function

    Public Function FDescarregaStringEspecialExportacao(VTexto As String) As String
        If VTexto = "" Then Return ""
        VTexto = Me.VObjSecurity.FDescriptografaString(VTexto, ChaveExportacao)
        Return System.Web.HttpUtility.UrlDecode(VTexto)
    End Function


    Public Function FCarregaCriptografiaSHA1Hash(ByVal VTexto As String) As String
        ' Empty input returns "" before ClasseSecurity is touched; otherwise the hash comes from
        ' ClasseSecurity.FCarregaCriptografiaSHA1Hash.
        If VTexto = "" Then Return ""
        If IsNothing(Me.VObjSecurity) Then Me.VObjSecurity = New ClasseSecurity(Chave)
        Return Me.VObjSecurity.FCarregaCriptografiaSHA1Hash(VTexto)
    End Function

    Public Function FCarregaCriptografiaMD5Hash(ByVal VTextDescritpografado As String, ByVal VCodigoHash As String) As Boolean
        ' The check is delegated to ClasseSecurity.FComparaCodigoHashSHA1, and its match result is
        ' returned.
        Return Me.VObjSecurity.FComparaCodigoHashSHA1(VTextDescritpografado, VCodigoHash)
    End Function

    ''' <summary>
    ''' Uses the local clock as hours, minutes and seconds, so 14:05:09 gives "140509". Calls within
    ''' the same second get the same key.
    ''' </summary>
    Public Function FGeraChaveWebDeCripto() As String
        'a ideia da chave é o formato HHmmss
        Return Format(Now, "HHmmss")
    End Function
#End Region
End Class
