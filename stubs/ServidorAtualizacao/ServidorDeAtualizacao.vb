' Stand-in update server: answers the SOAP 1.1 calls VerificarNovaVersao and VerificarNovaVersaoPorToken
' of IAtualizacaoService from the update it serves, and serves that update's files.
' Newer or not: the served version against the client's SAC_VERSAO_ATUAL (the VersaoSistema MeldeVik
' writes: its product version, e.g. "1.0.0+<commit>"), both as a whole number n (= n.0.0.0) or a dotted
' version, "+..." build metadata left out; a client version that is neither counts as older. The token
' of VerificarNovaVersaoPorToken is logged, not checked.
Imports System.IO
Imports System.Net
Imports System.Runtime.Serialization
Imports System.Threading
Imports System.Xml
Imports System.Xml.Linq

Public Class ServidorDeAtualizacao

    Public Const PREFIXO As String = "http://*:8083/"
    Private Const CAMINHO_SERVICO As String = "/produc/Services/AtualizacaoService.svc"
    Private Const CAMINHO_ARQUIVOS As String = "/produc/Arquivos/"
    Private Const NS_SOAP As String = "http://schemas.xmlsoap.org/soap/envelope/"
    Private Const NS_SERVICO As String = "http://tempuri.org/"
    Private Const NS_CONTRATO As String = "http://schemas.datacontract.org/2004/07/MeldeVikWCF"

    Private ReadOnly VPasta As String
    Private ReadOnly VVersao As Version
    Private ReadOnly VNumeroVersao As Long
    Private ReadOnly VListener As New HttpListener

    ''' <param name="versao">A whole number (sent as SAU_VERSAO_SISTEMA) or a dotted version (sent packed, 1.2.3.4 = 1002003004).</param>
    Public Sub New(ByVal pasta As String, ByVal versao As String)
        VPasta = Path.GetFullPath(pasta)
        VVersao = FInterpretaVersao(versao)
        If VVersao Is Nothing Then Throw New ArgumentException("versao: " & versao)
        If Not Long.TryParse(versao, VNumeroVersao) Then VNumeroVersao = VVersao.Major * 1000000000L + VVersao.Minor * 1000000L + VVersao.Build * 1000L + VVersao.Revision
        VListener.Prefixes.Add(PREFIXO)
    End Sub

    Public Sub PIniciar()
        VListener.Start()
        Dim VThread As New Thread(AddressOf PAtendeChamadas) With {.IsBackground = True}
        VThread.Start()
    End Sub

    Public Sub PParar()
        VListener.Close()
    End Sub

    Private Sub PAtendeChamadas()
        While VListener.IsListening
            Dim VContexto As HttpListenerContext
            Try
                VContexto = VListener.GetContext()
            Catch ex As Exception
                Exit While
            End Try
            Try
                PAtende(VContexto)
            Catch ex As Exception
                Console.Error.WriteLine("erro: " & ex.Message)
                PResponde(VContexto, 500, "text/plain", Text.Encoding.UTF8.GetBytes(ex.Message))
            End Try
        End While
    End Sub

    Private Sub PAtende(ByVal contexto As HttpListenerContext)
        Dim VCaminho As String = contexto.Request.Url.AbsolutePath
        Console.WriteLine(contexto.Request.HttpMethod & " " & VCaminho)

        If contexto.Request.HttpMethod = "POST" AndAlso VCaminho.Equals(CAMINHO_SERVICO, StringComparison.OrdinalIgnoreCase) Then
            Dim VPedido As XDocument
            Using VLeitor As New StreamReader(contexto.Request.InputStream, Text.Encoding.UTF8)
                VPedido = XDocument.Parse(VLeitor.ReadToEnd())
            End Using
            Dim VOperacao As XElement = VPedido.Root.Element(XName.Get("Body", NS_SOAP))?.Elements().FirstOrDefault()
            Dim VAcao As String = If(contexto.Request.Headers("SOAPAction"), "").Trim(""""c)

            If VOperacao Is Nothing OrElse (VOperacao.Name <> XName.Get("VerificarNovaVersao", NS_SERVICO) AndAlso VOperacao.Name <> XName.Get("VerificarNovaVersaoPorToken", NS_SERVICO)) OrElse VAcao <> NS_SERVICO & "IAtualizacaoService/" & VOperacao.Name.LocalName Then
                PResponde(contexto, 500, "text/xml; charset=utf-8", FMontaFalha("Operação não suportada: " & VAcao))
                Exit Sub
            End If

            Dim VControle As XElement = VOperacao.Element(XName.Get("versaoCliente", NS_SERVICO))
            Dim VVersaoCliente As String = VControle?.Element(XName.Get("SAC_VERSAO_ATUAL", NS_CONTRATO))?.Value
            Dim VToken As String = VOperacao.Element(XName.Get("token", NS_SERVICO))?.Value
            Dim VResposta As RespostaVerificacao = FVerificaNovaVersao(VVersaoCliente, contexto.Request.Url.Authority)
            Console.WriteLine(String.Format("  {0}: cliente {1} versao '{2}'{3} -> nova versao: {4}", VOperacao.Name.LocalName, VControle?.Element(XName.Get("SAC_NOME_COMPUTADOR", NS_CONTRATO))?.Value, VVersaoCliente, If(VToken Is Nothing, "", " token '" & VToken & "'"), VResposta.Item1))
            PResponde(contexto, 200, "text/xml; charset=utf-8", FMontaResposta(VOperacao.Name.LocalName, VResposta))

        ElseIf contexto.Request.HttpMethod = "GET" AndAlso VCaminho.StartsWith(CAMINHO_ARQUIVOS, StringComparison.OrdinalIgnoreCase) Then
            Dim VNome As String = Uri.UnescapeDataString(VCaminho.Substring(CAMINHO_ARQUIVOS.Length))
            Dim VArquivo As String = Directory.GetFiles(VPasta).FirstOrDefault(Function(a) Path.GetFileName(a) = VNome)
            If VArquivo Is Nothing Then
                PResponde(contexto, 404, "text/plain", Text.Encoding.UTF8.GetBytes("não encontrado: " & VNome))
            Else
                PResponde(contexto, 200, "application/octet-stream", File.ReadAllBytes(VArquivo))
            End If
        Else
            PResponde(contexto, 404, "text/plain", Text.Encoding.UTF8.GetBytes("não encontrado"))
        End If
    End Sub

    Private Function FVerificaNovaVersao(ByVal versaoCliente As String, ByVal enderecoServidor As String) As RespostaVerificacao
        Dim VVersaoInstalada As Version = FInterpretaVersao(versaoCliente)
        Dim VNovaVersao As Boolean = VVersaoInstalada Is Nothing OrElse VVersao > VVersaoInstalada

        Dim VArquivos As String() = Directory.GetFiles(VPasta).OrderBy(Function(a) a, StringComparer.Ordinal).ToArray()
        Dim VAtualizacao As New AtualizacaoServida With {
            .SAU_COD_ATUALIZACAO = 1,
            .SAU_DATA_DA_ATUALIZACAO = Directory.GetLastWriteTime(VPasta),
            .SAU_SITUACAO = 1,
            .SAU_VERSAO_SISTEMA = VNumeroVersao}
        Dim VItens = VArquivos.Select(Function(a, i) New ArquivoServido With {
            .SAQ_COD_ARQUIVO = CShort(i + 1),
            .SAQ_COD_ATUALIZACAO = VAtualizacao.SAU_COD_ATUALIZACAO,
            .SAQ_NOME_ARQUIVO = Path.GetFileName(a),
            .SAQ_SITUACAO = 1,
            .SAQ_TAMANHO_ARQUIVO = New FileInfo(a).Length,
            .SAQ_TIPO_ARQUIVO = Path.GetExtension(a).TrimStart("."c),
            .SAQ_URL_DOWNLOAD = "http://" & enderecoServidor & CAMINHO_ARQUIVOS & Uri.EscapeDataString(Path.GetFileName(a))})

        Return New RespostaVerificacao With {.Item1 = VNovaVersao, .Item2 = VAtualizacao, .Item3 = VItens.ToArray()}
    End Function

    ''' <summary>"n" is n.0.0.0; "a.b[.c[.d]][+metadata]" is a.b.c.d (missing parts 0); anything else Nothing.</summary>
    Private Shared Function FInterpretaVersao(ByVal texto As String) As Version
        Dim VNumero As Integer, VVersao As Version = Nothing
        texto = If(texto, "").Split("+"c)(0).Trim()
        If Integer.TryParse(texto, VNumero) AndAlso VNumero >= 0 Then Return New Version(VNumero, 0, 0, 0)
        If Not Version.TryParse(texto, VVersao) Then Return Nothing
        Return New Version(VVersao.Major, VVersao.Minor, Math.Max(VVersao.Build, 0), Math.Max(VVersao.Revision, 0))
    End Function

    Private Function FMontaResposta(ByVal operacao As String, ByVal resposta As RespostaVerificacao) As Byte()
        Using VMemoria As New MemoryStream
            Using VEscritor As XmlWriter = XmlWriter.Create(VMemoria, New XmlWriterSettings With {.Encoding = New Text.UTF8Encoding(False)})
                VEscritor.WriteStartElement("s", "Envelope", NS_SOAP)
                VEscritor.WriteStartElement("s", "Body", NS_SOAP)
                VEscritor.WriteStartElement(operacao & "Response", NS_SERVICO)
                Dim VSerializador As New DataContractSerializer(GetType(RespostaVerificacao), operacao & "Result", NS_SERVICO)
                VSerializador.WriteObject(VEscritor, resposta)
                VEscritor.WriteEndElement()
                VEscritor.WriteEndElement()
                VEscritor.WriteEndElement()
            End Using
            Return VMemoria.ToArray()
        End Using
    End Function

    Private Function FMontaFalha(ByVal mensagem As String) As Byte()
        Dim VFalha As New XElement(XName.Get("Envelope", NS_SOAP), New XAttribute(XNamespace.Xmlns + "s", NS_SOAP),
            New XElement(XName.Get("Body", NS_SOAP),
                New XElement(XName.Get("Fault", NS_SOAP),
                    New XElement("faultcode", "s:Client"),
                    New XElement("faultstring", mensagem))))
        Return Text.Encoding.UTF8.GetBytes(VFalha.ToString(SaveOptions.DisableFormatting))
    End Function

    Private Sub PResponde(ByVal contexto As HttpListenerContext, ByVal status As Integer, ByVal tipo As String, ByVal conteudo As Byte())
        Try
            contexto.Response.StatusCode = status
            contexto.Response.ContentType = tipo
            contexto.Response.ContentLength64 = conteudo.Length
            contexto.Response.OutputStream.Write(conteudo, 0, conteudo.Length)
            contexto.Response.Close()
        Catch ex As Exception
            Console.Error.WriteLine("erro ao responder: " & ex.Message)
        End Try
    End Sub

End Class
