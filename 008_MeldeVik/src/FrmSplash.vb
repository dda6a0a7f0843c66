''' <summary>
''' Splash form whose one timer animates a connecting label and whose other timer closes the form.
''' </summary>
Public Class FrmSplash

    Private Sub TmrStatus_Tick(sender As System.Object, e As System.EventArgs) Handles TmrStatus.Tick
        ' Each tick adds a dot, up to three; after three dots, or any other text, it resets to
        ' "Connecting".
        If LblConnecting.Text = "Connecting" Then
            LblConnecting.Text = "Connecting."
        ElseIf LblConnecting.Text = "Connecting." Then
            LblConnecting.Text = "Connecting.."
        ElseIf LblConnecting.Text = "Connecting.." Then
            LblConnecting.Text = "Connecting..."
        Else
            LblConnecting.Text = "Connecting"
        End If
    End Sub

    Private Sub TmrFecharAutomaticamente_Tick(sender As System.Object, e As System.EventArgs) Handles TmrFecharAutomaticamente.Tick
        ' Any exception raised while closing is caught and ignored.
        Try
            Me.Close()
        Catch ex As Exception
        End Try
    End Sub
End Class
