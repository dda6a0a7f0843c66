Imports Microsoft.Win32
Imports JalroRia
Imports JalroRia.MdlFunctions
Imports Xunit

''' <summary>
''' The registry writer and remover of the service (MdlFunctions), in Mono's registry. They sit behind
''' MdlVariaveis' key guard only through the service's start: the module is reached directly.
''' </summary>
Public Class MdlFunctionsTests
    Implements IDisposable

    ''' <summary>
    ''' A GUID-named root per instance keeps the tests apart. Dispose removes the common parent,
    ''' with False so that it does not throw when the parent is already gone.
    ''' </summary>
    Private ReadOnly VRaiz As String = "Software\JalroRiaTestes\" & Guid.NewGuid().ToString("N")

    Public Sub Dispose() Implements IDisposable.Dispose
        Registry.CurrentUser.DeleteSubKeyTree("Software\JalroRiaTestes", False)
    End Sub

    <Fact>
    Public Sub ArquivoDeConfiabilidade_GravaEmLocalDevicesOValorQueOMeldeVikAguarda()
        ' The value the service writes for a trust file, read back as FrmStart reads it.
        Const VEndereco As String = "jalroria-teste.invalid"
        Const VCaminho As String = "Software\Microsoft\Terminal Server Client\LocalDevices"
        Try
            ' The Sistema scope writes under LocalMachine. The value 239 must read back as "239"
            ' with kind DWord, as FrmStart expects.
            Assert.True(FSetaRegistroDoWindowsPeloEnderecoCompleto(EscopoRegistro.Sistema, VCaminho, VEndereco, 239, , RegistryValueKind.DWord))
            Using VChave = Registry.LocalMachine.OpenSubKey("Software\\Microsoft\\Terminal Server Client\\LocalDevices")
                Assert.Equal("239", VChave.GetValue(VEndereco).ToString())
                Assert.Equal(RegistryValueKind.DWord, VChave.GetValueKind(VEndereco))
            End Using
        Finally
            ' False removes only the value, and it is run in the Finally even if an assertion
            ' fails. The check after it shows that the key stays while the value is gone.
            FExcluiRegistroDoWindows(EscopoRegistro.Sistema, VEndereco, VCaminho, False)
        End Try
        Using VChave = Registry.LocalMachine.OpenSubKey(VCaminho)
            Assert.Null(VChave.GetValue(VEndereco))
        End Using
    End Sub

    <Fact>
    Public Sub Gravacao_CriaOCaminhoQueFaltaNasDuasVisoes_EBarrasDuplasContamComoUma()
        ' The doubled separator before A counts as one, so the value is found at "\A\B", with both
        ' missing keys created.
        Assert.True(FSetaRegistroDoWindowsPeloEnderecoCompleto(EscopoRegistro.Usuario, VRaiz & "\\A\B", "Valor", "x"))
        Assert.True(FSetaRegistroDoWindowsPeloEnderecoCompleto(EscopoRegistro.Usuario, VRaiz & "\C", "Numero", 7, True, RegistryValueKind.DWord))
        Using VChave = Registry.CurrentUser.OpenSubKey(VRaiz & "\A\B")
            Assert.Equal("x", VChave.GetValue("Valor"))
        End Using
        Using VChave = Registry.CurrentUser.OpenSubKey(VRaiz & "\C")
            ' A DWord comes back as an Integer, so it equals 7 directly.
            Assert.Equal(7, VChave.GetValue("Numero"))
        End Using
    End Sub

    <Fact>
    Public Sub NomeVazio_SoCriaOCaminho()
        ' With an empty name the path is created, but "ignorado" is not stored, leaving the key
        ' without values.
        Assert.True(FSetaRegistroDoWindowsPeloEnderecoCompleto(EscopoRegistro.Usuario, VRaiz & "\Vazia", "", "ignorado"))
        Using VChave = Registry.CurrentUser.OpenSubKey(VRaiz & "\Vazia")
            Assert.NotNull(VChave)
            Assert.Empty(VChave.GetValueNames())
        End Using
    End Sub

    <Fact>
    Public Sub Exclusao_ValorOuArvore_EOQueFaltaNaoFalha()
        FSetaRegistroDoWindowsPeloEnderecoCompleto(EscopoRegistro.Usuario, VRaiz, "Valor", "x")
        FSetaRegistroDoWindowsPeloEnderecoCompleto(EscopoRegistro.Usuario, VRaiz & "\Pasta\Sub", "Dentro", "y")

        ' False deletes the value only; the sibling subtree Pasta\Sub is left in place.
        Assert.True(FExcluiRegistroDoWindows(EscopoRegistro.Usuario, "Valor", VRaiz, False))
        Using VChave = Registry.CurrentUser.OpenSubKey(VRaiz)
            Assert.Null(VChave.GetValue("Valor"))
            Assert.NotNull(VChave.OpenSubKey("Pasta\Sub"))
        End Using

        ' True deletes the named subkey with everything under it.
        Assert.True(FExcluiRegistroDoWindows(EscopoRegistro.Usuario, "Pasta", VRaiz, True))
        Using VChave = Registry.CurrentUser.OpenSubKey(VRaiz)
            Assert.Null(VChave.OpenSubKey("Pasta"))
        End Using

        ' Deleting from a key that does not exist still returns True.
        Assert.True(FExcluiRegistroDoWindows(EscopoRegistro.Usuario, "Nada", VRaiz & "\NaoExiste", False))
    End Sub

    <Fact>
    Public Sub TodosUsuarios_CriaOPrimeiroSegmentoQueFaltaEmCadaUsuario()
        ' A profile with Software and its classes hive without it, as under HKEY_USERS.
        Dim VUsuario As String = "S-1-5-21-" & Guid.NewGuid().ToString("N")
        ' One user key has Software and the _Classes key has none. The write must create
        ' "Software" where it is missing and still land the value under both.
        Registry.Users.CreateSubKey(VUsuario & "\Software").Close()
        Registry.Users.CreateSubKey(VUsuario & "_Classes").Close()
        Try
            Assert.True(FSetaRegistroDoWindowsPeloEnderecoCompletoTodosUsuarios(VRaiz, "Valor", "x"))
            For Each VSubchave As String In {VUsuario, VUsuario & "_Classes"}
                Using VChave = Registry.Users.OpenSubKey(VSubchave & "\" & VRaiz)
                    Assert.Equal("x", VChave.GetValue("Valor"))
                End Using
            Next
        Finally
            ' Both user keys are removed even if an assertion fails, with False so that a missing
            ' one does not throw.
            Registry.Users.DeleteSubKeyTree(VUsuario, False)
            Registry.Users.DeleteSubKeyTree(VUsuario & "_Classes", False)
        End Try
    End Sub
End Class
