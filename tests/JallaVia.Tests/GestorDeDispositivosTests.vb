Imports Xunit

Public Class GestorDeDispositivosTests
    <Fact>
    Public Sub ParseConfig_SeparaListasSemVaziosEAparaEspacos()
        Dim VLista = GestorDeDispositivos.FParseConfigParaDispositivosUsbEncontrados(" USB\VID_1111&PID_2222\1 ;;USB\VID_3333&PID_4444\2", "USB\VID_5555&PID_6666\3", Nothing)
        Assert.Equal({"USB\VID_1111&PID_2222\1", "USB\VID_3333&PID_4444\2"}, VLista.Virtualizar.Select(Function(d) d.Id))
        Assert.Equal({"USB\VID_5555&PID_6666\3"}, VLista.Ignorados.Select(Function(d) d.Id))
        Assert.Empty(VLista.Bloquear)
    End Sub

    <Fact>
    Public Sub MontarConfigRdp_BloqueadosComMenosDepoisVirtualizados()
        Assert.Equal("usbdevicestoredirect:s:-a;b;c",
                     GestorDeDispositivos.MontarConfigRdp(GestorDeDispositivos.FParseConfigParaDispositivosUsbEncontrados("b;c", "x", "a")))
        Assert.Equal("usbdevicestoredirect:s:-a",
                     GestorDeDispositivos.MontarConfigRdp(GestorDeDispositivos.FParseConfigParaDispositivosUsbEncontrados("", "x", "a")))
        Assert.Equal("usbdevicestoredirect:s:b",
                     GestorDeDispositivos.MontarConfigRdp(GestorDeDispositivos.FParseConfigParaDispositivosUsbEncontrados("b", "", "")))
        Assert.Equal("usbdevicestoredirect:s:",
                     GestorDeDispositivos.MontarConfigRdp(GestorDeDispositivos.FParseConfigParaDispositivosUsbEncontrados("", "x", "")))
    End Sub
End Class
