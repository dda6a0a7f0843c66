Namespace TraducaoMensagens

    ''' <summary>
    ''' Traducoes is Shared inside a generic class, so each derived T has its own table, mapping a
    ''' message key to its text per language. Subclasses fill it.
    ''' </summary>
    Public MustInherit Class DicionarioDeMensagensTraduzidas(Of T As {DicionarioDeMensagensTraduzidas(Of T)})
        Protected Friend Shared Traducoes As Dictionary(Of String, IDictionary(Of String, String))

        Protected Sub New()
        End Sub

        Public Shared Function Obter(idioma As String, chave As String) As String
            If Traducoes Is Nothing Then
                Return String.Empty
            End If

            If String.IsNullOrEmpty(chave) Then
                Return String.Empty
            End If

            Dim variationsByLanguage As IDictionary(Of String, String) = Nothing

            ' A missing table, an empty key, an unknown key or a Nothing entry all return an empty
            ' string instead of throwing.
            If Not Traducoes.TryGetValue(chave, variationsByLanguage) OrElse variationsByLanguage Is Nothing Then
                Return String.Empty
            End If

            ' The language is trimmed and lowercased, and a blank value becomes "en". For example,
            ' " PT " looks up "pt"; if that text is missing or empty, the "en" text is used.
            Dim selectedLanguage As String = If(String.IsNullOrWhiteSpace(idioma), "en", idioma.Trim().ToLowerInvariant())
            Dim resultado As String = Nothing

            If variationsByLanguage.TryGetValue(selectedLanguage, resultado) AndAlso Not String.IsNullOrEmpty(resultado) Then
                Return resultado
            End If

            If selectedLanguage <> "en" AndAlso variationsByLanguage.TryGetValue("en", resultado) AndAlso Not String.IsNullOrEmpty(resultado) Then
                Return resultado
            End If

            Return String.Empty
        End Function
    End Class

End Namespace
