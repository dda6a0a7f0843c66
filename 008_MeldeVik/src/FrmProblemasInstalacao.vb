''' <summary>
''' Tells the user the installation is faulty and offers a link to reinstall. On load, the texts are
''' set for the current language, then the form and its icon are passed to PCustomizaNomesEImagens.
''' Following the link and closing the form both end the whole application.
''' </summary>
Public Class FrmProblemasInstalacao

    Private Sub FrmProblemasInstalacao_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        PAplicaConfiguracoesDeLinguas()

        PCustomizaNomesEImagens(Me, PicIcone)
    End Sub

    Private Sub PAplicaConfiguracoesDeLinguas()

        ' Only "PT" and "ES" pick Portuguese or Spanish; any other value falls through to the
        ' English texts.
        If VLinguaSistemaOperacional = "PT" Then
            Me.Text = "Talneno Plugin"
            LblTitulo.Text = "Talneno Plugin Instalado Incorretamente"
            ' Chr(13) & Chr(10) puts the second sentence on its own line in the label.
            LblDetalhes.Text = ("Alguns componentes podem estar instalados incorretamente. " & Chr(13) & Chr(10) & "Realize o processo de instalação novamente através do link abaixo:")
            LnkInstalacao.Text = "Instalação Plugin Novamente"
        ElseIf VLinguaSistemaOperacional = "ES" Then
            Me.Text = "Talneno Plugin"
            LblTitulo.Text = "Talneno Plugin Instalado Incorretamente"
            LblDetalhes.Text = ("Algunos componentes pueden ser instalados de forma incorrecta." & Chr(13) & Chr(10) & "Realizar el proceso de instalación a través del siguiente enlace:")
            LnkInstalacao.Text = "Instalar Plugin"
        Else
            Me.Text = "Talneno Plugin"
            LblTitulo.Text = "Talneno Plugin Installed Incorrectly"
            LblDetalhes.Text = ("Some components may be installed incorrectly." & Chr(13) & Chr(10) & "Perform the installation process again over the link below :")
            LnkInstalacao.Text = "Install Plugin"
        End If

    End Sub

    Private Sub LnkInstalacao_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LnkInstalacao.LinkClicked

        Try
            ' If opening the address throws, the catch logs the message and warns the user, then
            ' exits as well.
            Process.Start("https://downloads.example/pacotes/ultima-versao/setup-apl.msi")
            Application.Exit()
        Catch ex As Exception
            ObjControleLogs.PArmazenaLogTabulado("Plugin", "ERRO", "Erro no LnkInstalacao_LinkClicked: " & ex.Message, "")
            MsgBox("There was a problem opening the web page.", vbExclamation, "Talneno GG Plugin")
            Application.Exit()
        End Try

    End Sub


    ''' <summary>
    ''' Closing this form by any means ends the whole application, not just this window.
    ''' </summary>
    Private Sub FrmProblemasInstalacao_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

        Application.Exit()

    End Sub


End Class
