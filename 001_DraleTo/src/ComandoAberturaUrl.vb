''' <summary>
''' Comando OPEN_URL já validado por ProcessadorComandosUrl.FValidarComando.
''' </summary>
Public Class ComandoAberturaUrl
    Public Property IdComando As String
    Public Property Url As Uri
    ''' <summary>Expiração efetiva (já corrigida pela diferença de relógio), em UTC.</summary>
    Public Property ExpiraEmUtc As DateTime
    Public Property CriadoEmUtc As DateTime?
    Public Property DiferencaRelogio As TimeSpan?
    Public Property UsuarioWindows As String
    Public Property IdSessao As String
End Class
