''' <summary>
''' Two scopes numbered from 1, so zero matches neither member.
''' </summary>
Public Enum EscopoRegistro As Integer
    Sistema = 1
    Usuario = 2
End Enum
