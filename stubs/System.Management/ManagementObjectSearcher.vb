' Stand-in for System.Management.ManagementObjectSearcher (WMI), which Mono does not implement.
' Answers only the WQL the suite sends:
'   SELECT Caption FROM Win32_OperatingSystem                           -> /etc/os-release PRETTY_NAME
'   SELECT * FROM Win32_PnPEntity WHERE PNPDeviceID LIKE 'USB\\VID_%'  -> the stand-in's USB bus file
' The USB bus is a plain text file: the path in the environment variable STANDIN_USB_DEVICES, else
' usb-devices.txt beside the program (AppDomain base folder); no file = no devices. One device a line,
' fields separated by "|" (blanks around them trimmed, an empty field is a property without value),
' lines starting with # are comments:
'   PNPDeviceID | PNPClass | ClassGuid | Service | Name | Description
'   USB\VID_046D&PID_C31C\6&2A9E1B3&0&1 | Keyboard | {4d36e96b-e325-11ce-bfc1-08002be10318} | kbdclass | USB Keyboard | USB Input Device
Imports System.IO
Imports System.Text.RegularExpressions

Public Class ManagementObjectSearcher
    Private ReadOnly VConsulta As String

    Private Shared ReadOnly VCamposDispositivo() As String = {"PNPDeviceID", "PNPClass", "ClassGuid", "Service", "Name", "Description"}

    Public Sub New(ByVal queryString As String)
        VConsulta = queryString
    End Sub

    Public Function [Get]() As ManagementObjectCollection
        Dim VMatch As Match = Regex.Match(VConsulta, "^\s*SELECT\s+(.+?)\s+FROM\s+(\w+)(?:\s+WHERE\s+(\w+)\s+LIKE\s+'(.*)')?\s*$", RegexOptions.IgnoreCase)
        If Not VMatch.Success Then Throw New NotSupportedException("WMI stand-in: query not understood: " & VConsulta)

        Dim VCampos As String() = VMatch.Groups(1).Value.Split(","c).Select(Function(c) c.Trim()).ToArray()
        Dim VObjetos As List(Of Dictionary(Of String, Object))
        Select Case VMatch.Groups(2).Value.ToLowerInvariant()
            Case "win32_operatingsystem"
                VObjetos = New List(Of Dictionary(Of String, Object)) From {FRetornaSistemaOperacional()}
            Case "win32_pnpentity"
                VObjetos = FRetornaDispositivos()
            Case Else
                Throw New NotSupportedException("WMI stand-in: class not known: " & VMatch.Groups(2).Value)
        End Select

        If VMatch.Groups(3).Success Then
            Dim VPropriedade As String = VMatch.Groups(3).Value
            Dim VPadrao As Regex = FConverteLike(VMatch.Groups(4).Value)
            VObjetos = VObjetos.Where(Function(o) o.ContainsKey(VPropriedade) AndAlso o(VPropriedade) IsNot Nothing AndAlso VPadrao.IsMatch(o(VPropriedade).ToString())).ToList()
        End If

        Return New ManagementObjectCollection(VObjetos.Select(Function(o) New ManagementObject(FSelecionaCampos(o, VCampos))).ToList())
    End Function

    ' WQL string literal: \\ is one backslash. LIKE: % any text, _ any one character, case-insensitive.
    Private Shared Function FConverteLike(ByVal literal As String) As Regex
        Dim VTexto As String = literal.Replace("\\", "\")
        Dim VPadrao As String = String.Concat(VTexto.Select(Function(c) If(c = "%"c, ".*", If(c = "_"c, ".", Regex.Escape(c.ToString())))))
        Return New Regex("^" & VPadrao & "$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
    End Function

    Private Shared Function FSelecionaCampos(ByVal objeto As Dictionary(Of String, Object), ByVal campos As String()) As Dictionary(Of String, Object)
        If campos.Length = 1 AndAlso campos(0) = "*" Then Return objeto
        Dim VRetorno As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        For Each VCampo As String In campos
            If Not objeto.ContainsKey(VCampo) Then Throw New ArgumentException("WMI stand-in: invalid query, no property " & VCampo)
            VRetorno(VCampo) = objeto(VCampo)
        Next
        Return VRetorno
    End Function

    Private Shared Function FRetornaSistemaOperacional() As Dictionary(Of String, Object)
        Dim VCaption As Object = Nothing
        For Each VArquivo As String In {"/etc/os-release", "/usr/lib/os-release"}
            If File.Exists(VArquivo) Then
                For Each VLinha As String In File.ReadAllLines(VArquivo)
                    If VLinha.StartsWith("PRETTY_NAME=") Then VCaption = VLinha.Substring(12).Trim().Trim(""""c, "'"c)
                Next
                Exit For
            End If
        Next
        Return New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase) From {{"Caption", VCaption}}
    End Function

    Private Shared Function FRetornaDispositivos() As List(Of Dictionary(Of String, Object))
        Dim VArquivo As String = Environment.GetEnvironmentVariable("STANDIN_USB_DEVICES")
        If String.IsNullOrEmpty(VArquivo) Then VArquivo = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "usb-devices.txt")
        Dim VRetorno As New List(Of Dictionary(Of String, Object))
        If Not File.Exists(VArquivo) Then Return VRetorno

        For Each VLinha As String In File.ReadAllLines(VArquivo)
            If String.IsNullOrWhiteSpace(VLinha) OrElse VLinha.TrimStart().StartsWith("#") Then Continue For
            Dim VValores As String() = VLinha.Split("|"c)
            Dim VDispositivo As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
            For i As Integer = 0 To VCamposDispositivo.Length - 1
                Dim VValor As String = If(i < VValores.Length, VValores(i).Trim(), "")
                VDispositivo(VCamposDispositivo(i)) = If(VValor = "", Nothing, VValor)
            Next
            VDispositivo("DeviceID") = VDispositivo("PNPDeviceID")
            VRetorno.Add(VDispositivo)
        Next
        Return VRetorno
    End Function
End Class
