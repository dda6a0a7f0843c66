' Holds process-wide shared state: the RDP trust file watcher, the worker thread references, the
' communication directory path and the shared log and helper objects.
Imports System.Threading
Imports System.IO
Module MdlVariaveis

    Public FswGerenciamentoConfiabilidadeConexaoRDP As FileSystemWatcher

    Public VThreadEventoRegistroConfiabilidadeConexaoRDP As Thread
    Public VThreadAtualizacaoVersaoSistema As Thread
    Public VThreadRegistraPreviewPdf As Thread
    Public VThreadPoliticaClienteRdp As Thread
    Public VThreadProcedimentosDeLimpezaDeInformacoes As Thread

    ''' <summary>
    ''' Computed when the module initializes, as the running assembly's folder plus
    ''' ts\RDPTrustAddress.
    ''' </summary>
    Public VEnderecoDiretorioComunicacaoConfiabilidadeConexaoRDP As String = Path.Combine(FRetornaDiretorioExecucao(), "ts\RDPTrustAddress")

    Public ObjControleLogs As New JallaVia.ClasseControleDeLogs
    Public ObjFunctions As New JallaVia.ClasseFunctions("LICENSE_KEY_PLACEHOLDER")


End Module
