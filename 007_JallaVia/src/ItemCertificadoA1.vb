' Holds data describing one stored certificate entry: identifiers, display and file names,
' password, dates kept as strings, issuer, subject, thumbprint and a private-key export flag.
Imports System.Security.Cryptography

Public Class ItemCertificadoA1

    Public Property Id As String
    Public Property NomeAmigavel As String
    Public Property NomeArquivoOriginal As String
    Public Property Senha As String
    Public Property DataAdicao As String
    Public Property DataValidade As String
    Public Property Emissor As String
    Public Property NomeSujeito As String
    Public Property Thumbprint As String
    Public Property ExportarChavePrivada As Boolean

End Class
