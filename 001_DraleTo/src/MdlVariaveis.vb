Imports System.IO
Imports System.Threading

Module MdlVariaveis
    Public ObjControleLogs As New JallaVia.ClasseControleDeLogs
    ''' <summary>
    ''' Set only when no management directory was passed; it is checked at the end of form load to
    ''' exit the application.
    ''' </summary>
    Public VEncerraAplicacaoAposAbertura As Boolean = False

    'Variável para instaciar o FileSystemWatcher
    Public FswTalneNoOpenFile As FileSystemWatcher
    ''' <summary>
    ''' Taken from the command line. The file watcher, the URL folder and the startup cleanup all
    ''' depend on it.
    ''' </summary>
    Public VEnderecoDiretorioTalneNoOpenFile As String
    Public VThreadEventoModificacaoTalneNoOpenFile As Thread
    Public ObjProcessadorComandosUrl As ProcessadorComandosUrl

    'Variáveis para definição do ambiente
    Public VLinguaSistemaOperacional As String

End Module
