' Finds USB devices through WMI, sorts them into devices to redirect and devices to ignore, and
' turns such lists into a remote-desktop usbdevicestoredirect setting.
' ObterListaDeDispositivosDisponiveis performs the scan. MontarAtualizarConfigRdp merges the
' scan's redirect list into a saved configuration and passes the result to MontarConfigRdp, which
' writes the string. FParseConfigParaDispositivosUsbEncontrados rebuilds a
' DispositivosUsbEncontrados from three semicolon-separated Id lists, so a saved configuration can
' be read back and fed to the merge. Devices are matched across lists by Id only.
Imports System.Net.Mime.MediaTypeNames
Imports System.Text.RegularExpressions
Imports System.Management
Imports System.IO.Path
Imports System.Security.Cryptography
Imports Microsoft.Win32
Imports System.ServiceModel

Public Class GestorDeDispositivos

    ''' <summary>
    ''' Entries match as substrings of PNPClass and Service, lower-cased, so "usb" or "net" also
    ''' catches any longer name that contains them.
    ''' </summary>
    Private Shared ClassesIgnoradas() As String = New String() {"keyboard", "mouse", "image", "audio", "media", "bluetooth", "hidclass", "biometric", "usb", "sensor", "net"}
    ''' <summary>
    ''' Matched by substring against the lower-cased Service; a device hit by either list is
    ''' ignored.
    ''' </summary>
    Private Shared ServicosIgnorados() As String = New String() {"hidusb", "mouclass", "kbdclass", "usbvideo", "usbccgp", "bthusb", "usbhub", "audioendpoint", "wave"}

    ''' <summary>
    ''' Returns a fresh result on each call. Each device ends up in at most one list, and an Id that
    ''' is redirected once is never also listed as ignored, whatever order WMI returns the entries
    ''' in.
    ''' </summary>
    Public Shared Function ObterListaDeDispositivosDisponiveis() As DispositivosUsbEncontrados
        ' In WQL the doubled backslash matches one literal backslash and % is the wildcard, so
        ' only IDs starting with USB\VID_ come back.
        Dim wmiquery As String = "SELECT * FROM Win32_PnPEntity WHERE PNPDeviceID LIKE 'USB\\VID_%'"
        Dim searcher As New ManagementObjectSearcher(wmiquery)
        Dim dispositivosEncontrados As New DispositivosUsbEncontrados
        For Each device As ManagementObject In searcher.Get()

            ' Any exception while reading or classifying one device is swallowed, so only that
            ' device is dropped and the scan goes on.
            Try
                Dim identityString As String = Nothing

                ' Devices from which no identity can be extracted are skipped without being listed
                ' anywhere.
                If DispositivoUSB.PossivelExtrairId(device, identityString) Then
                    Dim dispositivoAtual As New DispositivoUSB(device, identityString)
                    Dim deveIgnorar As Boolean = False

                    ' The checks do not short-circuit, and any single match in classes, services
                    ' or class GUID prefixes marks the device as ignored.
                    If ClassesIgnoradas.Any(Function(c) dispositivoAtual.PNPClass.ToLower.Contains(c?.ToLower)) Then
                        deveIgnorar = True
                    End If
                    If ServicosIgnorados.Any(Function(s) dispositivoAtual.Service.ToLower.Contains(s?.ToLower)) Then
                        deveIgnorar = True
                    End If

                    ' ClassGuid is matched against fixed prefixes with an ordinal, case-sensitive
                    ' Contains, unlike the lower-cased class and service checks.
                    If dispositivoAtual.ClassGuid.Contains("{4d36e96c-") Then deveIgnorar = True
                    If dispositivoAtual.ClassGuid.Contains("{4d36e96f-") Then deveIgnorar = True
                    If dispositivoAtual.ClassGuid.Contains("{6bdd1fc6-") Then deveIgnorar = True
                    If dispositivoAtual.ClassGuid.Contains("{4d36e96b-") Then deveIgnorar = True
                    If dispositivoAtual.ClassGuid.Contains("{5175d334-") Then deveIgnorar = True
                    If dispositivoAtual.ClassGuid.Contains("{e0cbf06c-") Then deveIgnorar = True
                    If dispositivoAtual.ClassGuid.Contains("{53d29ef7-") Then deveIgnorar = True
                    If dispositivoAtual.ClassGuid.Contains("{4d36e97d-") Then deveIgnorar = True
                    If dispositivoAtual.ClassGuid.Contains("{745a17a0-") Then deveIgnorar = True

                    If deveIgnorar Then
                        ' An ignored device is recorded only if its Id is neither already
                        ' redirected nor already ignored, so several WMI entries sharing an Id add
                        ' it once.
                        If Not dispositivosEncontrados.Virtualizar.Any(Function(j) j.Id = dispositivoAtual.Id) Then
                            If Not dispositivosEncontrados.Ignorados.Any(Function(j) j.Id = dispositivoAtual.Id) Then
                                dispositivosEncontrados.Ignorados.Add(dispositivoAtual)
                            End If
                        End If
                    Else
                        If Not dispositivosEncontrados.Virtualizar.Any(Function(j) j.Id = dispositivoAtual.Id) Then
                            ' Walks backwards so RemoveAt does not shift entries not yet visited.
                            ' This moves an Id from Ignorados to Virtualizar when a later entry
                            ' with the same Id is not ignored.
                            For i As Integer = dispositivosEncontrados.Ignorados.Count - 1 To 0 Step -1
                                If dispositivosEncontrados.Ignorados(i).Id = dispositivoAtual.Id Then
                                    dispositivosEncontrados.Ignorados.RemoveAt(i)
                                End If
                            Next
                            dispositivosEncontrados.Virtualizar.Add(dispositivoAtual)
                        End If
                    End If
                End If
            Catch ex As Exception
                'pode ignorar erro
            End Try
        Next

        Return dispositivosEncontrados
    End Function

    ''' <summary>
    ''' Adds newly detected devices to the caller's object, which is changed in place; Ids in
    ''' Bloquear, Ignorados or already in Virtualizar stay out.
    ''' </summary>
    Public Shared Function MontarAtualizarConfigRdp(ByVal dispositivosConfigurados As DispositivosUsbEncontrados) As String

        ' Only the redirect list of the fresh scan is used; its ignored devices are discarded
        ' here.
        Dim potenciaisNovos As DispositivosUsbEncontrados = ObterListaDeDispositivosDisponiveis()

        'Adiciona apenas novos, que não existam na lista de bloqueios.
        For Each item In potenciaisNovos.Virtualizar
            If (dispositivosConfigurados.Bloquear.Any(Function(b) b.Id = item.Id)) Then
                Continue For
            End If

            If (dispositivosConfigurados.Ignorados.Any(Function(b) b.Id = item.Id)) Then
                Continue For
            End If

            If (dispositivosConfigurados.Virtualizar.Any(Function(b) b.Id = item.Id)) Then
                Continue For
            End If

            ' Example: saved Virtualizar {A} and Bloquear {B}, and the scan finds A, B and C; only
            ' C is appended, giving Virtualizar {A, C}.
            dispositivosConfigurados.Virtualizar.Add(item)
        Next

        Return MontarConfigRdp(dispositivosConfigurados)

    End Function

    ''' <summary>
    ''' Writes blocked Ids with a leading minus, then redirected Ids, all joined by semicolons. For
    ''' example, Bloquear {A} and Virtualizar {B, C} give usbdevicestoredirect:s:-A;B;C, and two
    ''' empty lists give just the prefix.
    ''' </summary>
    Public Shared Function MontarConfigRdp(ByVal dispositivosEncontrados As DispositivosUsbEncontrados) As String

        Dim config As New System.Text.StringBuilder("usbdevicestoredirect:s:")

        ' Null or empty Ids are dropped before joining so they cannot produce stray separators.
        Dim devDontRedirect As List(Of String) = dispositivosEncontrados.Bloquear.Select(Function(i) i.Id).Where(Function(i) Not String.IsNullOrEmpty(i)).ToList
        Dim devRedirect As List(Of String) = dispositivosEncontrados.Virtualizar.Select(Function(i) i.Id).Where(Function(i) Not String.IsNullOrEmpty(i)).ToList

        config.Append(String.Join(";", devDontRedirect.Select(Function(i) String.Format("-{0}", i))))

        If devRedirect.Any Then
            ' The separator between the two groups is added only when both are non-empty.
            If devDontRedirect.Any Then
                config.Append(";")
            End If
            config.Append(String.Join(";", devRedirect))
        End If

        Return config.ToString
    End Function

    ''' <summary>
    ''' Returns an empty string for null, empty or non-matching input, and also if anything inside
    ''' fails.
    ''' </summary>
    Private Shared Function ConverterIdDispositivoEmIdRDP(ByVal idDispositivo As String) As String

        Dim identity As String

        If String.IsNullOrEmpty(idDispositivo) Then Return ""

        Try
            Dim pattern As String = "USB\\VID_[0-9A-Fa-f]{4}&PID_[0-9A-Fa-f]{4}"
            Dim match As Match = Regex.Match(idDispositivo, pattern, RegexOptions.IgnoreCase)

            If Not match.Success Then Return ""

            ' The offsets follow the fixed match shape. For example, USB\VID_1234&PID_ABCD takes
            ' characters 8 to 11 and 17 to 20, giving vid#1234_pid#abcd.
            Dim vid As String = match.Value.Substring(8, 4).ToLower()
            Dim pid As String = match.Value.Substring(17, 4).ToLower()

            identity = String.Format("vid#{0}_pid#{1}", vid, pid)
        Catch

            Return ""
        End Try

        Return identity
    End Function

    ''' <summary>
    ''' Each argument is a semicolon-separated Id list filling one of Virtualizar, Ignorados and
    ''' Bloquear. A null or empty argument leaves its list empty, empty segments are skipped and
    ''' duplicates are kept.
    ''' </summary>
    Public Shared Function FParseConfigParaDispositivosUsbEncontrados(ByVal listaVirtualizados As String, ByVal listaIgnorados As String, ByVal listaBloqueados As String) As DispositivosUsbEncontrados
        Dim usbencontrado As New DispositivosUsbEncontrados

        If Not String.IsNullOrEmpty(listaVirtualizados) Then
            Dim virtualizados As String() = listaVirtualizados.Split(";"c)
            For Each value As String In virtualizados
                ' The empty check runs before Trim, so a segment of spaces is passed to
                ' DispositivoUSB as an empty string. For example, "a;;b" yields two entries.
                If Not String.IsNullOrEmpty(value) Then
                    usbencontrado.Virtualizar.Add(New DispositivoUSB(value.Trim))
                End If
            Next
        End If

        If Not String.IsNullOrEmpty(listaIgnorados) Then
            Dim ignorados As String() = listaIgnorados.Split(";"c)
            For Each value As String In ignorados
                If Not String.IsNullOrEmpty(value) Then
                    usbencontrado.Ignorados.Add(New DispositivoUSB(value.Trim))
                End If
            Next
        End If

        If Not String.IsNullOrEmpty(listaBloqueados) Then
            Dim bloqueados As String() = listaBloqueados.Split(";"c)
            For Each value As String In bloqueados
                If Not String.IsNullOrEmpty(value) Then
                    usbencontrado.Bloquear.Add(New DispositivoUSB(value.Trim))
                End If
            Next
        End If


        Return usbencontrado
    End Function

End Class
