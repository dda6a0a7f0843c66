Imports System.Globalization
Imports System.IO
Imports System.Xml.Linq
Imports Xunit

''' <summary>
''' AlsaVio.exe run as MeldeVik starts it (no arguments) from a scratch install folder holding the
''' update in update\, the service control manager stand-in's servicos.txt and MeldeVik.config.
''' </summary>
Public Class AtualizacaoTests
    Implements IDisposable
    Private ReadOnly VPasta As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "alsavio-" & Guid.NewGuid().ToString("N"), "update")).Parent.FullName

    Public Sub New()
        Dim VBin = Path.GetDirectoryName(GetType(AtualizacaoTests).Assembly.Location)
        For Each VArquivo In Directory.GetFiles(VBin, "AlsaVio.exe*").Concat(Directory.GetFiles(VBin, "System.*.dll"))
            File.Copy(VArquivo, Path.Combine(VPasta, Path.GetFileName(VArquivo)))
        Next
        File.WriteAllText(Path.Combine(VPasta, "DraleTo.exe"), "antigo")
        File.WriteAllText(Path.Combine(VPasta, "Outro.dll"), "antigo")
        File.WriteAllText(Path.Combine(VPasta, "MeldeVik.config"), "<config><StatusAtualizacaoLocal>1</StatusAtualizacaoLocal></config>")
        File.WriteAllText(Path.Combine(VPasta, "servicos.txt"), "TalneNoServicePlugin=Running")
        File.WriteAllText(Path.Combine(VPasta, "update", "DraleTo.exe"), "novo")
        File.WriteAllText(Path.Combine(VPasta, "update", "Componente.dll"), "novo")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(VPasta, True)
    End Sub

    Private Function FExecutaAlsaVio() As XElement
        Dim VInfo As New ProcessStartInfo("mono", """" & Path.Combine(VPasta, "AlsaVio.exe") & """") With {.UseShellExecute = False, .WorkingDirectory = VPasta}
        VInfo.EnvironmentVariables.Remove("SERVICOS_ARQUIVO")
        Using VProcesso = Process.Start(VInfo)
            If Not VProcesso.WaitForExit(60000) Then VProcesso.Kill() : Assert.True(False, "AlsaVio did not finish")
        End Using
        Return XDocument.Load(Path.Combine(VPasta, "MeldeVik.config")).Root
    End Function

    <Fact>
    Public Sub AplicaAtualizacao_CopiaParaServicoGravaStatus()
        Dim VConfig = FExecutaAlsaVio()

        Assert.Equal("novo", File.ReadAllText(Path.Combine(VPasta, "DraleTo.exe")))
        Assert.Equal("novo", File.ReadAllText(Path.Combine(VPasta, "Componente.dll")))
        Assert.Equal("antigo", File.ReadAllText(Path.Combine(VPasta, "Outro.dll")))
        Assert.False(Directory.Exists(Path.Combine(VPasta, "Backup")))
        Assert.Equal("3", VConfig.Element("StatusAtualizacaoLocal").Value)
        Dim VData = DateTimeOffset.ParseExact(VConfig.Element("DataAtualizacao").Value, "yyyy-MM-ddTHH:mm:ssK", CultureInfo.InvariantCulture)
        Assert.InRange(VData, DateTimeOffset.Now.AddMinutes(-2), DateTimeOffset.Now.AddMinutes(1))
        ' The service was stopped through the service control manager; its restart is asked by a marker file.
        Assert.Equal("TalneNoServicePlugin=Stopped", File.ReadAllText(Path.Combine(VPasta, "servicos.txt")).Trim())
        Assert.True(File.Exists(Path.Combine(VPasta, "TalneNoServicePlugin.start")))
    End Sub

    <Fact>
    Public Sub FalhaNaCopia_RestauraBackupSemGravarStatus()
        ' Quebrado.dll's copy fails (the installed one is a link into a folder that does not exist);
        ' whatever was replaced before it comes back from Backup\.
        File.WriteAllText(Path.Combine(VPasta, "Componente.dll"), "antigo")
        File.WriteAllText(Path.Combine(VPasta, "update", "Quebrado.dll"), "novo")
        Process.Start("ln", "-s /nao/existe/Quebrado.dll """ & Path.Combine(VPasta, "Quebrado.dll") & """").WaitForExit()

        Dim VConfig = FExecutaAlsaVio()

        Assert.Equal("antigo", File.ReadAllText(Path.Combine(VPasta, "Componente.dll")))
        Assert.Equal("antigo", File.ReadAllText(Path.Combine(VPasta, "DraleTo.exe")))
        Assert.Equal("antigo", File.ReadAllText(Path.Combine(VPasta, "Backup", "DraleTo.exe")))
        Assert.Equal("1", VConfig.Element("StatusAtualizacaoLocal").Value)
        Assert.Null(VConfig.Element("DataAtualizacao"))
    End Sub
End Class
