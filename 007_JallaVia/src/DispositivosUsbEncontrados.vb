''' <summary>
''' Classe com uma tipagem para recuperar todos dispositivos conectados
''' </summary>
''' <remarks></remarks>
Public Class DispositivosUsbEncontrados

    ''' <summary>
    ''' Propriedade que contém os dispositivos USB Ignorados. Esses dados não serão alterados.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Ignorados As New List(Of DispositivoUSB)

    ''' <summary>
    ''' Propriedade que contém os dispositivos USB para Virtualizar.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Virtualizar As New List(Of DispositivoUSB)

    ''' <summary>
    ''' Propriedade que contém os dispositivos USB para Bloquear. Esses dados serão bloqueados.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Bloquear As New List(Of DispositivoUSB)

    ''' <summary>
    ''' Verifica se existe algum itens dentro de alguma das listas.
    ''' </summary>
    ''' <remarks></remarks>
    Public Function ExisteItems() As Boolean
        ' Or does not short-circuit, so all three Any calls always run. The lists start non-null,
        ' but a caller who sets one to Nothing gets a NullReferenceException here.
        Return Ignorados.Any Or Virtualizar.Any Or Bloquear.Any
    End Function


End Class
