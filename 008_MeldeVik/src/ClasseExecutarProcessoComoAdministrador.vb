Imports System.Runtime.InteropServices

''' <summary>
''' Verifica se o usuário atual é administrador e marca botões cuja ação pede elevação (escudo do UAC).
''' </summary>
Public Class ClasseExecutarProcessoComoAdministrador
    Private Const BCM_SETSHIELD As UInt32 = &H160C

    Private Declare Auto Function SendMessage Lib "user32" (ByVal hWnd As IntPtr, ByVal Msg As UInt32, ByVal wParam As Integer, ByVal lParam As IntPtr) As Integer

    Public Function FVerificaUsuarioEAdministrador() As Boolean
        Return ObjFunctions.FVerificaAcessoAdministrador()
    End Function

    Public Function FColocaChamadaBotaoComoAdministrador(ByVal VBotao As Button) As Boolean
        '-----------------------------------------------------------
        'OBJETIVO: COLOCA O ESCUDO DO UAC NO BOTAO (ACAO COMO ADMINISTRADOR)
        '-----------------------------------------------------------
        Try
            VBotao.FlatStyle = FlatStyle.System
            SendMessage(VBotao.Handle, BCM_SETSHIELD, 0, New IntPtr(1))
            Return True
        Catch ex As Exception
            ObjControleLogs.FArmazenaLog("FColocaChamadaBotaoComoAdmnistrador: " & ex.Message)
            Return False
        End Try
    End Function
End Class
