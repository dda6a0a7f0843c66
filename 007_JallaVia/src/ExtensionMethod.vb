Imports System.ServiceModel

Module ExtensionMethod
    ''' <summary>
    ''' The Extension attribute lets any ClientBase(Of T) call this as client.Configurar().
    ''' </summary>
    <Runtime.CompilerServices.Extension>
    Public Sub Configurar(Of T As Class)(wcf As ClientBase(Of T))

    End Sub

End Module
