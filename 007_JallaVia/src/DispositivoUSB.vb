Imports System.Management
Imports System.Text.RegularExpressions

''' <summary>
''' Classe com a tipagem para recuperar os dispositivos USBs conectados.
''' </summary>
''' <remarks></remarks>
Public Class DispositivoUSB

    Public Property Id As String
    Public Property Nome As String
    Public Property Descricao As String
    Public Property Tipo As String
    Public Property PNPDeviceID As String
    Public Property PNPClass As String
    ''' <summary>
    ''' Exemplo PNPDeviceID USBSTOR, USB
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Service As String
    Public Property ClassGuid As String
    'Informações usadas para bloquear, ou virtualizar.
    'DeviceName: SCSI\DiskWhatever....
    'PNPDeviceID = USBSTOR\DiskAnother_Brand_Flash_Drive_______DFFF&VEN_CBM&PROD_FLASH_DISK&REV_A000\2560760720271838&0
    'Service = USBSTOR
    'PNPClass = DiskDrive
    'Caption Name do dispositivo... ex: Mass Storage Device


    Public Sub New()
    End Sub


    Public Sub New(id As String)
        Me.Id = id
    End Sub

    Public Sub New(dispositivo As ManagementObject, id As String)
        Me.Id = id
        ' A missing Name becomes "Dispositivo USB" and the other text fields become empty strings.
        ' This constructor never leaves a text property as Nothing.
        Me.Nome = If(dispositivo("Name") IsNot Nothing, dispositivo("Name").ToString, "Dispositivo USB")
        Me.Descricao = If(dispositivo("Description") IsNot Nothing, dispositivo("Description").ToString, "")
        ' ExtrairTipo catches its own errors and returns "N/A", so the type lookup cannot abort
        ' construction.
        Me.Tipo = ExtrairTipo(dispositivo)
        Me.PNPDeviceID = If(dispositivo("PNPDeviceID") IsNot Nothing, dispositivo("PNPDeviceID").ToString, "")
        Me.PNPClass = If(dispositivo("PNPClass") IsNot Nothing, dispositivo("PNPClass").ToString, "")
        Me.Service = If(dispositivo("Service") IsNot Nothing, dispositivo("Service").ToString, "")
        ' ClassGuid is lowercased so it matches the lowercase prefixes in ExtrairTipo. Keep both
        ' sides lowercase.
        Me.ClassGuid = If(dispositivo("ClassGuid") IsNot Nothing, dispositivo("ClassGuid").ToString.ToLower, "")
    End Sub

    ''' <summary>
    ''' Returns True only when PNPDeviceID contains a VID and PID pair. idValido then gets the whole
    ''' ID, not just that part. For example, "USB\VID_1A2B&amp;PID_3C4D\0001" passes, while
    ''' "USBSTOR\Disk..." fails.
    ''' </summary>
    Public Shared Function PossivelExtrairId(dispositivo As ManagementObject, ByRef idValido As String) As Boolean
        idValido = ""
        Dim deviceId As String = dispositivo("PNPDeviceID")?.ToString()

        ' Verifica se o ID do dispositivo é nulo ou vazio
        If String.IsNullOrEmpty(deviceId) Then
            Return False
        End If

        ' Tenta extrair o VID e PID do ID do dispositivo
        Try
            ' The pattern is unanchored, so the pair may appear anywhere in the ID. "USB\VID_" and
            ' "&PID_" must be uppercase, but the hex digits may be either case.
            Dim pattern As String = "USB\\VID_[0-9A-Fa-f]{4}&PID_[0-9A-Fa-f]{4}"
            If Regex.Match(deviceId, pattern).Success Then
                idValido = deviceId
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' PNPClass wins whenever it is non-empty. ClassGuid is consulted only when it is missing, and
    ''' anything unrecognized or any error gives "N/A".
    ''' </summary>
    Private Shared Function ExtrairTipo(device As ManagementObject) As String
        Try
            Dim tipo As String = device("PNPClass")?.ToString()

            ' Se o PNPClass estiver vazio, tenta obter o tipo a partir do ClassGuid
            If String.IsNullOrEmpty(tipo) Then
                ' Only the first eight hex digits and the hyphen are compared, and the braces are
                ' required. A GUID string without braces always falls through to "N/A".
                Dim classGuid As String = If(device("ClassGuid")?.ToString().ToLower(), "")
                If classGuid.Contains("{745a17a0-") Then
                    tipo = "HIDClass"
                ElseIf classGuid.Contains("{6bdd1fc6-") Then
                    tipo = "Imaging"
                ElseIf classGuid.Contains("{4d36e96b-") Then
                    tipo = "Keyboard"
                ElseIf classGuid.Contains("{4d36e96f-") Then
                    tipo = "Mouse"
                ElseIf classGuid.Contains("{4d36e96c-") Then
                    tipo = "Media (audio)"
                ElseIf classGuid.Contains("{e0cbf06c-") Then
                    tipo = "Bluetooth"
                ElseIf classGuid.Contains("{5175d334-") Then
                    tipo = "Sensors"
                ElseIf classGuid.Contains("{4d36e97d-") Then
                    tipo = "System devices"
                ElseIf classGuid.Contains("{53d29ef7-") Then
                    tipo = "Biometric"
                Else
                    tipo = "N/A"
                End If
            End If

            Return tipo
        Catch ex As Exception
            Return "N/A"
        End Try
    End Function
End Class
