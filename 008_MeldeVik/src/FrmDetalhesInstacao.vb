' Settings window for a plugin: it shows installation diagnostics, loads and saves option
' checkboxes, reports the status of A1 certificates, and lets the user choose an action for each
' USB device. On load, the general options are read from the registry or from a configuration
' file. Each checkbox's Click handler writes its own value back at once, and the registry-backed
' ones first require an administrator session. The USB grid is filled by a background scan started
' in the constructor, merged with the saved per-device lists, and bound through one BindingSource
' that both sorting and the ignored-items filter rebind. Each action edit that ends through
' CellEndEdit or DataError, and each reset, rewrites all three saved device lists.
Imports System.IO
Imports JallaVia
Imports Microsoft.Win32

Public Class FrmDetalhesInstacao

    ''' <summary>
    ''' Scan result as returned by GestorDeDispositivos, kept so the reset button can reapply its
    ''' suggestions. It is Nothing until the background scan has run.
    ''' </summary>
    Public Property ListaDispositivosUSBDefault As DispositivosUsbEncontrados
    ''' <summary>
    ''' Rows behind the grid. Sorting replaces this reference with a new ordered list, and the
    ''' filter binds either this list or a filtered copy of it. Code that needs all current rows
    ''' must read this property, not the BindingSource.
    ''' </summary>
    Public Property ListaDispositivosUSB As List(Of DispositivoUsbItem)

    ''' <summary>
    ''' Configuration store rooted at the executable's folder. Only the USB device keys go through
    ''' it; the other options use the unqualified FCarregaConfiguracaoArquivo and
    ''' PGravaConfiguracaoArquivo.
    ''' </summary>
    Public Property Configuracao As ConfiguracaoPlugin = New ConfiguracaoPlugin(Application.StartupPath)
    ''' <summary>
    ''' Single binding source between the device rows and the grid. The filter swaps its DataSource
    ''' instead of rebinding the grid itself.
    ''' </summary>
    Private BsDispositivosUSB As New BindingSource()

