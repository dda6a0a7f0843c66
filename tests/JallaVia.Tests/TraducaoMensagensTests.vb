Imports System.Globalization
Imports System.Threading
Imports JallaVia.TraducaoMensagens
Imports Xunit

Public Class TraducaoMensagensTests
    <Fact>
    Public Sub Traducao_PelaCulturaComQuedaParaIngles()
        ' CurrentCulture belongs to the thread, so it is saved and restored in the Finally to keep
        ' other tests on this thread unaffected.
        Dim VCultura = Thread.CurrentThread.CurrentCulture
        Try
            Thread.CurrentThread.CurrentCulture = New CultureInfo("pt-BR")
            Assert.Equal("Fechar", LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.HISTORY_CLOSE))
            Thread.CurrentThread.CurrentCulture = New CultureInfo("es-ES")
            Assert.Equal("Cerrar", LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.HISTORY_CLOSE))
            Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
            ' There is no German text, so the English one is returned.
            Assert.Equal("Close", LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.HISTORY_CLOSE))
        Finally
            Thread.CurrentThread.CurrentCulture = VCultura
        End Try
        ' Obter takes the language code directly. " FR " with spaces still falls back to English,
        ' and "PT" in upper case finds Portuguese.
        Assert.Equal("Close", MensagensConnectionStatus.Obter(" FR ", MensagensConnectionStatus.HISTORY_CLOSE))
        Assert.Equal("Fechar", MensagensConnectionStatus.Obter("PT", MensagensConnectionStatus.HISTORY_CLOSE))
        ' An unknown key gives an empty string rather than an exception.
        Assert.Equal("", MensagensConnectionStatus.Obter("pt", "CHAVE_QUE_NAO_EXISTE"))
    End Sub
End Class
