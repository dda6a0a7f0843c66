Imports System.Security.Cryptography
Imports System.Text

Public Class ClasseSecurity
    ''' <summary>
    ''' Both providers are Shared by every instance. Each encrypt or decrypt call sets Key and Mode
    ''' on the shared TripleDES object just before it creates its transform, and that order must be
    ''' kept.
    ''' </summary>
    Private Shared TripleDES As New TripleDESCryptoServiceProvider
    Private Shared MD5 As New MD5CryptoServiceProvider

    ''' <summary>
    ''' Any string other than this exact code throws ArgumentException, so every caller has to pass
    ''' it to construct the class.
    ''' </summary>
    Public Sub New(ByVal CodigoInicializacao As String)
        If CodigoInicializacao <> "991239592992663748RSBNORTONDN1001" Then
            Throw New ArgumentException("Não foi possível instanciar essa classe. A mesma só pode se instanciada por objetos próprios QualeDor", "Fatal Error")
        End If
    End Sub

    ''' <summary>
    ''' MD5 always yields 16 bytes, a key length TripleDES accepts, so a key string of any length
    ''' can be used.
    ''' </summary>
    Private Function FCarregaCriptografiaMD5Hash(ByVal value As String) As Byte()
        Dim ByteSource As Byte() = Text.Encoding.UTF8.GetBytes(value)
        FCarregaCriptografiaMD5Hash = MD5.ComputeHash(ByteSource)
    End Function

    Public Function FCarregaCriptografiaSHA1Hash(ByVal VTexto As String) As String
        '' O método Create da classe SHA1 carrega uma onjeto SHA1. Pode ser usado o método SHA1.ComputeHash para carregar o hash em um array de Bytes (ou também com outros
        '' métodos.
        Dim VValoresHash As Byte()
        Dim VCodigoHash As New StringBuilder()

        '' Carrega o array de bytes com o hash da string passada no método
        ''
        VValoresHash = Security.Cryptography.SHA1.Create().ComputeHash(System.Text.Encoding.Default.GetBytes(VTexto))

        ''Com o array de Bytes carregado, podemos gerar uma string com os valores do hash
        For Contador As Integer = 0 To VValoresHash.Length - 1
            ' Each byte is written as an unpadded decimal number, so bytes 1 and 23 give "123".
            ' The result is 20 to 60 digits long and cannot be split back into bytes.
            VCodigoHash.Append(VValoresHash(Contador).ToString)
        Next

        '' Método para retornar o código Hash gerado
        Return VCodigoHash.ToString()
    End Function

    Public Function FComparaCodigoHashSHA1(ByVal VTextDescritpografado As String, ByVal VCodigoHash As String) As Boolean
        ' The text is hashed again and compared with the stored value, so both must come from
        ' FCarregaCriptografiaSHA1Hash.
        If String.Compare(Me.FCarregaCriptografiaSHA1Hash(VTextDescritpografado), VCodigoHash) = 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function FCriptografaString(ByVal VTexto As String, ByVal VChaveEnviada As String) As String
        Try
            TripleDES.Key = Me.FCarregaCriptografiaMD5Hash(VChaveEnviada)
            TripleDES.Mode = CipherMode.ECB
            ' Encoding.ASCII turns non-ASCII characters into "?", so they do not come back after
            ' decryption.
            Dim EncrDataByteArray As Byte() = Encoding.ASCII.GetBytes(VTexto)
            Dim CryptoTrans As ICryptoTransform = TripleDES.CreateEncryptor()
            ' Default padding fills the text to whole 8-byte blocks. For example, a 5-character
            ' text becomes one block, which is 12 Base64 characters. Any failure returns an empty
            ' string instead of throwing.
            Return Convert.ToBase64String(CryptoTrans.TransformFinalBlock(EncrDataByteArray, 0, EncrDataByteArray.Length))
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function

    Public Function FDescriptografaString(ByVal VTexto As String, ByVal VChaveEnviada As String) As String
        Try
            ' An empty input returns an empty string. A wrong key, a malformed Base64 string or
            ' bad padding is also caught and returns an empty string.
            If VTexto = String.Empty Then
                Return String.Empty
            End If

            TripleDES.Key = FCarregaCriptografiaMD5Hash(VChaveEnviada)
            TripleDES.Mode = CipherMode.ECB
            Dim DecrDataByteArray As Byte() = Convert.FromBase64String(VTexto)
            Dim CryptoTrans As ICryptoTransform = TripleDES.CreateDecryptor()
            Return Text.Encoding.ASCII.GetString(CryptoTrans.TransformFinalBlock(DecrDataByteArray, 0, DecrDataByteArray.Length))
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function

    Public Function FCarregaHashMD5(ByVal VTexto As String, ByVal VChaveEnviada As String) As String
        Try
            ' These are the same steps as FCriptografaString, so its output can be decrypted with
            ' FDescarregaHashMD5 or with FDescriptografaString.
            TripleDES.Key = FCarregaCriptografiaMD5Hash(VChaveEnviada)
            TripleDES.Mode = CipherMode.ECB
            Dim EncrDataByteArray As Byte() = Encoding.ASCII.GetBytes(VTexto)
            Dim CryptoTrans As ICryptoTransform = TripleDES.CreateEncryptor()
            Return Convert.ToBase64String(CryptoTrans.TransformFinalBlock(EncrDataByteArray, 0, EncrDataByteArray.Length))
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function

    Public Function FDescarregaHashMD5(ByVal VTexto As String, ByVal VChaveEnviada As String) As String
        Try
            If VTexto = String.Empty Then
                Return String.Empty
            End If

            TripleDES.Key = FCarregaCriptografiaMD5Hash(VChaveEnviada)
            TripleDES.Mode = CipherMode.ECB
            Dim DecrDataByteArray As Byte() = Convert.FromBase64String(VTexto)
            Dim CryptoTrans As ICryptoTransform = TripleDES.CreateDecryptor()
            Return Text.Encoding.ASCII.GetString(CryptoTrans.TransformFinalBlock(DecrDataByteArray, 0, DecrDataByteArray.Length))
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function

    Public Function FGeraSenhaAleatoria(ByVal TamanhoSenha As Integer,
                                        Optional ByVal SomenteLetrasENumeros As Boolean = False,
                                        Optional ByVal CaracteresMaiusculos As Boolean = False) As String

        Dim VStringBuilder As New StringBuilder()
        Dim VCaracteresPermitidos As String
        Dim VRandom As New RNGCryptoServiceProvider
        ' An upper bound of 3 gives four bytes, exactly what ToUInt32 reads.
        Dim VBytesAleatorios(3) As Byte

        ' CaracteresMaiusculos takes precedence, so with it set SomenteLetrasENumeros is ignored.
        ' The sets have 36, 62 and 72 characters.
        If CaracteresMaiusculos Then
            VCaracteresPermitidos = "0123456789QWERTYUIOPASDFGHJKLZXCVBNM"
        Else
            If SomenteLetrasENumeros Then
                VCaracteresPermitidos = "0123456789QWERTYUIOPASDFGHJKLZXCVBNMqwertyuiopasdfghjklzxcvbnm"
            Else
                VCaracteresPermitidos = "0123456789QWERTYUIOPASDFGHJKLZXCVBNMqwertyuiopasdfghjklzxcvbnm!@#$%&*();"
            End If
        End If

        For Contador As Integer = 1 To TamanhoSenha
            VRandom.GetBytes(VBytesAleatorios)
            ' The random 32-bit value is reduced modulo the set size. For example, 100 Mod 36 =
            ' 28, which selects "L" in the uppercase set.
            Dim StartPosition As Integer = CInt(BitConverter.ToUInt32(VBytesAleatorios, 0) Mod CUInt(VCaracteresPermitidos.Length))
            VStringBuilder.Append(VCaracteresPermitidos.Substring(StartPosition, 1))
        Next

        ' None of the sets contains a space, so Trim does not shorten the result. A TamanhoSenha
        ' of zero or less gives an empty string.
        Return VStringBuilder.ToString().Trim()

    End Function

End Class
