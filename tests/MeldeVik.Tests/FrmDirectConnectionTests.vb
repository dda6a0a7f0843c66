Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports System.Security.Cryptography
Imports System.Text
Imports System.Windows.Forms
Imports MeldeVik
Imports Xunit

''' <summary>
''' Direct connection (HKLM DirectConnect = "1"): the checks Connect makes first, the .rdp written from the
''' fields and MeldeVik.config, and "remember my details" (conexao.json) read back by the next form.
''' Needs a display (run-tests.sh runs under xvfb-run).
''' </summary>
<Collection("MeldeVik")>
Public Class FrmDirectConnectionTests

    ''' <summary>
    ''' Finds a control at any depth; Single throws on a missing or duplicated name.
    ''' </summary>
    Private Shared Function FControle(Of T As Control)(ByVal VForm As Form, ByVal VNome As String) As T
        Return CType(VForm.Controls.Find(VNome, True).Single(), T)
    End Function

    ''' <summary>
    ''' Invokes a private parameterless instance method by name. An unknown name leaves GetMethod
    ''' returning Nothing, so the call throws.
    ''' </summary>
    Private Shared Function FChama(ByVal VForm As FrmDirectConnection, ByVal VMetodo As String) As Object
        Return GetType(FrmDirectConnection).GetMethod(VMetodo, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(VForm, Nothing)
    End Function

    Private Shared Sub PPreenche(ByVal VForm As Form, ByVal VEndereco As String, ByVal VPorta As String, ByVal VUsuario As String, ByVal VSenha As String)
        FControle(Of TextBox)(VForm, "TxtEndereco").Text = VEndereco
        FControle(Of TextBox)(VForm, "TxtPorta").Text = VPorta
        FControle(Of TextBox)(VForm, "TxtUsuario").Text = VUsuario
        FControle(Of TextBox)(VForm, "TxtSenha").Text = VSenha
    End Sub

    <Fact>
    Public Sub Conectar_CamposEmBrancoFicamVermelhosEAConexaoNaoComeca()
        Using VForm As New FrmDirectConnection()
            VForm.Show()
            ' An address of spaces counts as blank, as do the empty port and user. The password
            ' "x" is filled, so only three boxes should be marked.
            PPreenche(VForm, "   ", "", "", "x")
            ' Validation fails, so the connection never starts and the Connect button stays
            ' enabled.
            VForm.Conectar()

            Assert.Equal(Color.Red, FControle(Of TextBox)(VForm, "TxtEndereco").BackColor)
            Assert.Equal(Color.Red, FControle(Of TextBox)(VForm, "TxtPorta").BackColor)
            Assert.Equal(Color.Red, FControle(Of TextBox)(VForm, "TxtUsuario").BackColor)
            Assert.NotEqual(Color.Red, FControle(Of TextBox)(VForm, "TxtSenha").BackColor)
            Assert.True(FControle(Of Button)(VForm, "BtnConectar").Enabled)

            ' Typing in a marked box clears its mark.
            FControle(Of TextBox)(VForm, "TxtEndereco").Text = "127.0.0.1"
            Assert.Equal(SystemColors.Window, FControle(Of TextBox)(VForm, "TxtEndereco").BackColor)
        End Using
    End Sub

    <Fact>
    Public Sub ArquivoRdp_CamposOpcoesDoConfigESenhaProtegida()
        ' Snapshot of the config, put back in Finally whether the asserts pass or not.
        Dim VConfig = Path.Combine(Application.StartupPath, "MeldeVik.config")
        Dim VOriginal As Byte() = If(File.Exists(VConfig), File.ReadAllBytes(VConfig), Nothing)
        Try
            Using VForm As New FrmDirectConnection()
                VForm.Show()
                PPreenche(VForm, "127.0.0.1", "3390", "ana", "S3nha!")

                ' Options set: all monitors on, local drives off, no USB line.
                File.Delete(VConfig)
                PGravaConfiguracaoArquivo("UtilizarTodosOsMonitores", "1")
                PGravaConfiguracaoArquivo("RedirecionarDrivesLocais", "0")
                PGravaConfiguracaoArquivo("UtilizarPerifericosUSB", "0")
                Dim VLinhas = FLinhasRdp(VForm)
                Assert.Contains("full address:s:127.0.0.1", VLinhas)
                Assert.Contains("server port:i:3390", VLinhas)
                Assert.Contains("username:s:ana", VLinhas)
                Assert.Contains("use multimon:i:1", VLinhas)
                Assert.Contains("redirectdrives:i:0", VLinhas)
                Assert.Contains("drivestoredirect:s:", VLinhas)
                Assert.DoesNotContain(VLinhas, Function(l) l.StartsWith("usbdevicestoredirect"))
                ' "password 51:b:" is 14 characters long, so Substring(14) leaves just the hex
                ' payload.
                Dim VHex = VLinhas.Single(Function(l) l.StartsWith("password 51:b:")).Substring(14)
                ' Each pair of hex digits becomes one byte; for example, "0A" becomes 10.
                Dim VProtegida = Enumerable.Range(0, VHex.Length \ 2).Select(Function(i) Convert.ToByte(VHex.Substring(i * 2, 2), 16)).ToArray()
                ' Unprotect with no entropy and CurrentUser scope returns the UTF-16 password.
                ' This shows the form protected it the same way.
                Assert.Equal("S3nha!", Encoding.Unicode.GetString(ProtectedData.Unprotect(VProtegida, Nothing, DataProtectionScope.CurrentUser)))

                ' Options missing: one monitor, local drives and every USB device redirected.
                File.Delete(VConfig)
                VLinhas = FLinhasRdp(VForm)
                Assert.Contains("use multimon:i:0", VLinhas)
                Assert.Contains("redirectdrives:i:1", VLinhas)
                Assert.Contains("drivestoredirect:s:*", VLinhas)
                Assert.Contains("usbdevicestoredirect:s:*", VLinhas)
            End Using
        Finally
            ' Restores the config that existed before, or removes the one the test created.
            If VOriginal Is Nothing Then File.Delete(VConfig) Else File.WriteAllBytes(VConfig, VOriginal)
        End Try
    End Sub

    <Fact>
    Public Sub Clipboard_CaminhoDoClienteTsPlus()
        Using VForm As New FrmDirectConnection()
            ' The private method puts text on the clipboard with the client executable's path
            ' between "|" separators.
            FChama(VForm, "PRealizaConfiguracaoParametrosClipboardChamadaRemoteAppTSPlus")
            Assert.Contains("|C:\Program Files (x86)\QualeDor Cloud Solutions\TalneNo Control Service\ACS_TalneNo_Client.exe|", Clipboard.GetText())
        End Using
    End Sub

    Private Shared Function FLinhasRdp(ByVal VForm As FrmDirectConnection) As String()
        ' Writes the .rdp through the form's private method and gets its path back. Finally
        ' deletes the file even if reading fails.
        Dim VArquivo = CStr(FChama(VForm, "CriarArquivoConexao"))
        Try
            Return File.ReadAllLines(VArquivo)
        Finally
            File.Delete(VArquivo)
        End Try
    End Function

    <Fact>
    Public Sub LembrarDados_ConexaoJsonCodificadoPreencheOProximoFormulario()
        ' Saved details live in a My Documents folder named VNomePlugin with its dots removed.
        Dim VPasta = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), VNomePlugin.Replace(".", ""))
        Dim VGuardada = VPasta & ".teste-" & Guid.NewGuid().ToString("N")
        ' Any existing folder is moved aside under a unique name, so the first form starts with
        ' nothing saved. Finally moves it back.
        If Directory.Exists(VPasta) Then Directory.Move(VPasta, VGuardada)
        Try
            Using VForm As New FrmDirectConnection()
                VForm.Show()
                PPreenche(VForm, "127.0.0.1", "3390", "ana", "S3nha!")
                FControle(Of CheckBox)(VForm, "ChkLembrarDadosConexaoAutenticacao").Checked = True
                ' With the box ticked, GravarDadosConexao writes conexao.json into that folder.
                FChama(VForm, "GravarDadosConexao")
            End Using
            Dim VJson = File.ReadAllText(Path.Combine(VPasta, "conexao.json"))
            ' Neither the password nor the address appears verbatim, so the file stores them
            ' encoded.
            Assert.DoesNotContain("S3nha!", VJson)
            Assert.DoesNotContain("127.0.0.1", VJson)

            ' A new form fills its fields from conexao.json when it opens.
            Using VForm As New FrmDirectConnection()
                VForm.Show()
                Assert.Equal("127.0.0.1", FControle(Of TextBox)(VForm, "TxtEndereco").Text)
                Assert.Equal("3390", FControle(Of TextBox)(VForm, "TxtPorta").Text)
                Assert.Equal("ana", FControle(Of TextBox)(VForm, "TxtUsuario").Text)
                Assert.Equal("S3nha!", FControle(Of TextBox)(VForm, "TxtSenha").Text)
                Assert.True(FControle(Of CheckBox)(VForm, "ChkLembrarDadosConexaoAutenticacao").Checked)

                ' Unticked, the saved details are replaced by empty ones.
                FControle(Of CheckBox)(VForm, "ChkLembrarDadosConexaoAutenticacao").Checked = False
                ' Saving while unticked replaces the stored details with empty ones.
                FChama(VForm, "GravarDadosConexao")
            End Using
            Using VForm As New FrmDirectConnection()
                VForm.Show()
                Assert.Equal("", FControle(Of TextBox)(VForm, "TxtEndereco").Text)
                Assert.Equal("", FControle(Of TextBox)(VForm, "TxtSenha").Text)
                Assert.False(FControle(Of CheckBox)(VForm, "ChkLembrarDadosConexaoAutenticacao").Checked)
            End Using
        Finally
            ' Removes what the test wrote before moving the original folder back into place.
            If Directory.Exists(VPasta) Then Directory.Delete(VPasta, True)
            If Directory.Exists(VGuardada) Then Directory.Move(VGuardada, VPasta)
        End Try
    End Sub

End Class
