Imports System.IO
Imports System.Reflection
Imports System.Security.Cryptography
Imports System.Windows.Forms
Imports JallaVia
Imports MeldeVik
Imports Microsoft.Win32
Imports Xunit

''' <summary>
''' One test per job shown (no argument: install check and details; /CERT: certificates), through the forms
''' as FrmStart opens them. Needs a display (run-tests.sh runs under xvfb-run).
''' </summary>
<Collection("MeldeVik")>
Public Class FormulariosTests
    Implements IDisposable

    Private ReadOnly VArquivoConfig As String = Path.Combine(Application.StartupPath, "MeldeVik.config")
    ''' <summary>
    ''' The exact previous bytes are kept so that Dispose can restore the file, or delete it if
    ''' these tests created it.
    ''' </summary>
    Private ReadOnly VConfigAnterior As Byte() = If(File.Exists(VArquivoConfig), File.ReadAllBytes(VArquivoConfig), Nothing)

    Public Sub Dispose() Implements IDisposable.Dispose
        If VConfigAnterior IsNot Nothing Then File.WriteAllBytes(VArquivoConfig, VConfigAnterior) Else File.Delete(VArquivoConfig)
    End Sub

    Private Shared Function FTexto(ByVal formulario As Form, ByVal controle As String) As String
        ' Find with True also searches nested containers. Single fails if the control is missing
        ' or found twice.
        Return formulario.Controls.Find(controle, True).Single().Text
    End Function

    <Fact>
    Public Sub SemArgumento_VerificacaoDaInstalacaoListaArquivosGGFaltantes()
        Using VStart As New FrmStart()
            ' The check is private, so it is invoked through reflection on a FrmStart instance.
            Dim VVerifica = GetType(FrmStart).GetMethod("FVerificaArquivosInstaladosCorretamenteGoGlobal", BindingFlags.NonPublic Or BindingFlags.Instance)
            ' Without the gg files the check returns False and leaves an FrmProblemasInstalacao
            ' open. Its list holds full paths under StartupPath.
            Assert.False(CBool(VVerifica.Invoke(VStart, Nothing)))
            Dim VProblemas = Application.OpenForms.OfType(Of FrmProblemasInstalacao)().Single()
            Dim VLista = FTexto(VProblemas, "TxtArquivosFaltantes")
            Assert.Contains(Application.StartupPath, VLista)
            Assert.Contains("gg\gg-client.exe", VLista)
            Assert.Contains("gg\UpdateClient.dll", VLista)
            ' The problems form stays open after the check. It is disposed here so that later
            ' tests calling Single on Application.OpenForms do not find it.
            VProblemas.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub SemArgumento_RegistroInternetExplorerSoValeComSeuArquivo()
        Const VChave As String = "CLSID\{1241F20B-0688-45A5-ADB2-208AFE4A5DDC}\InprocServer32"
        ' The default value is saved so the Finally can put the key back as it was.
        Dim VAnterior = Registry.ClassesRoot.OpenSubKey(VChave)?.GetValue("")
        Dim VArquivo = Path.GetTempFileName()
        Try
            ' The default value points at an existing file, so the check passes. Once that file is
            ' deleted the same check fails.
            Registry.ClassesRoot.CreateSubKey(VChave).SetValue("", VArquivo)
            Using VStart As New FrmStart()
                Dim VVerifica = GetType(FrmStart).GetMethod("FVerificaRegistroInternetExplorerParaChamadaDoAplicativo", BindingFlags.NonPublic Or BindingFlags.Instance)
                Assert.True(CBool(VVerifica.Invoke(VStart, Nothing)))
                File.Delete(VArquivo)
                Assert.False(CBool(VVerifica.Invoke(VStart, Nothing)))
            End Using
        Finally
            File.Delete(VArquivo)
            ' The key is removed if it did not exist before; otherwise its previous value is
            ' written back.
            If VAnterior Is Nothing Then Registry.ClassesRoot.DeleteSubKeyTree(VChave, False) Else Registry.ClassesRoot.CreateSubKey(VChave).SetValue("", VAnterior)
        End Try
    End Sub

    <Fact>
    Public Sub Detalhes_MostraVersaoPastaMacEIp()
        Using VDetalhes As New FrmDetalhesInstacao()
            ' Showing the form runs its load, which fills the details text box.
            VDetalhes.Show()
            Dim VTexto = FTexto(VDetalhes, "TxtDetalhesInstalacao")
            Assert.Contains(Application.ProductVersion, VTexto)
            Assert.Contains(Application.StartupPath, VTexto)
            ' Searching from the "Mac-Address" and "Ip-Address" labels ties each value to its own
            ' line rather than any match elsewhere in the text.
            Assert.Contains(ObjFunctions.FRetornaMacAddress(), VTexto.Substring(VTexto.IndexOf("Mac-Address")))
            Assert.Contains(ObjFunctions.FRetornaIPAddress(), VTexto.Substring(VTexto.IndexOf("Ip-Address")))
            ' The USB scan runs on a task that reads MeldeVik.config and comes back through Invoke: let it end here.
            Dim VLimite = Date.Now.AddSeconds(20)
            ' Messages are pumped for up to 20 seconds until ListaDispositivosUSB is set. This
            ' lets the scan's Invoke run before the form is disposed.
            While VDetalhes.ListaDispositivosUSB Is Nothing AndAlso Date.Now < VLimite
                Application.DoEvents()
            End While
        End Using
    End Sub

    <Fact>
    Public Sub Certificados_ListaNomeValidadeEEmissor()
        Dim VRsa As New RSACryptoServiceProvider(1024)
        Dim VBuilder As New Mono.Security.X509.X509CertificateBuilder(3) With {
            .SerialNumber = {7, 1}, .IssuerName = "CN=Emissor Teste", .SubjectName = "CN=Ana",
            .NotBefore = Date.UtcNow.AddDays(-1), .NotAfter = Date.UtcNow.AddDays(60), .SubjectPublicKey = VRsa}
        Dim VPkcs12 As New Mono.Security.X509.PKCS12() With {.Password = "s3nha"}
        VPkcs12.AddCertificate(New Mono.Security.X509.X509Certificate(VBuilder.Sign(VRsa)))
        VPkcs12.AddPkcs8ShroudedKeyBag(VRsa)
        Dim VPfx = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".pfx")
        VPkcs12.SaveToFile(VPfx)
        Dim VNome = "Teste " & Guid.NewGuid().ToString("N")
        ' The certificate is added before the form opens, so its grid already includes it.
        Dim VItem = GerenciadorCertificadosA1.FAdicionarCertificado(VPfx, "s3nha", VNome, False)
        Try
            Using VCertificados As New FrmCertificadosA1()
                VCertificados.Show()
                Dim VGrade = VCertificados.Controls.OfType(Of DataGridView)().Single()
                ' The row is found by its first cell holding the friendly name.
                Dim VLinha = VGrade.Rows.Cast(Of DataGridViewRow)().Single(Function(l) CStr(l.Cells(0).Value) = VNome)
                Dim VCelulas = VLinha.Cells.Cast(Of DataGridViewCell)().Select(Function(c) CStr(c.Value)).ToList()
                Assert.Contains(VCelulas, Function(c) c IsNot Nothing AndAlso c.Contains("Emissor Teste"))
                ' The expiry is shown as a local short date, "d" in the current culture, of the
                ' 60-day NotAfter.
                Assert.Contains(Date.UtcNow.AddDays(60).ToLocalTime().ToString("d"), VCelulas)
            End Using
        Finally
            ' The certificate and the temp .pfx are removed even when the form assertions fail.
            GerenciadorCertificadosA1.PRemoverCertificado(VItem.Id)
            File.Delete(VPfx)
        End Try
    End Sub
End Class
