' Stand-in for System.Management.ManagementObjectCollection (WMI): the objects a query found, enumerable.
Public Class ManagementObjectCollection
    Implements IEnumerable

    Private ReadOnly VObjetos As List(Of ManagementObject)

    Friend Sub New(ByVal objetos As List(Of ManagementObject))
        VObjetos = objetos
    End Sub

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return VObjetos.GetEnumerator()
    End Function
End Class
