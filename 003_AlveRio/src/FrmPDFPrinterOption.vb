' Shows a dialog that asks whether a PDF file goes straight to a printer or is opened as a PDF,
' then carries out that choice. On load it applies the interface language, fills the printer list
' and preselects the PDF option. While the window is not active, a timer counts down and then runs
' the selected option by itself. Every path that runs an option goes through
' PRealizaOpcaoSelecionada, which stops the countdown for good, sets OK, acts on
' VEnderecoArquivoPDF, stores the remembered choice and disposes the form. Optional delegates
' supply the pending queue count and cancel the whole queue, which closes the form with Abort; any
' other close gives Cancel.
Imports System.Drawing.Printing
Imports System.IO

Public Class FrmPDFPrinterOption
    Private VEnderecoArquivoPDF As String
    ''' <summary>
    ''' Countdown value shown in the label; it drops by one per timer tick, and the option runs on
    ''' the tick that finds it at 0.
    ''' </summary>
    Private VSegundosImpressaoAutomatica As Integer = 15
    ''' <summary>
    ''' 1 means direct to printer, 2 means open as PDF; PRealizaOpcaoSelecionada treats any other
    ''' value like 2.
    ''' </summary>
    Private VOpcaoSelecionada As Integer = 2
    Private ReadOnly obterQuantidadePendentesNaFila As Func(Of Integer)
    Private ReadOnly acaoCancelarFilaImpressaoCompleta As Action
    Private VMensagemModeloBotaoCancelarFilaImpressao As String
    ''' <summary>
    ''' One-way flag: once False, nothing sets it back, so neither Deactivate nor the timer can
    ''' restart the countdown.
    ''' </summary>
    Private VContagemAutomaticaRegressivaPermitida As Boolean = True

    ''' <summary>
    ''' Both delegates may be Nothing: without the count delegate the cancel-queue button is hidden,
    ''' and without the cancel action that button still closes the form with Abort.
    ''' </summary>
    Public Sub New(EnderecoArquivoPDF As String, Optional obterQuantidadePendentes As Func(Of Integer) = Nothing, Optional acaoCancelarFilaImpressaoCompleta As Action = Nothing)
        Me.InitializeComponent()
        Me.VEnderecoArquivoPDF = EnderecoArquivoPDF
        Me.obterQuantidadePendentesNaFila = obterQuantidadePendentes
        Me.acaoCancelarFilaImpressaoCompleta = acaoCancelarFilaImpressaoCompleta
    End Sub

    Private Sub FrmPDFPrinterOption_Load(sender As Object, e As EventArgs) Handles Me.Load
        PCarregaInformacoesIniciais()
    End Sub

    ''' <summary>
    ''' Order matters: the language step fills the message templates that the button text below
    ''' depends on. Marking the printer option and then the PDF option leaves option 2 selected,
    ''' with the marker over the PDF choice.
    ''' </summary>
    Private Sub PCarregaInformacoesIniciais()
        PCarregaConfiguracoesDeLingua()
        PAplicaConfiguracoesDeLinguas()
        PCustomizaNomesEImagens()
        PCarregaImpressorasLocais()
        PMarcaOpcaoEnviarParaImpressora()
        PMarcaOpcaoAbrirEmPdf()
        BringToFront()
        WindowState = FormWindowState.Normal
        PAtualizarTextoBotaoCancelarFilaImpressao()
    End Sub

    Private Sub PDesativarContagemAutomaticaDefinitivamente()
        VContagemAutomaticaRegressivaPermitida = False
        TmrProcessoAutomatico.Enabled = False
    End Sub

    ''' <summary>
    ''' Fills %Quantidade in the template with the live pending count, e.g. a count of 3 yields "...
    ''' (3)". If the delegate throws, "?" is shown instead of the number.
    ''' </summary>
    Private Sub PAtualizarTextoBotaoCancelarFilaImpressao()
        If obterQuantidadePendentesNaFila Is Nothing Then
            BtnCancelarFilaImpressao.Visible = False
            Return
        End If
        BtnCancelarFilaImpressao.Visible = True
        Try
            Dim quantidade As Integer = obterQuantidadePendentesNaFila.Invoke()
            BtnCancelarFilaImpressao.Text = VMensagemModeloBotaoCancelarFilaImpressao.Replace("%Quantidade", quantidade.ToString())
        Catch
            BtnCancelarFilaImpressao.Text = VMensagemModeloBotaoCancelarFilaImpressao.Replace("%Quantidade", "?")
        End Try
    End Sub

    Private Sub PCustomizaNomesEImagens()
        Try

            ' Loads a custom icon from the startup folder when present; any failure is ignored and
            ' the form keeps its current icon.
            If File.Exists(Application.StartupPath & "\Icone.ico") Then Icon = New Icon(Application.StartupPath & "\Icone.ico")
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' PT and ES get their own texts and any other language falls back to English. Each branch sets
    ''' both message templates that the timer and the cancel button format later.
    ''' </summary>
    Sub PAplicaConfiguracoesDeLinguas()
        '==========================================================================================================================================
        ' MODELO PARA PRÓXIMAS LINGUAS => Necessário traduzir nomes, nomes, botões, labels, telas, tudo mesmo.............
        '==========================================================================================================================================
        If VLinguaSistemaOperacional = "PT" Then
            Me.Text = "Opções de Impressão"
            LblTituloSelecao.Text = "Selecione a opção desejada de impressão enviada para Universal Printer"
            LblDiretoParaImpressora.Text = "Direto para a Impressora"
            LblAbrirEmPdf.Text = "Abrir em PDF"
            LblImpressoraSelecionada.Text = "Impressora selecionada:"
            ChkLembrarEscolha.Text = "Lembrar esta ação para as próximas impressões."
            VMensagemTempoAcaoAutomaticaImpressao = "Impressão automática em %Segundos segundos..."
            VMensagemModeloBotaoCancelarFilaImpressao = "Cancelar esta impressão e toda a fila (%Quantidade)"
        ElseIf VLinguaSistemaOperacional = "ES" Then
            Me.Text = "Opciones de Impresión"
            LblTituloSelecao.Text = "Seleccione la opción de impresión deseada:"
            LblDiretoParaImpressora.Text = "Directamente a la impresora"
            LblAbrirEmPdf.Text = "Abrir en PDF"
            LblImpressoraSelecionada.Text = "Impresora seleccionada:"
            ChkLembrarEscolha.Text = "Recuerde esta acción para futuras impresiones."
            VMensagemTempoAcaoAutomaticaImpressao = "impresión automática en %Segundos segundos..."
            VMensagemModeloBotaoCancelarFilaImpressao = "Cancelar esta impresión y toda la cola (%Quantidade)"
        Else
            Me.Text = "Print Options"
            LblTituloSelecao.Text = "Select your preference to print:"
            LblDiretoParaImpressora.Text = "Direct to the Print"
            LblAbrirEmPdf.Text = "Open PDF"
            LblImpressoraSelecionada.Text = "Selected Printer:"
            ChkLembrarEscolha.Text = "Remember this action for the next times."
            VMensagemTempoAcaoAutomaticaImpressao = "Automatic print in %Segundos seconds..."
            VMensagemModeloBotaoCancelarFilaImpressao = "Cancel this print and all queued jobs (%Quantidade)"
        End If
        PAtualizarTextoBotaoCancelarFilaImpressao()
    End Sub

    Private Sub PCarregaImpressorasLocais()
        Try

            ' Read before the list is filled, so the default printer can be selected once all
            ' names are in the dropdown.
            Dim NomeImpressoraPadrao As String = FCarregaNomeImpressoraPadrao()

            ' Lista todas as impressoras disponíveis
            For Each impressora As String In PrinterSettings.InstalledPrinters
                ' Empty printer names are not offered in the list.
                If impressora = "" Then Continue For
                CmbImpressao.Items.Add(impressora)
            Next

            ' With no default name the first listed printer is selected; otherwise the dropdown
            ' text is set to the default printer's name.
            If NomeImpressoraPadrao = "" Then
                CmbImpressao.SelectedIndex = 0
            Else
                CmbImpressao.Text = NomeImpressoraPadrao

            End If

            If CmbImpressao.Items.Count = 0 Then
                CmbImpressao.Enabled = False
                BtnEnviarParaImpressora.Enabled = False

            End If

        Catch ex As Exception
        End Try
    End Sub

    Private Sub TmrProcessoAutomatico_Tick(sender As Object, e As EventArgs) Handles TmrProcessoAutomatico.Tick
        ' Stops the timer once the countdown has been disabled or a result has already been set,
        ' so a tick arriving after a choice does nothing.
        If Not VContagemAutomaticaRegressivaPermitida OrElse Me.DialogResult <> Windows.Forms.DialogResult.None Then
            TmrProcessoAutomatico.Enabled = False
            Exit Sub

        End If

        ' The label shows the value before it is decremented. Starting at 15 it reads 15, 14, … 0,
        ' and the option runs on that last tick, the sixteenth.
        LblTempoImpressaoAutomatica.Text = Replace(VMensagemTempoAcaoAutomaticaImpressao, "%Segundos", VSegundosImpressaoAutomatica)
        PAtualizarTextoBotaoCancelarFilaImpressao()

        If VSegundosImpressaoAutomatica = 0 Then
            PRealizaOpcaoSelecionada()
        Else
            VSegundosImpressaoAutomatica -= 1

        End If

    End Sub

    ''' <summary>
    ''' Disabling the countdown and setting OK before acting keeps later timer ticks and the
    ''' FormClosing handler from changing the result.
    ''' </summary>
    Private Sub PRealizaOpcaoSelecionada()
        PDesativarContagemAutomaticaDefinitivamente()
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Visible = False

        If VOpcaoSelecionada = 1 Then
            ' Option 1 passes the trimmed dropdown text as the printer name.
            PEnviaParaImpressoraArquivoPDF(VEnderecoArquivoPDF, CmbImpressao.Text.Trim)

        ElseIf VOpcaoSelecionada = 2 Then
            PAbreImpressaoNoPDF(VEnderecoArquivoPDF)

        Else
            PAbreImpressaoNoPDF(VEnderecoArquivoPDF)

        End If

        ' Runs before Dispose because it reads the checkbox and dropdown state.
        PSalvaConfiguracoesDoUsuario()
        Me.Dispose()

    End Sub

    Private Sub PSalvaConfiguracoesDoUsuario()

        ' Without "remember", both stored settings are cleared, so the next print asks again.
        If ChkLembrarEscolha.Checked Then
            If VOpcaoSelecionada = 1 Then
                PSetaConfiguracaoOpcaoDeVisualizacaoOuImpressaoDiretaArquivoPDF("AutoPrint")

                ' A printer that matches the default name is stored as "Default" rather than by
                ' its name.
                If CmbImpressao.Text = FCarregaNomeImpressoraPadrao Then
                    PSetaConfiguracaoImpressoraPraEnvioDiretoImpressao("Default")
                Else
                    PSetaConfiguracaoImpressoraPraEnvioDiretoImpressao(CmbImpressao.Text)
                End If

            ElseIf VOpcaoSelecionada = 2 Then
                PSetaConfiguracaoOpcaoDeVisualizacaoOuImpressaoDiretaArquivoPDF("AutoPDF")
                PSetaConfiguracaoImpressoraPraEnvioDiretoImpressao("")

            Else
                PSetaConfiguracaoImpressoraPraEnvioDiretoImpressao("")
                PSetaConfiguracaoOpcaoDeVisualizacaoOuImpressaoDiretaArquivoPDF("")

            End If

        Else
            PSetaConfiguracaoImpressoraPraEnvioDiretoImpressao("")
            PSetaConfiguracaoOpcaoDeVisualizacaoOuImpressaoDiretaArquivoPDF("")

        End If
    End Sub

    ''' <summary>
    ''' Moves the selection marker to a fixed spot over the option and records it. The action itself
    ''' does not run here.
    ''' </summary>
    Private Sub PMarcaOpcaoEnviarParaImpressora()
        PicSelecionada.Location = New Point(95, 68)
        VOpcaoSelecionada = 1

    End Sub

    Private Sub PMarcaOpcaoAbrirEmPdf()
        PicSelecionada.Location = New Point(322, 67)
        VOpcaoSelecionada = 2

    End Sub

    Private Sub BtnAbrirEmPDF_Click(sender As Object, e As EventArgs) Handles BtnAbrirEmPDF.Click
        PMarcaOpcaoAbrirEmPdf()
        PRealizaOpcaoSelecionada()

    End Sub

    Private Sub BtnEnviarParaImpressora_Click(sender As Object, e As EventArgs) Handles BtnEnviarParaImpressora.Click
        PMarcaOpcaoEnviarParaImpressora()
        PRealizaOpcaoSelecionada()
    End Sub

    ''' <summary>
    ''' Used once: the timer switches itself off, then restores the window and focuses the PDF
    ''' button.
    ''' </summary>
    Private Sub TmrShow_Tick(sender As Object, e As EventArgs) Handles TmrShow.Tick
        TmrShow.Enabled = False
        WindowState = FormWindowState.Normal
        BringToFront()
        BtnAbrirEmPDF.Focus()
    End Sub

    ''' <summary>
    ''' The countdown stops whenever the user is looking at the window. The counter is not reset, so
    ''' it later resumes from where it stopped.
    ''' </summary>
    Private Sub FrmPDFPrinterOption_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        TmrProcessoAutomatico.Enabled = False
        LblTempoImpressaoAutomatica.Visible = False
        PAtualizarTextoBotaoCancelarFilaImpressao()

    End Sub

    ''' <summary>
    ''' Restarts the countdown when focus leaves the window, unless it was permanently disabled or a
    ''' result is already set.
    ''' </summary>
    Private Sub FrmPDFPrinterOption_Deactivate(sender As Object, e As EventArgs) Handles Me.Deactivate
        If Not VContagemAutomaticaRegressivaPermitida OrElse Me.DialogResult <> Windows.Forms.DialogResult.None Then
            TmrProcessoAutomatico.Enabled = False
            Exit Sub
        End If
        TmrProcessoAutomatico.Enabled = True
        LblTempoImpressaoAutomatica.Visible = True
        PAtualizarTextoBotaoCancelarFilaImpressao()
    End Sub

    ''' <summary>
    ''' Enter runs whatever option is currently marked. Left and Right move focus, and Up or Down
    ''' only mark the direct-print option without running it.
    ''' </summary>
    Private Sub CmbImpressao_KeyDown(sender As Object, e As KeyEventArgs) Handles CmbImpressao.KeyDown
        If e.KeyCode = Keys.Enter Then
            PRealizaOpcaoSelecionada()
            Exit Sub
        End If

        If e.KeyCode = Keys.Left Then
            BtnAbrirEmPDF.Focus()
            Exit Sub
        End If

        If e.KeyCode = Keys.Right Then
            ChkLembrarEscolha.Focus()
            Exit Sub
        End If

        If e.KeyCode = Keys.Down Then
            PMarcaOpcaoEnviarParaImpressora()
            Exit Sub
        End If

        If e.KeyCode = Keys.Up Then
            PMarcaOpcaoEnviarParaImpressora()
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Arrow keys move focus between the two action buttons and the printer dropdown.
    ''' </summary>
    Private Sub BtnAbrirEmPDF_KeyDown(sender As Object, e As KeyEventArgs) Handles BtnAbrirEmPDF.KeyDown
        If e.KeyCode = Keys.Left Then
            BtnEnviarParaImpressora.Focus()
            Exit Sub
        End If

        If e.KeyCode = Keys.Right Then
            CmbImpressao.Focus()
            Exit Sub
        End If

        If e.KeyCode = Keys.Up Then
            BtnEnviarParaImpressora.Focus()
            Exit Sub
        End If

        If e.KeyCode = Keys.Down Then
            CmbImpressao.Focus()
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Left and Up are swallowed here so focus stays on this button; Right and Down move to the PDF
    ''' button.
    ''' </summary>
    Private Sub BtnEnviarParaImpressora_KeyDown(sender As Object, e As KeyEventArgs) Handles BtnEnviarParaImpressora.KeyDown
        If e.KeyCode = Keys.Left Then
            Exit Sub
        End If

        If e.KeyCode = Keys.Right Then
            BtnAbrirEmPDF.Focus()
            Exit Sub

        End If

        If e.KeyCode = Keys.Up Then
            Exit Sub
        End If

        If e.KeyCode = Keys.Down Then
            BtnAbrirEmPDF.Focus()
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Enter on the checkbox also runs the marked option; Left and Right move focus to the dropdown
    ''' or the print button.
    ''' </summary>
    Private Sub ChkLembrarEscolha_KeyDown(sender As Object, e As KeyEventArgs) Handles ChkLembrarEscolha.KeyDown
        If e.KeyCode = Keys.Left Then
            CmbImpressao.Focus()
            Exit Sub
        End If

        If e.KeyCode = Keys.Right Then
            BtnEnviarParaImpressora.Focus()
            Exit Sub
        End If

        If e.KeyCode = Keys.Enter Then
            PRealizaOpcaoSelecionada()
            Exit Sub
        End If

    End Sub

    Private Sub TmrLiberaProximpressao_Tick(sender As System.Object, e As System.EventArgs) Handles TmrLiberaProximpressao.Tick
    End Sub

    ''' <summary>
    ''' Stops the countdown before calling the cancel action, so no print can start while the queue
    ''' is being cancelled. Abort lets the caller tell this apart from a plain close.
    ''' </summary>
    Private Sub BtnCancelarFilaImpressao_Click(sender As Object, e As EventArgs) Handles BtnCancelarFilaImpressao.Click
        PDesativarContagemAutomaticaDefinitivamente()
        If acaoCancelarFilaImpressaoCompleta IsNot Nothing Then
            acaoCancelarFilaImpressaoCompleta.Invoke()
        End If
        Me.DialogResult = Windows.Forms.DialogResult.Abort
        Me.Close()

    End Sub

    Private Sub FrmPDFPrinterOption_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        PDesativarContagemAutomaticaDefinitivamente()
        ' A close with no result set, such as the window's close button, is reported as Cancel. OK
        ' and Abort set earlier are kept.
        If Me.DialogResult = Windows.Forms.DialogResult.None Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel

        End If

    End Sub

    Private Sub FrmPDFPrinterOption_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Turns the timer off again after the form has closed, in case it was re-enabled between
        ' closing and closed.
        TmrProcessoAutomatico.Enabled = False

    End Sub

End Class
