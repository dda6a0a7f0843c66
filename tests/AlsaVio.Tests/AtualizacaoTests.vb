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

    ''' <summary>
    ''' AlsaVio stops the suite's processes by name; under Mono that step fails when any process of the
    ''' machine ends while their names are read, so where allowed AlsaVio runs in a process namespace of its own.
    ''' </summary>
    Private Shared ReadOnly VNamespaceProprio As Boolean = FExecuta("unshare", "-pf --mount-proc true", Nothing) = 0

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

    Private Shared Function FExecuta(VPrograma As String, VArgumentos As String, VDiretorio As String) As Integer
        Dim VInfo As New ProcessStartInfo(VPrograma, VArgumentos) With {.UseShellExecute = False, .WorkingDirectory = If(VDiretorio, "")}
        VInfo.EnvironmentVariables.Remove("SERVICOS_ARQUIVO")
        Try
            Using VProcesso = Process.Start(VInfo)
                If Not VProcesso.WaitForExit(60000) Then VProcesso.Kill() : Return -1
                Return VProcesso.ExitCode
            End Using
        Catch ex As ComponentModel.Win32Exception
            Return -1
        End Try
    End Function

    Private Function FExecutaAlsaVio() As XElement
        Dim VAlsaVio = "mono """ & Path.Combine(VPasta, "AlsaVio.exe") & """"
        If VNamespaceProprio Then VAlsaVio = "unshare -pf --mount-proc " & VAlsaVio
        Assert.Equal(0, FExecuta(VAlsaVio.Split(" "c)(0), VAlsaVio.Substring(VAlsaVio.IndexOf(" "c) + 1), VPasta))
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
        FExecuta("ln", "-s /nao/existe/Quebrado.dll """ & Path.Combine(VPasta, "Quebrado.dll") & """", Nothing)

        Dim VConfig = FExecutaAlsaVio()

        Assert.Equal("antigo", File.ReadAllText(Path.Combine(VPasta, "Componente.dll")))
        Assert.Equal("antigo", File.ReadAllText(Path.Combine(VPasta, "DraleTo.exe")))
        Assert.Equal("antigo", File.ReadAllText(Path.Combine(VPasta, "Backup", "DraleTo.exe")))
        Assert.Equal("1", VConfig.Element("StatusAtualizacaoLocal").Value)
        Assert.Null(VConfig.Element("DataAtualizacao"))
    End Sub
End Class
