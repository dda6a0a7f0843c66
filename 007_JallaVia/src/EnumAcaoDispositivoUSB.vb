''' <summary>
''' Three actions for a USB device, stored as 0, 1 and 2.
''' </summary>
Public Enum EnumAcaoDispositivoUSB
    Ignorar = 0
    Virtualizar = 1
    Bloquear = 2
End Enum
