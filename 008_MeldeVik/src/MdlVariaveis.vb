Imports System.IO
Imports System.Threading

''' <summary>
''' Variáveis compartilhadas pelos formulários do plugin (estado da chamada, pastas, threads de controle).
''' ObjFunctions e ObjControleLogs são os de JallaVia.MdlVariaveis.
''' </summary>
Public Module MdlVariaveis

    ''' <summary>
    ''' Module members are implicitly Shared, so every form and thread reads and writes one copy of
    ''' each field below. Initializers run once, in declaration order.
    ''' </summary>
    Public VNomePlugin As String = "Talneno Plugin"
    Public VLinguaSistemaOperacional As String = ""
    ''' <summary>
    ''' A VB date literal is always month/day/year, so this is 1 January 1900 whatever the system
    ''' culture. The field keeps that value until code assigns it.
    ''' </summary>
    Public VDataInicioPlugin As Date = #1/1/1900#

    'Formulários abertos
    Public VFormStart As FrmStart
    ''' <summary>
    ''' Each form field is Nothing until code assigns it. After the form closes, the field still
    ''' holds its reference unless it is cleared.
    ''' </summary>
    Public VFormProblemasInstalacao As FrmProblemasInstalacao
    Public VFormDetalhesInstacao As FrmDetalhesInstacao
    Public VFormLogarComContaDeAdministrador As FrmLogarComContaDeAdministrador
    Public VFormFrmDirectConnection As FrmDirectConnection

    'Modo de execução
    Public VLoginContaAdministrador As Boolean = False
    Public VExecutarProcessoComoAdministrador As Boolean = False

    'Mensagem recebida e conexão
    Public VMensagemDescriptografada As String = ""
    ''' <summary>
    ''' The text fields here start as "" rather than Nothing, so they can be concatenated or
    ''' compared before any value arrives. The integer fields start at 0.
    ''' </summary>
    Public VAmbienteDeConexao As String = ""
    Public VSenha As String = ""
    Public VSenhaDescriptografada As String = ""
    Public VInicioSenha As Integer
    Public VFinalSenha As Integer
    Public VSenhaAutenticacaoGG As String = ""
    Public VNaoEnviarSenhaAutenticacaoViaParametro As Boolean = False
    Public VUtilizarObrigatoriamenteMetodoPadraoDePassagemDeSenhaGGNosArgumentos As Boolean = False
    Public VMensagemErroAberturaProcessoGG As String = ""
    Public VProblemaIniciarAplicacaoFilha As Boolean = False
    Public VIDProcessoVirtualizacaoAberto As Integer

    Public VEnderecoConexaoRDP As String = ""
    Public VPortaConexaoRDP As String = ""
    Public VUsuarioConexaoRDP As String = ""
    Public VSenhaUsuarioConexaoRDP As String = ""
    Public VParametroInicializacaoRDP As String = ""
    Public VConteudoArquivoAberturaRDP As String = ""
    Public VConteudoAplicativosConexaoRDP As String = ""
    Public VEnderecoArquivoChamadaRDP As String = ""
    Public VProcedimentoDeRegistroConfiabilidadeRealizadoComSucesso As Boolean = False

    'Pastas (as pastas RDP6 terminam com o separador: quem chama acrescenta o nome ou retira o último caractere)
    Public VEnderecoDiretorioComunicacaoConfiabilidadeConexaoRDP As String = Path.Combine(Application.StartupPath, "ts\RDPTrustAddress")
    Public VEnderecoRDP6TsPlus As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "RDP6") & Path.DirectorySeparatorChar
    ''' <summary>
    ''' Copies the RDP6 string as it is at initialization, so a later assignment to
    ''' VEnderecoRDP6TsPlus leaves this field unchanged.
    ''' </summary>
    Public VEnderecoGravacaoArquivosImpressaoPDFTsPlus As String = VEnderecoRDP6TsPlus
    Public VEnderecoDiretorioDriversImpressoras As String = VEnderecoRDP6TsPlus & "MyPrinters"
    Public VArquivosDriversImpressoras As String = "drivers.txt"
    Public VArquivosImpressoraPadrao As String = "impressorapadrao.txt"

    'Threads de controle
    Public VThreadControleTimeoutIDE As Thread
    Public VThreadControleLimpezaCredenciaisRDP As Thread
    Public VThreadControleMinimizarSplashRemoteApp As Thread
    Public VThreadControleMinimizarTelaSignOutRemoteApp As Thread
    Public VThreadControlePassagemDeSenhaGGAposAbertura As Thread
    Public VThreadControleDriversImpressorasInstalados As Thread
    Public VProcessoControleTimeoutIDEAtivo As Boolean = False
    Public VProcessoControleLimpezaCredenciaisRDPAtivo As Boolean = False
    Public VProcessoControleOcultaTelaSignoutRemoteApp As Boolean = False

End Module
