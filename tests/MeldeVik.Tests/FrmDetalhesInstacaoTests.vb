Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports JallaVia
Imports MeldeVik
Imports Microsoft.Win32
Imports Xunit

''' <summary>The details window's jobs; MeldeVik.config, registry values and the USB bus file (WMI stand-in) put back after.</summary>
<Collection("MeldeVik")>
Public Class FrmDetalhesInstacaoTests
    Implements IDisposable

    ''' <summary>
    ''' HKLM subkey holding the four plugin values in VValoresPlugin; Dispose restores exactly those
    ''' four, index by index against VPluginAnterior.
    ''' </summary>
    Private Const VChavePlugin As String = "SOFTWARE\QualeDor\TalneNo Plugin"
    Private Const VChaveRun As String = "Software\Microsoft\Windows\CurrentVersion\Run"
    Private Const VTeclado As String = "USB\VID_413C&PID_2113&MI_00\7&1C4F2A3B&0&0000"
    Private Const VImpressora As String = "USB\VID_04F9&PID_0042\A1B2C3"
    Private Const VCamera As String = "USB\VID_046D&PID_0825&MI_00\7&2A9E1B3&0&0000"
    Private Shared ReadOnly VValoresPlugin As String() = {"AtualizacaoAutomatica", "NaoUtilizarAutenticacaoViaParametro", "MinimizeRemoteAppSplash", "ExibirStatusConexao"}

    ''' <summary>
    ''' Same path FConfig reads through ConfiguracaoPlugin, so each assert reads the file the form
    ''' wrote.
    ''' </summary>
    Private ReadOnly VArquivoConfig As String = Path.Combine(Application.StartupPath, "MeldeVik.config")
    ''' <summary>
    ''' Field initializers run before the constructor body, so this snapshot is taken before the
    ''' constructor deletes the file. Nothing means there was no file, and Dispose then deletes
    ''' rather than rewrites.
    ''' </summary>
    Private ReadOnly VConfigAnterior As Byte() = If(File.Exists(VArquivoConfig), File.ReadAllBytes(VArquivoConfig), Nothing)
    ''' <summary>
    ''' If the key is missing, OpenSubKey gives Nothing and ?. yields Nothing for every value.
    ''' Dispose reads Nothing as "delete this value".
    ''' </summary>
    Private ReadOnly VPluginAnterior As Object() = VValoresPlugin.Select(Function(v) Registry.LocalMachine.OpenSubKey(VChavePlugin)?.GetValue(v)).ToArray()
    ''' <summary>
    ''' CreateSubKey guarantees the Run key exists; an absent "BrimeVik" value reads as Nothing.
    ''' </summary>
    Private ReadOnly VRunAnterior As Object = Registry.CurrentUser.CreateSubKey(VChaveRun).GetValue("BrimeVik")
    Private ReadOnly VBarramento As String = Path.GetTempFileName()
    ''' <summary>
    ''' Kept so Dispose can put the variable back. Setting Nothing there removes it again if it was
    ''' unset before.
    ''' </summary>
    Private ReadOnly VBarramentoAnterior As String = Environment.GetEnvironmentVariable("STANDIN_USB_DEVICES")

    Public Sub New()
        ' Every test starts with no config, so missing keys take the window's defaults. Tests that
        ' need settings write the file themselves.
        File.Delete(VArquivoConfig)
        ' Points the USB device listing the window scans at the temp file written next.
        Environment.SetEnvironmentVariable("STANDIN_USB_DEVICES", VBarramento)
        ' One line per device, fields separated by " | ", with the id first. The grid test looks
        ' rows up by the three ids above.
        File.WriteAllLines(VBarramento, {
            VTeclado & " | Keyboard | {4d36e96b-e325-11ce-bfc1-08002be10318} | kbdclass | HID Keyboard Device | HID Keyboard Device",
            VImpressora & " | Printer | {4d36e979-e325-11ce-bfc1-08002be10318} | usbprint | Brother HL | USB Printing Support",
            VCamera & " | Camera | {ca3e7ab9-b4c3-4ae6-8251-579ef933890f} | usbvideo | Logitech HD Webcam C270 | USB Video Device"})
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Restores the config file, then the registry values, then the environment variable, and
        ' finally deletes the temp bus file.
        If VConfigAnterior IsNot Nothing Then File.WriteAllBytes(VArquivoConfig, VConfigAnterior) Else File.Delete(VArquivoConfig)
        Using VChave = Registry.LocalMachine.CreateSubKey(VChavePlugin)
            For i = 0 To VValoresPlugin.Length - 1
                ' throwOnMissingValue False, so a value that neither existed before nor was
                ' written is no error.
                If VPluginAnterior(i) Is Nothing Then VChave.DeleteValue(VValoresPlugin(i), False) Else VChave.SetValue(VValoresPlugin(i), VPluginAnterior(i))
            Next
        End Using
        Using VChave = Registry.CurrentUser.CreateSubKey(VChaveRun)
            If VRunAnterior Is Nothing Then VChave.DeleteValue("BrimeVik", False) Else VChave.SetValue("BrimeVik", VRunAnterior)
        End Using
        Environment.SetEnvironmentVariable("STANDIN_USB_DEVICES", VBarramentoAnterior)
        File.Delete(VBarramento)
    End Sub

    ''' <summary>
    ''' Uses the library's own ConfiguracaoPlugin reader, so the asserts check the file on disk, not
    ''' any state cached in the form.
    ''' </summary>
    Private Function FConfig(ByVal chave As String) As String
        Return New ConfiguracaoPlugin(Application.StartupPath).FCarregaConfiguracaoArquivo(chave)
    End Function

    ''' <summary>
    ''' Reads HKLM afresh on each call; gives Nothing if the key or the value is absent.
    ''' </summary>
    Private Function FPlugin(ByVal valor As String) As Object
        Return Registry.LocalMachine.OpenSubKey(VChavePlugin)?.GetValue(valor)
    End Function

    ''' <summary>
    ''' searchAllChildren True reaches controls nested inside tabs and panels. Single throws if the
    ''' name is missing or duplicated, so a renamed control fails the test at once.
    ''' </summary>
    Private Shared Function FControle(Of T As Control)(ByVal formulario As Form, ByVal nome As String) As T
        Return CType(formulario.Controls.Find(nome, True).Single(), T)
    End Function

    Private Shared Function FMarcado(ByVal formulario As Form, ByVal nome As String) As Boolean
        Return FControle(Of CheckBox)(formulario, nome).Checked
    End Function

    ' A user's click: the box flips, then its Click handler runs.
    Private Shared Sub PClica(ByVal formulario As Form, ByVal nome As String)
        ' CheckBox has no PerformClick, so reflection calls the protected Control.OnClick on the
        ' box found by name.
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(FControle(Of CheckBox)(formulario, nome), {EventArgs.Empty})
    End Sub

    ' Opens the window and lets the USB scan (a task that comes back through Invoke to bind the grid) end.
    Private Shared Function FAbreDetalhes() As FrmDetalhesInstacao
        Dim VDetalhes As New FrmDetalhesInstacao()
        ' Show creates the window handle, which the scan task's Invoke needs before it can bind
        ' the grid.
        VDetalhes.Show()
        Dim VLimite = Date.Now.AddSeconds(20)
        ' Pumps messages until the grid has a DataSource or 20 seconds pass. On timeout it returns
        ' anyway and the later asserts fail.
        While FControle(Of DataGridView)(VDetalhes, "DgvDispositivosUSBAcoes").DataSource Is Nothing AndAlso Date.Now < VLimite
            Application.DoEvents()
        End While
        ' One more pump handles messages queued by the binding itself.
        Application.DoEvents()
        Return VDetalhes
    End Function

    <Fact>
    Public Sub Toggles_LidosPelasRegrasGravadosNoCliqueERelidos()
        ' Each value tests one rule. PDFPrintOption is non-empty, so the box is checked.
        ' UtilizarCamera "0" gives unchecked. "sim" is not "1", so monitors are unchecked.
        ' ConfirmarConfPersonalizada "1" gives checked. Credentials, drives and keyboard are
        ' absent.
        File.WriteAllText(VArquivoConfig, "<config><PDFPrintOption>AutoPrint</PDFPrintOption><UtilizarCamera>0</UtilizarCamera>" &
                          "<UtilizarTodosOsMonitores>sim</UtilizarTodosOsMonitores><ConfirmarConfPersonalizada>1</ConfirmarConfPersonalizada></config>")
        ' AtualizacaoAutomatica absent (not "0") gives checked. ExibirStatusConexao "0" gives
        ' unchecked. "sim" is not "1", so the splash box is unchecked.
        ' NaoUtilizarAutenticacaoViaParametro absent (not "1") gives unchecked.
        Using VChave = Registry.LocalMachine.CreateSubKey(VChavePlugin)
            VChave.DeleteValue("AtualizacaoAutomatica", False)
            VChave.SetValue("ExibirStatusConexao", "0")
            VChave.SetValue("MinimizeRemoteAppSplash", "sim")
            VChave.DeleteValue("NaoUtilizarAutenticacaoViaParametro", False)
        End Using

        Using VDetalhes = FAbreDetalhes()
            ' PDF: any value; credentials, camera, drives: not "0"; monitors, keyboard, confirm: "1".
            Assert.True(FMarcado(VDetalhes, "ChkAbrirAutomaticamenteImpressaoPDF"))
            Assert.True(FMarcado(VDetalhes, "ChkUtilizarCredencialGenerica"))
            Assert.False(FMarcado(VDetalhes, "ChkUtilizarCamera"))
            Assert.True(FMarcado(VDetalhes, "ChkRedirecionarDrivesLocais"))
            Assert.False(FMarcado(VDetalhes, "ChkUtilizarTodosOsMonitores"))
            Assert.True(FMarcado(VDetalhes, "ChkConfirmarConfPersonalizada"))
            Assert.False(FMarcado(VDetalhes, "ChkUtilizarTecladoAlternativo"))
            ' Registry: updates and status: not "0"; the other two: "1".
            Assert.True(FMarcado(VDetalhes, "ChkVerificarAtualizacoes"))
            Assert.False(FMarcado(VDetalhes, "ChkExibirStatusConexaoBarraTarefas"))
            Assert.False(FMarcado(VDetalhes, "ChkMinimizarJanelaSplashConexao"))
            Assert.False(FMarcado(VDetalhes, "ChkUtilizarConnectionPasswordAposLogon"))

            ' Each click flips a box and saves at once. PDF, credentials and updates go off;
            ' camera, monitors, keyboard and connection password go on.
            For Each VCaixa In {"ChkAbrirAutomaticamenteImpressaoPDF", "ChkUtilizarCredencialGenerica", "ChkUtilizarCamera", "ChkUtilizarTodosOsMonitores",
                                "ChkUtilizarTecladoAlternativo", "ChkVerificarAtualizacoes", "ChkUtilizarConnectionPasswordAposLogon"}
                PClica(VDetalhes, VCaixa)
            Next
        End Using

        ' An unticked PDF box stores an empty string, not "0".
        Assert.Equal("", FConfig("PDFPrintOption"))
        Assert.Equal("0", FConfig("UtilizarCredencialGenerica"))
        Assert.Equal("1", FConfig("UtilizarCamera"))
        Assert.Equal("1", FConfig("UtilizarTodosOsMonitores"))
        Assert.Equal("1", FConfig("UtilizarParametroVirtTecladoPTBR"))
        ' Registry values are written as the strings "0" and "1".
        Assert.Equal("0", FPlugin("AtualizacaoAutomatica"))
        Assert.Equal("1", FPlugin("NaoUtilizarAutenticacaoViaParametro"))
        ' A fresh window must read the saved values back under the same rules; for example,
        ' monitors now "1" shows checked.
        Using VDetalhes = FAbreDetalhes()
            Assert.False(FMarcado(VDetalhes, "ChkAbrirAutomaticamenteImpressaoPDF"))
            Assert.False(FMarcado(VDetalhes, "ChkUtilizarCredencialGenerica"))
            Assert.True(FMarcado(VDetalhes, "ChkUtilizarTodosOsMonitores"))
            Assert.False(FMarcado(VDetalhes, "ChkVerificarAtualizacoes"))
            Assert.True(FMarcado(VDetalhes, "ChkUtilizarConnectionPasswordAposLogon"))
        End Using
    End Sub

    <Fact>
    Public Sub Bandeja_VazioLigado_CliqueRemoveERepoeRunDoBrimeVik()
        ' With no config file, the absent IniciarSystrayComWindows shows as checked.
        Using VDetalhes = FAbreDetalhes()
            Assert.True(FMarcado(VDetalhes, "ChkIniciarSystrayComWindows"))
            ' Unticking stores "0" and deletes the BrimeVik Run value.
            PClica(VDetalhes, "ChkIniciarSystrayComWindows")
            Assert.Equal("0", FConfig("IniciarSystrayComWindows"))
            Assert.Null(Registry.CurrentUser.OpenSubKey(VChaveRun).GetValue("BrimeVik"))
            ' Ticking again stores "1" and rewrites the Run value.
            PClica(VDetalhes, "ChkIniciarSystrayComWindows")
            Assert.Equal("1", FConfig("IniciarSystrayComWindows"))
            ' BrimeVik's own start value: its path, quoted.
            Assert.Equal("""" & GetType(BrimeVik.MdlStartup).Assembly.Location & """", Registry.CurrentUser.OpenSubKey(VChaveRun).GetValue("BrimeVik"))
        End Using
    End Sub

    <Fact>
    Public Sub GradeUSB_SalvaAplicada_AcaoResetEVirtualizarTudoGravamChaves()
        ' The ids contain "&", which must be escaped as "&amp;" in the XML. DispositivosIgnorados
        ' names an id that is not on the bus.
        File.WriteAllText(VArquivoConfig, "<config><DispositivosVirtualizarTodos>0</DispositivosVirtualizarTodos>" &
                          "<DispositivosNaoVirtualizados>" & VCamera.Replace("&", "&amp;") & "</DispositivosNaoVirtualizados>" &
                          "<DispositivosIgnorados>USB\VID_9999&amp;PID_0001\ausente</DispositivosIgnorados></config>")
        Using VDetalhes = FAbreDetalhes()
            ' Camera is blocked because it is listed in DispositivosNaoVirtualizados. Keyboard and
            ' printer take the window's own defaults.
            Dim VAcoes = VDetalhes.ListaDispositivosUSB.ToDictionary(Function(d) d.Id, Function(d) d.Acao)
            Assert.Equal(EnumAcaoDispositivoUSB.Ignorar, VAcoes(VTeclado))
            Assert.Equal(EnumAcaoDispositivoUSB.Virtualizar, VAcoes(VImpressora))
            Assert.Equal(EnumAcaoDispositivoUSB.Bloquear, VAcoes(VCamera))

            ' The user picks Virtualize for the blocked webcam in its Action drop-down.
            FControle(Of TabControl)(VDetalhes, "TcConfiguracoes").SelectedTab = FControle(Of TabPage)(VDetalhes, "TabDispositivosUSB")
            Dim VGrade = FControle(Of DataGridView)(VDetalhes, "DgvDispositivosUSBAcoes")
            ' The camera row is found through DataBoundItem, so the row order in the grid does not
            ' matter.
            VGrade.CurrentCell = VGrade.Rows.Cast(Of DataGridViewRow)().Single(Function(l) CType(l.DataBoundItem, DispositivoUsbItem).Id = VCamera).Cells("ColAcao")
            ' BeginEdit returns False if the cell cannot enter edit mode; the assert stops the
            ' test there.
            Assert.True(VGrade.BeginEdit(True))
            Dim VCombo = CType(VGrade.EditingControl, ComboBox)
            Assert.Equal(EnumAcaoDispositivoUSB.Bloquear, VCombo.SelectedValue)
            VCombo.SelectedValue = EnumAcaoDispositivoUSB.Virtualizar
            ' EndEdit commits the combo's value to the row and saves the lists.
            VGrade.EndEdit()
            Assert.False(VGrade.IsCurrentCellInEditMode)
            ' Rebuilt from the rows: the id of a device not on the bus is dropped.
            Assert.Equal(VImpressora & ";" & VCamera, FConfig("DispositivosVirtualizados"))
            Assert.Equal(VTeclado, FConfig("DispositivosIgnorados"))
            Assert.Equal("", FConfig("DispositivosNaoVirtualizados"))

            ' After reset, only the printer stays virtualized; keyboard and camera both go to
            ' ignored.
            FControle(Of Button)(VDetalhes, "BtnDispositivosReset").PerformClick()
            Assert.Equal(VImpressora, FConfig("DispositivosVirtualizados"))
            Assert.Equal(VTeclado & ";" & VCamera, FConfig("DispositivosIgnorados"))
            Assert.Equal("", FConfig("DispositivosNaoVirtualizados"))

            ' Virtualize-all stores "1" and disables the grid, so per-device choices cannot be
            ' edited.
            PClica(VDetalhes, "ChkUSBVirtualizarTudo")
            Assert.Equal("1", FConfig("DispositivosVirtualizarTodos"))
            Assert.False(VGrade.Enabled)
        End Using
    End Sub
End Class
