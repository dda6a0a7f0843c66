Imports System.IO
Imports System.Xml
Imports JallaVia
Imports Xunit

''' <summary>MeldeVik.config as BrimeVik and MeldeVik's details window read and write it.</summary>
Public Class ConfiguracaoPluginTests
    <Fact>
    Public Sub ArquivoAusente_ChaveAusente_GravaELe()
        Dim VPasta = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())).FullName
        Try
            Dim VConfig As New ConfiguracaoPlugin(VPasta)
            ' Before any file exists, a missing key reads as an empty string rather than failing.
            Assert.Equal("", VConfig.FCarregaConfiguracaoArquivo("IniciarSystrayComWindows"))
            VConfig.GarantirArquivoDeConfigBase()
            Assert.True(File.Exists(Path.Combine(VPasta, "MeldeVik.config")))

            VConfig.PGravaConfiguracaoArquivo("IniciarSystrayComWindows", "1")
            VConfig.PGravaConfiguracaoArquivo("UtilizarCamera", "0")
            ' Writing a key that already exists replaces its value instead of adding a second
            ' element.
            VConfig.PGravaConfiguracaoArquivo("IniciarSystrayComWindows", "0")

            Dim VRelido As New ConfiguracaoPlugin(VPasta)
            Assert.Equal("0", VRelido.FCarregaConfiguracaoArquivo("IniciarSystrayComWindows"))
            Assert.Equal("0", VRelido.FCarregaConfiguracaoArquivo("UtilizarCamera"))
            ' A key that was never written still reads as "" once the file exists.
            Assert.Equal("", VRelido.FCarregaConfiguracaoArquivo("DispositivosIgnorados"))
            Dim VDocumento As New XmlDocument()
            VDocumento.Load(Path.Combine(VPasta, "MeldeVik.config"))
            ' Two children for three writes shows that the repeated key kept one element and that
            ' the base file added no children of its own.
            Assert.Equal(2, VDocumento.DocumentElement.ChildNodes.Count)
        Finally
            Directory.Delete(VPasta, True)
        End Try
    End Sub
End Class
