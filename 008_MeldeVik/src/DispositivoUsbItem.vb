''' <summary>
''' Holds one USB device row: identifier, name, description, type, an action value and a status
''' bitmap. One constructor copies a found JallaVia.DispositivoUSB and always marks it connected.
''' The other takes the fields directly and picks the connected or disconnected image from the
''' conectado flag.
''' </summary>
Public Class DispositivoUsbItem

    <System.ComponentModel.Browsable(False)>
    Public Property Id As String

    Public Property Nome As String

    Public Property Descricao As String

    Public Property Tipo As String

    Public Property Acao As JallaVia.EnumAcaoDispositivoUSB

    Public Property Status As Bitmap

    Public Sub New(dispositivoEncontrado As JallaVia.DispositivoUSB, acaoDispositivo As JallaVia.EnumAcaoDispositivoUSB)
        Id = dispositivoEncontrado.Id
        Nome = dispositivoEncontrado.Nome
        Descricao = dispositivoEncontrado.Descricao
        Tipo = dispositivoEncontrado.Tipo
        Acao = acaoDispositivo
        Status = DispositivoUsbItemStatusImg.StatusConectado
    End Sub

    Public Sub New(idArm As String, nomeArm As String, descricaoArm As String, tipoArm As String, acaoArm As JallaVia.EnumAcaoDispositivoUSB, conectado As Boolean)
        Id = idArm
        Nome = nomeArm
        Descricao = descricaoArm
        Tipo = tipoArm
        Acao = acaoArm
        Status = If(conectado, DispositivoUsbItemStatusImg.StatusConectado, DispositivoUsbItemStatusImg.StatusDesconectado)
    End Sub

End Class