#Region "Load"

    ''' <summary>
    ''' The device scan starts here, before Load, so it runs in the background while the form is
    ''' still being prepared. The grid stays disabled until the scan's continuation has bound the
    ''' rows.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        CarregarGridDispositivos()
    End Sub

    ''' <summary>
    ''' PCarregaInformacoesInstalacao ends by calling HabilitarControlesSelecaoDispositivo, which
    ''' depends on the two USB checkboxes it has just loaded. The certificate indicator is computed
    ''' last, from GerenciadorCertificadosA1.
    ''' </summary>
    Private Sub FrmDetalhesInstacao_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        PCarregaInformacoesInstalacao()
        PAplicaConfiguracoesDeLinguas()
        PCustomizaNomesEImagens(Me, Nothing)
        PAtualizarIndicadorCertificadosA1()
    End Sub


    ''' <summary>
    ''' Chooses captions and tooltips by VLinguaSistemaOperacional. Exactly "PT" or "ES" selects
    ''' those branches, and any other value gets English. The PT branch sets fewer controls than the
    ''' other two, so the controls it skips keep the text they already carry.
    ''' </summary>
    Private Sub PAplicaConfiguracoesDeLinguas()
        If VLinguaSistemaOperacional = "PT" Then
            Me.Text = "Plugin TalneNo"
            Me.ChkVerificarAtualizacoes.Text = "Verificar atualizações do sistema ao iniciar o Windows"
            Me.ChkIniciarSystrayComWindows.Text = "Iniciar menu do plugin na bandeja com o Windows"
            Me.ChkUtilizarConnectionPasswordAposLogon.Text = "Não utilizar autenticação via parâmetro (Procedimento Seguro)"
            Me.ChkMinimizarJanelaSplashConexao.Text = "Minimizar Janela de Splash de Conexão Automaticamente"
            Me.ChkRedirecionarDrivesLocais.Text = "Redirecionar drives locais durante a virtualização"
            Me.TtpFormDetalhesInstalacao.SetToolTip(Me.ChkRedirecionarDrivesLocais, "Quando habilitado, permite o mapeamento dos seus arquivos locais na sessão." & vbNewLine &
                                                          "Desmarque se preferir usar a sessão sem exibir seus arquivos.")
            Me.ChkUtilizarTodosOsMonitores.Text = "Utilizar todos os monitores durante a virtualização"
            Me.TtpFormDetalhesInstalacao.SetToolTip(Me.ChkUtilizarTodosOsMonitores, "Quando habilitado, a sessão se estende por todos os monitores conectados." & vbNewLine &
                                                          "Desmarque para abrir a sessão somente no monitor principal.")
            Me.BtnInstalarVirtualPrinter.Text = "Instalar Driver de Impressora Virtual"
            Me.BtnGerenciarCertificadosA1.Text = "Gerenciar Certificados A1"
            Me.LblCertificadosA1.Text = "Adicione ou remova certificados digitais A1."
            Me.TtpFormDetalhesInstalacao.SetToolTip(Me.PicCertificadosA1Ok, "Nenhum certificado cadastrado está vencido.")
            Me.TtpFormDetalhesInstalacao.SetToolTip(Me.PicCertificadosA1Alerta, "Existe pelo menos um certificado vencido. Acesse Gerenciar Certificados A1 para validar ou substituir.")
            Me.LblExistemCertificadosExpirados.Text = "Certificados expirados encontrados."
            Me.BtnFechar.Text = "Fechar"

            Me.LblVirtualPrinter.Text = "Driver de Impressão Virtual (Requer permissão administrativa para instalação)"

            Me.GpbDispositivosUSB.Text = "Dispositivos"
            Me.ChkUSBVirtualizarTudo.Text = "Virtualizar todos os dispositivos USB"
            Me.ColAcao.HeaderText = "Ação"
            Me.ColConectado.HeaderText = "Conectado"
            Me.ColNome.HeaderText = "Nome"
            Me.ColTipo.HeaderText = "Tipo"
            Me.ColDescricao.HeaderText = "Descrição"
            Me.ColId.HeaderText = "ID"
        ElseIf VLinguaSistemaOperacional = "ES" Then
            Me.Text = "Plugin TalneNo"
            Me.ChkVerificarAtualizacoes.Text = "Comprobar las actualizaciones del sistema al iniciar Windows"
            Me.ChkIniciarSystrayComWindows.Text = "Iniciar menu del complemento en la bandeja con Windows"
            Me.ChkUtilizarConnectionPasswordAposLogon.Text = "No utilizar la autenticación mediante el parámetro (Procedimiento Seguro)"
            Me.ChkMinimizarJanelaSplashConexao.Text = "Minimize Splash Connection Window"
            Me.ChkRedirecionarDrivesLocais.Text = "Redirigir unidades locales durante la virtualización"
            Me.TtpFormDetalhesInstalacao.SetToolTip(Me.ChkRedirecionarDrivesLocais, "Cuando está habilitado, permite mapear sus archivos locales en la sesión." & vbNewLine &
                                                          "Desmarque si prefiere usar la sesión sin mostrar sus archivos.")
            Me.ChkUtilizarTodosOsMonitores.Text = "Utilizar todos los monitores durante la virtualización"
            Me.TtpFormDetalhesInstalacao.SetToolTip(Me.ChkUtilizarTodosOsMonitores, "Cuando está habilitado, la sesión se extiende por todos los monitores conectados." & vbNewLine &
                              "Desmarque para abrir la sesión solo en el monitor principal.")
            Me.ChkExibirStatusConexaoBarraTarefas.Text = "Mostrar estado de la conexión en la barra de tareas"
            Me.ChkAbrirAutomaticamenteImpressaoPDF.Text = "Realizar la impresión automática a través de la Universal Printer"
            Me.ChkUtilizarCredencialGenerica.Text = "Utilizar credenciales alternativas en el procedimiento de autenticación"
            Me.ChkUtilizarPerifericosUSB.Text = "Utilizar periféricos conectados por USB durante la virtualización"
            Me.ChkUtilizarCamera.Text = "Utilizar cámaras conectadas durante la virtualización"
            Me.ChkConfirmarConfPersonalizada.Text = "Siempre confirmar las configuraciones personalizadas al iniciar la virtualización del entorno"
            Me.TabConfiguracoesGerais.Text = "General"
            Me.TabDetalhesInstacao.Text = "Detalles de instalación"
            Me.TabDispositivosUSB.Text = "Dispositivos USB"
            Me.ChkUtilizarTecladoAlternativo.Text = "Alternativa de configuración del teclado cuando está virtualizado"

            Me.BtnInstalarVirtualPrinter.Text = "Instalar el Controlador de Impresión Virtual"
            Me.BtnGerenciarCertificadosA1.Text = "Gestionar Certificados A1"
            Me.LblCertificadosA1.Text = "Agregue o quite certificados digitales A1."
            Me.TtpFormDetalhesInstalacao.SetToolTip(Me.PicCertificadosA1Ok, "Ningún certificado registrado está vencido.")
            Me.TtpFormDetalhesInstalacao.SetToolTip(Me.PicCertificadosA1Alerta, "Existe al menos un certificado vencido. Acceda a Gestionar Certificados A1 para validarlo o sustituirlo.")
            Me.LblExistemCertificadosExpirados.Text = "Certificados caducados encontrados."
            Me.BtnFechar.Text = "Cerrar"
            Me.ChkExibirIgnorados.Text = "Mostrar elementos ignorados"
            Me.BtnDispositivosReset.Text = "Restablecer Dispositivos al Estado Predeterminado"
            Me.TtpFormDetalhesInstalacao.SetToolTip(Me.PicExibirItensIgnorados, "Algunos elementos se ignoran por defecto para evitar problemas" & vbNewLine &
                "con el teclado, ratón u otros tipos de interacción con el entorno" & vbNewLine &
                "conectado. Si necesita virtualizar algún dispositivo" & vbNewLine &
                "que fue ignorado por error, puede cambiarlo activando" & vbNewLine &
                "esta opción.")
            Me.LblVirtualPrinter.Text = "Controlador de Impresión Virtual (Requiere permiso administrativo para la instalación)"

            Me.GpbDispositivosUSB.Text = "Dispositivos"
            Me.ChkUSBVirtualizarTudo.Text = "Virtualizar todos los dispositivos USB"
            Me.ColAcao.HeaderText = "Acción"
            Me.ColConectado.HeaderText = "Conectado"
            Me.ColNome.HeaderText = "Nombre"
            Me.ColTipo.HeaderText = "Tipo"
            Me.ColDescricao.HeaderText = "Descripción"
            Me.ColId.HeaderText = "ID"
        Else
            Me.Text = "Plugin TalneNo"
            Me.ChkVerificarAtualizacoes.Text = "Check for system updates when starting Windows"
            Me.ChkIniciarSystrayComWindows.Text = "Start plugin tray menu with Windows"
            Me.ChkUtilizarConnectionPasswordAposLogon.Text = "Do not use parameter authentication (Safe Procedure)"
            Me.ChkMinimizarJanelaSplashConexao.Text = "Minimize Splash Connection Window"
            Me.ChkRedirecionarDrivesLocais.Text = "Redirect local drives during virtualization"
            Me.TtpFormDetalhesInstalacao.SetToolTip(Me.ChkRedirecionarDrivesLocais, "When enabled, allows your local files to be mapped into the session." & vbNewLine &
                                                          "Uncheck if you prefer to use the session without displaying your files.")
            Me.ChkUtilizarTodosOsMonitores.Text = "Use all monitors during virtualization"
            Me.TtpFormDetalhesInstalacao.SetToolTip(Me.ChkUtilizarTodosOsMonitores, "When enabled, the session spans all connected monitors." & vbNewLine &
                                                          "Uncheck to open the session on the primary monitor only.")
            Me.ChkExibirStatusConexaoBarraTarefas.Text = "Display connection status in the taskbar"
            Me.ChkAbrirAutomaticamenteImpressaoPDF.Text = "Perform automatic printing through Universal Printer"
            Me.ChkUtilizarCredencialGenerica.Text = "Use alternative credentials in authentication procedures"
            Me.ChkUtilizarPerifericosUSB.Text = "Use peripherals connected through USB during virtualization"
            Me.ChkUtilizarCamera.Text = "Use connected cameras during virtualization"
            Me.ChkConfirmarConfPersonalizada.Text = "Always confirm custom settings when starting virtualization of the environment"
            Me.TabConfiguracoesGerais.Text = "General"
            Me.TabConfiguracoesPersonalizadas.Text = "Custom"
            Me.TabDetalhesInstacao.Text = "Installation Details"
            Me.TabDispositivosUSB.Text = "USB Devices"
            Me.ChkUtilizarTecladoAlternativo.Text = "Use Keyboard configuration alternative when virtualized"

            Me.BtnInstalarVirtualPrinter.Text = "Install Virtual Printer Driver"
            Me.BtnGerenciarCertificadosA1.Text = "Manage A1 Certificates"
            Me.LblCertificadosA1.Text = "Add or remove A1 digital certificates."
            Me.TtpFormDetalhesInstalacao.SetToolTip(Me.PicCertificadosA1Ok, "No registered certificate has expired.")
            Me.TtpFormDetalhesInstalacao.SetToolTip(Me.PicCertificadosA1Alerta, "There is at least one expired certificate. Open Manage A1 Certificates to validate or replace it.")
            Me.LblExistemCertificadosExpirados.Text = "Expired certificates found."
            Me.BtnFechar.Text = "Close"
            Me.ChkExibirIgnorados.Text = "Show ignored items"
            Me.BtnDispositivosReset.Text = "Reset Devices to Default Status"
            Me.TtpFormDetalhesInstalacao.SetToolTip(Me.PicExibirItensIgnorados, "Some items are ignored by default to avoid issues" & vbNewLine &
                "with keyboard, mouse, or other types of interaction" & vbNewLine &
                "with the connected environment. If you need to virtualize" & vbNewLine &
                "a device that is being ignored by mistake, you can change this" & vbNewLine &
                "by enabling this option.")
            Me.LblVirtualPrinter.Text = "Virtual Printer Driver (Requires administrative permission for installation)"

            Me.GpbDispositivosUSB.Text = "Devices"
            Me.ChkUSBVirtualizarTudo.Text = "Virtualize all USB devices"
            Me.ColAcao.HeaderText = "Action"
            Me.ColConectado.HeaderText = "Connected"
            Me.ColNome.HeaderText = "Name"
            Me.ColTipo.HeaderText = "Type"
            Me.ColDescricao.HeaderText = "Description"
            Me.ColId.HeaderText = "ID"
        End If
    End Sub

    Private Sub PCarregaInformacoesInstalacao()

        ' Each statement appends a label, a line break and a value. This whole block is what the
        ' copy link puts on the clipboard.
        Me.TxtDetalhesInstalacao.Text = "Version: " & vbNewLine & Application.ProductVersion & vbNewLine & vbNewLine
        Me.TxtDetalhesInstalacao.Text &= ("Local Path (For this user): " & vbNewLine & Application.StartupPath & vbNewLine & vbNewLine)
        ' The native-messaging host key is read from the machine hive. The next line prints the
        ' key path as text, so the box shows both the stored value and where it lives.
        Me.TxtDetalhesInstalacao.Text &= "Registry Local (Google Chrome): " & vbNewLine & FRetornaRegistroDoWindows(Microsoft.Win32.Registry.LocalMachine, "SOFTWARE\\Google\\Chrome\\NativeMessagingHosts\\com.qualedor.talneno.plugin", "") & vbNewLine & vbNewLine
        Me.TxtDetalhesInstalacao.Text &= "Registry Local (System): " & vbNewLine & "HKEY_LOCAL_MACHINE\SOFTWARE\Google\Chrome\NativeMessagingHosts\com.qualedor.talneno.plugin" & vbNewLine & vbNewLine
        Me.TxtDetalhesInstalacao.Text &= vbNewLine & vbNewLine & "Temp RemoteApp Connection: " & vbNewLine & Path.GetTempPath()
        Me.TxtDetalhesInstalacao.Text &= vbNewLine & vbNewLine & "Temp RemoteApp Print: " & vbNewLine & VEnderecoGravacaoArquivosImpressaoPDFTsPlus
        Me.TxtDetalhesInstalacao.Text &= vbNewLine & vbNewLine & "Mac-Address: " & vbNewLine & ObjFunctions.FRetornaMacAddress()
        Me.TxtDetalhesInstalacao.Text &= vbNewLine & vbNewLine & "Ip-Address: " & vbNewLine & ObjFunctions.FRetornaIPAddress()

        ' Checked only when the stored value is exactly "1"; a missing value or any other text
        ' leaves the box unchecked.
        If FRetornaRegistroDoWindows(Microsoft.Win32.Registry.LocalMachine, "SOFTWARE\\QualeDor\\TalneNo Plugin", "NaoUtilizarAutenticacaoViaParametro") = "1" Then
            Me.ChkUtilizarConnectionPasswordAposLogon.Checked = True
        Else
            Me.ChkUtilizarConnectionPasswordAposLogon.Checked = False
        End If

        ' Same rule as above: only an exact "1" checks the splash option.
        If FRetornaRegistroDoWindows(Microsoft.Win32.Registry.LocalMachine, "SOFTWARE\\QualeDor\\TalneNo Plugin", "MinimizeRemoteAppSplash") = "1" Then
            Me.ChkMinimizarJanelaSplashConexao.Checked = True
        Else
            Me.ChkMinimizarJanelaSplashConexao.Checked = False
        End If

        ' Inverted test: only an explicit "0" unchecks the box, so with no value stored the option
        ' reads as enabled.
        If FRetornaRegistroDoWindows(Microsoft.Win32.Registry.LocalMachine, "SOFTWARE\\QualeDor\\TalneNo Plugin", "AtualizacaoAutomatica") = "0" Then
            Me.ChkVerificarAtualizacoes.Checked = False
        Else
            Me.ChkVerificarAtualizacoes.Checked = True
        End If

        ' Same inverted rule: the connection status stays checked unless the registry holds
        ' exactly "0".
        If FRetornaRegistroDoWindows(Microsoft.Win32.Registry.LocalMachine, "SOFTWARE\\QualeDor\\TalneNo Plugin", "ExibirStatusConexao") = "0" Then
            Me.ChkExibirStatusConexaoBarraTarefas.Checked = False
        Else
            Me.ChkExibirStatusConexaoBarraTarefas.Checked = True
        End If

        ' Any non-empty PDFPrintOption counts as enabled. The click handler writes either
        ' "AutoPDF" or an empty string.
        If FCarregaConfiguracaoArquivo("PDFPrintOption") <> "" Then
            Me.ChkAbrirAutomaticamenteImpressaoPDF.Checked = True
        Else
            Me.ChkAbrirAutomaticamenteImpressaoPDF.Checked = False
        End If

        ' An empty or Nothing version string is treated as not installed. Exactly one of the two
        ' status pictures is made visible.
        If String.IsNullOrEmpty(ObjFunctions.FObterVersaoVirtualPrinterInstalada) Then
            PicVirtualPrinterNaoEncontrado.Visible = True
            PicVirtualPrinterInstalada.Visible = False
        Else
            PicVirtualPrinterNaoEncontrado.Visible = False
            PicVirtualPrinterInstalada.Visible = True
        End If

        ' The "<> 0" tests default to checked when a key is absent, while the "= 1" tests below
        ' default to unchecked. For example, an empty UtilizarCamera gives a checked box, but an
        ' empty UtilizarTodosOsMonitores gives an unchecked one.
        Me.ChkUtilizarCredencialGenerica.Checked = FCarregaConfiguracaoArquivo("UtilizarCredencialGenerica") <> "0"
        Dim vIniciarSystray = FCarregaConfiguracaoArquivo("IniciarSystrayComWindows")
        ' An empty value is replaced by "1", so tray autostart shows as enabled until "0" has been
        ' saved.
        If String.IsNullOrEmpty(vIniciarSystray) Then vIniciarSystray = "1"
        Me.ChkIniciarSystrayComWindows.Checked = vIniciarSystray = "1"

        Me.ChkUtilizarPerifericosUSB.Checked = FCarregaConfiguracaoArquivo("UtilizarPerifericosUSB") <> "0"
        Me.ChkUtilizarCamera.Checked = FCarregaConfiguracaoArquivo("UtilizarCamera") <> "0"
        Me.ChkRedirecionarDrivesLocais.Checked = FCarregaConfiguracaoArquivo("RedirecionarDrivesLocais") <> "0"
        Me.ChkUtilizarTodosOsMonitores.Checked = FCarregaConfiguracaoArquivo("UtilizarTodosOsMonitores") = "1"

        Me.ChkConfirmarConfPersonalizada.Checked = FCarregaConfiguracaoArquivo("ConfirmarConfPersonalizada") = "1"
        Me.ChkUtilizarTecladoAlternativo.Checked = FCarregaConfiguracaoArquivo("UtilizarParametroVirtTecladoPTBR") = "1"

        ' Read through Configuracao like the other device keys.
        ' HabilitarControlesSelecaoDispositivo must come after it, because it derives the USB
        ' controls' enabled state from this box and from ChkUtilizarPerifericosUSB.
        Me.ChkUSBVirtualizarTudo.Checked = Configuracao.FCarregaConfiguracaoArquivo("DispositivosVirtualizarTodos") <> "0"
        HabilitarControlesSelecaoDispositivo()
    End Sub

    ''' <summary>
    ''' Three outcomes. No certificates hides both pictures and the label; at least one expired
    ''' shows the alert picture and the label; otherwise only the OK picture shows. It runs again
    ''' after the certificate dialog closes.
    ''' </summary>
    Private Sub PAtualizarIndicadorCertificadosA1()
        If GerenciadorCertificadosA1.FListarCertificados().Count = 0 Then
            Me.PicCertificadosA1Ok.Visible = False
            Me.PicCertificadosA1Alerta.Visible = False
            Me.LblExistemCertificadosExpirados.Visible = False
            Return
        End If

        If GerenciadorCertificadosA1.FExisteCertificadoVencido Then
            Me.PicCertificadosA1Ok.Visible = False
            Me.PicCertificadosA1Alerta.Visible = True
            Me.LblExistemCertificadosExpirados.Visible = True
        Else
            Me.PicCertificadosA1Alerta.Visible = False
            Me.LblExistemCertificadosExpirados.Visible = False
            Me.PicCertificadosA1Ok.Visible = True
        End If
    End Sub

#End Region

#Region "Trocar Forms"

    ''' <summary>
    ''' Sorts the device rows by the clicked column. The new direction comes from the column's
    ''' current glyph: Ascending flips to Descending, and None or Descending gives Ascending, so
    ''' clicks on Nome go ascending, descending, ascending. The rows are reordered with LINQ into a
    ''' new list assigned to ListaDispositivosUSB, and PAplicaFiltroIgnorados then rebinds it.
    ''' </summary>
    Private Sub DgvDispositivosUSBAcoes_ColumnHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DgvDispositivosUSBAcoes.ColumnHeaderMouseClick
        ' Nothing to sort before the scan has filled the list, or when the scan found no devices.
        If ListaDispositivosUSB Is Nothing OrElse ListaDispositivosUSB.Count = 0 Then Return

        ' Determina a coluna pelo índice
        Dim coluna As System.Windows.Forms.DataGridViewColumn = Nothing
        ' Invoke runs the lambda synchronously, so coluna is already set when the next lines read
        ' it.
        Invoke(Sub() coluna = DgvDispositivosUSBAcoes.Columns(e.ColumnIndex))

        Dim nomeColuna = ""
        Dim direcao As System.ComponentModel.ListSortDirection
        If coluna Is Nothing Then Return

        ' Pular a coluna de status
        If coluna.DataPropertyName = "Status" Then
            ' The column bound to Status gets no glyph and never sorts.
            coluna.HeaderCell.SortGlyphDirection = SortOrder.None
            Exit Sub
        End If

        nomeColuna = coluna.DataPropertyName
        direcao = If(coluna.HeaderCell.SortGlyphDirection = SortOrder.Ascending, ComponentModel.ListSortDirection.Descending, ComponentModel.ListSortDirection.Ascending)

        ' Tira ordenação anterior
        Invoke(Sub()
                   ' Clearing the other columns' glyphs keeps a single sorted column, so a later
                   ' click on a different column starts from None and sorts ascending.
                   For Each col As DataGridViewColumn In DgvDispositivosUSBAcoes.Columns
                       If col IsNot coluna Then
                           col.HeaderCell.SortGlyphDirection = SortOrder.None
                       End If
                   Next
               End Sub)

        ' Aplicar ordenação ao ListBindingSource
        Select Case nomeColuna
            ' Each case maps a DataPropertyName to the matching item property. OrderBy is stable,
            ' so rows with equal keys keep their previous relative order.
            Case "Nome"
                If direcao = ComponentModel.ListSortDirection.Ascending Then
                    ListaDispositivosUSB = ListaDispositivosUSB.OrderBy(Function(item) item.Nome).ToList()
                Else
                    ListaDispositivosUSB = ListaDispositivosUSB.OrderByDescending(Function(item) item.Nome).ToList()
                End If
            Case "Descricao"
                If direcao = ComponentModel.ListSortDirection.Ascending Then
                    ListaDispositivosUSB = ListaDispositivosUSB.OrderBy(Function(item) item.Descricao).ToList()
                Else
                    ListaDispositivosUSB = ListaDispositivosUSB.OrderByDescending(Function(item) item.Descricao).ToList()
                End If
            Case "Tipo"
                If direcao = ComponentModel.ListSortDirection.Ascending Then
                    ListaDispositivosUSB = ListaDispositivosUSB.OrderBy(Function(item) item.Tipo).ToList()
                Else
                    ListaDispositivosUSB = ListaDispositivosUSB.OrderByDescending(Function(item) item.Tipo).ToList()
                End If
            ' Acao sorts by the enum's underlying value, not by the translated caption shown in
            ' the combo.
            Case "Acao"
                If direcao = ComponentModel.ListSortDirection.Ascending Then
                    ListaDispositivosUSB = ListaDispositivosUSB.OrderBy(Function(item) item.Acao).ToList()
                Else
                    ListaDispositivosUSB = ListaDispositivosUSB.OrderByDescending(Function(item) item.Acao).ToList()
                End If
            Case "Id"
                If direcao = ComponentModel.ListSortDirection.Ascending Then
                    ListaDispositivosUSB = ListaDispositivosUSB.OrderBy(Function(item) item.Id).ToList()
                Else
                    ListaDispositivosUSB = ListaDispositivosUSB.OrderByDescending(Function(item) item.Id).ToList()
                End If
            ' A column with any other DataPropertyName gets no glyph, and the list is left
            ' untouched.
            Case Else
                ' Pular coluna desconhecida
                coluna.HeaderCell.SortGlyphDirection = SortOrder.None
                Exit Sub
        End Select
        ' Rebinding goes through the filter so ignored rows stay hidden or shown as before. The
        ' glyph is set afterwards so that the next click reads this direction.
        PAplicaFiltroIgnorados()
        Invoke(Sub() DgvDispositivosUSBAcoes.Columns(e.ColumnIndex).HeaderCell.SortGlyphDirection = If(direcao = ComponentModel.ListSortDirection.Ascending, SortOrder.Ascending, SortOrder.Descending))
    End Sub

    Private Sub BtnFechar_Click(sender As Object, e As EventArgs) Handles BtnFechar.Click
        Me.Close()
    End Sub

#End Region

#Region "Procedimentos"

    ''' <summary>
    ''' Writes AtualizacaoAutomatica to the system registry scope, which needs administrator rights.
    ''' By the time Click fires, the checkbox has already toggled, so Checked holds the value the
    ''' user asked for.
    ''' </summary>
    Private Sub ChkVerificarAtualizacoes_Click(sender As Object, e As EventArgs) Handles ChkVerificarAtualizacoes.Click
        Dim objAdministrador As ClasseExecutarProcessoComoAdministrador = New ClasseExecutarProcessoComoAdministrador
        If objAdministrador.FVerificaUsuarioEAdministrador = False Then
            MsgBox("Abra o plugin de conexão como Administrador para realizar esta operação.", MsgBoxStyle.Exclamation)
            ' Without rights the toggle is undone. Each single-line If both flips Checked back and
            ' exits, so only one of the two lines takes effect. Setting Checked in code raises
            ' CheckedChanged but not Click, so the handler is not re-entered.
            If Me.ChkVerificarAtualizacoes.Checked = True Then Me.ChkVerificarAtualizacoes.Checked = False : Exit Sub
            If Me.ChkVerificarAtualizacoes.Checked = False Then Me.ChkVerificarAtualizacoes.Checked = True : Exit Sub
            Exit Sub
        End If

        ' Values are stored as the strings "1" and "0", which the "= 0" test in
        ' PCarregaInformacoesInstalacao reads back.
        If Me.ChkVerificarAtualizacoes.Checked = True Then
            FSetaRegistroDoWindowsPeloEnderecoCompleto(EscopoRegistro.Sistema, "SOFTWARE\\QualeDor\\TalneNo Plugin", "AtualizacaoAutomatica", "1", False, RegistryValueKind.String)
        Else
            FSetaRegistroDoWindowsPeloEnderecoCompleto(EscopoRegistro.Sistema, "SOFTWARE\\QualeDor\\TalneNo Plugin", "AtualizacaoAutomatica", "0", False, RegistryValueKind.String)
        End If
    End Sub

    ''' <summary>
    ''' Same administrator check and revert as for the update option. The stored "1" is what the
    ''' load code compares against to check this box.
    ''' </summary>
    Private Sub ChkUtilizarConnectionPasswordAposLogon_Click(sender As Object, e As EventArgs) Handles ChkUtilizarConnectionPasswordAposLogon.Click
        Dim objAdministrador As ClasseExecutarProcessoComoAdministrador = New ClasseExecutarProcessoComoAdministrador
        If objAdministrador.FVerificaUsuarioEAdministrador = False Then
            MsgBox("Abra o plugin de conexão como Administrador para realizar esta operação.", MsgBoxStyle.Exclamation)
            If Me.ChkUtilizarConnectionPasswordAposLogon.Checked = True Then Me.ChkUtilizarConnectionPasswordAposLogon.Checked = False : Exit Sub
            If Me.ChkUtilizarConnectionPasswordAposLogon.Checked = False Then Me.ChkUtilizarConnectionPasswordAposLogon.Checked = True : Exit Sub
            Exit Sub
        End If

        If Me.ChkUtilizarConnectionPasswordAposLogon.Checked = True Then
            FSetaRegistroDoWindowsPeloEnderecoCompleto(EscopoRegistro.Sistema, "SOFTWARE\\QualeDor\\TalneNo Plugin", "NaoUtilizarAutenticacaoViaParametro", "1", False, RegistryValueKind.String)
        Else
            FSetaRegistroDoWindowsPeloEnderecoCompleto(EscopoRegistro.Sistema, "SOFTWARE\\QualeDor\\TalneNo Plugin", "NaoUtilizarAutenticacaoViaParametro", "0", False, RegistryValueKind.String)
        End If
    End Sub

    ''' <summary>
    ''' Same pattern again: an administrator check, a revert on failure, and "1" or "0" under
    ''' MinimizeRemoteAppSplash.
    ''' </summary>
    Private Sub ChkMinimizarJanelaSplashConexao_Click(sender As Object, e As EventArgs) Handles ChkMinimizarJanelaSplashConexao.Click
        Dim objAdministrador As ClasseExecutarProcessoComoAdministrador = New ClasseExecutarProcessoComoAdministrador
        If objAdministrador.FVerificaUsuarioEAdministrador = False Then
            MsgBox("Abra o plugin de conexão como Administrador para realizar esta operação.", MsgBoxStyle.Exclamation)
            If Me.ChkMinimizarJanelaSplashConexao.Checked = True Then Me.ChkMinimizarJanelaSplashConexao.Checked = False : Exit Sub
            If Me.ChkMinimizarJanelaSplashConexao.Checked = False Then Me.ChkMinimizarJanelaSplashConexao.Checked = True : Exit Sub
            Exit Sub
        End If

        If Me.ChkMinimizarJanelaSplashConexao.Checked = True Then
            FSetaRegistroDoWindowsPeloEnderecoCompleto(EscopoRegistro.Sistema, "SOFTWARE\\QualeDor\\TalneNo Plugin", "MinimizeRemoteAppSplash", "1", False, RegistryValueKind.String)
        Else
            FSetaRegistroDoWindowsPeloEnderecoCompleto(EscopoRegistro.Sistema, "SOFTWARE\\QualeDor\\TalneNo Plugin", "MinimizeRemoteAppSplash", "0", False, RegistryValueKind.String)
        End If
    End Sub

    ''' <summary>
    ''' Same pattern for ExibirStatusConexao; load treats anything but "0" as checked.
    ''' </summary>
    Private Sub ChkExibirStatusConexaoBarraTarefas_Click(sender As Object, e As EventArgs) Handles ChkExibirStatusConexaoBarraTarefas.Click
        Dim objAdministrador As ClasseExecutarProcessoComoAdministrador = New ClasseExecutarProcessoComoAdministrador
        If objAdministrador.FVerificaUsuarioEAdministrador = False Then
            MsgBox("Abra o plugin de conexão como Administrador para realizar esta operação.", MsgBoxStyle.Exclamation)
            If Me.ChkExibirStatusConexaoBarraTarefas.Checked = True Then Me.ChkExibirStatusConexaoBarraTarefas.Checked = False : Exit Sub
            If Me.ChkExibirStatusConexaoBarraTarefas.Checked = False Then Me.ChkExibirStatusConexaoBarraTarefas.Checked = True : Exit Sub
            Exit Sub
        End If

        If Me.ChkExibirStatusConexaoBarraTarefas.Checked = True Then
            FSetaRegistroDoWindowsPeloEnderecoCompleto(EscopoRegistro.Sistema, "SOFTWARE\\QualeDor\\TalneNo Plugin", "ExibirStatusConexao", "1", False, RegistryValueKind.String)
        Else
            FSetaRegistroDoWindowsPeloEnderecoCompleto(EscopoRegistro.Sistema, "SOFTWARE\\QualeDor\\TalneNo Plugin", "ExibirStatusConexao", "0", False, RegistryValueKind.String)
        End If
    End Sub

    ''' <summary>
    ''' Stores "AutoPDF" when checked and an empty string when unchecked, matching the non-empty
    ''' test used at load.
    ''' </summary>
    Private Sub ChkAbrirAutomaticamenteImpressaoPDF_Click(sender As Object, e As EventArgs) Handles ChkAbrirAutomaticamenteImpressaoPDF.Click
        PGravaConfiguracaoArquivo("PDFPrintOption", If(Me.ChkAbrirAutomaticamenteImpressaoPDF.Checked, "AutoPDF", ""))
    End Sub

    ''' <summary>
    ''' The options from here on write "1" or "0" to the configuration file without an administrator
    ''' check, in the same encoding the load tests read.
    ''' </summary>
    Private Sub ChkUtilizarCredencialGenerica_Click(sender As Object, e As EventArgs) Handles ChkUtilizarCredencialGenerica.Click
        PGravaConfiguracaoArquivo("UtilizarCredencialGenerica", If(Me.ChkUtilizarCredencialGenerica.Checked, "1", "0"))
    End Sub

    ''' <summary>
    ''' The setting is saved first, and PAplicaAutoStartSystray then receives the same Checked
    ''' value.
    ''' </summary>
    Private Sub ChkIniciarSystrayComWindows_Click(sender As Object, e As EventArgs) Handles ChkIniciarSystrayComWindows.Click
        PGravaConfiguracaoArquivo("IniciarSystrayComWindows", If(Me.ChkIniciarSystrayComWindows.Checked, "1", "0"))
        PAplicaAutoStartSystray(Me.ChkIniciarSystrayComWindows.Checked)
    End Sub

    ''' <summary>
    ''' Turning USB peripherals off also disables the virtualize-all box and the grid, through
    ''' HabilitarControlesSelecaoDispositivo.
    ''' </summary>
    Private Sub ChkUtilizarPerifericosUSB_Click(sender As Object, e As EventArgs) Handles ChkUtilizarPerifericosUSB.Click
        PGravaConfiguracaoArquivo("UtilizarPerifericosUSB", If(Me.ChkUtilizarPerifericosUSB.Checked, "1", "0"))

        HabilitarControlesSelecaoDispositivo()
    End Sub

    Private Sub ChkUtilizarCamera_Click(sender As Object, e As EventArgs) Handles ChkUtilizarCamera.Click
        PGravaConfiguracaoArquivo("UtilizarCamera", If(Me.ChkUtilizarCamera.Checked, "1", "0"))
    End Sub

    Private Sub ChkRedirecionarDrivesLocais_Click(sender As Object, e As EventArgs) Handles ChkRedirecionarDrivesLocais.Click
        PGravaConfiguracaoArquivo("RedirecionarDrivesLocais", If(Me.ChkRedirecionarDrivesLocais.Checked, "1", "0"))
    End Sub

    Private Sub ChkUtilizarTodosOsMonitores_Click(sender As Object, e As EventArgs) Handles ChkUtilizarTodosOsMonitores.Click
        PGravaConfiguracaoArquivo("UtilizarTodosOsMonitores", If(Me.ChkUtilizarTodosOsMonitores.Checked, "1", "0"))
    End Sub

    Private Sub ChkUtilizarTecladoAlternativo_Click(sender As Object, e As EventArgs) Handles ChkUtilizarTecladoAlternativo.Click
        PGravaConfiguracaoArquivo("UtilizarParametroVirtTecladoPTBR", If(Me.ChkUtilizarTecladoAlternativo.Checked, "1", "0"))
    End Sub

    Private Sub ChkConfirmarConfPersonalizada_Click(sender As Object, e As EventArgs) Handles ChkConfirmarConfPersonalizada.Click
        PGravaConfiguracaoArquivo("ConfirmarConfPersonalizada", If(Me.ChkConfirmarConfPersonalizada.Checked, "1", "0"))
    End Sub

    ''' <summary>
    ''' The label is set back to "Copy to Clipboard" first and only switches to "Copied" after
    ''' Clipboard.SetText returns. Any exception is swallowed, leaving the first text.
    ''' </summary>
    Private Sub LbkCopyToClipboard_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LbkCopyToClipboard.LinkClicked
        Try
            Me.LbkCopyToClipboard.Text = "Copy to Clipboard"
            Me.TxtDetalhesInstalacao.Focus()
            Me.TxtDetalhesInstalacao.SelectAll()
            Clipboard.SetText(Me.TxtDetalhesInstalacao.Text)
            Me.LbkCopyToClipboard.Text = "Copied"
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs the installer bundled in the executable's folder on a background task with silent
    ''' switches, so the UI thread is not blocked. Start returns without waiting for the installer
    ''' to exit, and the Using block disposes only the Process object.
    ''' </summary>
    Private Sub BtnInstalarVirtualPrinter_Click(sender As Object, e As EventArgs) Handles BtnInstalarVirtualPrinter.Click
        ' Instalar a aplicação de forma silenciosa
        Task.Factory.StartNew(Sub()
                                  Using vProcessoInstalacao = New Process
                                  ' Define parâmetros de inicialização
                                  vProcessoInstalacao.StartInfo.WorkingDirectory = Application.StartupPath
                                  vProcessoInstalacao.StartInfo.FileName = Path.Combine(Application.StartupPath, "virtual-printer.exe")
                                  vProcessoInstalacao.StartInfo.Arguments = "/SUPPRESSMSGBOXES /VERYSILENT /no_ui"
                                  ' Instala o virtual printer no ambiente
                                  vProcessoInstalacao.Start()
                                  End Using
                              End Sub)
    End Sub

    ''' <summary>
    ''' ShowDialog blocks until the certificate dialog closes, so the refresh afterwards sees any
    ''' certificates added or removed there.
    ''' </summary>
    Private Sub BtnGerenciarCertificadosA1_Click(sender As Object, e As EventArgs) Handles BtnGerenciarCertificadosA1.Click
        Using frmCertificados As New FrmCertificadosA1()
            frmCertificados.ShowDialog(Me)
        End Using
        PAtualizarIndicadorCertificadosA1()
    End Sub

