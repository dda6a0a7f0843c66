Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports System.Text
Imports System.Web
Imports System.Windows.Forms
Imports MeldeVik
Imports Xunit

''' <summary>
''' MeldeVik's connection modes: meldevik://&lt;message&gt; (dispatch on CON) and Chrome native messaging (any other
''' argument: a length-prefixed message on stdin, a length-prefixed {"text": ...} reply on stdout). The jobs run
''' MeldeVik.exe from a scratch install folder whose gg\gg-client.exe is the host-program stand-in. With the
''' placeholder VChave only messages up to 19 characters decode.
''' </summary>
<Collection("MeldeVik")>
Public Class ModosConexaoTests

    ''' <summary>
    ''' Calls a private FrmStart method by name; ParamArray passes the arguments straight to Invoke.
    ''' </summary>
    Private Shared Function FChama(ByVal VStart As FrmStart, ByVal VMetodo As String, ParamArray VArgumentos As Object()) As Object
        Return GetType(FrmStart).GetMethod(VMetodo, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(VStart, VArgumentos)
    End Function

    ''' <summary>Runs MeldeVik.exe with the argument and stdin given; returns its stdout and the stand-in log.</summary>
    Private Shared Function FExecutaMeldeVik(ByVal VArgumento As String, ByVal VEntrada As Byte(), ByRef VLogHospedeiro As String) As Byte()
        Dim VOrigem As String = Path.GetDirectoryName(GetType(FrmStart).Assembly.Location)
        ' Unique scratch install folder per run, deleted in Finally even when an assert fails.
        Dim VPasta As String = Path.Combine(Path.GetTempPath(), "meldevik-modos-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(VPasta, "gg"))
        Try
            ' Copies every DLL plus the exe and its .config, so the copy runs on its own.
            For Each VArquivo In Directory.GetFiles(VOrigem, "*.dll").Concat({Path.Combine(VOrigem, "MeldeVik.exe"), Path.Combine(VOrigem, "MeldeVik.exe.config")})
                File.Copy(VArquivo, Path.Combine(VPasta, Path.GetFileName(VArquivo)))
            Next
            ' The host program is copied to gg\gg-client.exe, the path MeldeVik starts; its log
            ' shows each command line.
            File.Copy(Path.Combine(VOrigem, "ProgramaHospedeiro.exe"), Path.Combine(VPasta, "gg", "gg-client.exe"))
            Dim VLog As String = Path.Combine(VPasta, "standins.log")
            Dim VInicio As New ProcessStartInfo("mono", """" & Path.Combine(VPasta, "MeldeVik.exe") & """ """ & VArgumento & """") With {
                .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True}
            ' MONO_IOMAP=all lets Mono resolve Windows-style paths, ignoring case and treating
            ' backslashes as separators.
            VInicio.EnvironmentVariables("MONO_IOMAP") = "all"
            ' The log file the host program appends to; it is read back after exit.
            VInicio.EnvironmentVariables("STANDIN_LOG") = VLog
            Using VProcesso As Process = Process.Start(VInicio)
                Dim VSaida As New MemoryStream
                ' Stdout is drained asynchronously before stdin is written, so a full output pipe
                ' cannot stall both processes.
                Dim VLeitura = VProcesso.StandardOutput.BaseStream.CopyToAsync(VSaida)
                VProcesso.StandardInput.BaseStream.Write(VEntrada, 0, VEntrada.Length)
                ' Closing stdin gives end of file once the message bytes are sent.
                VProcesso.StandardInput.Close()
                Assert.True(VProcesso.WaitForExit(60000), "MeldeVik.exe did not end")
                ' Lets the copy finish draining output written just before exit.
                VLeitura.Wait(10000)
                ' A missing log reads as "", so the caller's assert fails with its message rather
                ' than an exception.
                VLogHospedeiro = If(File.Exists(VLog), File.ReadAllText(VLog), "")
                Return VSaida.ToArray()
            End Using
        Finally
            Directory.Delete(VPasta, True)
        End Try
    End Function

    <Fact>
    Public Sub UrlGoGlobal_MensagemCifradaAbreGgClienteComParametros()
        Dim VCifrada As String
        Using VStart As New FrmStart()
            ' The form's public method encrypts the message with the key the copied exe decrypts
            ' with.
            VCifrada = VStart.FEncriptografaMensagem("CON:""GOGLOBAL""&u=jo")
        End Using
        Dim VLog As String = ""
        ' UrlEncode keeps ciphertext characters such as "+", "/" and "=" intact inside the URL.
        FExecutaMeldeVik("meldevik://" & HttpUtility.UrlEncode(VCifrada) & "/", {}, VLog)
        ' CON picks the gg-client branch, and u=jo maps to "-u jo" after the "-p" prefix.
        Assert.Contains("gg-client.exe -p -u jo" & Environment.NewLine, VLog)
    End Sub

    <Fact>
    Public Sub UrlGoGlobal_OpcaoNoPassCmdDeixaSenhaForaDosArgumentos()
        Dim VCifrada As String
        Using VStart As New FrmStart()
            ' The message has no CON part; its a=nopasscmd option is what the assert below checks.
            VCifrada = VStart.FEncriptografaMensagem("&p=s3&a=nopasscmd")
        End Using
        Dim VLog As String = ""
        FExecutaMeldeVik("meldevik://" & HttpUtility.UrlEncode(VCifrada) & "/", {}, VLog)
        ' The first start leaves the password to the sign-in screen; without that screen (no user32 here) the retry passes it.
        Assert.StartsWith("gg-client.exe -a nopasscmd" & Environment.NewLine, VLog.Substring(VLog.IndexOf("gg-client.exe")))
    End Sub

    <Fact>
    Public Sub Chrome_LeQuadroAbreGgClienteERespondeQuadro()
        ' 19 ASCII bytes. The frame is a 4-byte length (BitConverter order, little-endian here)
        ' followed by the text, 23 bytes in all.
        Dim VTexto As Byte() = Encoding.ASCII.GetBytes("-h 127.0.0.1 -u ana")
        Dim VLog As String = ""
        Dim VSaida As Byte() = FExecutaMeldeVik("chrome-extension://x/", BitConverter.GetBytes(VTexto.Length).Concat(VTexto).ToArray(), VLog)

        Assert.Contains("gg-client.exe -p -h 127.0.0.1 -u ana" & Environment.NewLine, VLog)
        ' The reply uses the same framing: the length first, then the JSON from offset 4.
        Dim VTamanho As Integer = BitConverter.ToInt32(VSaida, 0)
        Assert.Equal("{""text"": ""OK""}", Encoding.UTF8.GetString(VSaida, 4, VTamanho))
    End Sub

    <Fact>
    Public Sub GoGlobal_SenhaSeparadaEParametrosMapeados()
        Using VStart As New FrmStart()
            ' %26 in p= decodes to "&", giving the separated password "s&nha".
            VMensagemDescriptografada = "CON:""GOGLOBAL""&host=10.0.0.5&user=ana&port=491&c=true&f=1&kb=00000416&p=s%26nha&a=ERP"
            FChama(VStart, "FTratamentoCaracteresEspeciaisNaSenha", "GOGLOBAL")
            Assert.Equal("s&nha", VSenhaDescriptografada)
            ' host maps to -h, user to -u, port to -hp, c=true to -c, f=1 to -f, kb to -kb and a
            ' to -a. The password is removed, and the result has a leading and a trailing space.
            Assert.Equal(" -h 10.0.0.5 -u ana -hp 491 -c -f -kb 00000416 -a ERP ", FChama(VStart, "FMontaParametrosRecebidos", VMensagemDescriptografada))

            ' A message without password (all that 19 characters hold) is left whole.
            VMensagemDescriptografada = "CON:""REMOTEAPP"""
            FChama(VStart, "FTratamentoCaracteresEspeciaisNaSenha", "REMOTEAPP")
            Assert.Equal("CON:""REMOTEAPP""", VMensagemDescriptografada)
        End Using
    End Sub

    <Fact>
    Public Sub ArquivoRdp_PadroesPropriedadesDaMensagemEUsbDoConfig()
        Dim VConfig As String = Path.Combine(Application.StartupPath, "MeldeVik.config")
        Dim VOriginal As Byte() = If(File.Exists(VConfig), File.ReadAllBytes(VConfig), Nothing)
        Dim VBarramento As String = Path.GetTempFileName()
        ' With no config, every option takes its default.
        File.Delete(VConfig)
        Try
            Using VStart As New FrmStart()
                ' The message carries PW:"" empty, so the password comes from this module
                ' variable.
                VSenhaDescriptografada = "s3nha"
                Dim VMensagem As String = "CON:""REMOTEAPPTSPLUS""&HOST:""10.0.0.5""&USER:""ana""&PW:""""&APPLICATIONS:""ERP%7C""&desktopwidth:i:1920"
                ' Returns True once the .rdp text is built into VConteudoArquivoAberturaRDP.
                Assert.True(CBool(FChama(VStart, "PCarregaInformacoesParaChamadaRemoteAppTSPlus", VMensagem, "REMOTEAPPTSPLUS")))
                Dim VLinhas As String() = VConteudoArquivoAberturaRDP.Split({vbNewLine}, StringSplitOptions.None)
                ' Full address is always the first line.
                Assert.Equal("full address:s:10.0.0.5", VLinhas(0))
                ' Port 3389 when the message gives none.
                Assert.Contains("server port:i:3389", VLinhas)
                ' A setting in the message replaces the default of 1024.
                Assert.Contains("desktopwidth:i:1920", VLinhas)
                Assert.DoesNotContain("desktopwidth:i:1024", VLinhas)
                Assert.Contains("username:s:ana", VLinhas)
                ' Longer than 20 means more than six hex characters follow the 14-character
                ' prefix.
                Assert.Contains(VLinhas, Function(x) x.StartsWith("password 51:b:") AndAlso x.Length > 20)
                Assert.Contains("camerastoredirect:s:*", VLinhas)
                Assert.Contains("usbdevicestoredirect:s:*", VLinhas)
                Assert.Contains("drivestoredirect:s:*", VLinhas)
                Assert.Contains("remoteapplicationmode:i:1", VLinhas)
                ' APPLICATIONS "ERP%7C" decodes %7C to "|".
                Assert.Equal("ERP|", VConteudoAplicativosConexaoRDP)

                ' RDPCOMSESSAO (whole session); config: chosen USB devices over the WMI stand-in's bus, no local drives.
                File.WriteAllLines(VBarramento, {
                    "USB\VID_04F9&PID_0042\A1B2C3 | Printer | {4d36e979-e325-11ce-bfc1-08002be10318} | usbprint | HL-L2300D | USB Printing Support",
                    "USB\VID_046D&PID_C31C\6&2A9E1B3 | Keyboard | {4d36e96b-e325-11ce-bfc1-08002be10318} | kbdclass | USB Keyboard | USB Input Device"})
                ' Points the USB listing at the two-device file written above.
                Environment.SetEnvironmentVariable("STANDIN_USB_DEVICES", VBarramento)
                PGravaConfiguracaoArquivo("DispositivosVirtualizarTodos", "0")
                PGravaConfiguracaoArquivo("DispositivosNaoVirtualizados", "USB\VID_0781&PID_5567\4C53")
                PGravaConfiguracaoArquivo("RedirecionarDrivesLocais", "0")
                Assert.True(CBool(FChama(VStart, "PCarregaInformacoesParaChamadaRemoteAppTSPlus", "CON:""RDPCOMSESSAO""&HOST:""10.0.0.5""", "RDPCOMSESSAO")))
                VLinhas = VConteudoArquivoAberturaRDP.Split({vbNewLine}, StringSplitOptions.None)
                ' The excluded id comes first with a "-" prefix, then the printer; the keyboard
                ' line is not listed.
                Assert.Contains("usbdevicestoredirect:s:-USB\VID_0781&PID_5567\4C53;USB\VID_04F9&PID_0042\A1B2C3", VLinhas)
                Assert.Contains("redirectdrives:i:0", VLinhas)
                Assert.Contains("drivestoredirect:s:", VLinhas)
                ' RDPCOMSESSAO opens a whole session, so no remoteapplicationmode line.
                Assert.DoesNotContain("remoteapplicationmode:i:1", VLinhas)
            End Using
        Finally
            ' Setting Nothing removes the variable, so later tests see no device listing.
            Environment.SetEnvironmentVariable("STANDIN_USB_DEVICES", Nothing)
            File.Delete(VBarramento)
            If VOriginal IsNot Nothing Then File.WriteAllBytes(VConfig, VOriginal) Else File.Delete(VConfig)
        End Try
    End Sub
End Class
