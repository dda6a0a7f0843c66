Imports System.IO
Imports System.Xml.Linq
Imports Xunit

''' <summary>
''' The local install's hand-off (FrmVerificarAtualizacoes and FrmAlertaAtualizacao call it): the downloaded
''' AlsaVio.exe in update\ goes into the install folder (the one beside JallaVia.dll) and is started. The
''' "new AlsaVio.exe" here is an inert program: the update server stand-in, which without arguments exits.
''' </summary>
<Collection("Pasta de instalacao")>
Public Class AtualizacaoLocalTests
    Implements IDisposable

    Private ReadOnly VPastaInstalacao As String = Path.GetDirectoryName(GetType(Atualizacao).Assembly.Location)
    Private ReadOnly VPastaUpdate As String = Path.Combine(VPastaInstalacao, "update")
    Private ReadOnly VPastaBackup As String = Path.Combine(VPastaInstalacao, "Backup")
    Private ReadOnly VAlsaVioInstalado As String = Path.Combine(VPastaInstalacao, "AlsaVio.exe")
    Private ReadOnly VArquivoConfig As String = Path.Combine(VPastaInstalacao, "MeldeVik.config")

    Public Sub New()
        Directory.CreateDirectory(VPastaUpdate)
        File.WriteAllText(Path.Combine(VPastaUpdate, "LeiaMe.txt"), "versao nova")
        File.WriteAllText(VArquivoConfig, "<config><StatusAtualizacaoLocal>1</StatusAtualizacaoLocal></config>")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each VPasta In {VPastaUpdate, VPastaBackup}
            If Directory.Exists(VPasta) Then Directory.Delete(VPasta, True)
        Next
        File.Delete(VAlsaVioInstalado)
        File.Delete(VArquivoConfig)
    End Sub

    Private Function FConfig(ByVal chave As String) As String
        Return XDocument.Load(VArquivoConfig).Root.Element(chave)?.Value
    End Function

    <Fact>
    Public Sub AtualizacaoBaixada_CopiaEIniciaAlsaVio()
        File.Copy(Path.Combine(VPastaInstalacao, "ServidorAtualizacao.exe"), Path.Combine(VPastaUpdate, "AlsaVio.exe"))

        Assert.True(New Atualizacao().FPRealizaProcedimentoAtualizacaoLocal(True))

        Assert.Equal(File.ReadAllBytes(Path.Combine(VPastaUpdate, "AlsaVio.exe")), File.ReadAllBytes(VAlsaVioInstalado))
        ' AlsaVio reads the flag with Boolean.TryParse to decide whether to start MeldeVik again.
        Assert.Equal("True", FConfig("AtualizacaoManual"))
        Assert.True(File.Exists(Path.Combine(VPastaBackup, "JallaVia.dll")))
        Assert.Equal("1", FConfig("StatusAtualizacaoLocal"))
    End Sub

    ''' <summary>No AlsaVio.exe among the downloaded files: nothing is started, status 4, the backup removed.</summary>
    <Fact>
    Public Sub SemAlsaVioNoUpdate_StatusQuatroSemBackup()
        Assert.False(New Atualizacao().FPRealizaProcedimentoAtualizacaoLocal(False))

        Assert.Equal("4", FConfig("StatusAtualizacaoLocal"))
        Assert.False(Directory.Exists(VPastaBackup))
        Assert.False(File.Exists(VAlsaVioInstalado))
    End Sub
End Class