#End Region

#Region "Dispositivos USB"
    ''' <summary>
    ''' Builds the combo column's items as anonymous objects with Valor (the enum) and Texto (the
    ''' caption). With ValueMember set to Valor, the cell value stays an EnumAcaoDispositivoUSB,
    ''' while DisplayMember Texto is what the user sees. PT and ES use identical words.
    ''' </summary>
    Private Sub PConfigurarFonteAcoesUSB()
        Dim acoes As New List(Of Object)

        If VLinguaSistemaOperacional = "PT" Then
            acoes.Add(New With {.Valor = EnumAcaoDispositivoUSB.Ignorar, .Texto = "Ignorar"})
            acoes.Add(New With {.Valor = EnumAcaoDispositivoUSB.Virtualizar, .Texto = "Virtualizar"})
            acoes.Add(New With {.Valor = EnumAcaoDispositivoUSB.Bloquear, .Texto = "Bloquear"})
        ElseIf VLinguaSistemaOperacional = "ES" Then
            acoes.Add(New With {.Valor = EnumAcaoDispositivoUSB.Ignorar, .Texto = "Ignorar"})
            acoes.Add(New With {.Valor = EnumAcaoDispositivoUSB.Virtualizar, .Texto = "Virtualizar"})
            acoes.Add(New With {.Valor = EnumAcaoDispositivoUSB.Bloquear, .Texto = "Bloquear"})
        Else
            acoes.Add(New With {.Valor = EnumAcaoDispositivoUSB.Ignorar, .Texto = "Ignore"})
            acoes.Add(New With {.Valor = EnumAcaoDispositivoUSB.Virtualizar, .Texto = "Virtualize"})
            acoes.Add(New With {.Valor = EnumAcaoDispositivoUSB.Bloquear, .Texto = "Block"})
        End If

        ColAcao.DataSource = acoes
        ColAcao.DisplayMember = "Texto"
        ColAcao.ValueMember = "Valor"
    End Sub

    ''' <summary>
    ''' Scans devices on a background task and binds the result. Rows start from the scan's
    ''' defaults, then the saved lists override the actions of matching Ids, and the list is ordered
    ''' by Nome. The grid is disabled here and is enabled again only by
    ''' HabilitarControlesSelecaoDispositivo after binding, and only when the USB options allow it.
    ''' </summary>
    Private Sub CarregarGridDispositivos()
        DgvDispositivosUSBAcoes.Enabled = False
        ' The combo column gets its value list before any rows bind, so the bound enum values find
        ' matching items.
        PConfigurarFonteAcoesUSB()
        ' The scan's result comes back through Invoke, which needs the form's handle: a fast scan
        ' could otherwise end before the form is shown.
        If Not IsHandleCreated Then CreateHandle()

        Task.Factory.StartNew(
            Function()
                Dim itens As New List(Of DispositivoUsbItem)()

                ' Defaults
                ListaDispositivosUSBDefault = GestorDeDispositivos.ObterListaDeDispositivosDisponiveis()

                ' Only the scan's Ignorados and Virtualizar entries become rows. A row shows
                ' Bloquear only when the saved configuration assigns it.
                itens.AddRange(ListaDispositivosUSBDefault.Ignorados.Select(Function(i) New DispositivoUsbItem(i, EnumAcaoDispositivoUSB.Ignorar)))
                itens.AddRange(ListaDispositivosUSBDefault.Virtualizar.Select(Function(i) New DispositivoUsbItem(i, EnumAcaoDispositivoUSB.Virtualizar)))

                ' Carregar config salva
                Dim dispositivosConfigurados = GestorDeDispositivos.FParseConfigParaDispositivosUsbEncontrados(Configuracao.FCarregaConfiguracaoArquivo("DispositivosVirtualizados"), Configuracao.FCarregaConfiguracaoArquivo("DispositivosIgnorados"), Configuracao.FCarregaConfiguracaoArquivo("DispositivosNaoVirtualizados"))
                ' The three saved strings are parsed into lists and applied onto the default rows.
                ' Ids that were saved but are absent from this scan match no row and are dropped.
                PAplicaConfiguracaoSalva(itens, dispositivosConfigurados)

                ' Ordering by Nome gives the initial order; header clicks reorder the rows later.
                Return itens.OrderBy(Function(item) item.Nome).ToList()
            End Function).
        ContinueWith(Sub(t)
                         ' Isso deverá ser chamado via thread do winforms
                         ListaDispositivosUSB = t.Result
                         ' The continuation runs off the UI thread, so the binding work goes
                         ' through Invoke, on the handle created before the scan.
                         Me.Invoke(Sub()
                                       BsDispositivosUSB.DataSource = ListaDispositivosUSB
                                       DgvDispositivosUSBAcoes.DataSource = BsDispositivosUSB

                                       ' The filter runs right after the first binding, so ignored
                                       ' rows are hidden from the start unless ChkExibirIgnorados
                                       ' is checked. HabilitarControlesSelecaoDispositivo then
                                       ' replaces the False set before the scan with the real
                                       ' enabled state.
                                       PAplicaFiltroIgnorados()
                                       HabilitarControlesSelecaoDispositivo()
                                   End Sub)
                     End Sub)
    End Sub

    ''' <summary>
    ''' Rebuilds the three saved device lists from the current rows. Each row's Id goes into the
    ''' list for its action, and each list is saved as Ids joined with ";". For rows A=Virtualizar,
    ''' B=Ignorar and C=Virtualizar it writes "A;C" to DispositivosVirtualizados, "B" to
    ''' DispositivosIgnorados and an empty string to DispositivosNaoVirtualizados. Only rows from
    ''' the current scan are written.
    ''' </summary>
    Private Sub PSalvaConfiguracaoDispositivosUSB()
        ' Before the scan finishes the list is Nothing, and nothing is saved.
        If ListaDispositivosUSB IsNot Nothing Then
            Dim listaDispositivosConfigurados = New DispositivosUsbEncontrados()
            For Each item In ListaDispositivosUSB
                Dim itemConfiguracao = New DispositivoUSB(item.Id)
                ' An action outside the three enum cases puts the row in no list.
                Select Case item.Acao
                    Case EnumAcaoDispositivoUSB.Ignorar
                        listaDispositivosConfigurados.Ignorados.Add(itemConfiguracao)
                    Case EnumAcaoDispositivoUSB.Virtualizar
                        listaDispositivosConfigurados.Virtualizar.Add(itemConfiguracao)
                    Case EnumAcaoDispositivoUSB.Bloquear
                        listaDispositivosConfigurados.Bloquear.Add(itemConfiguracao)
                End Select
            Next

            ' Grava config
            Dim listaVirtualizados As String = String.Join(";", listaDispositivosConfigurados.Virtualizar.Select(Function(i) i.Id))
            Dim listaIgnorados As String = String.Join(";", listaDispositivosConfigurados.Ignorados.Select(Function(i) i.Id))
            Dim listaNaoVirtualizados As String = String.Join(";", listaDispositivosConfigurados.Bloquear.Select(Function(i) i.Id))

            Configuracao.PGravaConfiguracaoArquivo("DispositivosVirtualizados", listaVirtualizados)
            Configuracao.PGravaConfiguracaoArquivo("DispositivosIgnorados", listaIgnorados)
            Configuracao.PGravaConfiguracaoArquivo("DispositivosNaoVirtualizados", listaNaoVirtualizados)
        End If
    End Sub

    ''' <summary>
    ''' Overwrites each row's default action with its saved one. The saved lists go into a
    ''' dictionary in the order Ignorados, Bloquear, Virtualizar, and the indexer overwrites, so an
    ''' Id found in several lists ends with the later one: an Id in both Ignorados and Virtualizar
    ''' becomes Virtualizar.
    ''' </summary>
    Private Sub PAplicaConfiguracaoSalva(dispositivos As List(Of DispositivoUsbItem), dispositivosConfigurados As DispositivosUsbEncontrados)
        ' Cacheia para facilitar o matching
        Dim ids As Dictionary(Of String, EnumAcaoDispositivoUSB) = New Dictionary(Of String, EnumAcaoDispositivoUSB)()
        For Each dispositivo In dispositivosConfigurados.Ignorados
            ids(dispositivo.Id) = EnumAcaoDispositivoUSB.Ignorar
        Next
        For Each dispositivo In dispositivosConfigurados.Bloquear
            ids(dispositivo.Id) = EnumAcaoDispositivoUSB.Bloquear
        Next
        For Each dispositivo In dispositivosConfigurados.Virtualizar
            ids(dispositivo.Id) = EnumAcaoDispositivoUSB.Virtualizar
        Next

        ' Itera sobre os dispositivos para ver se algo na config salva bate com o default
        For Each item In dispositivos
            ' Rows whose Id was not saved keep the action they got from the scan.
            If ids.ContainsKey(item.Id) Then
                item.Acao = ids(item.Id)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Resets every row to the scan's suggestion. Ids in the default Bloquear or Virtualizar lists
    ''' take that action, with Virtualizar winning when an Id is in both because it is loaded last.
    ''' All other rows become Ignorar, so the default Ignorados list needs no pass of its own.
    ''' </summary>
    Private Sub BtnDispositivosReset_Click(sender As Object, e As EventArgs) Handles BtnDispositivosReset.Click
        ' Both lists exist only after the background scan has finished.
        If ListaDispositivosUSB Is Nothing OrElse ListaDispositivosUSBDefault Is Nothing Then
            Return
        End If

        ' Recupera sugestões do default
        Dim ids As Dictionary(Of String, EnumAcaoDispositivoUSB) = New Dictionary(Of String, EnumAcaoDispositivoUSB)()
        For Each dispositivo In ListaDispositivosUSBDefault.Bloquear
            ids(dispositivo.Id) = EnumAcaoDispositivoUSB.Bloquear
        Next
        For Each dispositivo In ListaDispositivosUSBDefault.Virtualizar
            ids(dispositivo.Id) = EnumAcaoDispositivoUSB.Virtualizar
        Next

        ' Aplica ações default
        For Each dispositivo In ListaDispositivosUSB
            If ids.ContainsKey(dispositivo.Id) Then
                dispositivo.Acao = ids(dispositivo.Id)
            Else
                dispositivo.Acao = EnumAcaoDispositivoUSB.Ignorar
            End If
        Next

        ' ResetBindings makes the grid reread the changed actions. The filter then hides rows that
        ' just became Ignorar, and the save writes the new actions.
        BsDispositivosUSB.ResetBindings(False)
        PAplicaFiltroIgnorados()
        PSalvaConfiguracaoDispositivosUSB()
    End Sub

    Private Sub ChkExibirIgnorados_CheckedChanged(sender As Object, e As EventArgs) Handles ChkExibirIgnorados.CheckedChanged
        PAplicaFiltroIgnorados()
    End Sub

    ''' <summary>
    ''' Binds either all rows or a new list of the rows whose action is not Ignorar. Because the
    ''' filtered list is a copy, a row edited to Ignorar stays visible until the next call, made by
    ''' the checkbox, a sort or a reset. Calls from another thread are re-run on the UI thread
    ''' through Invoke and then return.
    ''' </summary>
    Private Sub PAplicaFiltroIgnorados()
        If Me.InvokeRequired Then
            Me.Invoke(Sub() PAplicaFiltroIgnorados())
            Return
        End If

        ' Before the scan binds there is nothing to filter.
        If BsDispositivosUSB Is Nothing OrElse ListaDispositivosUSB Is Nothing Then Return

        ' Mono's grid throws when the current row is no longer in the new list.
        BsDispositivosUSB.Position = 0
        If ChkExibirIgnorados.Checked Then
            BsDispositivosUSB.DataSource = ListaDispositivosUSB
        Else
            Dim naoIgnorados = ListaDispositivosUSB.Where(Function(d) d.Acao <> EnumAcaoDispositivoUSB.Ignorar).ToList()
            BsDispositivosUSB.DataSource = naoIgnorados
        End If
        BsDispositivosUSB.ResetBindings(False)
    End Sub

    Private Sub ChkUSBVirtualizarTudo_Click(sender As Object, e As EventArgs) Handles ChkUSBVirtualizarTudo.Click
        ' Saved through Configuracao as "1" or "0"; load treats anything but "0" as checked.
        Configuracao.PGravaConfiguracaoArquivo("DispositivosVirtualizarTodos", If(Me.ChkUSBVirtualizarTudo.Checked, "1", "0"))
        HabilitarControlesSelecaoDispositivo()
    End Sub

    ''' <summary>
    ''' Derives the USB controls' state from two checkboxes. With peripherals off, everything is
    ''' disabled, including the virtualize-all box. With peripherals on and virtualize-all checked,
    ''' only that box is enabled. With peripherals on and virtualize-all unchecked, the grid, the
    ''' ignored toggle and the reset button are enabled as well.
    ''' </summary>
    Private Sub HabilitarControlesSelecaoDispositivo()
        Dim perifericosHabilitado = ChkUtilizarPerifericosUSB.Checked
        Dim habilitadoPorCheckbox = ChkUSBVirtualizarTudo.Checked
        ' And is the non-short-circuit Boolean operator, but both operands are plain Booleans, so
        ' the result equals that of AndAlso.
        Dim habilitarSelecaoEspecifica = perifericosHabilitado And Not habilitadoPorCheckbox

        ChkUSBVirtualizarTudo.Enabled = perifericosHabilitado
        DgvDispositivosUSBAcoes.Enabled = habilitarSelecaoEspecifica
        ' The gray row background marks the grid as not editable.
        DgvDispositivosUSBAcoes.RowsDefaultCellStyle.BackColor = If(habilitarSelecaoEspecifica, Color.White, Color.LightGray)
        ChkExibirIgnorados.Enabled = habilitarSelecaoEspecifica
        BtnDispositivosReset.Enabled = habilitarSelecaoEspecifica
    End Sub

    ''' <summary>
    ''' Any finished cell edit rewrites all three saved lists from the current rows, not only the
    ''' edited one.
    ''' </summary>
    Private Sub DgvDispositivosUSBAcoes_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles DgvDispositivosUSBAcoes.CellEndEdit
        If ListaDispositivosUSB IsNot Nothing Then
            PSalvaConfiguracaoDispositivosUSB()
        End If
    End Sub

    ''' <summary>
    ''' Mono's combo cell neither selects the row's action in the drop-down nor maps the chosen Texto back
    ''' through ValueMember (it parses the text as the enum and raises DataError). The drop-down starts on the
    ''' row's action, and on that error the chosen Valor goes to the row, the edit closes and the lists are saved.
    ''' </summary>
    Private Sub DgvDispositivosUSBAcoes_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles DgvDispositivosUSBAcoes.EditingControlShowing
        ' CurrentCell.Value is the row's enum action, which matches the Valor of one combo item.
        If TypeOf e.Control Is ComboBox Then CType(e.Control, ComboBox).SelectedValue = DgvDispositivosUSBAcoes.CurrentCell.Value
    End Sub

    Private Sub DgvDispositivosUSBAcoes_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles DgvDispositivosUSBAcoes.DataError
        Dim VCombo As ComboBox = TryCast(DgvDispositivosUSBAcoes.EditingControl, ComboBox)
        ' Only errors in the action column are handled, and only while a combo editor is open and
        ' its SelectedValue is an enum. Other errors return without further action.
        If e.ColumnIndex <> ColAcao.Index OrElse VCombo Is Nothing OrElse Not TypeOf VCombo.SelectedValue Is EnumAcaoDispositivoUSB Then Return
        ' The action is written straight to the bound item, because the grid could not store it
        ' through the cell.
        CType(DgvDispositivosUSBAcoes.Rows(e.RowIndex).DataBoundItem, DispositivoUsbItem).Acao = VCombo.SelectedValue
        ' CancelEdit drops the text the grid failed to parse, so that text is not pushed to the
        ' cell again.
        DgvDispositivosUSBAcoes.CancelEdit()
        PSalvaConfiguracaoDispositivosUSB()
    End Sub

#End Region

End Class
