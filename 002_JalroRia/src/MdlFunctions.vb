' Writes and deletes Windows registry values through Microsoft.Win32, picking the hive from
' EscopoRegistro and the 32- or 64-bit registry view from a flag. Public entry points hand work to
' paired private _32x/_64x routines that share one pattern: normalize the key path, split it into
' segments, then walk down from the hive one segment at a time, opening each key writable. The
' write routines create any missing segment and close each parent once its child is open; the
' delete routines only open. Failures are caught locally and turned into a Boolean result instead
' of being thrown.
Imports System.IO
Imports Microsoft.Win32

Module MdlFunctions

    Enum EscopoRegistro
        Sistema = 1 'Chave Machine
        Usuario = 2 'Chave User
        Users = 3 'Chave Users
    End Enum

    ''' <summary>
    ''' Writes to one view only: with VChave64x set, the 64-bit routine runs and its result is
    ''' returned with no 32-bit fallback; otherwise the 32-bit routine runs. The function name
    ''' variable starts as False, so a failed write reports False.
    ''' </summary>
    Function FSetaRegistroDoWindowsPeloEnderecoCompleto(VEscopoRegistro As EscopoRegistro, VEnderecoChave As String, VNomeChave As String, VValorChave As Object, Optional VChave64x As Boolean = False, Optional VTipoRegistro As Microsoft.Win32.RegistryValueKind = Microsoft.Win32.RegistryValueKind.String, Optional VUserSid As String = "") As Boolean

        If VChave64x = True Then
            If FRealizaArmazenaRegistroViaAplicacaoLocal_64x(VEscopoRegistro, VEnderecoChave, VNomeChave, VValorChave, VTipoRegistro, VUserSid) = True Then
                FSetaRegistroDoWindowsPeloEnderecoCompleto = True
                Exit Function
            Else
                Exit Function
            End If
        End If


        If FRealizaArmazenaRegistroViaAplicacaoLocal_32x(VEscopoRegistro, VEnderecoChave, VNomeChave, VValorChave, VTipoRegistro, VUserSid) = True Then
            FSetaRegistroDoWindowsPeloEnderecoCompleto = True
        End If


    End Function

    ''' <summary>
    ''' Applies the same write under every subkey name listed by Registry.Users, opened in the view
    ''' chosen by VChave64x. The first failure for any subkey returns False at once and leaves the
    ''' later ones unwritten, so True means each listed subkey was written.
    ''' </summary>
    Function FSetaRegistroDoWindowsPeloEnderecoCompletoTodosUsuarios(VEnderecoChave As String, VNomeChave As String, VValorChave As Object, Optional VChave64x As Boolean = False, Optional VTipoRegistro As Microsoft.Win32.RegistryValueKind = Microsoft.Win32.RegistryValueKind.String, Optional VUserSid As String = "") As Boolean

        Try

            If VChave64x = True Then
                Dim RegKey As RegistryKey = RegistryKey.OpenBaseKey(RegistryHive.Users, RegistryView.Registry64)
                Dim Teste As String() = RegKey.GetSubKeyNames()
            Else
                Dim RegKey As RegistryKey = RegistryKey.OpenBaseKey(RegistryHive.Users, RegistryView.Registry32)
                Dim Teste As String() = RegKey.GetSubKeyNames()
            End If

            Dim lista As String() = Registry.Users.GetSubKeyNames()
            For Each User As String In lista

                Try


                    ' Collapses doubled separators and then doubles every separator so Split can
                    ' cut on "\\": "Software\\App\Cfg" becomes "Software\App\Cfg", then
                    ' "Software\\App\\Cfg", giving Software, App and Cfg. A path that is already
                    ' normalized comes out unchanged, so repeating this for each user is harmless.
                    VEnderecoChave = VEnderecoChave.Replace("\\", "\").Replace("\", "\\")

                    Dim Pasta As String()
                    Pasta = Split(VEnderecoChave, "\\")

                    Dim ChaveBase As Microsoft.Win32.RegistryKey
                    Dim Chave As Microsoft.Win32.RegistryKey

                    If VChave64x = True Then
                        Chave = RegistryKey.OpenBaseKey(RegistryHive.Users, RegistryView.Registry64).OpenSubKey(User, True)
                    Else
                        Chave = RegistryKey.OpenBaseKey(RegistryHive.Users, RegistryView.Registry32).OpenSubKey(User, True)
                    End If



                    ' ChaveBase holds the parent while Chave moves to the child, which is opened
                    ' writable or created if absent, and then the parent is closed. If creation
                    ' fails, Chave stays Nothing, the next access throws, and the catch ends the
                    ' whole call with False.
                    For Loop1 = 0 To Pasta.Length - 1
                        Try

                            ChaveBase = Chave
                            Chave = Chave.OpenSubKey(Pasta(Loop1), True)

                            If IsNothing(Chave) Then
                                Try
                                    Chave = ChaveBase.CreateSubKey(Pasta(Loop1))
                                Catch ex As Exception

                                End Try
                            End If
                            ChaveBase.Close()

                        Catch ex As Exception
                            Return False
                        End Try
                    Next

                    ' With an empty VNomeChave nothing is stored, so the call only makes sure the
                    ' key path exists.
                    If VNomeChave <> "" Then
                        Chave.SetValue(VNomeChave, VValorChave, VTipoRegistro)
                    End If
                    Chave.Close()


                Catch ex As Exception
                    Return False
                End Try

            Next

        Catch ex As Exception
            Return False
        End Try


        Return True

    End Function

    ''' <summary>
    ''' Sistema and any unlisted scope value map to HKEY_LOCAL_MACHINE, Usuario maps to
    ''' HKEY_CURRENT_USER, and Users maps to the VUserSid subkey opened through Registry.Users
    ''' instead of an explicit view. Errors in the walk are swallowed, so a broken step only shows
    ''' when the final SetValue throws and the function returns False.
    ''' </summary>
    Private Function FRealizaArmazenaRegistroViaAplicacaoLocal_32x(VEscopoRegistro As EscopoRegistro, VEnderecoChave As String, VNomeChave As String, VValorChave As Object, Optional VTipoChave As Microsoft.Win32.RegistryValueKind = Microsoft.Win32.RegistryValueKind.String, Optional VUserSid As String = "") As Boolean

        VEnderecoChave = VEnderecoChave.Replace("\\", "\").Replace("\", "\\")

        Dim Pasta As String()
        Pasta = Split(VEnderecoChave, "\\")

        Dim ChaveBase, Chave As Microsoft.Win32.RegistryKey


        If VEscopoRegistro = EscopoRegistro.Sistema Then

            Chave = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry32)

        ElseIf VEscopoRegistro = EscopoRegistro.Usuario Then

            Chave = RegistryKey.OpenBaseKey(RegistryHive.CurrentUser, RegistryView.Registry32)

        ElseIf VEscopoRegistro = EscopoRegistro.Users Then

            ' If no subkey matches VUserSid, Chave is Nothing, every step of the walk throws and
            ' is skipped, and the final SetValue fails, so the result is False.
            Chave = Registry.Users.OpenSubKey(VUserSid, True)

        Else
            Chave = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry32)
        End If

        For Loop1 = 0 To Pasta.Length - 1

            Try
                ChaveBase = Chave
                Chave = Chave.OpenSubKey(Pasta(Loop1), True)

                If IsNothing(Chave) Then
                    Try
                        Chave = ChaveBase.CreateSubKey(Pasta(Loop1))
                    Catch ex As Exception
                    End Try
                End If
                ChaveBase.Close()

            Catch ex As Exception

            End Try

        Next

        Try

            If VNomeChave <> "" Then
                Chave.SetValue(VNomeChave, VValorChave, VTipoChave)
            End If
            Chave.Close()


        Catch ex As Exception
            Return False
        End Try

        Return True


    End Function

    ''' <summary>
    ''' Same steps as the 32-bit routine, but it opens HKEY_LOCAL_MACHINE and HKEY_CURRENT_USER in
    ''' the 64-bit view, which reaches keys that the 32-bit view would redirect on 64-bit Windows.
    ''' </summary>
    Private Function FRealizaArmazenaRegistroViaAplicacaoLocal_64x(VEscopoRegistro As EscopoRegistro, VEnderecoChave As String, VNomeChave As String, VValorChave As Object, Optional VTipoChave As Microsoft.Win32.RegistryValueKind = Microsoft.Win32.RegistryValueKind.String, Optional VUserSid As String = "") As Boolean

        VEnderecoChave = VEnderecoChave.Replace("\\", "\").Replace("\", "\\")

        Dim Pasta As String()
        Pasta = Split(VEnderecoChave, "\\")

        Dim ChaveBase, Chave As Microsoft.Win32.RegistryKey

        If VEscopoRegistro = EscopoRegistro.Sistema Then

            Chave = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry64)

        ElseIf VEscopoRegistro = EscopoRegistro.Usuario Then

            Chave = RegistryKey.OpenBaseKey(RegistryHive.CurrentUser, RegistryView.Registry64)

        ElseIf VEscopoRegistro = EscopoRegistro.Users Then

            Chave = Registry.Users.OpenSubKey(VUserSid, True)

        Else
            Chave = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry64)
        End If

        For Loop1 = 0 To Pasta.Length - 1

            Try
                ChaveBase = Chave
                Chave = Chave.OpenSubKey(Pasta(Loop1), True)

                If IsNothing(Chave) Then
                    Try
                        Chave = ChaveBase.CreateSubKey(Pasta(Loop1))
                    Catch ex As Exception
                    End Try
                End If
                ChaveBase.Close()

            Catch ex As Exception

            End Try

        Next

        Try

            If VNomeChave <> "" Then
                Chave.SetValue(VNomeChave, VValorChave, VTipoChave)
            End If
            Chave.Close()


        Catch ex As Exception
            Return False
        End Try

        Return True


    End Function


    ''' <summary>
    ''' Deletes in the 32-bit view and then in the 64-bit view, so a key in either view is removed.
    ''' The 32-bit result is discarded. The name comes before the path here, the reverse of the
    ''' write functions.
    ''' </summary>
    Function FExcluiRegistroDoWindows(VEscopoRegistro As EscopoRegistro, VNomeChave As String, VEnderecoChave As String, RemovePasta As Boolean) As Boolean

        FExcluiRegistroViaAplicacaoLocal_32x(VEscopoRegistro, VNomeChave, VEnderecoChave, RemovePasta)

        If FExcluiRegistroViaAplicacaoLocal_64x(VEscopoRegistro, VNomeChave, VEnderecoChave, RemovePasta) = True Then
            FExcluiRegistroDoWindows = True
        Else
            FExcluiRegistroDoWindows = False
        End If

    End Function

    ''' <summary>
    ''' The Users scope falls through to HKEY_LOCAL_MACHINE. Every path reaches Return True, because
    ''' errors from the walk and from the delete are caught and dropped.
    ''' </summary>
    Private Function FExcluiRegistroViaAplicacaoLocal_32x(VEscopoRegistro As EscopoRegistro, VNomeChave As String, VEnderecoChave As String, RemovePasta As Boolean) As Boolean

        VEnderecoChave = VEnderecoChave.Replace("\\", "\").Replace("\", "\\")

        Dim Pasta As String()
        Pasta = Split(VEnderecoChave, "\\")

        Dim Chave As Microsoft.Win32.RegistryKey

        If VEscopoRegistro = EscopoRegistro.Sistema Then
            Chave = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry32)

        ElseIf VEscopoRegistro = EscopoRegistro.Usuario Then
            Chave = RegistryKey.OpenBaseKey(RegistryHive.CurrentUser, RegistryView.Registry32)

        Else
            Chave = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry32)
        End If

        ' Each segment is opened writable but never created. A missing segment sets Chave to
        ' Nothing, later steps throw and are skipped, and the delete below then fails without a
        ' trace.
        For Loop1 = 0 To Pasta.Length - 1
            Try
                Chave = Chave.OpenSubKey(Pasta(Loop1), True)
            Catch ex As Exception

            End Try
        Next

        Try
            ' With RemovePasta True, the subkey named VNomeChave and everything under it are
            ' removed. With False, only the value of that name is removed from the final key.
            If RemovePasta = True Then
                Chave.DeleteSubKeyTree(VNomeChave)
            Else
                Chave.DeleteValue(VNomeChave)
            End If
            Chave.Close()

        Catch ex As Exception

        End Try

        Return True

    End Function

    ''' <summary>
    ''' Mirrors the 32-bit delete in the 64-bit view, with the same hive mapping and the same True
    ''' result on every path.
    ''' </summary>
    Private Function FExcluiRegistroViaAplicacaoLocal_64x(VEscopoRegistro As EscopoRegistro, VNomeChave As String, VEnderecoChave As String, RemovePasta As Boolean) As Boolean

        VEnderecoChave = VEnderecoChave.Replace("\\", "\").Replace("\", "\\")

        Dim Pasta As String()
        Pasta = Split(VEnderecoChave, "\\")

        Dim Chave As Microsoft.Win32.RegistryKey

        If VEscopoRegistro = EscopoRegistro.Sistema Then
            Chave = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry64)

        ElseIf VEscopoRegistro = EscopoRegistro.Usuario Then
            Chave = RegistryKey.OpenBaseKey(RegistryHive.CurrentUser, RegistryView.Registry64)

        Else
            Chave = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry64)
        End If

        For Loop1 = 0 To Pasta.Length - 1
            Try
                Chave = Chave.OpenSubKey(Pasta(Loop1), True)
            Catch ex As Exception

            End Try
        Next

        Try
            If RemovePasta = True Then
                Chave.DeleteSubKeyTree(VNomeChave)
            Else
                Chave.DeleteValue(VNomeChave)
            End If
            Chave.Close()

        Catch ex As Exception

        End Try

        Return True

    End Function

    ''' <summary>
    ''' Location is the assembly's full file path, so for C:\App\bin\Tool.exe the parent,
    ''' C:\App\bin, is returned.
    ''' </summary>
    Public Function FRetornaDiretorioExecucao() As String

        Dim ExecutingAssembly = System.Reflection.Assembly.GetExecutingAssembly
        Dim DiretorioExecutando = New DirectoryInfo(ExecutingAssembly.Location)
        Dim Pai = DiretorioExecutando.Parent

        Return Pai.FullName

    End Function

End Module
