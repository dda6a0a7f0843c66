Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports JallaVia.TraducaoMensagens
Imports TorbeTor
Imports Xunit

''' <summary>
''' TorbeTor's jobs: the program run as MeldeVik starts it, the ping loop against a loopback host
''' (replies of 0 ms, then losses), the ping log's summary, pause and reset, the history and
''' information windows.
''' </summary>
Public Class FrmStatusTests
    Implements IDisposable

    Private Const FLAGS As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
    Private ReadOnly VHost As String = "teste-" & Guid.NewGuid().ToString("N").Substring(0, 8)
    Private ReadOnly VArquivos As New List(Of String)

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each VArquivo In VArquivos.Where(Function(x) File.Exists(x))
            File.Delete(VArquivo)
        Next
    End Sub

    Private Shared Function FCampo(VObjeto As Object, VNome As String) As Object
        Return VObjeto.GetType().GetField(VNome, FLAGS).GetValue(VObjeto)
    End Function

    Private Shared Function FChama(VObjeto As Object, VNome As String, ParamArray VArgs() As Object) As Object
        Dim VMetodo = VObjeto.GetType().GetMethod(VNome, FLAGS, Nothing, VArgs.Select(Function(x) x.GetType()).ToArray(), Nothing)
        Return VMetodo.Invoke(VObjeto, VArgs)
    End Function

    Private Shared Function FMensagens(VLog As LogInformacoes) As List(Of String)
        Return DirectCast(FCampo(VLog, "_mensagens"), Queue(Of String)).ToList()
    End Function

    ''' <summary>A status window bound to its own log (host VHost), as IniciarTela leaves it.</summary>
    Private Function FCriaTela(Optional VTela As FrmStatus = Nothing) As FrmStatus
        VTela = If(VTela, New FrmStatus())
        VTela.UrlConexao = VHost
        VTela.UrlConexaoSucesso = VHost
        VTela.Log = New LogInformacoes(VHost)
        VArquivos.Add(VTela.Log.ArquivoLog)
        FChama(VTela, "RealizarTraducaoAplicacao")
        FChama(VTela, "CarregarTextosToolTip")
        Return VTela
    End Function

    ''' <summary>ICMP echo requests this machine has sent (/proc/net/snmp, Icmp OutEchos).</summary>
    Private Shared Function FEcosEnviados() As Long
        Dim VLinhas = File.ReadAllLines("/proc/net/snmp").Where(Function(x) x.StartsWith("Icmp:")).Select(Function(x) x.Split(" "c)).ToList()
        Return CLng(VLinhas(1)(Array.IndexOf(VLinhas(0), "OutEchos")))
    End Function

    Private Shared Function FIniciaMono(VArgs As String, VHome As String) As Process
        Dim VExe = Path.Combine(Path.GetDirectoryName(GetType(FrmStatusTests).Assembly.Location), "TorbeTor.exe")
        Dim VInfo As New ProcessStartInfo("mono", $"""{VExe}"" {VArgs}") With {.UseShellExecute = False}
        VInfo.EnvironmentVariables("HOME") = VHome
        VInfo.EnvironmentVariables("MONO_IOMAP") = "all"
        Return Process.Start(VInfo)
    End Function

    <Fact>
    Public Sub ExecutaComHostEId_UmaLinhaPorRespostaESaiQuandoOProcessoTermina()
        Dim VHome = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "torbetor-" & Guid.NewGuid().ToString("N"))).FullName
        Try
            Using VSleep = Process.Start("sleep", "120"), VTorbeTor = FIniciaMono($"""host:127.0.0.2|id:{VSleep.Id}|""", VHome)
                Thread.Sleep(9000)
                Assert.False(VTorbeTor.HasExited)
                Dim VLog = Directory.GetFiles(VHome, $"127.0.0.2_{DateTime.Now:yyyy-MM-dd}.log", SearchOption.AllDirectories).Single()
                Dim VLinhas = File.ReadAllLines(VLog)
                Assert.Contains(VLinhas, Function(x) x.EndsWith(" - Server: 127.0.0.2"))
                ' One ping every 2 s: a loop that spins would write thousands of lines.
                Assert.InRange(VLinhas.Count(Function(x) x.EndsWith("Reply from 127.0.0.2: bytes=32 time=0ms")), 3, 6)

                VSleep.Kill()
                Assert.True(VTorbeTor.WaitForExit(30000), "TorbeTor still running after its process ended")
            End Using

            ' With no argument it closes before creating the log.
            Using VTorbeTor = FIniciaMono("", VHome)
                Assert.True(VTorbeTor.WaitForExit(20000))
            End Using
            Assert.Single(Directory.GetFiles(VHome, "*.log", SearchOption.AllDirectories))
        Finally
            Directory.Delete(VHome, True)
        End Try
    End Sub

    <Fact>
    Public Sub LacoDePing_RespostasDe0msPerdasPausaEReinicio()
        Dim VTela = FCriaTela()
        VTela.UrlConexao = "127.0.0.2"
        Dim VEcosAntes = FEcosEnviados()
        Dim VLaco As New Thread(Sub() FChama(VTela, "ProcessarConexao")) With {.IsBackground = True}
        VLaco.Start()
        Try
            Thread.Sleep(3000)
            ' Loopback replies take 0 ms and are left out of the average: one ping every 2 s, no
            ' loop spinning on an empty average (the machine's ICMP echo count shows it).
            Assert.InRange(FEcosEnviados() - VEcosAntes, 1, 12)
            Assert.True(CBool(FCampo(VTela, "_conectadoInternet")))
            Assert.InRange(FMensagens(VTela.Log).Where(Function(x) x.EndsWith("Reply from 127.0.0.2: bytes=32 time=0ms")).Count(), 1, 2)

            ' Losses (the broadcast address refuses the echo): the window's percentage is the
            ' log's, losses against all pings sent.
            VTela.UrlConexao = "127.255.255.255"
            Thread.Sleep(4000)
            Assert.InRange(CLng(FCampo(VTela, "_pacotesPerdidosTotal")), 1, 3)
            Dim VRespostas = FMensagens(VTela.Log).Where(Function(x) x.Contains("Reply from")).Count()

            ' Paused: "Paused" is logged and no ping is sent.
            FChama(VTela, "PausarContinuarOperacoes")
            Assert.True(CBool(FCampo(VTela, "_pausarOperacoes")))
            Thread.Sleep(2500)
            Dim VMensagens = FMensagens(VTela.Log)
            Assert.EndsWith(" - Paused", VMensagens.Last())
            Assert.Equal(VRespostas, VMensagens.Where(Function(x) x.Contains("Reply from")).Count())
            FChama(VTela, "EnviarLogResumo")
            Dim VTotal = FMensagens(VTela.Log).Last(Function(x) x.Contains("Packets: Sent"))
            Assert.EndsWith($"({FCampo(VTela, "_porcentagemPacotesPerdidos")}% loss)", VTotal)
            VTela.UrlConexao = "127.0.0.2"

            ' Continue and reset: a new header in the log, the totals start again.
            FChama(VTela, "PausarContinuarOperacoes")
            VTela.ReiniciarOperacoes()
            Thread.Sleep(2500)
            Assert.False(CBool(FCampo(VTela, "_pausarOperacoes")))
            Assert.Equal(2, File.ReadAllLines(VTela.Log.ArquivoLog).Count(Function(x) x.Contains(" - Server: ")))
            Assert.InRange(CLng(FCampo(VTela, "_pacotesEnviadosTotal")), 1, 2)

            ' A cycle that fails (here: no log to write to) still waits 2 s before the next ping.
            VTela.Log = Nothing
            VEcosAntes = FEcosEnviados()
            Thread.Sleep(3000)
            Assert.InRange(FEcosEnviados() - VEcosAntes, 1, 12)
        Finally
            VLaco.Abort()
        End Try
    End Sub

    <Fact>
    Public Sub EnviarLog_LinhasEResumoDoIntervalo()
        Dim VTela = FCriaTela()
        FChama(VTela, "EnviarLog", DateTime.Now, 10L, True)
        FChama(VTela, "EnviarLog", DateTime.Now, 0L, False)
        ' An entry older than 10 s closes the interval: the summary follows its line.
        FChama(VTela, "EnviarLog", DateTime.Now.AddSeconds(-11), 13L, True)

        Dim VMensagens = FMensagens(VTela.Log).Select(Function(x) x.Substring(11)).ToList()
        Assert.Equal($"Reply from {VHost}: bytes=32 time=10ms", VMensagens(0))
        Assert.Equal($"Reply from {VHost}: Lost packet..", VMensagens(1))
        Assert.Equal($"Reply from {VHost}: bytes=32 time=13ms", VMensagens(2))
        ' Interval and total: 1 lost of 3, min 10, max 13, average 11.5 written as 12.
        Assert.Equal(2, VMensagens.Where(Function(x) x = "Packets: Sent = 3, Received = 2, Lost = 1 (33% loss)").Count())
        Assert.Equal(2, VMensagens.Where(Function(x) x = "Time: Minimum = 10, Maximum= 13, Average = 12").Count())
    End Sub

    <Fact>
    Public Sub EnviarLogAsync_EnquantoOGravadorRetira_NenhumaMensagemSePerde()
        Dim VLog As New LogInformacoes(VHost)
        VArquivos.Add(VLog.ArquivoLog)
        Dim VRetiradas As New List(Of String)
        Dim VEnvio = Tasks.Task.Run(Sub() Enumerable.Range(0, 200000).ToList().ForEach(Sub(i) VLog.EnviarLogAsync(i.ToString())))
        Do
            VRetiradas.AddRange(DirectCast(FChama(VLog, "RetornarMensagens"), List(Of String)))
        Loop While Not VEnvio.IsCompleted OrElse FMensagens(VLog).Count > 0
        Assert.Equal(Enumerable.Range(0, 200000).Select(Function(x) x.ToString()), VRetiradas)
    End Sub

    <Fact>
    Public Sub TesteDeVelocidade_ListaDeProtocolosSemSsl3()
        FChama(New FrmStatus(), "AjustarTLS11")
        Assert.Equal(Net.SecurityProtocolType.Tls Or Net.SecurityProtocolType.Tls11 Or Net.SecurityProtocolType.Tls12, Net.ServicePointManager.SecurityProtocol)
    End Sub

    <Fact>
    Public Sub HistoricoPings_MostraLogEMetricas_IpNacionalTrocaOHost()
        ' The history window changes the host through My.Forms.FrmStatus, the program's main form.
        Dim VTela = FCriaTela(TorbeTor.My.MyProject.Forms.FrmStatus)
        FChama(VTela, "EnviarLog", DateTime.Now, 10L, True)
        FChama(VTela, "EnviarLog", DateTime.Now, 30L, True)
        VTela.Log.IniciarEnvioLog()
        Thread.Sleep(1500)
        VTela.Log.PararLog()

        Using VHistorico As New FrmHistoricoPings(VTela)
            VHistorico.Show()
            FChama(VHistorico, "IniciarConfiguracoesTela")
            Dim VTexto = VHistorico.RtbLog.Text
            Assert.Contains($"Reply from {VHost}: bytes=32 time=30ms", VTexto)
            Assert.Equal(VHost, VHistorico.LblResumoPing.Text)
            Assert.Equal("10 ms", VHistorico.LblMetricaMinValor.Text)
            Assert.Equal("20 ms", VHistorico.LblMetricaMedValor.Text)
            Assert.Equal("30 ms", VHistorico.LblMetricaMaxValor.Text)

            Dim VIpNacional = VHistorico.ChkIpNacional
            VIpNacional.Checked = True
            Assert.Equal(FrmStatus.URL_PADRAO_NACIONAL, VTela.UrlConexao)
            Assert.StartsWith(FrmStatus.URL_PADRAO_NACIONAL & "_", Path.GetFileName(VTela.Log.ArquivoLog))
            Assert.True(CBool(FCampo(VTela, "_reinicarStatusConexao")))
            VIpNacional.Checked = False
            Assert.Equal(VHost, VTela.UrlConexao)
            Assert.StartsWith(VHost & "_", Path.GetFileName(VTela.Log.ArquivoLog))
        End Using
    End Sub

    <Fact>
    Public Sub Informacoes_MostraALegendaTraduzida()
        Using VInformacoes As New FrmInformacoes()
            VInformacoes.Show()
            Dim VTitulo = VInformacoes.LblTituloInformacoes.Text
            Assert.Equal(LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.INFO_TITLE), VTitulo)
            Assert.NotEqual(MensagensConnectionStatus.INFO_TITLE, VTitulo)
        End Using
    End Sub

End Class
