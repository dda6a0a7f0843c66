' Builds the notification-area icon and its context menu, which are the program's only interface
' while Application.Run keeps this context alive. The menu items either start MeldeVik.exe from
' the program folder, with or without the "/CERT" argument, or end the application. Exit goes
' through Application.Exit, whose ApplicationExit event disposes the icon.
Imports System.Diagnostics
Imports System.IO
Imports System.Threading
Imports System.Windows.Forms

Friend Class SystrayApplicationContext
  Inherits ApplicationContext

  Private ReadOnly _iconeBandeja As NotifyIcon
  Private ReadOnly _menuContexto As ContextMenu

  Private ReadOnly _itAbrirCliente As MenuItem
  Private ReadOnly _itCertificados As MenuItem
  Private ReadOnly _itSeparador As MenuItem
  Private ReadOnly _itSair As MenuItem

  Public Sub New()
    _iconeBandeja = New NotifyIcon()
    _menuContexto = New ContextMenu()
    _itAbrirCliente = New MenuItem()
    _itCertificados = New MenuItem()
    _itSeparador = New MenuItem("-")
    _itSair = New MenuItem()

    PAplicaTextosMenu()

    AddHandler _itAbrirCliente.Click, AddressOf PAbrirCliente_Click
    AddHandler _itCertificados.Click, AddressOf PCertificados_Click
    AddHandler _itSair.Click, AddressOf PSair_Click
    ' Double-clicking the tray icon does the same as the first menu item.
    AddHandler _iconeBandeja.DoubleClick, AddressOf PAbrirCliente_Click

    _menuContexto.MenuItems.AddRange(New MenuItem() {
      _itAbrirCliente,
      _itCertificados,
      _itSeparador,
      _itSair
    })

    Try
      ' If no icon can be taken from the executable, the stock application icon is used, so the
      ' tray entry still appears.
      _iconeBandeja.Icon = System.Drawing.Icon.ExtractAssociatedIcon(Application.ExecutablePath)
    Catch
      _iconeBandeja.Icon = System.Drawing.SystemIcons.Application
    End Try

    _iconeBandeja.Text = "TalneNo Plugin"
    _iconeBandeja.Visible = True
    _iconeBandeja.ContextMenu = _menuContexto

    ' Application.ApplicationExit is a shared event, so this handler runs however the loop ends
    ' and removes the icon from the tray.
    AddHandler Application.ApplicationExit, AddressOf PLiberarRecursosNaSaida
  End Sub

  Private Sub PAplicaTextosMenu()
    ' Only the language part of the culture counts: "en-GB" gives "en" and the English texts,
    ' "es-MX" gives Spanish, and every other language gets Portuguese.
    Select Case Thread.CurrentThread.CurrentCulture.TwoLetterISOLanguageName.ToLowerInvariant()
      Case "en"
        _itAbrirCliente.Text = "Open client"
        _itCertificados.Text = "A1 Certificates manager"
        _itSair.Text = "Exit"
      Case "es"
        _itAbrirCliente.Text = "Abrir cliente"
        _itCertificados.Text = "Administrador de certificados A1"
        _itSair.Text = "Salir"
      Case Else
        _itAbrirCliente.Text = "Abrir cliente"
        _itCertificados.Text = "Gerenciador de Certificados A1"
        _itSair.Text = "Sair"
    End Select
  End Sub

  Private Sub PAbrirCliente_Click(sender As Object, e As EventArgs)
    Try
      ' If MeldeVik.exe is missing or fails to start, the exception is swallowed and the click
      ' does nothing.
      Process.Start(Path.Combine(Application.StartupPath, "MeldeVik.exe"))
    Catch
    End Try
  End Sub

  Private Sub PCertificados_Click(sender As Object, e As EventArgs)
    Try
      ' "/CERT" is passed as the argument, and the working directory is set to the program folder.
      Dim VInfo As New ProcessStartInfo(
        Path.Combine(Application.StartupPath, "MeldeVik.exe"), "/CERT")
      VInfo.WorkingDirectory = Application.StartupPath
      Process.Start(VInfo)
    Catch
    End Try
  End Sub

  Private Sub PSair_Click(sender As Object, e As EventArgs)
    ' Hiding the icon first removes it from the tray at once, before the message loop has finished
    ' shutting down.
    _iconeBandeja.Visible = False
    Application.Exit()
  End Sub

  Private Sub PLiberarRecursosNaSaida(sender As Object, e As EventArgs)
    ' Removing the handler from the shared event releases its reference to this context, so later
    ' exit events do not reach it again.
    RemoveHandler Application.ApplicationExit, AddressOf PLiberarRecursosNaSaida
    _iconeBandeja.Visible = False
    _iconeBandeja.Dispose()
  End Sub
End Class
