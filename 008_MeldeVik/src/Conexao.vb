''' <summary>
''' Plain holder for one connection's address, port, user, password and remember-login flag.
''' </summary>
Friend Class Conexao
    Public Property Endereco As String
    Public Property Porta As String
    Public Property Usuario As String
    Public Property Senha As String
    Public Property LembrarDadosAutenticacao As Boolean

End Class
