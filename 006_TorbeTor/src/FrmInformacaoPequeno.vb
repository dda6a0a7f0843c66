' Fills the small information form's four flag pictures from embedded resources and sets its label
' captions from localized connection-status messages. The Load handler calls
' CarregarInformacoesIniciais under a wait cursor, which loads images before texts. An exception
' from either step is shown in a message box titled with the company name.
Imports JallaVia.TraducaoMensagens
Imports JallaVia
Public Class FrmInformacaoPequeno


    ''' <summary>
    ''' If setting an image throws, the exception reaches the Load handler's catch and the label
    ''' texts are never set.
    ''' </summary>
    Private Sub CarregarInformacoesIniciais()
        CarregarImagemBandeira()
        RealizarTraducaoAplicacao()
    End Sub

    Private Sub CarregarImagemBandeira()
        ' Four small flag images, one per colour, illustrate the colour legends whose captions are
        ' set in RealizarTraducaoAplicacao.
        Me.PicFlagAmarela.Image = My.Resources.Flag_Yellow_small
        Me.PicFlagCinza.Image = My.Resources.Flag_Gray_small
        Me.PicFlagVerde.Image = My.Resources.Flag_Green_small
        Me.PicFlagVermelho.Image = My.Resources.Flag_Red_small
    End Sub

    Private Sub RealizarTraducaoAplicacao()

        ' Each caption comes from LocaleProvider.Get with a MensagensConnectionStatus key, so the
        ' text follows the active locale rather than designer text.
        Me.LblLatenciaAtual.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.LATENCY_CURRENT)
        Me.LblLatenciaAVG.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.LATENCY_AVG)
        Me.LblVelocidadeConexao.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.SPEED_TITLE)
        Me.LblPacotesPerdidos.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.PACKET_LOSS_TITLE)

        'Legendas da velocidade do download
        Me.LblConexaoVerde.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.SPEED_GOOD)
        Me.LblConexaoCinza.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.SPEED_NOT_TESTED)
        Me.LblInternetCinza.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.LEGEND_STOPPED)
        Me.LblInternetVerde.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.LEGEND_CONNECTED)
        Me.LblInternetVermelho.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.LEGEND_NO_CONNECTION)


        'Legendas da latencia
        Me.LblLatenciaAtualCinza.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.LATENCY_OFFLINE)
        Me.LblLatenciaAtualVermelha.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.LATENCY_BAD)
        ' The average-latency legends reuse the LATENCY_OFFLINE and LATENCY_BAD keys, so they read
        ' exactly like the current-latency ones.
        Me.LblLatenciaMediaCinza.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.LATENCY_OFFLINE)
        Me.LblLatenciaMediaVermelha.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.LATENCY_BAD)

        Me.LblVelocidadeInternet.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.INFO_GROUP_INTERNET)

    End Sub

    Private Sub FrmInformacaoPequeno_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Cursor.Current = Cursors.WaitCursor
        Try
            CarregarInformacoesIniciais()
        Catch ex As Exception
            ' The localized title goes through String.Format with the company name as argument
            ' {0}. An exception thrown inside this catch is not handled here.
            MessageBox.Show(ex.Message, String.Format(LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.ERROR_DIALOG_TITLE), RegistroWindows.RetornarNomeEmpresa()), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
        ' Reached after success and after a caught error alike, since the catch does not rethrow.
        Cursor.Current = Cursors.Default

    End Sub
End Class
