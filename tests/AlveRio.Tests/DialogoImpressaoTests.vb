Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' The print options dialog and FrmMain's queue in this process, with MeldeVik.config of the running
''' program's folder (here the test runner's, put back after).
''' </summary>
<Collection("AlveRio")>
Public Class DialogoImpressaoTests
    Implements IDisposable

    ''' <summary>
    ''' The code under test reads MeldeVik.config from Application.StartupPath, so the tests have to
    ''' write the runner's own config file. Every test in the "AlveRio" collection shares that file,
    ''' and xUnit runs the tests of one collection one after another.
    ''' </summary>
    Private ReadOnly VArquivoConfig As String = Path.Combine(Application.StartupPath, "MeldeVik.config")
    ''' <summary>
    ''' This holds the bytes of a config that existed before the test, or stays Nothing when there
    ''' was none. Dispose uses that difference to choose between restoring the file and deleting it.
    ''' </summary>
    Private ReadOnly VConfigAnterior As Byte()
    Private ReadOnly VPasta As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())).FullName

    Public Sub New()
        If File.Exists(VArquivoConfig) Then VConfigAnterior = File.ReadAllBytes(VArquivoConfig)
        ' Both keys start as "Anterior", so an assertion can tell a value the dialog wrote, or a
        ' value it cleared, apart from one that was left alone.
        File.WriteAllText(VArquivoConfig, "<config><PDFPrintOption>Anterior</PDFPrintOption><PDFDirectPrinterName>Anterior</PDFDirectPrinterName></config>")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If VConfigAnterior IsNot Nothing Then File.WriteAllBytes(VArquivoConfig, VConfigAnterior) Else File.Delete(VArquivoConfig)
        Directory.Delete(VPasta, True)
    End Sub

    ''' <summary>"Remember" stores the choice made (the default printer as "Default"); unchecked clears both.</summary>
    <Theory>
    <InlineData(True, False, "x", "AutoPDF", "")>
    <InlineData(True, True, "Sala 2", "AutoPrint", "Sala 2")>
    <InlineData(True, True, Nothing, "AutoPrint", "Default")>
    <InlineData(False, True, "Sala 2", "", "")>
    Public Sub Escolha_Lembrar_GravaOpcaoEImpressora(lembrar As Boolean, imprimir As Boolean, impressora As String, opcao As String, nomeImpressora As String)
        Dim VArquivo As String = Path.Combine(VPasta, "c.pdf")
        File.WriteAllText(VArquivo, "%PDF-1.4")
        Dim VDialogo As New FrmPDFPrinterOption(VArquivo)
        VDialogo.Show()
        ' The messages are pumped once after Show, so whatever the form does while loading has
        ' already run before the test sets its controls.
        Application.DoEvents()
        VDialogo.ChkLembrarEscolha.Checked = lembrar
        ' A Nothing printer in the data stands for the system default. The combo gets the name
        ' FCarregaNomeImpressoraPadrao returns, and the third row expects that choice stored as
        ' "Default".
        VDialogo.CmbImpressao.Text = If(impressora, FCarregaNomeImpressoraPadrao())
        If imprimir Then VDialogo.BtnEnviarParaImpressora.PerformClick() Else VDialogo.BtnAbrirEmPDF.PerformClick()

        ' Pressing either button has to close and dispose the dialog.
        Assert.True(VDialogo.IsDisposed)
        ' For example, row (False, True, "Sala 2") presses the print button, but with "remember"
        ' unchecked it expects both keys to be empty.
        Assert.Equal(opcao, FCarregaOpcaoDeVisualizacaoOuImpressaoDiretaArquivoPDF())
        Assert.Equal(nomeImpressora, FCarregaConfiguracaoImpressoraPraEnvioDiretoImpressao())
    End Sub

    ''' <summary>
    ''' With no option set a new PDF opens the dialog, counting itself and the queued ones; "cancel all"
    ''' closes it and drops the queue, and those PDFs come back neither as dialogs nor by the polling.
    ''' </summary>
    <Fact>
    Public Sub SemOpcao_Dialogo_CancelarTudoEsvaziaAFila()
        ' An empty config means no print option is set, which is the case in which a new PDF opens
        ' the dialog.
        File.WriteAllText(VArquivoConfig, "<config></config>")
        ' The watched folder is pointed at the scratch folder before the watcher is started, so
        ' the three PDFs below are the ones it sees.
        VEnderecoDiretorioImpressaoPDFTsPlus = VPasta
        Dim VPrincipal As New FrmMain
        Dim VDialogos As New List(Of FrmPDFPrinterOption)
        Dim VQuantidadeAoCancelar As Integer = -1
        Try
            Assert.NotEqual(IntPtr.Zero, VPrincipal.Handle)
            ' The watcher's start method is private, so it is invoked by reflection on the form
            ' whose handle was just created.
            GetType(FrmMain).GetMethod("PIniciaServicoControleImpressaoPDFTsPlus", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(VPrincipal, Nothing)
            Dim VInicio As Date = Now
            For Each VNome As String In {"c", "d", "e"}
                File.WriteAllText(Path.Combine(VPasta, VNome & ".pdf"), "%PDF-1.4")
            Next

            ' A Windows Forms timer raises Tick on this thread while DoEvents pumps messages, so
            ' the dialog is inspected and clicked on the UI thread.
            Using VRelogio As New Windows.Forms.Timer With {.Interval = 200}
                AddHandler VRelogio.Tick,
                    Sub()
                        For Each VDialogo As FrmPDFPrinterOption In Application.OpenForms.OfType(Of FrmPDFPrinterOption)().ToList()
                            If Not VDialogos.Contains(VDialogo) Then VDialogos.Add(VDialogo)
                            ' Cancel is pressed once the dialog counts all three PDFs, or after 8
                            ' s so a slow queue still ends. VQuantidadeAoCancelar records the
                            ' count seen at that moment, and the test expects it to be 3.
                            If VPrincipal.FObterQuantidadeRestanteIncluindoJobAtual() = 3 OrElse (Now - VInicio).TotalSeconds > 8 Then
                                VQuantidadeAoCancelar = VPrincipal.FObterQuantidadeRestanteIncluindoJobAtual()
                                VDialogo.BtnCancelarFilaImpressao.PerformClick()
                            End If
                        Next
                    End Sub
                VRelogio.Start()
                ' Past the first polling of the folder.
                While (Now - VInicio).TotalSeconds < 17
                    ' The short sleep between pumps keeps this loop from spinning for the full 17
                    ' s.
                    Application.DoEvents()
                    Thread.Sleep(50)
                End While
            End Using

            ' Only one dialog was seen in the whole 17 s, so neither the cancelled PDFs nor the
            ' folder polling reopened it.
            Assert.Single(VDialogos)
            Assert.Equal(3, VQuantidadeAoCancelar)
            Assert.Equal(0, VPrincipal.FObterQuantidadeRestanteIncluindoJobAtual())
        Finally
            ' The watcher and the folder setting live outside the form, so they are switched off
            ' and cleared here. Otherwise later tests in the collection would still see them.
            FswImpressaoPDFTsPlus.EnableRaisingEvents = False
            VEnderecoDiretorioImpressaoPDFTsPlus = ""
            VPrincipal.Dispose()
        End Try
    End Sub
End Class
