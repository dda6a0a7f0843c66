''' <summary>
''' Como o FrmStart foi chamado: pela abertura normal do plugin ou pela janela de conexão direta.
''' </summary>
Public Enum TipoChamadaInterna
    Normal
    DirectConnect
End Enum
