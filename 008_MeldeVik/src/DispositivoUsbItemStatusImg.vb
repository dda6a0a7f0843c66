''' <summary>
''' Shared status bitmaps from the resources, one for connected and one for disconnected.
''' </summary>
Public Class DispositivoUsbItemStatusImg
#Region "Props"

    Shared ReadOnly Property StatusConectado As Bitmap = My.Resources.ImgSuccess

    Shared ReadOnly Property StatusDesconectado As Bitmap = My.Resources.ImgError
#End Region
End Class
