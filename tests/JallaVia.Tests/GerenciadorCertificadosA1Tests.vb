Imports System.IO
Imports System.Security.Cryptography
Imports Xunit

Public Class GerenciadorCertificadosA1Tests

    ''' <summary>A self-signed certificate with its key in a .pfx (Mono.Security: Mono has no CertificateRequest).</summary>
    Private Shared Function FCriaPfx(VSenha As String, VValidade As Date) As String
        ' One 1024-bit key both signs the certificate and is its subject key, so issuer and
        ' subject are the same "CN=Teste A1".
        Dim VRsa As New RSACryptoServiceProvider(1024)
        ' NotAfter is the given VValidade and NotBefore is 30 days earlier. A VValidade in the
        ' past, like the one at 314, yields an already expired certificate.
        Dim VBuilder As New Mono.Security.X509.X509CertificateBuilder(3) With {
            .SerialNumber = {1, 2, CByte(Date.Now.Second)}, .IssuerName = "CN=Teste A1", .SubjectName = "CN=Teste A1",
            .NotBefore = VValidade.AddDays(-30), .NotAfter = VValidade, .SubjectPublicKey = VRsa}
        Dim VPkcs12 As New Mono.Security.X509.PKCS12() With {.Password = VSenha}
        VPkcs12.AddCertificate(New Mono.Security.X509.X509Certificate(VBuilder.Sign(VRsa)))
        VPkcs12.AddPkcs8ShroudedKeyBag(VRsa)
        Dim VArquivo = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".pfx")
        VPkcs12.SaveToFile(VArquivo)
        Return VArquivo
    End Function

    <Fact>
    Public Sub Certificado_AdicionaListaVenceERemove()
        ' A GUID in the name keeps the duplicate-name check at 326 from matching certificates left
        ' by other runs.
        Dim VNome = "Teste " & Guid.NewGuid().ToString("N")
        Dim VPfx = FCriaPfx("s3nha", Date.UtcNow.AddDays(30))
        Dim VVencido = FCriaPfx("s3nha", Date.UtcNow.AddDays(-1))
        Dim VItem As ItemCertificadoA1 = Nothing, VItemVencido As ItemCertificadoA1 = Nothing
        Try
            ' A wrong password makes the add throw CryptographicException instead of storing
            ' anything.
            Assert.Throws(Of CryptographicException)(Function() GerenciadorCertificadosA1.FAdicionarCertificado(VPfx, "errada", VNome, False))
            ' The name is passed padded with spaces. The listing at 321 shows it trimmed.
            VItem = GerenciadorCertificadosA1.FAdicionarCertificado(VPfx, "s3nha", " " & VNome & " ", True)

            Dim VListado = GerenciadorCertificadosA1.FListarCertificados().Single(Function(c) c.Id = VItem.Id)
            Assert.Equal(VNome, VListado.NomeAmigavel)
            Assert.Equal("CN=Teste A1", VListado.NomeSujeito)
            Assert.True(VListado.ExportarChavePrivada)
            Assert.False(GerenciadorCertificadosA1.FDataValidadeIsoEstaVencida(VListado.DataValidade))
            ' The lookup matches the name in upper case, so comparison ignores case.
            Assert.True(GerenciadorCertificadosA1.FJaExisteNomeAmigavel(VNome.ToUpper()))
            ' Adding again under a name already present throws InvalidOperationException.
            Assert.Throws(Of InvalidOperationException)(Function() GerenciadorCertificadosA1.FAdicionarCertificado(VPfx, "s3nha", VNome, False))

            GerenciadorCertificadosA1.PAlterarExportacaoChavePrivada(VItem.Id, False)
            Assert.False(GerenciadorCertificadosA1.FListarCertificados().Single(Function(c) c.Id = VItem.Id).ExportarChavePrivada)

            VItemVencido = GerenciadorCertificadosA1.FAdicionarCertificado(VVencido, "s3nha", VNome & " vencido", False)
            Assert.True(GerenciadorCertificadosA1.FDataValidadeIsoEstaVencida(VItemVencido.DataValidade))
            ' Once any stored certificate is expired, FExisteCertificadoVencido returns True.
            Assert.True(GerenciadorCertificadosA1.FExisteCertificadoVencido())

            GerenciadorCertificadosA1.PRemoverCertificado(VItem.Id)
            Assert.DoesNotContain(GerenciadorCertificadosA1.FListarCertificados(), Function(c) c.Id = VItem.Id)
            ' Removal also deletes the Id-named .pfx from the base folder.
            Assert.False(File.Exists(Path.Combine(GerenciadorCertificadosA1.FObterPastaBase(), VItem.Id & ".pfx")))
        Finally
            ' When the test gets this far, VItem was already removed at 335. Removing it again
            ' here does not throw, or the test would fail.
            If VItem IsNot Nothing Then GerenciadorCertificadosA1.PRemoverCertificado(VItem.Id)
            If VItemVencido IsNot Nothing Then GerenciadorCertificadosA1.PRemoverCertificado(VItemVencido.Id)
            File.Delete(VPfx) : File.Delete(VVencido)
        End Try
    End Sub
End Class
