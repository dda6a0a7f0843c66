Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports MeldeVik
Imports Xunit

''' <summary>
''' The rules of MeldeVik's MdlFunctions: message properties, MeldeVik.config of the program's folder (here the
''' test runner's, put back after) and Mono's HKCU registry (test key removed after).
''' </summary>
<Collection("MeldeVik")>
Public Class MdlFunctionsTests
    Implements IDisposable

    ''' <summary>
    ''' Test-only HKCU key; Dispose deletes its whole tree.
    ''' </summary>
    Private Const VChaveTeste As String = "Software\MeldeVikTestes"
    Private ReadOnly VArquivoConfig As String = Path.Combine(Application.StartupPath, "MeldeVik.config")
    Private ReadOnly VConfigAnterior As Byte()

    Public Sub New()
        ' Snapshot, then delete, so every test starts with no config file.
        If File.Exists(VArquivoConfig) Then VConfigAnterior = File.ReadAllBytes(VArquivoConfig) : File.Delete(VArquivoConfig)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If VConfigAnterior IsNot Nothing Then File.WriteAllBytes(VArquivoConfig, VConfigAnterior) Else File.Delete(VArquivoConfig)
        ' throwOnMissingSubKey False, so tests that never created the key still dispose cleanly.
        Registry.CurrentUser.DeleteSubKeyTree(VChaveTeste, False)
    End Sub

    ''' <summary>
    ''' The cases return the quoted value after "PROPERTY:", with percent-encoding kept as is. They
    ''' return "" when the property is missing, unquoted ("server port:i:3389") or the message is
    ''' empty.
    ''' </summary>
    <Theory>
    <InlineData("CON", "CON:""REMOTEAPP""&HOST:""10.1.1.5""&USER:""ana""", "REMOTEAPP")>
    <InlineData("HOST", "CON:""REMOTEAPP""&HOST:""10.1.1.5""&USER:""ana""", "10.1.1.5")>
    <InlineData("HOST", "HOST:""srv.local""", "srv.local")>
    <InlineData("APPLICATIONS", "APPLICATIONS:""%5C%5Capp.exe""", "%5C%5Capp.exe")>
    <InlineData("PORT", "server port:i:3389", "")>
    <InlineData("USER", "username:s:ana", "")>
    <InlineData("USER", "CON:""REMOTEDESKTOP""", "")>
    <InlineData("CON", "", "")>
    Public Sub FDesmontaPropriedadeParametros_ValorEntreAspasOuVazio(propriedade As String, mensagem As String, esperado As String)
        Assert.Equal(esperado, FDesmontaPropriedadeParametros(propriedade, mensagem))
    End Sub

    <Fact>
    Public Sub Configuracao_ChaveAusenteEVaziaEGravadaELida()
        ' A missing key reads as "", and the read itself creates the config file.
        Assert.Equal("", FCarregaConfiguracaoArquivo("UtilizarCamera"))
        Assert.True(File.Exists(VArquivoConfig))
        PGravaConfiguracaoArquivo("UtilizarCamera", "0")
        PGravaConfiguracaoArquivo("UtilizarTodosOsMonitores", "1")
        Assert.Equal("0", FCarregaConfiguracaoArquivo("UtilizarCamera"))
        ' JallaVia's reader sees the same value, so both readers share one file format.
        Assert.Equal("1", New JallaVia.ConfiguracaoPlugin(Application.StartupPath).FCarregaConfiguracaoArquivo("UtilizarTodosOsMonitores"))
    End Sub

    <Fact>
    Public Sub Registro_AusenteEVazioCriadoEGravadoELido()
        ' VB strings have no escapes, so "\\" passes a literal double backslash. A missing key or
        ' value returns "".
        Assert.Equal("", FRetornaRegistroDoWindows(Registry.CurrentUser, VChaveTeste & "\\Nada", "Valor"))
        ' Empty name segments are skipped: only A\B under MeldeVikTestes is created, as the next
        ' line checks.
        Assert.True(FCriaPastaRegistroDoWindows(RegistryHive.CurrentUser, "Software", "MeldeVikTestes", "A", "", "B", "", "", "", "", "", False))
        Assert.NotNull(Registry.CurrentUser.OpenSubKey(VChaveTeste & "\A\B"))
        ' EscopoRegistro.Usuario writes under HKCU, where the read-back finds "1".
        Assert.True(FSetaRegistroDoWindowsPeloEnderecoCompleto(JallaVia.EscopoRegistro.Usuario, VChaveTeste & "\\A", "Valor", "1"))
        Assert.Equal("1", FRetornaRegistroDoWindows(Registry.CurrentUser, VChaveTeste & "\\A", "Valor"))
    End Sub

    <Fact>
    Public Sub PGaranteCodigoLinguaPlugin_SoPreencheQuandoVazio()
        ' The thread's culture is shared with later tests, so it is restored in Finally.
        Dim VCultura = Thread.CurrentThread.CurrentCulture
        Try
            ' Traced: pt-BR with an empty code gives "PT"; a preset "ES" is left alone; de-DE
            ' falls back to "EN".
            Thread.CurrentThread.CurrentCulture = New CultureInfo("pt-BR")
            VLinguaSistemaOperacional = ""
            PGaranteCodigoLinguaPlugin()
            Assert.Equal("PT", VLinguaSistemaOperacional)
            VLinguaSistemaOperacional = "ES"
            PGaranteCodigoLinguaPlugin()
            Assert.Equal("ES", VLinguaSistemaOperacional)
            Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
            VLinguaSistemaOperacional = ""
            PGaranteCodigoLinguaPlugin()
            Assert.Equal("EN", VLinguaSistemaOperacional)
        Finally
            Thread.CurrentThread.CurrentCulture = VCultura
        End Try
    End Sub
End Class
