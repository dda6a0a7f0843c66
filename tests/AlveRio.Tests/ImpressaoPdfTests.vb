Imports System.Drawing.Printing
Imports System.IO
Imports System.Threading
Imports System.Web
Imports Xunit

''' <summary>
''' AlveRio.exe started as MeldeVik starts it ("&lt;url-encoded folder&gt;MyPDFprinting") from a scratch
''' install folder (its MeldeVik.config, Log\ and ts\SumatraPDF.exe, the host program stand-in that
''' records its arguments in STANDIN_LOG), under the display the tests run with.
''' </summary>
<Collection("AlveRio")>
Public Class ImpressaoPdfTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own root under the temp folder, and Dispose deletes that root with
    ''' everything in it.
    ''' </summary>
    Private ReadOnly VRaiz As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())).FullName
    Private ReadOnly VInstalacao As String = Directory.CreateDirectory(Path.Combine(VRaiz, "inst")).FullName
    ''' <summary>
    ''' The watched folder sits beside inst and is named MyPDFprinting. The program receives the
    ''' root's path, URL-encoded, with that name appended.
    ''' </summary>
    Private ReadOnly VPasta As String = Directory.CreateDirectory(Path.Combine(VRaiz, "MyPDFprinting")).FullName
    ''' <summary>
    ''' ProgramaHospedeiro.exe is installed as ts\SumatraPDF.exe. It appends a line with the program
    ''' name and its arguments to the file that STANDIN_LOG names.
    ''' </summary>
    Private ReadOnly VLogHospedeiro As String = Path.Combine(VRaiz, "standins.log")

    Public Sub New()
        Dim VOrigem As String = Path.GetDirectoryName(GetType(FrmMain).Assembly.Location)
        ' This copies every DLL plus AlveRio.exe and any file whose name begins with it, such as
        ' its .config.
        For Each VArquivo As String In Directory.GetFiles(VOrigem).Where(Function(f) f.EndsWith(".dll") OrElse Path.GetFileName(f).StartsWith("AlveRio.exe"))
            File.Copy(VArquivo, Path.Combine(VInstalacao, Path.GetFileName(VArquivo)))
        Next
        Directory.CreateDirectory(Path.Combine(VInstalacao, "ts"))
        File.Copy(Path.Combine(VOrigem, "ProgramaHospedeiro.exe"), Path.Combine(VInstalacao, "ts", "SumatraPDF.exe"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(VRaiz, True)
    End Sub

    Private Function FInicia(ByVal config As String) As Process
        File.WriteAllText(Path.Combine(VInstalacao, "MeldeVik.config"), config)
        ' HttpUtility.UrlEncode turns "/" into "%2f". For example, a root of /tmp/abc gives the
        ' argument "%2ftmp%2fabc%2fMyPDFprinting", which contains no spaces and needs no quotes.
        Dim VInicio As New ProcessStartInfo("mono", """" & Path.Combine(VInstalacao, "AlveRio.exe") & """ " & HttpUtility.UrlEncode(VRaiz & "/") & "MyPDFprinting") With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        ' MONO_IOMAP=all makes Mono ignore case and accept backslashes, so Windows-style paths
        ' built by the program resolve here.
        VInicio.EnvironmentVariables("MONO_IOMAP") = "all"
        VInicio.EnvironmentVariables("STANDIN_LOG") = VLogHospedeiro
        Dim VProcesso As Process = Process.Start(VInicio)
        ' Both redirected streams are read asynchronously so their pipe buffers never fill up and
        ' block the child process.
        VProcesso.BeginOutputReadLine()
        VProcesso.BeginErrorReadLine()
        ' The test waits until the log reports that the print watcher started. If the wait times
        ' out, the log text becomes the failure message.
        Assert.True(FAguarda(Function() FLog().Contains("Evento de controle de impressão foi iniciado com sucesso.")), FLog())
        Return VProcesso
    End Function

    Private Function FLog() As String
        Dim VArquivo As String = Path.Combine(VInstalacao, "Log", "LogMeldeVik.txt")
        ' A log that does not exist yet reads as "", so FAguarda can poll before the program
        ' creates it.
        Return If(File.Exists(VArquivo), File.ReadAllText(VArquivo), "")
    End Function

    Private Function FHospedeiro() As String
        Return If(File.Exists(VLogHospedeiro), File.ReadAllText(VLogHospedeiro), "")
    End Function

    ''' <summary>
    ''' This polls up to 100 times at 200 ms, about 20 s in all, then makes one final check whose
    ''' result decides.
    ''' </summary>
    Private Shared Function FAguarda(ByVal condicao As Func(Of Boolean)) As Boolean
        For VTentativa As Integer = 1 To 100
            If condicao() Then Return True
            Thread.Sleep(200)
        Next
        Return condicao()
    End Function

    ''' <summary>A new PDF goes to the viewer or the printer the config names, with no dialog.</summary>
    <Theory>
    <InlineData("AutoPDF", "", "")>
    <InlineData("AutoPrint", "Sala 2", " -print-to ""Sala 2""")>
    <InlineData("AutoPrint", "DEFAULT", Nothing)>
    Public Sub NovoPdf_OpcaoConfigurada_AbreOuImprime(opcao As String, impressora As String, esperado As String)
        ' A Nothing expectation stands for "print to the default printer", and the expected
        ' arguments are worked out from the machine's default.
        If esperado Is Nothing Then
            Dim VPadrao As String = New PrinterSettings().PrinterName
            ' The stand-in quotes only arguments with spaces.
            esperado = If(VPadrao = "", " -print-to-default", " -print-to " & If(VPadrao.Contains(" "), """" & VPadrao & """", VPadrao))
        End If
        Using VProcesso As Process = FInicia("<config><PDFPrintOption>" & opcao & "</PDFPrintOption><PDFDirectPrinterName>" & impressora & "</PDFDirectPrinterName></config>")
            Try
                Dim VNovo As String = Path.Combine(VPasta, "novo.pdf")
                File.WriteAllText(VNovo, "%PDF-1.4")
                ' The match must end with a newline right after the expected arguments, so any
                ' extra argument fails it. For AutoPDF, esperado is "", so only the path may
                ' follow the program name.
                Assert.True(FAguarda(Function() FHospedeiro().Contains("SumatraPDF.exe " & VNovo & esperado & Environment.NewLine)), FHospedeiro() & FLog())
                ' Handling without an error is part of the contract, so any "ERRO" in the log
                ' fails the test even when the launch line appeared.
                Assert.DoesNotContain("ERRO", FLog())
            Finally
                VProcesso.Kill()
                VProcesso.WaitForExit()
            End Try
        End Using
    End Sub

    ''' <summary>A PDF written in two parts with a pause goes to the printer once it is complete.</summary>
    <Fact>
    Public Sub PdfEscritoEmDuasPartes_ImprimeOCompleto()
        Using VProcesso As Process = FInicia("<config><PDFPrintOption>AutoPrint</PDFPrintOption><PDFDirectPrinterName>Sala 2</PDFDirectPrinterName></config>")
            Try
                Dim VNovo As String = Path.Combine(VPasta, "grande.pdf")
                File.WriteAllText(VNovo, "%PDF-1.4")
                ' The pause gives a handler that reacts too early the chance to send the
                ' incomplete file. The next line checks that nothing was reported as sent.
                Thread.Sleep(500)
                Assert.DoesNotContain("enviado com sucesso", FLog())
                File.AppendAllText(VNovo, " %%EOF")
                ' The program is launched only after the append that completes the file, and the
                ' earlier check shows it was not launched before.
                Assert.True(FAguarda(Function() FHospedeiro().Contains("SumatraPDF.exe " & VNovo & " -print-to ""Sala 2""")), FHospedeiro() & FLog())
            Finally
                VProcesso.Kill()
                VProcesso.WaitForExit()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' At start PDFs two or more days old are deleted; the others are the baseline, which neither the
    ''' watcher nor the 15 s folder polling hands on, while a new one is handled once.
    ''' </summary>
    <Fact>
    Public Sub Inicio_ApagaAntigos_IgnoraExistentes_TrataNovoUmaVez()
        Dim VAntigo As String = Path.Combine(VPasta, "antigo.pdf"), VOntem As String = Path.Combine(VPasta, "ontem.pdf"), VExistente As String = Path.Combine(VPasta, "existente.pdf")
        ' The files are 3 days, 1 day and 0 days old. Both creation and write times are set, so
        ' the cleanup sees the same age whichever timestamp it reads.
        For Each VPar In {Tuple.Create(VAntigo, -3), Tuple.Create(VOntem, -1), Tuple.Create(VExistente, 0)}
            File.WriteAllText(VPar.Item1, "%PDF-1.4")
            File.SetCreationTime(VPar.Item1, Now.AddDays(VPar.Item2))
            File.SetLastWriteTime(VPar.Item1, Now.AddDays(VPar.Item2))
        Next

        ' Timing starts before launch, so the later sleep reaches 17 s after start, past the first
        ' 15 s polling.
        Dim VInicio As Date = Now
        Using VProcesso As Process = FInicia("<config><PDFPrintOption>AutoPDF</PDFPrintOption></config>")
            Try
                ' The 3-day file is deleted at startup, while the 1-day file is under the two-day
                ' limit and stays.
                Assert.True(FAguarda(Function() Not File.Exists(VAntigo)), FLog())
                Assert.True(File.Exists(VOntem))
                Dim VNovo As String = Path.Combine(VPasta, "novo.pdf")
                File.WriteAllText(VNovo, "%PDF-1.4")
                Assert.True(FAguarda(Function() FHospedeiro().Contains(VNovo)), FLog())
                ' Past the first polling of the folder.
                Thread.Sleep(CInt(Math.Max(0, 17000 - (Now - VInicio).TotalMilliseconds)))
                ' Exactly one launch line after the polling means novo.pdf was handled once, and
                ' ontem.pdf and existente.pdf were never handed on.
                Assert.Single(FHospedeiro().Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries))
            Finally
                VProcesso.Kill()
                VProcesso.WaitForExit()
            End Try
        End Using
    End Sub
End Class
