Imports System.IO
Imports Xunit

Public Class GestorDeDispositivosTests
    <Fact>
    Public Sub ParseConfig_SeparaListasSemVaziosEAparaEspacos()
        ' The three arguments fill Virtualizar, Ignorados and Bloquear in that order. Entries
        ' split on ";", empty ones such as the ";;" gap are dropped, spaces are trimmed, and
        ' Nothing gives an empty list.
        Dim VLista = GestorDeDispositivos.FParseConfigParaDispositivosUsbEncontrados(" USB\VID_1111&PID_2222\1 ;;USB\VID_3333&PID_4444\2", "USB\VID_5555&PID_6666\3", Nothing)
        Assert.Equal({"USB\VID_1111&PID_2222\1", "USB\VID_3333&PID_4444\2"}, VLista.Virtualizar.Select(Function(d) d.Id))
        Assert.Equal({"USB\VID_5555&PID_6666\3"}, VLista.Ignorados.Select(Function(d) d.Id))
        Assert.Empty(VLista.Bloquear)
    End Sub

    <Fact>
    Public Sub MontarConfigRdp_BloqueadosComMenosDepoisVirtualizados()
        ' Blocked ids come first, each prefixed with "-", then the virtualized ones, all joined by
        ' ";". Ignored ids never appear: ("b;c", "x", "a") gives "-a;b;c".
        Assert.Equal("usbdevicestoredirect:s:-a;b;c",
                     GestorDeDispositivos.MontarConfigRdp(GestorDeDispositivos.FParseConfigParaDispositivosUsbEncontrados("b;c", "x", "a")))
        Assert.Equal("usbdevicestoredirect:s:-a",
                     GestorDeDispositivos.MontarConfigRdp(GestorDeDispositivos.FParseConfigParaDispositivosUsbEncontrados("", "x", "a")))
        Assert.Equal("usbdevicestoredirect:s:b",
                     GestorDeDispositivos.MontarConfigRdp(GestorDeDispositivos.FParseConfigParaDispositivosUsbEncontrados("b", "", "")))
        ' With nothing blocked or virtualized, the key is still written, with an empty value.
        Assert.Equal("usbdevicestoredirect:s:",
                     GestorDeDispositivos.MontarConfigRdp(GestorDeDispositivos.FParseConfigParaDispositivosUsbEncontrados("", "x", "")))
    End Sub

    <Fact>
    Public Sub ObterLista_ClasseEServicoComoOWindowsEscreve_RdpSemRepetirOsEscolhidos()
        Const VRede As String = "USB\VID_0BDA&PID_8153\000001"
        Const VSensor As String = "USB\VID_1A86&PID_7523\5&1"
        Const VImpressora As String = "USB\VID_04F9&PID_0042\A1"
        Const VCamera As String = "USB\VID_046D&PID_0825\B2"
        Const VLeitor As String = "USB\VID_27C6&PID_5385\C3"
        ' The bus of the WMI stand-in, names as Windows writes them.
        Dim VBarramento = Path.GetTempFileName()
        ' Each line gives id, class, class GUID, service and two names, separated by " | ". The
        ' camera and reader lines leave class and service empty.
        File.WriteAllLines(VBarramento, {
            VRede & " | Net | {4d36e972-e325-11ce-bfc1-08002be10318} | rtux64w10 | Realtek USB GbE | USB Ethernet adapter",
            VSensor & " | Sensor | {5175d334-c371-4806-b3ba-71fd53c9258d} | SensorsHIDClassDriver | Light sensor | USB sensor",
            VImpressora & " | Printer | {4d36e979-e325-11ce-bfc1-08002be10318} | usbprint | Brother HL | USB Printing Support",
            VCamera & " |  | {6bdd1fc6-810f-11d0-bec7-08002be2092f} |  | Webcam C270 | USB camera",
            VLeitor & " |  | {53d29ef7-377c-4d14-864b-eb3a85769359} |  | Fingerprint | USB fingerprint reader"})
        ' The variable points the device lookup at this file. It is cleared in the Finally so
        ' later tests do not read it.
        Environment.SetEnvironmentVariable("STANDIN_USB_DEVICES", VBarramento)
        Try
            Dim VEncontrados = GestorDeDispositivos.ObterListaDeDispositivosDisponiveis()
            ' Only the printer lands in Virtualizar; every other device is Ignorados, in file
            ' order.
            Assert.Equal({VRede, VSensor, VCamera, VLeitor}, VEncontrados.Ignorados.Select(Function(d) d.Id))
            ' Without PNPClass the type comes from the standard class GUID.
            Assert.Equal({"Net", "Sensor", "Imaging", "Biometric"}, VEncontrados.Ignorados.Select(Function(d) d.Tipo))
            Assert.Equal({VImpressora}, VEncontrados.Virtualizar.Select(Function(d) d.Id))

            ' Saved as Virtualizar: listed once; saved as blocked: kept out.
            Assert.Equal("usbdevicestoredirect:s:" & VImpressora,
                         GestorDeDispositivos.MontarAtualizarConfigRdp(GestorDeDispositivos.FParseConfigParaDispositivosUsbEncontrados(VImpressora, "", "")))
            ' A saved id is listed once, even though the scan finds the same device. Saved as
            ' blocked, it appears only with "-" and not among the virtualized.
            Assert.Equal("usbdevicestoredirect:s:-" & VImpressora,
                         GestorDeDispositivos.MontarAtualizarConfigRdp(GestorDeDispositivos.FParseConfigParaDispositivosUsbEncontrados("", "", VImpressora)))
        Finally
            Environment.SetEnvironmentVariable("STANDIN_USB_DEVICES", Nothing)
            File.Delete(VBarramento)
        End Try
    End Sub
End Class
