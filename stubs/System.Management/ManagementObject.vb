' Stand-in for System.Management.ManagementObject (WMI): one object's properties by name; a property
' the query did not return is an error, as in WMI ("Not found").
Public Class ManagementObject
    Private ReadOnly VPropriedades As Dictionary(Of String, Object)

    Friend Sub New(ByVal propriedades As Dictionary(Of String, Object))
        VPropriedades = propriedades
    End Sub

    Default Public ReadOnly Property Item(ByVal propertyName As String) As Object
        Get
            Return GetPropertyValue(propertyName)
        End Get
    End Property

    Public Function GetPropertyValue(ByVal propertyName As String) As Object
        If Not VPropriedades.ContainsKey(propertyName) Then Throw New ArgumentException("Not found", propertyName)
        Return VPropriedades(propertyName)
    End Function
End Class
