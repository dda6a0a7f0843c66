''' <summary>
''' MeldeVik.config of a given folder (&lt;config&gt;&lt;Key&gt;value&lt;/Key&gt;&lt;/config&gt;), through ClasseFunctions' own XML code.
''' </summary>
Public Class ConfiguracaoPlugin
    ''' <summary>
    ''' Folder passed to every ObjFunctions call. It is fixed at construction, so each instance
    ''' reads and writes the config of one folder only.
    ''' </summary>
    Private ReadOnly VDiretorio As String

    Public Sub New(ByVal diretorio As String)
        VDiretorio = diretorio
    End Sub

    Public Sub GarantirArquivoDeConfigBase()
        ObjFunctions.FRetornaArquivoConfiguracao(VDiretorio)
    End Sub

    Public Function FCarregaConfiguracaoArquivo(ByVal chave As String) As String
        ' If(x, "") turns a Nothing result into an empty string, so callers get "" rather than
        ' Nothing for a key that yields no value.
        Return If(ObjFunctions.FRetornaConfiguracao(Of String)(chave, VDiretorio), "")
    End Function

    Public Sub PGravaConfiguracaoArquivo(ByVal chave As String, ByVal valor As String)
        ObjFunctions.PGravaConfiguracao(chave, valor, VDiretorio)
    End Sub
End Class
