Module MdlVariaveis
    ''' <summary>
    ''' A single logger shared by every routine in MdlFunctions.
    ''' </summary>
    Public ObjControleLogs As New JallaVia.ClasseControleDeLogs
    Public VEncerraAplicacaoAposAbertura As Boolean = False

    ' Variáveis que serão utilizadas nos plugins do TS Plus de visualização e impressão Interceptada de Arquivo
    Public FswImpressaoPDFTsPlus As IO.FileSystemWatcher
    Public VEnderecoDiretorioImpressaoPDFTsPlus As String
    ''' <summary>
    ''' Always "PT", "EN" or "ES" once PCarregaConfiguracoesDeLingua has run.
    ''' </summary>
    Public VLinguaSistemaOperacional As String
    Public VMensagemTempoAcaoAutomaticaImpressao As String
End Module
