Imports System.IO
Imports Xunit

''' <summary>
''' Same collection as the other install-folder tests, because MeldeVik.config beside JallaVia.dll
''' is shared.
''' </summary>
<Collection("Pasta de instalacao")>
Public Class ClasseFunctionsTests
    <Fact>
    Public Sub ConfiguracaoPlugin_GravaELe()
        Dim VPasta = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())).FullName
        Dim VConfig As New ConfiguracaoPlugin(VPasta)
        ' A key never written reads as an empty string, not Nothing.
        Assert.Equal("", VConfig.FCarregaConfiguracaoArquivo("Nada"))
        VConfig.PGravaConfiguracaoArquivo("Chave", "1")
        ' A second instance on the same folder reads the value back, so the write reached disk and
        ' not only the first object.
        Assert.Equal("1", New ConfiguracaoPlugin(VPasta).FCarregaConfiguracaoArquivo("Chave"))
    End Sub

    ''' <summary>MeldeVik.config beside JallaVia.dll, as the programs use it through ObjFunctions.</summary>
    <Fact>
    Public Sub ObjFunctions_GravaELeMeldeVikConfig()
        Dim VArquivo = Path.Combine(Path.GetDirectoryName(GetType(ClasseFunctions).Assembly.Location), "MeldeVik.config")
        ' Starting with no file shows that reading the status then returns SemAtualizacao and
        ' creates the file.
        File.Delete(VArquivo)
        Try
            Assert.Equal(StatusAtualizacaoLocal.SemAtualizacao, ObjFunctions.FRetornaStatusAtualizacaoLocal())
            Assert.True(File.Exists(VArquivo))

            ObjFunctions.PGravaStatusAtualizacaoLocal(StatusAtualizacaoLocal.AtualizacaoBaixadaSucesso)
            ObjFunctions.PGravarVersaoBaixada("2.1.0")
            ObjFunctions.PGravaAtualizacaoLocalManual(True)
            Dim VData As New DateTimeOffset(2024, 5, 6, 7, 8, 9, TimeSpan.FromHours(-3))
            ObjFunctions.PGravaDataAtualizacao(VData)

            Assert.Equal(StatusAtualizacaoLocal.AtualizacaoBaixadaSucesso, ObjFunctions.FRetornaStatusAtualizacaoLocal())
            Assert.Equal("2.1.0", ObjFunctions.FRetornaVersaoBaixada())
            Assert.True(ObjFunctions.FRetornaAtualizacaoLocalManual())
            ' DateTimeOffset equality compares the instant, so this checks that the stored date
            ' round-trips to the same moment.
            Assert.Equal(VData, ObjFunctions.FRetornaDataAtualizacao())
            ' Stored as AlsaVio reads it: the status as its number, the manual flag as Boolean text.
            Dim VXml = System.Xml.Linq.XDocument.Load(VArquivo).Root
            ' AtualizacaoBaixadaSucesso is stored as "1", the same number the update tests read
            ' through StatusAtualizacaoLocal.
            Assert.Equal("1", VXml.Element("StatusAtualizacaoLocal").Value)
            Dim VManual As Boolean
            Assert.True(Boolean.TryParse(VXml.Element("AtualizacaoManual").Value, VManual) AndAlso VManual)

            ' Missing key: on by default; "0" or "false" turn it off.
            Assert.True(ObjFunctions.FRetornaTrazerNavegadorParaFrente())
            ' The value is written with spaces and a capital letter. Reading it as off shows that
            ' the read trims it and ignores case.
            Call New ConfiguracaoPlugin(Path.GetDirectoryName(VArquivo)).PGravaConfiguracaoArquivo("TrazerNavegadorParaFrente", " False ")
            Assert.False(ObjFunctions.FRetornaTrazerNavegadorParaFrente())
        Finally
            ' The config is removed even when an assertion fails, so the next test in the
            ' collection starts without it.
            File.Delete(VArquivo)
        End Try
    End Sub

    <Fact>
    Public Sub StringEspecial_IdaEVolta()
        Dim VTexto = "Configuração & chave=1+2 /pasta?x"
        ' The result must differ from the input. Only the same key brings the text back, and
        ' another key gives something else.
        Dim VCifrado = ObjFunctions.FCarregaStringEspecial(VTexto, "segredo")
        Assert.NotEqual(VTexto, VCifrado)
        Assert.Equal(VTexto, ObjFunctions.FDescarregaStringEspecial(VCifrado, "segredo"))
        Assert.NotEqual(VTexto, ObjFunctions.FDescarregaStringEspecial(VCifrado, "outra"))
        ' Without a key both sides use the class's own.
        Assert.Equal(VTexto, ObjFunctions.FDescarregaStringEspecial(ObjFunctions.FCarregaStringEspecial(VTexto)))
        ' Empty input gives empty output.
        Assert.Equal("", ObjFunctions.FCarregaStringEspecial(""))
    End Sub

    <Fact>
    Public Sub AtualizacaoAutomatica_DesligadaELigadaLidaDeVolta()
        Try
            ObjFunctions.PGravaRegAtualizacaoAutomatica(False)
            Assert.False(ObjFunctions.FRetornaRegAtualizacaoAutomatica())
        Finally
            ' The Finally puts automatic update back on even if the first assertion fails. The
            ' line after it then checks that the True value reads back too.
            ObjFunctions.PGravaRegAtualizacaoAutomatica(True)
        End Try
        Assert.True(ObjFunctions.FRetornaRegAtualizacaoAutomatica())
    End Sub
End Class
