Imports System.IO
Imports System.Windows.Forms
Imports JallaVia
Imports MeldeVik
Imports ServidorAtualizacao
Imports Xunit

''' <summary>
''' "Check for New Updates" as the status window opens it, against the update server stand-in: the panel the
''' server's answer leads to. The served folder holds no AlsaVio.exe, so a wrong "new version" could not hand
''' over (and end this process) but would show the error panel.
''' </summary>
<Collection("MeldeVik")>
Public Class FrmVerificarAtualizacoesTests
    Implements IDisposable

    Private ReadOnly VPastaInstalacao As String = Path.GetDirectoryName(GetType(Atualizacao).Assembly.Location)
    Private ReadOnly VArquivoConfig As String = Path.Combine(VPastaInstalacao, "MeldeVik.config")
    Private ReadOnly VConfigAnterior As Byte() = If(File.Exists(VArquivoConfig), File.ReadAllBytes(VArquivoConfig), Nothing)
    Private ReadOnly VPastaServida As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())).FullName

    Public Sub New()
        File.WriteAllText(Path.Combine(VPastaServida, "LeiaMe.txt"), "versao")
        File.WriteAllText(VArquivoConfig, "<config><VersaoSistema>1.0.0+abc123</VersaoSistema></config>")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(VPastaServida, True)
        If Directory.Exists(Path.Combine(VPastaInstalacao, "update")) Then Directory.Delete(Path.Combine(VPastaInstalacao, "update"), True)
        If VConfigAnterior IsNot Nothing Then File.WriteAllBytes(VArquivoConfig, VConfigAnterior) Else File.Delete(VArquivoConfig)
    End Sub

    ''' <summary>Shows the form and waits for the check (started by its one-second timer) to leave the progress panel.</summary>
    Private Shared Function FPainelAoFim() As String
        Using VForm As New FrmVerificarAtualizacoes
            VForm.Show()
            Dim VLimite = Date.Now.AddSeconds(30)
            While VForm.Controls.Find("PnlAtualizacao", True).Single().Visible AndAlso Date.Now < VLimite
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            End While
            Return String.Join(" ", {"PnlAtualizacao", "PnlVersaoAtual", "PnlErro", "PnlAtualizacaoPorToken"}.Where(Function(p) VForm.Controls.Find(p, True).Single().Visible))
        End Using
    End Function

    Private Function FStatus() As String
        Return Xml.Linq.XDocument.Load(VArquivoConfig).Root.Element("StatusAtualizacaoLocal")?.Value
    End Function

    <Fact>
    Public Sub MesmaVersaoMostraVersaoAtual_ServidorParadoMostraErro()
        Dim VServidor As New ServidorDeAtualizacao(VPastaServida, "1.0.0")
        VServidor.PIniciar()
        Try
            Assert.Equal("PnlVersaoAtual", FPainelAoFim())
            Assert.Equal("0", FStatus())
        Finally
            VServidor.PParar()
        End Try

        Assert.Equal("PnlErro", FPainelAoFim())
        Assert.Equal("2", FStatus())
    End Sub
End Class

''' <summary>
''' The pending-update alert's failure branch ("Update Now!" without an AlsaVio.exe among the downloaded files):
''' status 4, the alert says so, and its first button, now "Close", closes it. (Success ends the process.)
''' </summary>
<Collection("MeldeVik")>
Public Class FrmAlertaAtualizacaoTests
    Implements IDisposable

    Private ReadOnly VPastaInstalacao As String = Path.GetDirectoryName(GetType(Atualizacao).Assembly.Location)
    Private ReadOnly VPastaUpdate As String = Path.Combine(VPastaInstalacao, "update")
    Private ReadOnly VArquivoConfig As String = Path.Combine(VPastaInstalacao, "MeldeVik.config")
    Private ReadOnly VConfigAnterior As Byte() = If(File.Exists(VArquivoConfig), File.ReadAllBytes(VArquivoConfig), Nothing)

    Public Sub New()
        Directory.CreateDirectory(VPastaUpdate)
        File.WriteAllText(Path.Combine(VPastaUpdate, "LeiaMe.txt"), "versao")
        File.WriteAllText(VArquivoConfig, "<config><StatusAtualizacaoLocal>1</StatusAtualizacaoLocal></config>")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(VPastaUpdate, True)
        If VConfigAnterior IsNot Nothing Then File.WriteAllBytes(VArquivoConfig, VConfigAnterior) Else File.Delete(VArquivoConfig)
    End Sub

    <Fact>
    Public Sub AtualizarAgoraSemAlsaVio_StatusQuatroEBotaoFecha()
        Assert.True(New Atualizacao().FVerificaExisteAtualizacaoLocal())
        Using VAlerta As New FrmAlertaAtualizacao
            VAlerta.Show()
            Dim VBotao = CType(VAlerta.Controls.Find("BtnConcluirAtualizado", True).Single(), Button)
            Dim VTituloAntes = VAlerta.Controls.Find("LblTitulo", True).Single().Text
            Dim VBotaoAntes = VBotao.Text

            VBotao.PerformClick()

            Assert.Equal("4", Xml.Linq.XDocument.Load(VArquivoConfig).Root.Element("StatusAtualizacaoLocal").Value)
            Assert.NotEqual(VTituloAntes, VAlerta.Controls.Find("LblTitulo", True).Single().Text)
            Assert.NotEqual(VBotaoAntes, VBotao.Text)
            Assert.True(VBotao.Enabled AndAlso VAlerta.Controls.Find("BtnCancelarAtualizacao", True).Single().Enabled)

            VBotao.PerformClick()
            Assert.False(VAlerta.Visible)
        End Using
    End Sub
End Class
