' Handles the status form's user events: the tray icon, the context menu, the toolbar pictures and
' a periodic timer. Each handler passes the real work to other routines of the same partial class,
' such as visibility, speed test, pause and reset, and screen refresh. Most click handlers first
' restart the shared inactivity stopwatch, so any interaction resets the idle count. They then run
' their action inside a Try block that shows any exception message in a dialog with the window
' title. The virtual printer install prompt is guarded by a flag so that repeated clicks are
' ignored while its dialog is open.
Imports System.IO
Imports System.Threading.Tasks
Imports Microsoft.Win32
Imports JallaVia.GoogleDrive
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices
Imports System.Deployment.Application
Imports JallaVia.Encryption
Imports JallaVia.TraducaoMensagens
Imports TorbeTor.ConfiguracaoHelper


Partial Public Class FrmStatus
  Inherits System.Windows.Forms.Form

  'Exigido pelo Windows Form Designer

  'Descartar substituições de formulário para limpar a lista de componentes.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    ' The Finally block makes base disposal run even if disposing the designer components throws.
    ' Components are only released when disposing is True, which is the managed-cleanup path.
    Try
      If disposing AndAlso components IsNot Nothing Then
        components.Dispose()
      End If
    Finally
      MyBase.Dispose(disposing)
    End Try
  End Sub

