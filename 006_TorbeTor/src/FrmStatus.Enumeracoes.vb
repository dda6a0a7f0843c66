' Declares two private enumerations, usable only inside FrmStatus and its other partial files.
Partial Public Class FrmStatus
    Inherits System.Windows.Forms.Form

#Region "Enumerações"

    ''' <summary>
    ''' Values run 0 to 3, so an unassigned Bandeira variable defaults to Cinza.
    ''' </summary>
    Private Enum Bandeira
        Cinza = 0
        Verde = 1
        Amarela = 2
        Vermelha = 3
    End Enum

    ''' <summary>
    ''' Desconectado is 0, so an unassigned StatusConexao variable reads as Desconectado.
    ''' </summary>
    Private Enum StatusConexao
        Desconectado = 0
        Conectado = 1
    End Enum

#End Region

End Class
