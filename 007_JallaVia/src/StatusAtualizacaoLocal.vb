''' <summary>
''' Zero means no update, and download, plugin and service each have a success code and an error
''' code.
''' </summary>
Public Enum StatusAtualizacaoLocal
    SemAtualizacao = 0
    AtualizacaoBaixadaSucesso = 1
    AtualizacaoBaixadaErro = 2
    AtualizacaoPluginSucesso = 3
    AtualizacaoPluginErro = 4
    AtualizacaoServicoSucesso = 5
    AtualizacaoServicoErro = 6
End Enum