#Region "Controles de Tela"

  Private Sub MnuFecharAplicacao_Click(sender As System.Object, e As System.EventArgs) Handles MnuFecharAplicacao.Click

    ' The exception is caught inside the handler, so the default cursor set after the Try block is
    ' restored whether or not closing the application fails.
    Cursor.Current = Cursors.WaitCursor

    Try

      FecharAplicacao()

    Catch ex As Exception

      MessageBox.Show(ex.Message, _tituloJanela, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

    End Try

    Cursor.Current = Cursors.Default

  End Sub

  Private Sub MnuAbrirDetalhes_Click(sender As System.Object, e As System.EventArgs) Handles MnuAbrirDetalhes.Click

    Cursor.Current = Cursors.WaitCursor

    Try

      ' Restarting the stopwatch counts opening the details as activity, so the idle time starts
      ' again from zero.
      _tempoInatividade.Restart()

      AlterarVisibilidadeAplicacao(True, False)

    Catch ex As Exception

      MessageBox.Show(ex.Message, _tituloJanela, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

    End Try

    Cursor.Current = Cursors.Default

  End Sub

  Private Sub TmrAtualizador_Tick(sender As System.Object, e As System.EventArgs) Handles TmrAtualizador.Tick

    Try

      ' The displayed information is refreshed before the controls are redrawn, so AtualizarUI
      ' shows the values just gathered.
      AtualizarInformacoesTela()

      AtualizarUI()

    Catch ex As Exception

      MessageBox.Show(ex.Message, _tituloJanela, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

    End Try

  End Sub

  Private Sub IconeRelogio_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles IconeRelogio.MouseClick

    Cursor.Current = Cursors.WaitCursor

    Try

      ' Only the left button opens the window here; clicks with any other button fall through and
      ' do nothing.
      If e.Button = Windows.Forms.MouseButtons.Left Then

        _tempoInatividade.Restart()

        ' Passing False and then True puts the form through a hide-then-show cycle instead of a
        ' single show call.
        AlterarVisibilidadeAplicacao(False, False)

        AlterarVisibilidadeAplicacao(True, False)

      End If

    Catch ex As Exception

      MessageBox.Show(ex.Message, _tituloJanela, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

    End Try

    Cursor.Current = Cursors.Default

  End Sub

  Private Sub PicSpeedTest_Click(sender As Object, e As EventArgs) Handles PicSpeedTest.Click

    Cursor.Current = Cursors.WaitCursor

    Try

      _tempoInatividade.Restart()

      ' The status text is set to the testing message and the speed to zero, and the screen is
      ' refreshed before the test starts. This way the user sees the testing state while
      ' TestarVelocidadeConexao runs.
      _statusVelocidadeConexao = _traducaoConnectionSpeedTesting
      _velocidadeConexao = 0

      AtualizarInformacoesTelaVelocidadeConexao()
      AtualizarUI()

      TestarVelocidadeConexao()

    Catch ex As Exception

      MessageBox.Show(ex.Message, _tituloJanela, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

    End Try

    Cursor.Current = Cursors.Default

  End Sub

  Private Sub PicPauseTest_Click(sender As Object, e As EventArgs) Handles PicPauseTest.Click

    Cursor.Current = Cursors.WaitCursor

    Try

      _tempoInatividade.Restart()

      PausarContinuarOperacoes()

    Catch ex As Exception

      MessageBox.Show(ex.Message, _tituloJanela, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

    End Try

    Cursor.Current = Cursors.Default

  End Sub

  Private Sub PicResetTest_Click(sender As Object, e As EventArgs) Handles PicResetTest.Click

    Cursor.Current = Cursors.WaitCursor

    Try

      _tempoInatividade.Restart()

      ReiniciarOperacoes()

    Catch ex As Exception

      MessageBox.Show(ex.Message, _tituloJanela, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

    End Try

    Cursor.Current = Cursors.Default

  End Sub

  Private Sub PicLogHistory_Click(sender As Object, e As EventArgs) Handles PicLogHistory.Click

    Cursor.Current = Cursors.WaitCursor

    Try

      AbrirTelaLog()

    Catch ex As Exception

      MessageBox.Show(ex.Message, _tituloJanela, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

    End Try

    Cursor.Current = Cursors.Default

  End Sub

  Private Sub PicInformation_Click(sender As Object, e As EventArgs) Handles PicInformation.Click

    Cursor.Current = Cursors.WaitCursor

    Try

      _tempoInatividade.Restart()

      AbrirTelaInformacoes()

    Catch ex As Exception

      MessageBox.Show(ex.Message, _tituloJanela, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

    End Try

    Cursor.Current = Cursors.Default

  End Sub

  Private Sub IconeRelogio_BalloonTipClicked(sender As Object, e As EventArgs) Handles IconeRelogio.BalloonTipClicked

    Cursor.Current = Cursors.WaitCursor

    Try

      _tempoInatividade.Restart()

      AlterarVisibilidadeAplicacao(False, False)
      ' This repeats the same hide-then-show sequence as a left click on the icon, so clicking the
      ' balloon tip has the same effect.
      AlterarVisibilidadeAplicacao(True, False)

    Catch ex As Exception

      MessageBox.Show(ex.Message, _tituloJanela, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

    End Try

    Cursor.Current = Cursors.Default

  End Sub

  Private Sub MniInstalacaoDriverImpressoraVirtual_Click(sender As System.Object, e As System.EventArgs) Handles MniInstalacaoDriverImpressoraVirtual.Click

    ' The flag makes repeated clicks return at once while the install message is still on screen.
    If ExibindoMensagemDeInstalacaoVirtualPrinter Then

      Return

    End If

    ExibindoMensagemDeInstalacaoVirtualPrinter = True

    Dim msg As String = ""

    ' The driver counts as installed when the reported version string is not empty.
    Dim sucesso As Boolean = Not String.IsNullOrEmpty(FObterVersaoVirtualPrinterInstalada())

    If sucesso Then

      msg = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.INSTALL_DRIVER_ALREADY_INSTALLED)

    Else

      ' vbCrLf is passed as the format argument, so the placeholder in the localized prompt
      ' becomes a line break.
      msg = String.Format(LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.INSTALL_DRIVER_PROMPT), vbCrLf)

    End If

    If sucesso Then

      MessageBox.Show(msg, _tituloJanela, MessageBoxButtons.OK, MessageBoxIcon.Information)

    Else

      If MessageBox.Show(msg, _tituloJanela, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then

        ' The installer is launched on a background task, so the handler returns right after the
        ' user answers Yes.
        Task.Factory.StartNew(Sub()

                                Dim p As New Diagnostics.Process
                                p.StartInfo.WorkingDirectory = Application.StartupPath
                                p.StartInfo.FileName = Path.Combine(Application.StartupPath, "virtual-printer.exe")
                                ' These arguments ask the installer to run silently, with no
                                ' message boxes and no UI.
                                p.StartInfo.Arguments = "/SUPPRESSMSGBOXES /VERYSILENT /no_ui"
                                ' A failed start is shown here; the task itself is not observed.
                                Try
                                    p.Start()
                                Catch ex As Exception
                                    MessageBox.Show(ex.Message, _tituloJanela, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                Finally
                                    ' Disposing the Process object frees its handle but does not
                                    ' stop the installer that was already started.
                                    p.Dispose()
                                End Try

                              End Sub)

      End If

    End If

    ' The flag is cleared once the dialog closes, before the background installer may have
    ' finished, so a later click checks the installed version again.
    ExibindoMensagemDeInstalacaoVirtualPrinter = False

  End Sub

#End Region

End Class
