Imports System.IO
Imports System.Threading
Imports System.Web
Imports Xunit

''' <summary>
''' DraleTo.exe started as MeldeVik starts it ("&lt;url-encoded folder&gt;MyOpenFileLocally"), from a
''' scratch install folder (its own Log\), under the display the tests run with.
''' </summary>
Public Class AberturaArquivosTests
    Implements IDisposable

    Private ReadOnly VRaiz As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())).FullName
    Private ReadOnly VInstalacao As String = Directory.CreateDirectory(Path.Combine(VRaiz, "inst")).FullName
    ''' <summary>
    ''' The folder is not created here. The first test makes it itself, while the second relies on
    ''' the program having made it by the time plugin.alive appears.
    ''' </summary>
    Private ReadOnly VPasta As String = Path.Combine(VRaiz, "ts", "MyOpenFileLocally")

    Public Sub New()
        ' ProcessadorComandosUrl is used only to find DraleTo's build folder to copy from.
        Dim VOrigem As String = Path.GetDirectoryName(GetType(ProcessadorComandosUrl).Assembly.Location)
        For Each VArquivo As String In Directory.GetFiles(VOrigem).Where(Function(f) f.EndsWith(".dll") OrElse Path.GetFileName(f).StartsWith("DraleTo.exe"))
            File.Copy(VArquivo, Path.Combine(VInstalacao, Path.GetFileName(VArquivo)))
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(VRaiz, True)
    End Sub

    Private Function FInicia(ByVal argumento As String) As Process
        ' The argument is appended without quotes, which works because the callers pass it
        ' URL-encoded and free of spaces.
        Dim VInicio As New ProcessStartInfo("mono", """" & Path.Combine(VInstalacao, "DraleTo.exe") & """ " & argumento) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        VInicio.EnvironmentVariables("MONO_IOMAP") = "all"
        Dim VProcesso As Process = Process.Start(VInicio)
        VProcesso.BeginOutputReadLine()
        VProcesso.BeginErrorReadLine()
        Return VProcesso
    End Function

    Private Function FLog() As String
        Dim VArquivo As String = Path.Combine(VInstalacao, "Log", "LogMeldeVik.txt")
        Return If(File.Exists(VArquivo), File.ReadAllText(VArquivo), "")
    End Function

    ''' <summary>
    ''' This polls up to 100 times at 200 ms, about 20 s, then makes one last check.
    ''' </summary>
    Private Shared Function FAguarda(ByVal condicao As Func(Of Boolean)) As Boolean
        For VTentativa As Integer = 1 To 100
            If condicao() Then Return True
            Thread.Sleep(200)
        Next
        Return condicao()
    End Function

    <Fact>
    Public Sub Pasta_LimpaAntigos_RenomeiaEAbreAcstalneno()
        Directory.CreateDirectory(VPasta)
        Dim VAntigo As String = Path.Combine(VPasta, "antigo.pdf"), VRecente As String = Path.Combine(VPasta, "recente.pdf")
        File.WriteAllText(VAntigo, "x")
        File.WriteAllText(VRecente, "x")
        ' The files are 50 and 47 hours old. The startup cleanup removes the first and keeps the
        ' second, so its age limit lies between the two.
        For Each VPar In {Tuple.Create(VAntigo, -50), Tuple.Create(VRecente, -47)}
            File.SetCreationTime(VPar.Item1, Now.AddHours(VPar.Item2))
            File.SetLastWriteTime(VPar.Item1, Now.AddHours(VPar.Item2))
        Next

        Using VProcesso As Process = FInicia(HttpUtility.UrlEncode(Path.Combine(VRaiz, "ts") & "/") & "MyOpenFileLocally")
            Try
                ' plugin.alive in the sibling MyUrls folder marks the end of startup, so the
                ' cleanup is checked only after it appears.
                Assert.True(FAguarda(Function() File.Exists(Path.Combine(VRaiz, "ts", "MyUrls", "plugin.alive"))), FLog())
                Assert.False(File.Exists(VAntigo))
                Assert.True(File.Exists(VRecente))

                ' A file named with the "acstalneno." prefix is renamed without it and then
                ' opened. The log line names the renamed path.
                File.WriteAllText(Path.Combine(VPasta, "acstalneno.nota.txt"), "conteudo")
                Dim VNota As String = Path.Combine(VPasta, "nota.txt")

                ' The content must survive the rename, and the prefixed name must be gone.
                Assert.True(FAguarda(Function() FLog().Contains("Arquivo Carregado. Endereço: " & VNota)), FLog())
                Assert.Equal("conteudo", File.ReadAllText(VNota))
                Assert.False(File.Exists(Path.Combine(VPasta, "acstalneno.nota.txt")))
            Finally
                VProcesso.Kill()
                VProcesso.WaitForExit()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub DoisArquivosSeguidos_OSegundoGravadoDuranteAAberturaDoPrimeiroTambemEAberto()
        Using VProcesso As Process = FInicia(HttpUtility.UrlEncode(Path.Combine(VRaiz, "ts") & "/") & "MyOpenFileLocally")
            Try
                Assert.True(FAguarda(Function() File.Exists(Path.Combine(VRaiz, "ts", "MyUrls", "plugin.alive"))), FLog())
                File.WriteAllText(Path.Combine(VPasta, "acstalneno.um.txt"), "1")
                ' The test waits until the first file is logged as found, so the second is written
                ' while the first is still being handled.
                Assert.True(FAguarda(Function() FLog().Contains("Novo arquivo identificado. | Endereço: " & Path.Combine(VPasta, "um.txt"))), FLog())
                File.WriteAllText(Path.Combine(VPasta, "acstalneno.dois.txt"), "2")

                Assert.True(FAguarda(Function() FLog().Contains("Arquivo Carregado. Endereço: " & Path.Combine(VPasta, "dois.txt"))), FLog())
                Assert.Equal("2", File.ReadAllText(Path.Combine(VPasta, "dois.txt")))
                ' Handling the second file must not remove the first.
                Assert.True(File.Exists(Path.Combine(VPasta, "um.txt")))
            Finally
                VProcesso.Kill()
                VProcesso.WaitForExit()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub SemArgumento_RegistraEEncerra()
        ' With an empty argument, the program has to log the missing folder and exit by itself
        ' within 30 s. The log is read only after it has exited.
        Using VProcesso As Process = FInicia("")
            Assert.True(VProcesso.WaitForExit(30000))
        End Using
        Assert.Contains("Endereço de gereciamento não foi passado via parâmetro.", FLog())
    End Sub

End Class
