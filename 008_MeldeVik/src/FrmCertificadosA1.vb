' Lists the A1 certificates returned by GerenciadorCertificadosA1 in a grid and lets the user add
' one, remove one, or flip its private-key export flag, with every visible text translated to
' Portuguese, Spanish or English from VLinguaSistemaOperacional. Loading first settles the
' language code, then applies the texts, then fills the grid. After each successful change (add
' dialog confirmed, removal, export toggle) the grid is rebuilt from the manager instead of
' editing rows in place. Each row carries the certificate Id in the ColId cell and the raw export
' Boolean in its Tag, and the remove and double-click handlers read these back.
Imports System.Globalization
Imports JallaVia

Public Class FrmCertificadosA1

    ''' <summary>
    ''' Caption for every message box the form shows; the default is replaced in each language
    ''' branch of PAplicaConfiguracoesDeLinguas.
    ''' </summary>
    Private _tituloJanela As String = "Talneno Plugin"

    ''' <summary>
    ''' Background for expired rows; the separate selection colours below keep a selected expired
    ''' row distinct, with white text on the darker orange.
    ''' </summary>
    Private Shared ReadOnly CorLinhaCertificadoVencido As Color = Color.FromArgb(255, 178, 102)
    Private Shared ReadOnly CorLinhaCertificadoVencidoSelecao As Color = Color.FromArgb(166, 75, 13)

    Private Sub FrmCertificadosA1_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Order matters: the language code must exist before texts are chosen, and the texts,
        ' including the Yes/No values from FTextoSimNao, must be settled before the grid is
        ' filled.
        PGaranteCodigoLinguaPlugin()
        PAplicaConfiguracoesDeLinguas()
        PRecarregarGrid()
    End Sub

    Private Sub PAplicaConfiguracoesDeLinguas()
        ' Any code other than "PT" or "ES", including an empty one, falls through to the English
        ' branch.
        If VLinguaSistemaOperacional = "PT" Then
            _tituloJanela = "Gerenciar Certificados A1"
            Me.Text = "Gerenciar Certificados A1"
            LblDescricaoCertificados.Text = "Os certificados abaixo ficam disponíveis só para o seu usuário, em sua pasta pessoal de certificados, durante sua sessão. No ambiente, esta funcionalidade de instalação de certificados através do plugin está disponível a partir da versão 4.2.0.5 ."
            ColNome.HeaderText = "Nome"
            ColValidade.HeaderText = "Validade"
            ColInclusao.HeaderText = "Inclusão"
            ColExportavel.HeaderText = "Exportável ⓘ"
            ColEmissor.HeaderText = "Emissor"
            BtnAdicionar.Text = "Adicionar"
            BtnRemover.Text = "Remover"
            BtnFechar.Text = "Fechar"

        ElseIf VLinguaSistemaOperacional = "ES" Then
            _tituloJanela = "Gestionar certificados A1"
            Me.Text = "Gestionar certificados A1"
            LblDescricaoCertificados.Text = "Los certificados siguientes están disponibles solo para su usuario, en su carpeta personal de certificados, durante esta sesión. En el entorno, esta funcionalidad de instalación de certificados a través del complemento está disponible a partir de la versión 4.2.0.5."
            ColNome.HeaderText = "Nombre"
            ColValidade.HeaderText = "Validez"
            ColInclusao.HeaderText = "Inclusión"
            ColExportavel.HeaderText = "Exportable ⓘ"
            ColEmissor.HeaderText = "Emisor"
            BtnAdicionar.Text = "Añadir"
            BtnRemover.Text = "Eliminar"
            BtnFechar.Text = "Cerrar"

        Else
            _tituloJanela = "Manage A1 Certificates"
            Me.Text = "Manage A1 Certificates"
            LblDescricaoCertificados.Text = "The certificates below are available only to your user, in your personal certificates folder, during your session. In the environment, this certificate installation feature through the plugin is available from version 4.2.0.5."
            ColNome.HeaderText = "Name"
            ColValidade.HeaderText = "Expiry"
            ColInclusao.HeaderText = "Added"
            ColExportavel.HeaderText = "Exportable ⓘ"
            ColEmissor.HeaderText = "Issuer"
            BtnAdicionar.Text = "Add"
            BtnRemover.Text = "Remove"
            BtnFechar.Text = "Close"
        End If

        ' Set after the branch so every language gets the hint; the header font is switched to a
        ' symbol font so the ⓘ glyph in the header text renders.
        ColExportavel.ToolTipText = FTextoDicaAlterarExportacao()
        ColExportavel.HeaderCell.Style.Font = New Font("Segoe UI Symbol", 8.25)
    End Sub

    Private Shared Function FTextoDicaAlterarExportacao() As String
        If VLinguaSistemaOperacional = "PT" Then
            FTextoDicaAlterarExportacao = "Dê um duplo clique para alterar a exportação da chave privada."
        ElseIf VLinguaSistemaOperacional = "ES" Then
            FTextoDicaAlterarExportacao = "Haga doble clic para cambiar la exportación de la clave privada."
        Else
            FTextoDicaAlterarExportacao = "Double-click to change the private key export option."
        End If
    End Function

    Private Sub DgvCertificados_CellToolTipTextNeeded(
                                                     sender As Object,
                                                     e As DataGridViewCellToolTipTextNeededEventArgs
                                                     ) Handles DgvCertificados.CellToolTipTextNeeded
        ' Row index -1 is the header row, which already shows the column tooltip; data cells in
        ' the export column reuse that same hint.
        If e.RowIndex >= 0 AndAlso e.ColumnIndex = ColExportavel.Index Then
            e.ToolTipText = ColExportavel.ToolTipText
        End If
    End Sub

    Private Sub PRecarregarGrid()
        ' Rows are fully rebuilt on each call; the Rows.Add arguments below must stay in column
        ' order: name, expiry, added, export text, issuer, Id.
        DgvCertificados.Rows.Clear()

        For Each itemCertificado In GerenciadorCertificadosA1.FListarCertificados()
            Dim indiceLinhaNova = DgvCertificados.Rows.Add(
                                        itemCertificado.NomeAmigavel,
                                        FTextoIsoUtcParaExibicaoDataCurta(itemCertificado.DataValidade),
                                        FTextoIsoUtcParaExibicaoDataCurta(itemCertificado.DataAdicao),
                                        FTextoSimNao(itemCertificado.ExportarChavePrivada),
                                        itemCertificado.Emissor,
                                        itemCertificado.Id
                                    )

            Dim linhaNova = DgvCertificados.Rows(indiceLinhaNova)
            ' The export cell shows localized Yes/No text, so the Boolean is kept in the Tag for
            ' the double-click toggle to read back.
            linhaNova.Tag = itemCertificado.ExportarChavePrivada

            ' Expiry is judged by the manager from the raw ISO string, not from the locally
            ' formatted date shown in the cell.
            If GerenciadorCertificadosA1.FDataValidadeIsoEstaVencida(itemCertificado.DataValidade) Then
                linhaNova.DefaultCellStyle.BackColor = CorLinhaCertificadoVencido
                linhaNova.DefaultCellStyle.ForeColor = Color.Black
                linhaNova.DefaultCellStyle.SelectionBackColor = CorLinhaCertificadoVencidoSelecao
                linhaNova.DefaultCellStyle.SelectionForeColor = Color.White
            End If
        Next
    End Sub

    Private Shared Function FTextoSimNao(valor As Boolean) As String
        If VLinguaSistemaOperacional = "PT" Then
            FTextoSimNao = If(valor, "Sim", "Não")
        ElseIf VLinguaSistemaOperacional = "ES" Then
            FTextoSimNao = If(valor, "Sí", "No")
        Else
            FTextoSimNao = If(valor, "Yes", "No")
        End If
    End Function

    Private Shared Function FTextoIsoUtcParaExibicaoDataCurta(isoUtc As String) As String
        ' Null or blank dates give an empty cell instead of reaching the parser.
        If String.IsNullOrWhiteSpace(isoUtc) Then
            FTextoIsoUtcParaExibicaoDataCurta = String.Empty
            Exit Function
        End If

        Dim data As DateTime

        ' RoundtripKind keeps a trailing Z or offset so the parsed value has UTC or Local kind;
        ' ToLocalTime then converts it, and a value without zone info is treated as UTC. "d"
        ' formats it as the current culture's short date.
        If DateTime.TryParse(
                            isoUtc,
                            CultureInfo.InvariantCulture,
                            DateTimeStyles.RoundtripKind,
                            data
                            ) Then
            FTextoIsoUtcParaExibicaoDataCurta = data.ToLocalTime().ToString("d")
        Else
            ' Text that cannot be parsed is shown as it came, so the cell is never blank for a
            ' non-empty value.
            FTextoIsoUtcParaExibicaoDataCurta = isoUtc
        End If
    End Function

    Private Sub BtnAdicionar_Click(sender As Object, e As EventArgs) Handles BtnAdicionar.Click
        ' The dialog is disposed when the block ends; the grid is reloaded only on OK, so
        ' cancelling leaves it as it was.
        Using frm As New FrmAdicionarCertificadoA1()
            If frm.ShowDialog(Me) = DialogResult.OK Then
                PRecarregarGrid()
            End If
        End Using
    End Sub

    Private Sub BtnRemover_Click(sender As Object, e As EventArgs) Handles BtnRemover.Click
        ' With no selection the user is told to pick one; when several rows are selected only the
        ' first is removed.
        If DgvCertificados.SelectedRows.Count = 0 Then
            MessageBox.Show(FMensagemSelecioneCertificado(), _tituloJanela, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Dim certificadoId = TryCast(DgvCertificados.SelectedRows(0).Cells(ColId.Index).Value, String)
        ' A row with no Id exits without any message.
        If String.IsNullOrWhiteSpace(certificadoId) Then
            Exit Sub
        End If

        If MessageBox.Show(FMensagemConfirmarRemocao(), _tituloJanela, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            ' The reload sits inside the Try so it runs only after a successful removal; any
            ' exception from the manager is shown as a warning with its message.
            Try
                GerenciadorCertificadosA1.PRemoverCertificado(certificadoId)
                PRecarregarGrid()
            Catch ex As Exception
                MessageBox.Show(ex.Message, _tituloJanela, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        End If
    End Sub

    Private Function FMensagemSelecioneCertificado() As String
        If VLinguaSistemaOperacional = "PT" Then
            FMensagemSelecioneCertificado = "Selecione um certificado na lista."
        ElseIf VLinguaSistemaOperacional = "ES" Then
            FMensagemSelecioneCertificado = "Seleccione un certificado de la lista."
        Else
            FMensagemSelecioneCertificado = "Select a certificate from the list."
        End If
    End Function

    Private Function FMensagemConfirmarRemocao() As String
        If VLinguaSistemaOperacional = "PT" Then
            FMensagemConfirmarRemocao = "Deseja remover este certificado da pasta local?"
        ElseIf VLinguaSistemaOperacional = "ES" Then
            FMensagemConfirmarRemocao = "¿Desea eliminar este certificado de la carpeta local?"
        Else
            FMensagemConfirmarRemocao = "Do you want to remove this certificate from the local folder?"
        End If
    End Function

    Private Sub DgvCertificados_CellDoubleClick(
                                               sender As Object,
                                               e As DataGridViewCellEventArgs
                                               ) Handles DgvCertificados.CellDoubleClick
        ' Only double-clicks on a data cell of the export column act; header clicks and other
        ' columns are ignored.
        If e.RowIndex < 0 OrElse e.ColumnIndex <> ColExportavel.Index Then
            Exit Sub
        End If

        Dim linha = DgvCertificados.Rows(e.RowIndex)
        Dim certificadoId = TryCast(linha.Cells(ColId.Index).Value, String)

        ' Without an Id or a Boolean Tag the row cannot be toggled, so nothing happens.
        If String.IsNullOrWhiteSpace(certificadoId) OrElse Not TypeOf linha.Tag Is Boolean Then
            Exit Sub
        End If

        Dim nome = TryCast(linha.Cells(ColNome.Index).Value, String)
        ' The new value is the inverse of the stored flag, for example a row tagged True asks to
        ' change export to "No".
        Dim novoValor = Not CBool(linha.Tag)

        If MessageBox.Show(FMensagemConfirmarAlteracaoExportacao(nome, novoValor),
            _tituloJanela, MessageBoxButtons.YesNo, MessageBoxIcon.Question
        ) <> DialogResult.Yes Then
            Exit Sub
        End If

        ' As with removal, the grid reloads only after the manager accepts the change, and a
        ' failure is shown as a warning while the row stays unchanged.
        Try
            GerenciadorCertificadosA1.PAlterarExportacaoChavePrivada(certificadoId, novoValor)
            PRecarregarGrid()
        Catch ex As Exception
            MessageBox.Show(ex.Message, _tituloJanela, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

    Private Function FMensagemConfirmarAlteracaoExportacao(nome As String, novoValor As Boolean) As String
        ' Uses the same Yes/No wording as the grid so the prompt matches what the user sees in the
        ' export column.
        Dim novoValorTexto = FTextoSimNao(novoValor)

        If VLinguaSistemaOperacional = "PT" Then
            FMensagemConfirmarAlteracaoExportacao =
                "Alterar a exportação da chave privada do certificado """ & nome & """ para """ & novoValorTexto & """?" & vbCrLf &
                "A alteração vale a partir da próxima instalação do certificado na sessão."
        ElseIf VLinguaSistemaOperacional = "ES" Then
            FMensagemConfirmarAlteracaoExportacao =
                "¿Cambiar la exportación de la clave privada del certificado """ & nome & """ a """ & novoValorTexto & """?" & vbCrLf &
                "El cambio se aplica a partir de la próxima instalación del certificado en la sesión."
        Else
            FMensagemConfirmarAlteracaoExportacao =
                "Change the private key export option of certificate """ & nome & """ to """ & novoValorTexto & """?" & vbCrLf &
                "The change takes effect the next time the certificate is installed in the session."
        End If
    End Function

    Private Sub BtnFechar_Click(sender As Object, e As EventArgs) Handles BtnFechar.Click
        Me.Close()
    End Sub

End Class
