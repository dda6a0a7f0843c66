Imports System.Globalization
Imports System.IO
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Web.Script.Serialization

Public NotInheritable Class GerenciadorCertificadosA1

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Repeating key for the character-shift cipher. Only the characters at positions 1 to 50 are
    ''' ever read, so the key must hold at least 51 characters.
    ''' </summary>
    Private Const VChave As String = "assbdFbdpdPdpfPdAAdpeoseslsQQEcDDldiVVkadiedkdkLLnm"
    ''' <summary>
    ''' One serializer shared by all methods, used to turn ItemCertificadoA1 metadata into JSON and
    ''' back before and after the cipher.
    ''' </summary>
    Private Shared ReadOnly VSerializer As New JavaScriptSerializer()

    ''' <summary>
    ''' Returns the round-trip "o" form. Since the value is UTC by then, the text ends in "Z", which
    ''' FDataValidadeIsoEstaVencida later reads back as UTC. A Local or Unspecified input is treated
    ''' as local time and converted first.
    ''' </summary>
    Private Shared Function FInstanteUtcParaIsoGlobal(instanteUtc As Date) As String
        Dim VInstante = If(instanteUtc.Kind = DateTimeKind.Utc,
                           instanteUtc,
                           instanteUtc.ToUniversalTime())
        Return VInstante.ToString("o", CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Every method reaches the storage folder through here. The folder is created on demand, so
    ''' callers can assume it exists.
    ''' </summary>
    Public Shared Function FObterPastaBase() As String

        Dim VPasta = Path.Combine(
Environment.GetFolderPath(Environment.SpecialFolder.UserProfile),
"RDP6",
"MyCertificate")

        If Not Directory.Exists(VPasta) Then
            Directory.CreateDirectory(VPasta)
        End If

        FObterPastaBase = VPasta

    End Function

    ''' <summary>
    ''' Opens the PFX with the password as a test. Any exception, whether a wrong password, an
    ''' unreadable file or a bad format, gives False. Reset releases the loaded certificate whether
    ''' or not loading succeeded.
    ''' </summary>
    Public Shared Function FValidarPfxESenha(caminho As String, senha As String) As Boolean

        Dim VCert As X509Certificate2 = Nothing
        Try
            VCert = New X509Certificate2(caminho, senha, X509KeyStorageFlags.DefaultKeySet)
            FValidarPfxESenha = True
        Catch
            FValidarPfxESenha = False
        Finally
            If VCert IsNot Nothing Then VCert.Reset()
        End Try

    End Function

    ''' <summary>
    ''' Blank names never count as duplicates. Each call decrypts and reads every stored .db file.
    ''' The comparison trims only the argument, because stored names were already trimmed when they
    ''' were added.
    ''' </summary>
    Public Shared Function FJaExisteNomeAmigavel(nomeAmigavel As String) As Boolean

        If String.IsNullOrWhiteSpace(nomeAmigavel) Then Return False

        For Each item In FListarCertificados()
            If String.Equals(item.NomeAmigavel, nomeAmigavel.Trim(), StringComparison.OrdinalIgnoreCase) Then Return True
        Next

        FJaExisteNomeAmigavel = False

    End Function

    ''' <summary>
    ''' Checks the input, copies the PFX under a new GUID name, writes the encrypted metadata beside
    ''' it as GUID.db, and returns the metadata.
    ''' </summary>
    Public Shared Function FAdicionarCertificado(caminhoOrigem As String, senha As String,
                                                 nomeAmigavel As String, exportarChavePrivada As Boolean) As ItemCertificadoA1

        ' All of these checks run before any file is written, so a failure here leaves nothing to
        ' clean up.
        If String.IsNullOrWhiteSpace(caminhoOrigem) OrElse Not File.Exists(caminhoOrigem) Then
            Throw New FileNotFoundException("Arquivo de certificado não encontrado.")
        End If
        If String.IsNullOrWhiteSpace(senha) Then Throw New ArgumentException("Senha obrigatória.")
        If String.IsNullOrWhiteSpace(nomeAmigavel) Then Throw New ArgumentException("Nome amigável obrigatório.")
        If FJaExisteNomeAmigavel(nomeAmigavel) Then
            Throw New InvalidOperationException("Já existe um certificado com este nome amigável.")
        End If
        If Not FValidarPfxESenha(caminhoOrigem, senha) Then
            Throw New CryptographicException("Senha incorreta ou arquivo de certificado inválido.")
        End If

        Dim VId = Guid.NewGuid().ToString()
        Dim VPasta = FObterPastaBase()
        Dim VCaminhoPfx = Path.Combine(VPasta, VId & ".pfx")
        Dim VCaminhoDb = Path.Combine(VPasta, VId & ".db")

        Try
            ' Overwrite is False. The GUID name makes a collision unlikely, but if the target
            ' exists, Copy throws and the rollback below runs.
            File.Copy(caminhoOrigem, VCaminhoPfx, False)

            ' Loads the copied file, not the source, so the metadata describes exactly what was
            ' stored.
            Dim VCert As New X509Certificate2(VCaminhoPfx, senha, X509KeyStorageFlags.DefaultKeySet)
            Dim VItem As ItemCertificadoA1
            Try
                VItem = New ItemCertificadoA1() With {
.Id = VId,
.NomeAmigavel = nomeAmigavel.Trim(),
.NomeArquivoOriginal = Path.GetFileName(caminhoOrigem),
.Senha = senha,
.DataAdicao = FInstanteUtcParaIsoGlobal(Date.UtcNow),
.DataValidade = FInstanteUtcParaIsoGlobal(VCert.NotAfter.ToUniversalTime()),
.Emissor = If(VCert.Issuer, String.Empty),
.NomeSujeito = If(VCert.Subject, String.Empty),
.Thumbprint = If(VCert.Thumbprint, String.Empty),
.ExportarChavePrivada = exportarChavePrivada
}
            Finally
                VCert.Reset()
            End Try

            Dim VJson = VSerializer.Serialize(VItem)
            Dim VCifrado = FCriptografaMensagemCertificadosA1(VJson)
            ' The cipher returns an empty string on failure. The guard turns that into an
            ' exception, which also triggers the rollback.
            If String.IsNullOrEmpty(VCifrado) Then Throw New InvalidOperationException("Falha ao criptografar metadados do certificado.")
            File.WriteAllText(VCaminhoDb, VCifrado, System.Text.Encoding.UTF8)

            Return VItem
        Catch
            ' Rollback: removes whichever of the pair was created, then rethrows. A .pfx without a
            ' .db, or a .db without a .pfx, would otherwise be ignored or listed wrongly.
            If File.Exists(VCaminhoPfx) Then
                Try : File.Delete(VCaminhoPfx) : Catch : End Try
            End If
            If File.Exists(VCaminhoDb) Then
                Try : File.Delete(VCaminhoDb) : Catch : End Try
            End If
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Builds the list only from .db files that decrypt and deserialize and whose matching .pfx
    ''' still exists. A bad file is logged and skipped instead of failing the whole list.
    ''' </summary>
    Public Shared Function FListarCertificados() As List(Of ItemCertificadoA1)

        Dim VLista = New List(Of ItemCertificadoA1)()
        Dim VPasta = FObterPastaBase()
        If Not Directory.Exists(VPasta) Then Return VLista

        For Each VArq In Directory.GetFiles(VPasta, "*.db", SearchOption.TopDirectoryOnly)
            Try
                Dim VConteudo = File.ReadAllText(VArq, System.Text.Encoding.UTF8)
                If String.IsNullOrWhiteSpace(VConteudo) Then Continue For

                Dim VJson = FDescriptografaMensagemCertificadosA1(VConteudo)
                If String.IsNullOrWhiteSpace(VJson) Then Continue For

                Dim VItem = VSerializer.Deserialize(Of ItemCertificadoA1)(VJson)
                If VItem IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(VItem.Id) AndAlso
                   File.Exists(Path.Combine(VPasta, VItem.Id & ".pfx")) Then
                    VLista.Add(VItem)
                End If
            Catch ex As Exception
                ObjControleLogs.PArmazenaLogTabulado("CertificadosA1", "ERRO", "Arquivo ignorado: " & VArq & " — " & ex.Message, "")
            End Try
        Next

        ' Sorted by friendly name, ignoring case, so the order does not depend on the order of the
        ' GUID file names.
        VLista.Sort(Function(item1, item2) String.Compare(item1.NomeAmigavel, item2.NomeAmigavel, StringComparison.OrdinalIgnoreCase))

        FListarCertificados = VLista

    End Function

    ''' <summary>
    ''' A blank or unparsable date counts as not expired. RoundtripKind keeps a trailing "Z" as Utc,
    ''' and an offset becomes Local, which is then converted.
    ''' </summary>
    Public Shared Function FDataValidadeIsoEstaVencida(isoUtc As String) As Boolean

        If String.IsNullOrWhiteSpace(isoUtc) Then Return False

        Dim VDataUtc As Date
        If Not Date.TryParse(isoUtc, CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind, VDataUtc) Then
            Return False
        End If

        Dim VUtc = If(VDataUtc.Kind = DateTimeKind.Utc, VDataUtc, VDataUtc.ToUniversalTime())
        FDataValidadeIsoEstaVencida = Date.UtcNow > VUtc

    End Function

    ''' <summary>
    ''' Stops at the first expired certificate it finds. Certificates with no valid date are never
    ''' counted as expired.
    ''' </summary>
    Public Shared Function FExisteCertificadoVencido() As Boolean

        For Each item In FListarCertificados()
            If FDataValidadeIsoEstaVencida(item.DataValidade) Then Return True
        Next
        FExisteCertificadoVencido = False

    End Function

    ''' <summary>
    ''' Read-modify-write of a single .db file. The id is trimmed to match the name made in
    ''' FAdicionarCertificado. The .pfx file is left unchanged.
    ''' </summary>
    Public Shared Sub PAlterarExportacaoChavePrivada(id As String, exportarChavePrivada As Boolean)

        If String.IsNullOrWhiteSpace(id) Then Throw New ArgumentException("Identificador do certificado obrigatório.")

        Dim VCaminhoDb = Path.Combine(FObterPastaBase(), id.Trim() & ".db")
        If Not File.Exists(VCaminhoDb) Then Throw New FileNotFoundException("Metadados do certificado não encontrados.")

        Dim VConteudo = File.ReadAllText(VCaminhoDb, System.Text.Encoding.UTF8)
        Dim VJson = FDescriptografaMensagemCertificadosA1(VConteudo)
        Dim VItem = If(String.IsNullOrWhiteSpace(VJson), Nothing, VSerializer.Deserialize(Of ItemCertificadoA1)(VJson))
        If VItem Is Nothing Then Throw New InvalidOperationException("Falha ao ler os metadados do certificado.")

        VItem.ExportarChavePrivada = exportarChavePrivada

        Dim VCifrado = FCriptografaMensagemCertificadosA1(VSerializer.Serialize(VItem))
        If String.IsNullOrEmpty(VCifrado) Then Throw New InvalidOperationException("Falha ao criptografar metadados do certificado.")

        PGravaDbDeFormaAtomica(VCaminhoDb, VCifrado)

    End Sub

    ''' <summary>
    ''' Writes to GUID.db.tmp, then swaps it in with File.Replace, which also needs the destination
    ''' to exist. If the swap throws, the content is written straight to the .db and the temp file
    ''' is removed. Any backup is deleted at the end.
    ''' </summary>
    Private Shared Sub PGravaDbDeFormaAtomica(caminhoDb As String, conteudoCifrado As String)

        Dim VCaminhoTmp = caminhoDb & ".tmp"
        Dim VCaminhoBak = caminhoDb & ".bak"

        File.WriteAllText(VCaminhoTmp, conteudoCifrado, System.Text.Encoding.UTF8)
        Try
            File.Replace(VCaminhoTmp, caminhoDb, VCaminhoBak)
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("CertificadosA1", "AVISO", "Troca atômica indisponível, gravando direto: " & ex.Message, "")
            Try
                File.WriteAllText(caminhoDb, conteudoCifrado, System.Text.Encoding.UTF8)
            Finally
                If File.Exists(VCaminhoTmp) Then
                    Try : File.Delete(VCaminhoTmp) : Catch : End Try
                End If
            End Try
        End Try
        If File.Exists(VCaminhoBak) Then
            Try : File.Delete(VCaminhoBak) : Catch : End Try
        End If

    End Sub

    ''' <summary>
    ''' Deletes the .pfx before the .db. Delete exceptions are not caught here, so the caller sees
    ''' them. If the .pfx is gone but the .db is not, FListarCertificados already hides the entry.
    ''' </summary>
    Public Shared Sub PRemoverCertificado(id As String)

        If String.IsNullOrWhiteSpace(id) Then Return
        Dim VPasta = FObterPastaBase()
        Dim VPfx = Path.Combine(VPasta, id.Trim() & ".pfx")
        Dim VDb = Path.Combine(VPasta, id.Trim() & ".db")
        If File.Exists(VPfx) Then File.Delete(VPfx)
        If File.Exists(VDb) Then File.Delete(VDb)

    End Sub

    ''' <summary>
    ''' Adds the key's character code to each message character code and wraps by 256. For example,
    ''' a message code of 200 plus a key code of 100 gives 300, which becomes 44. An empty message
    ''' returns an empty string, and callers treat that as failure. Any exception also returns an
    ''' empty string.
    ''' </summary>
    Private Shared Function FCriptografaMensagemCertificadosA1(msg As String) As String

        Dim retorno As String = ""
        Dim k As Integer
        Dim i As Integer = 0
        Dim n As Integer = 0

        Try
            Do While i < msg.Length
                n += 1
                k = AscW(msg.Substring(i, 1)) + AscW(VChave.Substring(n, 1))
                ' The key index runs 1 to 50, then resets to 1. Because the increment comes first,
                ' later passes start at 2. Decryption moves n the same way, so each character
                ' meets the same key character.
                If n = 50 Then n = 1
                If (k > 255) Then k -= 256
                retorno &= ChrW(k)
                i += 1
            Loop
            Return retorno
        Catch
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Undoes the shift by subtracting the same key character and adding 256 when the result is
    ''' negative. For example, 44 minus 100 gives -56, which becomes 200. An exception returns an
    ''' empty string, and callers treat that as unreadable metadata.
    ''' </summary>
    Private Shared Function FDescriptografaMensagemCertificadosA1(VMensagem As String) As String

        Try
            Dim k As Integer
            Dim retorno As String = ""
            Dim i As Integer = 0
            Dim n As Integer = 0

            Do While i < VMensagem.Length
                n += 1
                k = AscW(VMensagem.Substring(i, 1)) - AscW(VChave.Substring(n, 1))
                If (n = 50) Then n = 1
                If (k < 0) Then k += 256
                retorno &= Chr(k)
                i += 1
            Loop

            Return retorno
        Catch
            Return ""
        End Try

    End Function

End Class
