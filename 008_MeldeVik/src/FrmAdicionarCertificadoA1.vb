' Windows Forms dialog that collects a .pfx/.p12 file path, a display name, a password and a
' private-key export flag, then passes them to GerenciadorCertificadosA1 to add the certificate.
' On load it picks Portuguese, Spanish or English texts from VLinguaSistemaOperacional and
' relabels every control. Browsing fills the path and, when empty, the name. Saving runs a fixed
' chain of checks, stops at the first failure with a warning, and only on success sets
' DialogResult to OK and closes, so the caller can tell whether a certificate was added.
Imports System.IO
Imports JallaVia

Public Class FrmAdicionarCertificadoA1
#Region "Código do pronto"
    ''' <summary>
    ''' Caption for every message box this form shows; each language branch reassigns it to the same
    ''' value.
    ''' </summary>
    Private _tituloJanela As String = "TalneNo Plugin"
#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "Código do pronto"
    ''' <summary>
    ''' The language call runs before the text setup, because every label set below depends on
    ''' VLinguaSistemaOperacional.
    ''' </summary>
    Private Sub FrmAdicionarCertificadoA1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PGaranteCodigoLinguaPlugin()
        PAplicaConfiguracoesDeLinguas()
    End Sub

    ''' <summary>
    ''' Texts are chosen by exact comparison with "PT" and "ES"; any other value, including
    ''' lower-case "pt" or Nothing, falls through to English.
    ''' </summary>
    Private Sub PAplicaConfiguracoesDeLinguas()
        If VLinguaSistemaOperacional = "PT" Then
            _tituloJanela = "TalneNo Plugin"

            Me.Text = "Adicionar certificado A1"
            LblCaminho.Text = "Arquivo:"
            BtnSelecionar.Text = "Selecionar..."
            LblNomeAmigavel.Text = "Nome amigável:"
            LblSenha.Text = "Senha do certificado:"
            ChkExportarChavePrivada.Text = "Permitir exportar a chave privada"
            BtnSalvar.Text = "Salvar"
            BtnCancelar.Text = "Cancelar"
        ElseIf VLinguaSistemaOperacional = "ES" Then
            _tituloJanela = "TalneNo Plugin"

            Me.Text = "Añadir certificado A1"
            LblCaminho.Text = "Archivo:"
            BtnSelecionar.Text = "Seleccionar..."
            LblNomeAmigavel.Text = "Nombre descriptivo:"
            LblSenha.Text = "Contraseña del certificado:"
            ChkExportarChavePrivada.Text = "Permitir exportar la clave privada"
            BtnSalvar.Text = "Guardar"
            BtnCancelar.Text = "Cancelar"
        Else
            '===== Inglês como padrão =====
            _tituloJanela = "TalneNo Plugin"

            Me.Text = "Add A1 certificate"
            LblCaminho.Text = "File:"
            BtnSelecionar.Text = "Browse..."
            LblNomeAmigavel.Text = "Display name:"
            LblSenha.Text = "Certificate password:"
            ChkExportarChavePrivada.Text = "Allow private key export"
            BtnSalvar.Text = "Save"
            BtnCancelar.Text = "Cancel"
        End If

        ' The same tooltip goes on the checkbox and on the info label, so hovering either one
        ' shows the explanation.
        Dim textoDica As String = FTextoDicaExportarChavePrivada()
        TtpFormAdicionarCertificadoA1.SetToolTip(ChkExportarChavePrivada, textoDica)
        TtpFormAdicionarCertificadoA1.SetToolTip(LblInfoExportarChavePrivada, textoDica)

        ' Checkbox width changes with the language text, so it is resized to its preferred size
        ' and the info label is placed 4 pixels past its right edge; e.g. a checkbox ending at
        ' x=250 puts the label at Left=254.
        ChkExportarChavePrivada.Size = ChkExportarChavePrivada.PreferredSize
        LblInfoExportarChavePrivada.Left = ChkExportarChavePrivada.Right + 4
    End Sub

    ''' <summary>
    ''' Shared because it reads only VLinguaSistemaOperacional and no instance state; the four
    ''' sentences are joined with vbCrLf so the tooltip shows them on separate lines.
    ''' </summary>
    Private Shared Function FTextoDicaExportarChavePrivada() As String
        If VLinguaSistemaOperacional = "ES" Then
            Return "Instala el certificado manteniendo la clave privada exportable." & vbCrLf &
                "Necesario para aplicaciones que exigen este permiso." & vbCrLf &
                "Se aplica solo a este certificado y a su usuario." & vbCrLf &
                "Requiere el entorno en la versión 4.2.1.1 o superior."
        ElseIf VLinguaSistemaOperacional = "PT" Then
            Return "Instala o certificado mantendo a chave privada exportável." & vbCrLf &
                "Necessário para aplicações que exigem essa permissão." & vbCrLf &
                "Vale apenas para este certificado e para o seu usuário." & vbCrLf &
                "Requer o ambiente na versão 4.2.1.1 ou superior."
        Else
            Return "Installs the certificate keeping the private key exportable." & vbCrLf &
                "Required by applications that demand this permission." & vbCrLf &
                "Applies only to this certificate and to your user." & vbCrLf &
                "Requires the environment on version 4.2.1.1 or later."
        End If
    End Function
    ''' <summary>
    ''' The Using block disposes the dialog. Fields change only when the user confirms with OK. The
    ''' name is filled from the file name only when blank, so a typed name is kept; e.g.
    ''' C:\certs\empresa.pfx gives "empresa".
    ''' </summary>
    Private Sub BtnSelecionar_Click(sender As Object, e As EventArgs) Handles BtnSelecionar.Click
        Using caixaAbrirArquivo As New OpenFileDialog()
            caixaAbrirArquivo.Filter = FTextoFiltroArquivo()
            caixaAbrirArquivo.Title = FTextoTituloDialogo()
            If caixaAbrirArquivo.ShowDialog(Me) = DialogResult.OK Then
                TxtCaminho.Text = caixaAbrirArquivo.FileName
                If String.IsNullOrWhiteSpace(TxtNomeAmigavel.Text.Trim()) Then
                    TxtNomeAmigavel.Text = Path.GetFileNameWithoutExtension(caixaAbrirArquivo.FileName)
                End If
            End If
        End Using
    End Sub

    ''' <summary>
    ''' The filter is pairs of description|pattern: the first limits the list to .pfx and .p12, the
    ''' second shows any file, so Save checks only that the file exists, not its extension.
    ''' </summary>
    Private Function FTextoFiltroArquivo() As String
        If VLinguaSistemaOperacional = "ES" Then
            Return "Certificados (*.pfx;*.p12)|*.pfx;*.p12|Todos los archivos (*.*)|*.*"
        ElseIf VLinguaSistemaOperacional = "PT" Then
            Return "Certificados (*.pfx;*.p12)|*.pfx;*.p12|Todos os arquivos (*.*)|*.*"
        Else
            Return "Certificates (*.pfx;*.p12)|*.pfx;*.p12|All files (*.*)|*.*"
        End If
    End Function

    Private Function FTextoTituloDialogo() As String
        If VLinguaSistemaOperacional = "ES" Then
            Return "Seleccionar certificado"
        ElseIf VLinguaSistemaOperacional = "PT" Then
            Return "Selecionar certificado"
        Else
            Return "Select certificate"
        End If
    End Function

    ''' <summary>
    ''' Checks run in order: file exists, name not blank, name not already used, password not empty,
    ''' password opens the file. Any failure shows a warning and returns with the dialog still open
    ''' and its fields kept.
    ''' </summary>
    Private Sub BtnSalvar_Click(sender As Object, e As EventArgs) Handles BtnSalvar.Click
        ' Trimmed so stray spaces around a pasted path don't make File.Exists fail.
        Dim caminhoArquivo As String = TxtCaminho.Text.Trim()
        If String.IsNullOrWhiteSpace(caminhoArquivo) OrElse Not File.Exists(caminhoArquivo) Then
            MessageBox.Show(FMensagemArquivoObrigatorio(), _tituloJanela, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        Dim nomeAmigavel As String = TxtNomeAmigavel.Text.Trim()
        If String.IsNullOrWhiteSpace(nomeAmigavel) Then
            MessageBox.Show(FMensagemNomeObrigatorio(), _tituloJanela, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        ' The uniqueness check uses the trimmed name, the same value later passed to
        ' FAdicionarCertificado.
        If GerenciadorCertificadosA1.FJaExisteNomeAmigavel(nomeAmigavel) Then
            MessageBox.Show(FMensagemNomeDuplicado(), _tituloJanela, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        ' The password is not trimmed, since spaces may be part of it; only an empty string is
        ' rejected, so a password of only spaces goes on to validation.
        Dim senha As String = TxtSenha.Text
        If String.IsNullOrEmpty(senha) Then
            MessageBox.Show(FMensagemSenhaObrigatoria(), _tituloJanela, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        ' Validating first gives a specific wrong-password message instead of whatever exception
        ' text the add call would raise.
        If Not GerenciadorCertificadosA1.FValidarPfxESenha(caminhoArquivo, senha) Then
            MessageBox.Show(FMensagemSenhaInvalida(), _tituloJanela, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        Dim permitirExportar As Boolean = ChkExportarChavePrivada.Checked

        ' Any exception from the add shows its own message and leaves the dialog open for another
        ' try; DialogResult becomes OK only after the add returns normally.
        Try
            GerenciadorCertificadosA1.FAdicionarCertificado(caminhoArquivo, senha, nomeAmigavel, permitirExportar)
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch excecao As Exception
            MessageBox.Show(excecao.Message, _tituloJanela, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    ''' <summary>
    ''' This and the message helpers below share the same pattern: Spanish for "ES", Portuguese for
    ''' "PT", English for anything else.
    ''' </summary>
    Private Function FMensagemArquivoObrigatorio() As String
        If VLinguaSistemaOperacional = "ES" Then
            Return "Seleccione un archivo .pfx o .p12 válido."
        ElseIf VLinguaSistemaOperacional = "PT" Then
            Return "Selecione um arquivo .pfx ou .p12 válido."
        Else
            Return "Select a valid .pfx or .p12 file."
        End If
    End Function

    Private Function FMensagemNomeObrigatorio() As String
        If VLinguaSistemaOperacional = "ES" Then
            Return "Informe un nombre descriptivo."
        ElseIf VLinguaSistemaOperacional = "PT" Then
            Return "Informe um nome amigável."
        Else
            Return "Enter a display name."
        End If
    End Function

    Private Function FMensagemNomeDuplicado() As String
        If VLinguaSistemaOperacional = "ES" Then
            Return "Ya existe un certificado con este nombre descriptivo."
        ElseIf VLinguaSistemaOperacional = "PT" Then
            Return "Já existe um certificado com este nome amigável."
        Else
            Return "A certificate with this display name already exists."
        End If
    End Function

    Private Function FMensagemSenhaObrigatoria() As String
        If VLinguaSistemaOperacional = "ES" Then
            Return "Informe la contraseña del certificado."
        ElseIf VLinguaSistemaOperacional = "PT" Then
            Return "Informe a senha do certificado."
        Else
            Return "Enter the certificate password."
        End If
    End Function

    Private Function FMensagemSenhaInvalida() As String
        If VLinguaSistemaOperacional = "ES" Then
            Return "Contraseña incorrecta o archivo de certificado inválido."
        ElseIf VLinguaSistemaOperacional = "PT" Then
            Return "Senha incorreta ou arquivo de certificado inválido."
        Else
            Return "Incorrect password or invalid certificate file."
        End If
    End Function

    ''' <summary>
    ''' Setting DialogResult to Cancel makes the caller's ShowDialog return Cancel, so the caller
    ''' can tell that nothing was added.
    ''' </summary>
    Private Sub BtnCancelar_Click(sender As Object, e As EventArgs) Handles BtnCancelar.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
#End Region

End Class
