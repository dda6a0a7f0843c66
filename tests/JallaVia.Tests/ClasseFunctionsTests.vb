Imports System.IO
Imports Xunit

Public Class ClasseFunctionsTests
    <Fact>
    Public Sub ConfiguracaoPlugin_GravaELe()
        Dim VPasta = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())).FullName
        Dim VConfig As New ConfiguracaoPlugin(VPasta)
        Assert.Equal("", VConfig.FCarregaConfiguracaoArquivo("Nada"))
        VConfig.PGravaConfiguracaoArquivo("Chave", "1")
        Assert.Equal("1", New ConfiguracaoPlugin(VPasta).FCarregaConfiguracaoArquivo("Chave"))
    End Sub
End Class
