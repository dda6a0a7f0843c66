Imports System.Globalization

Namespace TraducaoMensagens

    Public NotInheritable Class LocaleProvider

        Private Sub New()
        End Sub

        Public Shared Function CurrentLanguageCode() As String
            ' Only the first two letters of the culture name count, so "pt-BR" gives "PT" and
            ' returns "pt". The invariant culture has an empty name, so it falls through to EN.
            Dim prefixoIdioma As String = Mid(CultureInfo.CurrentCulture.Name.ToUpperInvariant(), 1, 2)

            Select Case prefixoIdioma
                Case "PT"
                    Return Linguas.PT
                Case "ES"
                    Return Linguas.ES
                Case Else
                    Return Linguas.EN
            End Select
        End Function

        ''' <summary>
        ''' Looks up the key in T's table using the current culture's language, with Obter's
        ''' fallback to English.
        ''' </summary>
        Public Shared Function [Get](Of T As {DicionarioDeMensagensTraduzidas(Of T)})(key As String) As String
            Dim language As String = CurrentLanguageCode()
            Return DicionarioDeMensagensTraduzidas(Of T).Obter(language, key)
        End Function

    End Class

End Namespace
