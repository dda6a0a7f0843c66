' Stores and deletes Windows Credential Manager entries through the advapi32 CredWriteW and
' CredDeleteW functions. Both shared methods return a Boolean and leave any failure text in the
' shared UltimoErro property. Grava copies the password into unmanaged memory, points a CREDENTIAL
' record at it and passes it to CredWrite, then wipes and frees that memory. Remove tries both the
' generic and the domain-password types for the same target, so an entry written with either flag
' is removed.
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.Text

''' <summary>
''' Classe utilizada para gravar/remover credenciais da "Credential Manager do Windows.
''' Use a Chave 1 para Keyboards genéricos.
''' Use a Chave 2 para Path e senha compartilhadas. Exemplo: \\Maquina\Pasta
''' </summary>
''' <remarks>Os métodos de gravar as credenciais foi desenvolvido no formato Estático, onde pode ser chamadado sem instaciar a classe.</remarks>
Public Class ClsCredencialWindows
#Region "Propriedades"
    ''' <summary>
    ''' Grava and Remove reset this at the start of each call and fill it only when they return
    ''' False. Because it is shared, each call overwrites the previous call's value.
    ''' </summary>
    Public Shared Property UltimoErro As String = ""
    Private Const CRED_TYPE_GENERIC As UInteger = 1
    Private Const CRED_TYPE_DOMAIN_PASSWORD As UInteger = 2
    Private Const CRED_PERSIST_LOCAL_MACHINE As UInteger = 2
    ''' <summary>
    ''' Remove treats this error code as "no such credential" rather than as a failure.
    ''' </summary>
    Private Const ERROR_NOT_FOUND As Integer = &H490
#End Region
#Region "Métodos"

    <DllImport("advapi32.dll", EntryPoint:="CredWriteW", SetLastError:=True, CharSet:=CharSet.Unicode)>
    Private Shared Function CredWrite(ByRef credencial As CREDENTIAL, flags As UInteger) As Boolean
    End Function

    <DllImport("advapi32.dll", EntryPoint:="CredDeleteW", SetLastError:=True, CharSet:=CharSet.Unicode)>
    Private Shared Function CredDelete(alvo As String, tipo As UInteger, flags As UInteger) As Boolean
    End Function

    Public Shared Function Grava(alvo As String, usuario As String, senha As String, usarChaveGenerica As Boolean) As Boolean
        UltimoErro = ""
        ' A API CredWrite espera a senha em UTF-16 (Unicode) para CredentialBlob
        Dim senhaBytes As Byte() = Encoding.Unicode.GetBytes(If(senha, ""))
        ' The buffer is sized in bytes, so an 8-character password gives 16 bytes, and that count
        ' becomes CredentialBlobSize.
        Dim pSenha As IntPtr = Marshal.AllocHGlobal(senhaBytes.Length)
        Try
            Marshal.Copy(senhaBytes, 0, pSenha, senhaBytes.Length)
            Dim credencial As New CREDENTIAL With {
                .Tipo = If(usarChaveGenerica, CRED_TYPE_GENERIC, CRED_TYPE_DOMAIN_PASSWORD),
                .TargetName = alvo,
                .CredentialBlob = pSenha,
                .CredentialBlobSize = CUInt(senhaBytes.Length),
                .Persist = CRED_PERSIST_LOCAL_MACHINE,
                .UserName = usuario
            }
            If Not CredWrite(credencial, 0) Then
                UltimoErro = New Win32Exception(Marshal.GetLastWin32Error()).Message
                Return False
            End If
            Return True
        Catch ex As Exception
            UltimoErro = ex.Message
            Return False
        Finally
            ' Each byte is zeroed before release so the password does not linger in freed
            ' unmanaged memory; the managed array is then cleared the same way.
            If pSenha <> IntPtr.Zero Then
                For i As Integer = 0 To senhaBytes.Length - 1
                    Marshal.WriteByte(pSenha, i, 0) ' limpa a memória unmanaged
                Next
                Marshal.FreeHGlobal(pSenha)
            End If
            Array.Clear(senhaBytes, 0, senhaBytes.Length)
        End Try

    End Function

    Public Shared Function Remove(alvo As String) As Boolean
        UltimoErro = ""
        Try
            ' Both deletes always run. Each error code is captured right after its own call,
            ' because the next P/Invoke replaces the last-error value.
            Dim okGeneric = CredDelete(alvo, CRED_TYPE_GENERIC, 0)
            Dim err1 = Marshal.GetLastWin32Error()

            Dim okDomain = CredDelete(alvo, CRED_TYPE_DOMAIN_PASSWORD, 0)
            Dim err2 = Marshal.GetLastWin32Error()

            If okGeneric OrElse okDomain Then Return True

            ' Se não existia, consideremos sucesso "idempotente"
            If err1 = ERROR_NOT_FOUND AndAlso err2 = ERROR_NOT_FOUND Then Return True

            ' The domain error wins unless it was not-found: if err1 is not-found and err2 is
            ' another code, err2's message is reported; if only err1 differs, err1 is used.
            UltimoErro = New Win32Exception(If(err2 <> ERROR_NOT_FOUND, err2, err1)).Message
            Return False
        Catch ex As Exception
            UltimoErro = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fields follow the native CREDENTIALW order, with strings marshalled as UTF-16 pointers;
    ''' Grava leaves Comment, TargetAlias and Attributes unset.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)>
    Private Structure CREDENTIAL
        Public Flags As UInteger
        Public Tipo As UInteger
        <MarshalAs(UnmanagedType.LPWStr)>
        Public TargetName As String
        <MarshalAs(UnmanagedType.LPWStr)>
        Public Comment As String
        Public LastWritten As System.Runtime.InteropServices.ComTypes.FILETIME
        Public CredentialBlobSize As UInteger
        Public CredentialBlob As IntPtr
        Public Persist As UInteger
        Public AttributeCount As UInteger
        Public Attributes As IntPtr
        <MarshalAs(UnmanagedType.LPWStr)>
        Public TargetAlias As String
        <MarshalAs(UnmanagedType.LPWStr)>
        Public UserName As String
    End Structure

#End Region
End Class
