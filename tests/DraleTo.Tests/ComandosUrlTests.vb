Imports System.Globalization
Imports System.IO
Imports Xunit

''' <summary>
''' The URL commands (*.talnenocmd in MyUrls): the validation rules of FValidarComando, and the scan
''' that FrmMain starts (PVarrerDiretorio) with the opener swapped through AbridorUrl.
''' </summary>
Public Class ComandosUrlTests

    ''' <summary>
    ''' A fixed UTC base means every time in the data is an offset from it. For example, "00:02" is
    ''' 10:02 UTC on the base day.
    ''' </summary>
    Private Shared ReadOnly VBase As New DateTime(2026, 1, 10, 10, 0, 0, DateTimeKind.Utc)

    Private Shared Function FHora(ByVal texto As String) As DateTime
        ' The "hh\:mm" format reads the data's "00:07" as seven minutes.
        Return VBase.Add(TimeSpan.ParseExact(texto, "hh\:mm", CultureInfo.InvariantCulture))
    End Function

    Private Shared Function FJson(ByVal versao As String, ByVal acao As String, ByVal url As String, ByVal expiraEm As DateTime,
                                  Optional ByVal criadoEm As DateTime? = Nothing, Optional ByVal idComando As String = Nothing) As String
        ' The version is inserted unquoted, so the data can send both the number 1 and the string
        ' "1", and both are accepted.
        Dim VTexto As String = "{""version"":" & versao & ",""action"":""" & acao & """,""commandId"":""" & If(idComando, Guid.NewGuid().ToString()) &
            """,""url"":""" & url & """,""expiresAt"":""" & expiraEm.ToString("yyyy-MM-ddTHH:mm:ssZ", CultureInfo.InvariantCulture) & """"
        ' createdAt is written only when given, so the rows can also check commands without it.
        If criadoEm IsNot Nothing Then VTexto &= ",""createdAt"":""" & criadoEm.Value.ToString("yyyy-MM-ddTHH:mm:ssZ", CultureInfo.InvariantCulture) & """"
        Return VTexto & ",""windowsUser"":""ana"",""sessionId"":""2""}"
    End Function

    ''' <summary>
    ''' In these rows expiresAt is 00:02. With no clock data, 00:06 passes and 00:08 is expired, so
    ''' the grace lies between 4 and 6 minutes. With createdAt 00:00 and the file written at 00:07,
    ''' the 7-minute difference moves the limit, so 00:13 passes and 00:15 fails. With createdAt
    ''' alone, 00:13 fails.
    ''' </summary>
    <Theory>
    <InlineData("1", "OPEN_URL", "https://example.org/a?b=1", "00:02", "", "", "00:00", "")>
    <InlineData("""1""", "OPEN_URL", "http://example.org/", "00:02", "", "", "00:00", "")>
    <InlineData("2", "OPEN_URL", "https://example.org/", "00:02", "", "", "00:00", "UNSUPPORTED_VERSION")>
    <InlineData("1", "DELETE", "https://example.org/", "00:02", "", "", "00:00", "UNSUPPORTED_ACTION")>
    <InlineData("1", "OPEN_URL", "ftp://example.org/x", "00:02", "", "", "00:00", "UNSUPPORTED_SCHEME")>
    <InlineData("1", "OPEN_URL", "file:///etc/passwd", "00:02", "", "", "00:00", "UNSUPPORTED_SCHEME")>
    <InlineData("1", "OPEN_URL", "https://user:pw@example.org/", "00:02", "", "", "00:00", "INVALID_URL")>
    <InlineData("1", "OPEN_URL", "example.org/a", "00:02", "", "", "00:00", "INVALID_URL")>
    <InlineData("1", "OPEN_URL", "https://example.org/", "00:02", "", "", "00:06", "")>
    <InlineData("1", "OPEN_URL", "https://example.org/", "00:02", "", "", "00:08", "COMMAND_EXPIRED")>
    <InlineData("1", "OPEN_URL", "https://example.org/", "00:02", "00:00", "00:07", "00:13", "")>
    <InlineData("1", "OPEN_URL", "https://example.org/", "00:02", "00:00", "00:07", "00:15", "COMMAND_EXPIRED")>
    <InlineData("1", "OPEN_URL", "https://example.org/", "00:02", "00:00", "", "00:13", "COMMAND_EXPIRED")>
    Public Sub FValidarComando_AplicaAsRegras(ByVal versao As String, ByVal acao As String, ByVal url As String, ByVal expiraEm As String,
                                              ByVal criadoEm As String, ByVal arquivoEscrito As String, ByVal agora As String, ByVal esperado As String)
        ' An empty string in the data means the value is absent, which is passed on as Nothing.
        Dim VCriadoEm As DateTime? = If(criadoEm = "", CType(Nothing, DateTime?), FHora(criadoEm))
        Dim VMomentoArquivo As DateTime? = If(arquivoEscrito = "", CType(Nothing, DateTime?), FHora(arquivoEscrito))
        Dim VComando As ComandoAberturaUrl = Nothing

        ' An empty string means the command was accepted; any other value is a reason code. The
        ' parsed command comes back through VComando.
        Dim VMotivo As String = ProcessadorComandosUrl.FValidarComando(FJson(versao, acao, url, FHora(expiraEm), VCriadoEm), FHora(agora), VComando, VMomentoArquivo)

        Assert.Equal(esperado, VMotivo)
        If esperado = "" Then
            Assert.Equal(New Uri(url), VComando.Url)
            Assert.Equal("ana", VComando.UsuarioWindows)
            Assert.Equal("2", VComando.IdSessao)
        End If
    End Sub

    <Fact>
    Public Sub FValidarComando_DiferencaRelogioDesloca_Expiracao()
        Dim VComando As ComandoAberturaUrl = Nothing
        Dim VId As String = Guid.NewGuid().ToString()

        ' Worked example: createdAt is 00:00 and the file was written at 00:07, so the clock
        ' difference is 7 minutes. The expiry then moves from 00:02 to 00:09, which the asserts
        ' below check.
        Assert.Equal("", ProcessadorComandosUrl.FValidarComando(FJson("1", "OPEN_URL", "https://example.org/", FHora("00:02"), FHora("00:00"), VId), FHora("00:07"), VComando, FHora("00:07")))

        Assert.Equal(VId, VComando.IdComando)
        Assert.Equal(TimeSpan.FromMinutes(7), VComando.DiferencaRelogio.Value)
        Assert.Equal(FHora("00:09"), VComando.ExpiraEmUtc)
        Assert.Equal(FHora("00:00"), VComando.CriadoEmUtc.Value)
    End Sub

    <Theory>
    <InlineData(2048, "")>
    <InlineData(2049, "INVALID_URL")>
    Public Sub FValidarComando_LimiteDoTamanhoDaUrl(ByVal tamanho As Integer, ByVal esperado As String)
        Dim VUrl As String = "https://example.org/?q="
        ' The prefix is 23 characters, so a size of 2048 adds 2025 "a" characters. This makes 2048
        ' the longest URL allowed.
        VUrl &= New String("a"c, tamanho - VUrl.Length)

        ' The parsed command is not inspected here, so Nothing is passed for it, and no file time
        ' is given.
        Assert.Equal(esperado, ProcessadorComandosUrl.FValidarComando(FJson("1", "OPEN_URL", VUrl, FHora("00:02")), FHora("00:00"), Nothing))
    End Sub

    <Fact>
    Public Sub Varredura_AbreValidos_RecusaOsOutros_IgnoraReplay()
        ' The command folder is created inside a fresh temp folder, and the Finally block deletes
        ' that parent.
        Dim VPasta As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString(), ProcessadorComandosUrl.NOME_DIRETORIO)
        Directory.CreateDirectory(VPasta)
        Dim VAbertas As New List(Of Uri)
        ' AbridorUrl is swapped out, so URLs are collected in a list instead of being opened.
        Dim VProcessador As New ProcessadorComandosUrl(VPasta) With {.AbridorUrl = Sub(u) VAbertas.Add(u)}
        Dim VAgora As DateTime = DateTime.UtcNow
        ' The valid JSON is kept so it can be written again later with the same commandId.
        Dim VValido As String = FJson("1", "OPEN_URL", "https://example.org/a?b=1", VAgora.AddMinutes(2), VAgora)
        Try
            File.WriteAllText(Path.Combine(VPasta, "x.talnenocmd"), VValido)
            File.WriteAllText(Path.Combine(VPasta, "acao.talnenocmd"), FJson("1", "DELETE", "https://example.org/", VAgora.AddMinutes(2)))
            ' This command expired an hour ago, far beyond any grace period.
            File.WriteAllText(Path.Combine(VPasta, "expirado.talnenocmd"), FJson("1", "OPEN_URL", "https://example.org/", VAgora.AddHours(-1)))

            VProcessador.PVarrerDiretorio()

            Assert.Equal({New Uri("https://example.org/a?b=1")}, VAbertas)
            ' Rejected commands are moved to error\ under their own names, and accepted ones leave
            ' no *.talnenocmd behind.
            Assert.Equal({"acao.talnenocmd", "expirado.talnenocmd"}, Directory.GetFiles(Path.Combine(VPasta, "error")).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f))
            Assert.Empty(Directory.GetFiles(VPasta, "*.talnenocmd"))
            ' Each scan writes a heartbeat file holding a round-trip UTC timestamp.
            Dim VBatimento As DateTime = DateTime.Parse(File.ReadAllText(Path.Combine(VPasta, ProcessadorComandosUrl.ARQUIVO_HEARTBEAT)), CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind)
            Assert.InRange(VBatimento, VAgora.AddMinutes(-1), DateTime.UtcNow)

            ' The same command again (same commandId) is removed without opening the URL a second time.
            File.WriteAllText(Path.Combine(VPasta, "de-novo.talnenocmd"), VValido)
            ' On the second scan, the commandId remembered from the first makes this command a
            ' repeat.
            VProcessador.PVarrerDiretorio()

            Assert.Single(VAbertas)
            Assert.False(File.Exists(Path.Combine(VPasta, "de-novo.talnenocmd")))
            ' A repeated command is deleted rather than moved to error\.
            Assert.False(File.Exists(Path.Combine(VPasta, "error", "de-novo.talnenocmd")))
        Finally
            Directory.Delete(Path.GetDirectoryName(VPasta), True)
        End Try
    End Sub

End Class
