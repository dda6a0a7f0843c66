Namespace TraducaoMensagens

    Public NotInheritable Class Linguas

        Private Sub New()
        End Sub

        ''' <summary>
        ''' These lowercase codes match the keys that Obter looks up; EN is its fallback.
        ''' </summary>
        Public Const PT As String = "pt"
        Public Const ES As String = "es"
        Public Const EN As String = "en"

    End Class

End Namespace
