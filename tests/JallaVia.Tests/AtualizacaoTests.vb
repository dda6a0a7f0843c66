Imports System.IO
Imports System.Xml.Linq
Imports ServidorAtualizacao
Imports Xunit

''' <summary>
''' Atualizacao against the update server stand-in, started here on the address the code names
''' (atualizacao.example:8083, the hosts entry of start.sh / .ci/run). The install folder is the one
''' beside JallaVia.dll: its update\ and MeldeVik.config, so these tests run one at a time.
''' </summary>
<Collection("Pasta de instalacao")>
Public Class AtualizacaoTests
    Implements IDisposable

    Private Const VERSAO_SERVIDA As Long = 200
    Private ReadOnly VPastaInstalacao As String = Path.GetDirectoryName(GetType(Atualizacao).Assembly.Location)
    Private ReadOnly VPastaUpdate As String = Path.Combine(VPastaInstalacao, "update")
    Private ReadOnly VArquivoConfig As String = Path.Combine(VPastaInstalacao, "MeldeVik.config")
    ''' <summary>
    ''' Each test instance gets its own served folder, named by a new GUID under the temp path. The
    ''' tests that delete or shrink a served file mid-download therefore touch only their own copy,
    ''' and Dispose removes it.
    ''' </summary>
    Private ReadOnly VPastaServida As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())).FullName
    Private ReadOnly VServidor As ServidorDeAtualizacao
    Private ReadOnly VResultados As New List(Of Atualizacao.TipoResultadoAtualizacaoServidor)

    Public Sub New()
        ' A VB array bound is the last index, so New Byte(3999) holds 4000 bytes and New
        ' Byte(1499) holds 1500. Those are the lengths the download tests assert.
        File.WriteAllBytes(Path.Combine(VPastaServida, "AlsaVio.exe"), New Byte(3999) {})
        File.WriteAllBytes(Path.Combine(VPastaServida, "Novo.dll"), New Byte(1499) {})
        ' A leftover update\ from an earlier run is removed so that assertions expecting the
        ' folder to be absent start from a known state.
        If Directory.Exists(VPastaUpdate) Then Directory.Delete(VPastaUpdate, True)
        PGravaConfig("<VersaoSistema>199</VersaoSistema>")
        ' The server announces VERSAO_SERVIDA (200) while the config says 199, so by default every
        ' check sees a newer version. It must be running before any PVerifica, and Dispose stops
        ' it before deleting its folder.
        VServidor = New ServidorDeAtualizacao(VPastaServida, VERSAO_SERVIDA)
        VServidor.PIniciar()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        VServidor.PParar()
        Directory.Delete(VPastaServida, True)
        If Directory.Exists(VPastaUpdate) Then Directory.Delete(VPastaUpdate, True)
        File.Delete(VArquivoConfig)
    End Sub

    ''' <summary>
    ''' The whole file is rewritten with only the given keys. A later call therefore also clears
    ''' keys such as VersaoBaixada and StatusAtualizacaoLocal, which the second half of the
    ''' download-failure test relies on.
    ''' </summary>
    Private Sub PGravaConfig(ByVal chaves As String)
        File.WriteAllText(VArquivoConfig, "<config>" & chaves & "</config>")
    End Sub

    ''' <summary>
    ''' The null-conditional gives Nothing for a missing element instead of throwing. Assert.Null on
    ''' VersaoBaixada depends on this.
    ''' </summary>
    Private Function FConfig(ByVal chave As String) As String
        Return XDocument.Load(VArquivoConfig).Root.Element(chave)?.Value
    End Function

    ''' <summary>Runs the server check as FrmVerificarAtualizacoes does; antesDoDownload runs when downloading starts.</summary>
    Private Sub PVerifica(ByVal forcar As Boolean, Optional ByVal antesDoDownload As Action = Nothing)
        Dim VAtualizacao As New Atualizacao
        ' Results pile up across every PVerifica in one test. Tests with several checks assert the
        ' joined sequence, in call order.
        AddHandler VAtualizacao.OnResultadoAtualizacaoServidor, Sub(r) VResultados.Add(r)
        AddHandler VAtualizacao.OnStatusAtualizacaoServidor,
            Sub(s, atual, maximo)
                ' The hook fires only on BaixandoArquivos with atual = 0, once, when downloading
                ' begins. The file list has already been fetched by then, so the test can change a
                ' served file that was already listed.
                If s = Atualizacao.StatusAtualizacaoServidor.BaixandoArquivos AndAlso atual = 0 Then antesDoDownload?.Invoke()
            End Sub
        ' The assertions right after PVerifica read update\ and the config. They expect this call
        ' to have finished its work, result event included, by the time it returns.
        VAtualizacao.PPRealizaProcedimentoAtualizacaoServidor(forcar)
    End Sub

    <Fact>
    Public Sub NovaVersao_BaixaArquivosEGravaStatus()
        PVerifica(True)

        Assert.Equal("AtualizadoSucesso", String.Join(" ", VResultados))
        Assert.Equal(4000, New FileInfo(Path.Combine(VPastaUpdate, "AlsaVio.exe")).Length)
        Assert.Equal(1500, New FileInfo(Path.Combine(VPastaUpdate, "Novo.dll")).Length)
        Assert.Equal("1", FConfig("StatusAtualizacaoLocal"))
        ' VersaoBaixada records the served version, 200, not the installed 199.
        Assert.Equal("200", FConfig("VersaoBaixada"))
        Assert.True(New Atualizacao().FVerificaExisteAtualizacaoLocal())
    End Sub

    <Fact>
    Public Sub MesmaVersao_NadaBaixadoStatusZero()
        ' With installed and served versions equal, nothing is downloaded and no update\ is
        ' created. The earlier status 1 is reset to 0.
        PGravaConfig("<VersaoSistema>200</VersaoSistema><StatusAtualizacaoLocal>1</StatusAtualizacaoLocal>")
        PVerifica(True)

        Assert.Equal("SemAtualizacacao", String.Join(" ", VResultados))
        Assert.False(Directory.Exists(VPastaUpdate))
        Assert.Equal("0", FConfig("StatusAtualizacaoLocal"))
    End Sub

    ''' <summary>
    ''' Already downloaded = update\ holds as many files as listed and VersaoBaixada is the served
    ''' version: not downloaded again unless forced, and again when VersaoBaixada differs.
    ''' </summary>
    <Fact>
    Public Sub VersaoJaBaixada_SoBaixaDeNovoSeForcadaOuOutraVersao()
        Directory.CreateDirectory(VPastaUpdate)
        File.WriteAllText(Path.Combine(VPastaUpdate, "AlsaVio.exe"), "antigo")
        File.WriteAllText(Path.Combine(VPastaUpdate, "Novo.dll"), "antigo")
        PGravaConfig("<VersaoSistema>199</VersaoSistema><VersaoBaixada>200</VersaoBaixada><StatusAtualizacaoLocal>1</StatusAtualizacaoLocal>")

        ' Not forced, VersaoBaixada equals 200, and update\ holds two files for two listed. The
        ' files are kept, so AlsaVio.exe still has the 6 bytes of "antigo".
        PVerifica(False)
        Assert.Equal(6, New FileInfo(Path.Combine(VPastaUpdate, "AlsaVio.exe")).Length)

        ' Forcing downloads again over the existing files: 4000 bytes.
        PVerifica(True)
        Assert.Equal(4000, New FileInfo(Path.Combine(VPastaUpdate, "AlsaVio.exe")).Length)

        File.WriteAllText(Path.Combine(VPastaUpdate, "AlsaVio.exe"), "antigo")
        ' VersaoBaixada 150 differs from the served 200, so even an unforced check downloads, and
        ' VersaoBaixada becomes 200.
        PGravaConfig("<VersaoSistema>199</VersaoSistema><VersaoBaixada>150</VersaoBaixada>")
        PVerifica(False)
        Assert.Equal(4000, New FileInfo(Path.Combine(VPastaUpdate, "AlsaVio.exe")).Length)
        Assert.Equal("200", FConfig("VersaoBaixada"))

        ' The skipped unforced check also reports AtualizadoSucesso. So there are three results
        ' here, though only two downloads took place.
        Assert.Equal("AtualizadoSucesso AtualizadoSucesso AtualizadoSucesso", String.Join(" ", VResultados))
    End Sub

    ''' <summary>A listed file the server no longer has, or one that arrives shorter than listed: update\ emptied, status 2.</summary>
    <Fact>
    Public Sub DownloadFalhoOuArquivoCurto_LimpaUpdateEStatusDois()
        ' Novo.dll is listed, then deleted as soon as downloading starts, so fetching it fails.
        ' The result is FalhaDownload, update\ is removed and the status is 2.
        PVerifica(True, Sub() File.Delete(Path.Combine(VPastaServida, "Novo.dll")))
        Assert.False(Directory.Exists(VPastaUpdate))
        Assert.Equal("2", FConfig("StatusAtualizacaoLocal"))

        File.WriteAllBytes(Path.Combine(VPastaServida, "Novo.dll"), New Byte(1499) {})
        PGravaConfig("<VersaoSistema>199</VersaoSistema>")
        ' After restoring Novo.dll, the file is swapped for a 100-byte one once downloading
        ' starts. That is shorter than the 1500 listed, which gives FalhaVerificacaoArquivo, and
        ' no VersaoBaixada is written.
        PVerifica(True, Sub() File.WriteAllBytes(Path.Combine(VPastaServida, "Novo.dll"), New Byte(99) {}))
        Assert.False(Directory.Exists(VPastaUpdate))
        Assert.Equal("2", FConfig("StatusAtualizacaoLocal"))
        Assert.Null(FConfig("VersaoBaixada"))

        Assert.Equal("FalhaDownload FalhaVerificacaoArquivo", String.Join(" ", VResultados))
    End Sub

    <Fact>
    Public Sub ServidorParado_FalhaVerificacaoStatusDois()
        ' With the server stopped before the check, the version lookup itself fails:
        ' FalhaVerificacaoAtualizacao, status 2.
        VServidor.PParar()
        PVerifica(True)

        Assert.Equal("FalhaVerificacaoAtualizacao", String.Join(" ", VResultados))
        Assert.Equal("2", FConfig("StatusAtualizacaoLocal"))
    End Sub
End Class
