Imports System.Drawing
Imports System.IO

Public Module InterFontUi
    ''' <summary>
    ''' Fonte de interface preferida: Inter (se estiver instalada no Windows), senão "Segoe UI".
    ''' Uso: atribuir a uma Form (Me.Font), StatusStrip, ToolTip, etc. — não existe propriedade
    ''' Font global no MenuStrip: defina Font em cada MenuStrip/ToolStrip/StatusStrip.
    ''' </summary>
    ''' <param name="size">Tamanho em pontos</param>
    ''' <param name="style">Negrito, itálico, etc. (só se o estilo estiver disponível)</param>
    Public Function InterFont(size As Single,
                              Optional style As FontStyle = FontStyle.Regular) As Font
        Try
            Dim familia As New FontFamily("Inter")
            Dim usarEstilo As FontStyle = style
            ' An unavailable style drops to Regular rather than failing.
            If Not familia.IsStyleAvailable(usarEstilo) Then
                usarEstilo = FontStyle.Regular
            End If
            ' Regular is also unavailable, so Segoe UI is used with the originally requested
            ' style.
            If Not familia.IsStyleAvailable(usarEstilo) Then
                Return New Font("Segoe UI", size, style, GraphicsUnit.Point)
            End If
            Return New Font(familia, size, usarEstilo, GraphicsUnit.Point)
        Catch
            ' FontFamily throws when Inter is not installed, which lands here.
            Return New Font("Segoe UI", size, style, GraphicsUnit.Point)
        End Try
    End Function

    Private Function IconeParaBitmap16x16(origem As Icon) As Bitmap
        Using recorte As New Icon(origem, 16, 16)
            Return recorte.ToBitmap()
        End Using
    End Function

    ''' <summary>
    ''' Lê o ícone embutido no .exe (Project Properties → Icon) quando não há icone.ico no disco.
    ''' </summary>
    Private Function IconeAssociadoAoExecutavel() As Icon
        Try
            Dim caminhoExe As String = Application.ExecutablePath
            If String.IsNullOrEmpty(caminhoExe) Then
                Return Nothing
            End If
            Dim extraido As Icon = Icon.ExtractAssociatedIcon(caminhoExe)
            If extraido Is Nothing Then
                Return Nothing
            End If
            Try
                ' Returns a clone so the extracted icon can be disposed here while the caller owns
                ' an independent copy.
                Return CType(extraido.Clone(), Icon)
            Finally
                extraido.Dispose()
            End Try
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Devolve o ícone em formato Bitmap de 16×16 (linha de título / ToolBar).
    ''' </summary>
    Public Function CarregarIconeTitleBarBitmap() As Bitmap
        Try
            ' The source icon is disposed after conversion, and only the 16×16 bitmap is returned.
            Using icone As Icon = CarregarIconeAplicacao()
                If icone IsNot Nothing Then
                    Return IconeParaBitmap16x16(icone)
                End If
            End Using
        Catch
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Procura icon.ico, Icone.ico ou Icon.ico ao lado do executável.
    ''' Se não existir, usa o ícone associado ao ficheiro .exe (ícone do projeto).
    ''' </summary>
    Public Function CarregarIconeAplicacao() As Icon
        Try
            Dim caminhos = New String() {
                Path.Combine(Application.StartupPath, "icon.ico"),
                Path.Combine(Application.StartupPath, "Icone.ico"),
                Path.Combine(Application.StartupPath, "Icon.ico")
            }
            ' Names are checked in this order, and the first existing file wins.
            For Each c As String In caminhos
                If File.Exists(c) Then
                    Return New Icon(c)
                End If
            Next
            Dim doExe As Icon = IconeAssociadoAoExecutavel()
            If doExe IsNot Nothing Then
                Return doExe
            End If
        Catch
        End Try
        ' Nothing means no file icon, no executable icon, or an error, so callers must handle it.
        Return Nothing
    End Function
End Module
