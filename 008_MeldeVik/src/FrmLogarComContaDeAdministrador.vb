Imports System.ComponentModel
Imports System.DirectoryServices.AccountManagement
Imports System.Security.Permissions
Imports System.Security
Imports System.Security.Cryptography
Imports JallaVia
Imports System.ServiceProcess

Public Class FrmLogarComContaDeAdministrador

    Dim ObjClasseExecutaComoAdministrador As New ClasseExecutarProcessoComoAdministrador

    Private Sub FrmLogarComContaDeAdministrador_Load(sender As Object, e As EventArgs) Handles Me.Load
        '-----------------------------------------------------
        'OBJETIVO: SUBROTINA QUE EXECUTA OS PROCESSOS DE LOAD
        '-----------------------------------------------------
        ' The language sets the button text first, so the shield's padding below is kept.
        Call PAplicaConfiguracoesDeLinguas()
        Call PColocaPermissoesDeAdministradorBotaoDeChamada()
        Call MdlFunctions.PCustomizaNomesEImagens(Me, PicIcone)
    End Sub

    Private Sub PAplicaConfiguracoesDeLinguas()
        '----------------------------------------------------------
        'OBJETIVO: Aplicação de configurações de idiomas nos FORMS
        '----------------------------------------------------------
        If VLinguaSistemaOperacional = "PT" Then
            'PORTUGUES
            'DEFINE IDIOMA
            Me.Text = "Plugin TalneNo"
            LblAtivarPlugin.Text = "Ativar Plugin"
            LblDetalhes.Text = "Para ativar o plugin, use uma conta de administrador local do Windows." & Chr(13) & Chr(10) & "Informe abaixo o usuário e a senha."
            LblUsuario.Text = "Usuário (administrador local):"
            LblSenha.Text = "Senha:"
            BtnAtivarPlugin.Text = "Ativar Plugin"
        ElseIf VLinguaSistemaOperacional = "ES" Then
            'ESPANHOL
            'DEFINE IDIOMA
            'IDIOMA: ESPANHOL
            Me.Text = "Plugin TalneNo"
            LblAtivarPlugin.Text = "Activar Plugin"
            LblDetalhes.Text = "Para activar el plugin, use una cuenta de administrador local de Windows." & Chr(13) & Chr(10) & "Ingrese abajo el usuario y la contraseña."
            LblUsuario.Text = "Usuario (Administrador local):"
            LblSenha.Text = "Contraseña:"
            BtnAtivarPlugin.Text = "Activar Plugin"
        Else
            'INGLES
            'DEFINE IDIOMA 
            'IDIOMA: INGLES
            Me.Text = "Plugin TalneNo"
            LblAtivarPlugin.Text = "Activate Plugin"
            LblDetalhes.Text = "To activate the plugin, use a local Windows administrator account." & Chr(13) & Chr(10) & "Enter the username and password below."
            LblUsuario.Text = "User (Administrator):"
            LblSenha.Text = "Password:"
            BtnAtivarPlugin.Text = "Active Plugin"
        End If

    End Sub

    Private Sub FrmLogarComContaDeAdministrador_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Closing this form ends the whole application, including the hidden VFormStart.
        Application.Exit()
    End Sub

    Private Sub BtnAtivarPlugin_Click(sender As Object, e As EventArgs) Handles BtnAtivarPlugin.Click
        '---------------------------------------------------------------
        'OBJETIVO: CHAMAR O CLICK DO BOTAO PARA ATIVAR LOGIN NO PROGRAMA
        '---------------------------------------------------------------
        Call PAtivaLogin()
    End Sub

    Private Sub PAtivaLogin()
        '---------------------------------------------------
        'OBJETIVO: ATIVAR OS ACESSOS E LOGINS PARA O PROGRAMA
        '---------------------------------------------------

        'VERIFICA DADOS EM BRANCOS
        If TxtUsuario.Text.Trim = "" Or TxtSenha.Text.Trim = "" Then
            'SE USUÁRIO OU SENHA ESTIVER VAZIO, ENVIA E EXIBE PARA O USUÁRIO A MENSAGEM ABAIXO:
            MsgBox("Usuário e/ou senha inválidos.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Talneno GG Plugin")
            Exit Sub
        End If

        '****************************************************
        ' VERIFICA SE JÁ FOI EXECUTADO COMO ADMIN
        '****************************************************        
        If ObjClasseExecutaComoAdministrador.FVerificaUsuarioEAdministrador = False Then
            ' CASO NÃO SEJA EXECUTADO COMO ADMIN REEXECUTA O PROGRAMA COM "RUN AS...AS ADMINISTRATOR"
            If Me.FReabreProcessoComoAdministrador Then
                ' The application exits only after the new process has started. On failure this
                ' form stays open.
                Application.Exit()
                Me.Dispose()
            End If
        End If

    End Sub

    Private Function FReabreProcessoComoAdministrador() As Boolean
        '----------------------------------------------------------------------------
        'OBJETIVO: Caso o aplicativo não seja executado como administrador
        'o programa reabre ele como talneno em modo administrador
        '----------------------------------------------------------------------------
        Try

            'Start a process
            System.Diagnostics.Process.Start(New System.Diagnostics.ProcessStartInfo() With _
                    {.UseShellExecute = False,
                    .FileName = Application.ExecutablePath,
                     .UserName = FCarregaNomeUsuario(),
                     .Password = ConvertToSecureString(TxtSenha.Text.Trim),
                     .Domain = FCarregaCampoDominioPreenchido(),
                     .Arguments = "UsuarioAdministrador"})

            Return True
        Catch ex As Win32Exception
            ' Any Win32Exception with this error code is reported as a wrong user name or
            ' password, and focus goes back to the password box so it can be typed again.
            If ex.ErrorCode = -2147467259 Then
                MsgBox("Usuário e/ou senha inválidos." & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "Mensagem de Erro: " & ex.Message & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "Endereço: " & Application.ExecutablePath, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Talneno GG Plugin")
                TxtSenha.Focus()
            Else
                MsgBox("Não foi possível ativar o plugin de conexão." & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "Verifique se sua conta tem privilégios de administrador local." & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "Erro: " & ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Talneno GG Plugin")
            End If
            ' After an error the form is shown again so the user can retry.
            Me.Show()
            'Process was cancelled by the user;
            'or some other Win32 related error
            'has occured while trying to start
            'the process.
        End Try
        Return False
    End Function

    Public Function ConvertToSecureString(ByVal str As String)
        '------------------------------------------------------
        'OBJETIVO: CONVERTER ENCRIPTAR AS DADOS DAS PASSWORDS
        '------------------------------------------------------
        Dim secureString As New SecureString()
        ' Characters are copied one at a time. An empty string gives an empty SecureString, and
        ' Nothing would throw.
        For Each c As Char In str.ToCharArray()
            secureString.AppendChar(c)
        Next
        Return secureString
    End Function

    Private Sub PColocaPermissoesDeAdministradorBotaoDeChamada()
        '-----------------------------------------------------------
        'OBJETIVO: ADICIONA PERMISSOES DE ADMINISTRADOR PARA O BOTAO
        '-----------------------------------------------------------
        If ObjClasseExecutaComoAdministrador.FVerificaUsuarioEAdministrador = False Then
            If ObjClasseExecutaComoAdministrador.FColocaChamadaBotaoComoAdministrador(Me.BtnAtivarPlugin) Then
                Me.BtnAtivarPlugin.Text = "  " & Me.BtnAtivarPlugin.Text
            End If
        End If
    End Sub

    Private Sub TxtUsuario_KeyDown(sender As Object, e As KeyEventArgs) Handles TxtUsuario.KeyDown
        ' Pressing Enter (key code 13) in either box submits the form, just like clicking the
        ' button.
        If e.KeyValue = 13 Then
            Call PAtivaLogin()
        End If
    End Sub

    Private Sub TxtSenha_KeyDown(sender As Object, e As KeyEventArgs) Handles TxtSenha.KeyDown
        If e.KeyValue = 13 Then
            Call PAtivaLogin()
        End If
    End Sub

    ''' <summary>
    ''' The domain label is refreshed on every keystroke.
    ''' </summary>
    Private Sub TxtUsuario_TextChanged(sender As Object, e As EventArgs) Handles TxtUsuario.TextChanged
        Call PCarregaCampoDominioPreenchido()
    End Sub

    Private Function FCarregaCampoDominioPreenchido() As String
        Try
            If InStr(TxtUsuario.Text, "\") > 0 Then
                ' The domain is the text before the first backslash, e.g. "PC01\admin" gives
                ' "PC01". With no backslash, "." is sent, which the label shows as "Local".
                Return Mid(TxtUsuario.Text, 1, InStr(TxtUsuario.Text, "\") - 1)
            Else
                Return "."
            End If
        Catch ex As Exception
            Return "."
        End Try
    End Function

    Private Function FCarregaNomeUsuario() As String
        Try
            If InStr(TxtUsuario.Text, "\") > 0 Then
                ' The user name is at most 100 characters taken after the first backslash. For
                ' example, "PC01\admin" gives "admin", and "a\b\c" gives "b\c".
                Return Mid(TxtUsuario.Text, InStr(TxtUsuario.Text, "\") + 1, 100)
            Else
                Return TxtUsuario.Text
            End If
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Private Sub PCarregaCampoDominioPreenchido()
        '-----------------------------------------------------------------------------------------------
        'Fução: VERIFICAR O NOME DE USUARIO PARA VER SE É LOCAL OU DE DOMINIO E MOSTRA DE QUAL SE TRATA
        '-----------------------------------------------------------------------------------------------
        Try
            If InStr(TxtUsuario.Text, "\") > 0 Then
                LblDominioUsuario.Text = "Domínio: " & Mid(TxtUsuario.Text, 1, InStr(TxtUsuario.Text, "\") - 1)
            Else
                LblDominioUsuario.Text = "Domínio: Local"
            End If

            If LblDominioUsuario.Text = "Domínio: ." Then
                LblDominioUsuario.Text = "Domínio: Local"
            End If

            If LblDominioUsuario.Text = "Domínio: " Then
                LblDominioUsuario.Text = "Domínio: Local"
            End If
        Catch ex As Exception
            LblDominioUsuario.Text = "Domínio: Local"
        End Try
    End Sub

    Private Sub TmrShow_Tick(sender As Object, e As EventArgs) Handles TmrShow.Tick
        '----------------------------------------------------------------
        'OBJETIVO: DESAPARECER A TELA DE CARREGENTO E EXIBIR O FORM LOGIN
        '----------------------------------------------------------------
        TmrShow.Enabled = False
        ' The start form is hidden before this form is shown, so only one of them is visible.
        VFormStart.Visible = False
        Me.Show()
        Me.BringToFront()
    End Sub

End Class
