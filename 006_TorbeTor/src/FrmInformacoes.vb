Imports JallaVia.TraducaoMensagens

Public Class FrmInformacoes

    ' Cores dos indicadores de status.
    Private Shared ReadOnly COR_IND_VERDE As Color = Color.FromArgb(99, 153, 34)
    ''' <summary>
    ''' Orange is used for the rows whose labels are named Amarelo.
    ''' </summary>
    Private Shared ReadOnly COR_IND_LARANJA As Color = Color.FromArgb(186, 117, 23)
    Private Shared ReadOnly COR_IND_VERMELHO As Color = Color.FromArgb(163, 45, 45)
    Private Shared ReadOnly COR_IND_CINZA As Color = Color.FromArgb(170, 170, 170)

    ''' <summary>
    ''' Set once so the Paint handlers are attached only one time. Without it, every call would add
    ''' another handler, and each dot would be filled again per call.
    ''' </summary>
    Private _aparenciaInformacoesRegistrada As Boolean

#Region "Métodos privados"

    ''' <summary>
    ''' Este método facilita a chamada de métodos contidos no Load do formulário. Assim
    ''' fica mais fácil controlar os métodos que são chamados inicialmente.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CarregarInformacoesIniciais()
        ' Translation runs first, so if any text lookup throws, Load's catch skips the dot and
        ' header registration below, and the dots stay undrawn.
        RealizarTraducaoAplicacao()
        RegistrarAparênciaVisualInformacoes()
    End Sub

    ''' <summary>
    ''' Este método é responsável por realizar a tradução de todos elementos do form.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RealizarTraducaoAplicacao()

        ' The caption is cleared because the header panel shows the translated title instead.
        Me.Text = String.Empty
        LblTituloInformacoes.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.INFO_TITLE)

        GrpConexaoInternet.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.INFO_GROUP_INTERNET)
        ' The labels are AutoSize, so a longer translation widens them past the 268-pixel group
        ' box and gets clipped at its edge.
        GrpLatenciaAtual.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.LATENCY_CURRENT)
        GrpLatenciaMedia.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.LATENCY_AVG)
        GrpPacotesPerdidos.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.PACKET_LOSS_TITLE)
        GrpVelocidadeConexao.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.SPEED_TITLE)

        ' Current and average latency share the same four keys, so changing one of these texts
        ' changes both groups.
        LblLatenciaAtualVerde.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.LATENCY_GOOD)
        LblLatenciaAtualAmarelo.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.LATENCY_MEDIUM)
        LblLatenciaAtualVermelho.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.LATENCY_BAD)
        LblLatenciaAtualCinza.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.LATENCY_OFFLINE)

        LblLatenciaMediaVerde.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.LATENCY_GOOD)
        LblLatenciaMediaAmarelo.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.LATENCY_MEDIUM)
        LblLatenciaMediaVermelho.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.LATENCY_BAD)
        LblLatenciaMediaCinza.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.LATENCY_OFFLINE)

        LblVelocidadeVerde.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.SPEED_GOOD)
        LblVelocidadeAmarelo.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.SPEED_MEDIUM)
        LblVelocidadeVermelho.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.SPEED_BAD)
        LblVelocidadeCinza.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.SPEED_NOT_TESTED)

        LblPacoteVerde.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.PACKET_LOSS_GOOD)
        LblPacoteAmarelo.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.PACKET_LOSS_MEDIUM)
        LblPacoteVermelho.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.PACKET_LOSS_BAD)
        LblPacoteCinza.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.PACKET_LOSS_OFFLINE)

        LblConexaoInternetVerde.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.LEGEND_CONNECTED)
        LblConexaoInternetVermelho.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.LEGEND_NO_CONNECTION)
        LblConexaoInternetCinza.Text = LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.LEGEND_STOPPED)
    End Sub

    ''' <summary>
    ''' Este método é responsável pela configuração da aparência visual do form. Todos
    ''' componentes que utilizam de cores geradas em códigos, ou ficam sujeitas a alterações
    ''' dependendo da ação do usuário, terão suas cores registradas neste método.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RegistrarAparênciaVisualInformacoes()
        If Not _aparenciaInformacoesRegistrada Then
            _aparenciaInformacoesRegistrada = True

            ' Os indicadores de status possuem uma cor que se altera durante a análise dos 
            ' dados da rede, para isto é passado em uma propriedade Tag a cor atual do status
            PicBandeiraCinza.Tag = COR_IND_VERDE
            ' Each colour follows the row the dot sits beside, not the control's name.
            ' PicBandeiraCinza at y 30 lines up with the first label at y 26, so it gets green.
            ' PicBandeiraVermelha at y 52 pairs with LblLatenciaAtualAmarelo at y 48 and gets
            ' orange.
            PicBandeiraVermelha.Tag = COR_IND_LARANJA
            PicBandeiraAmarela.Tag = COR_IND_VERMELHO
            PicBandeiraVerde.Tag = COR_IND_CINZA

            ' Same rule: PictureBox4 (y 28), 1 (y 50), 2 (y 72) and 3 (y 94) match the label rows
            ' at 24, 46, 68 and 90.
            PictureBox4.Tag = COR_IND_VERDE
            PictureBox1.Tag = COR_IND_LARANJA
            PictureBox2.Tag = COR_IND_VERMELHO
            PictureBox3.Tag = COR_IND_CINZA

            PictureBox12.Tag = COR_IND_VERDE
            PictureBox9.Tag = COR_IND_LARANJA
            PictureBox10.Tag = COR_IND_VERMELHO
            PictureBox11.Tag = COR_IND_CINZA

            PictureBox8.Tag = COR_IND_VERDE
            PictureBox5.Tag = COR_IND_LARANJA
            PictureBox6.Tag = COR_IND_VERMELHO
            PictureBox7.Tag = COR_IND_CINZA

            ' The internet legend is laid out horizontally, so the dots pair by x position
            ' instead: 10, 192 and 364, next to labels at 24, 206 and 378.
            PictureBox13.Tag = COR_IND_VERDE
            PictureBox14.Tag = COR_IND_VERMELHO
            PictureBox15.Tag = COR_IND_CINZA

            ' Todas as bolinhas dos indicadores são alteradas por este método
            For Each bandeira As PictureBox In New PictureBox() {PicBandeiraCinza,
                                                                PicBandeiraVermelha,
                                                                PicBandeiraAmarela,
                                                                PicBandeiraVerde,
                                                                PictureBox1,
                                                                PictureBox2,
                                                                PictureBox3,
                                                                PictureBox4,
                                                                PictureBox5,
                                                                PictureBox6,
                                                                PictureBox7,
                                                                PictureBox8,
                                                                PictureBox9,
                                                                PictureBox10,
                                                                PictureBox11,
                                                                PictureBox12,
                                                                PictureBox13,
                                                                PictureBox14,
                                                                PictureBox15}

                ' The dots have no image; the paint handler is the only thing that makes them
                ' visible.
                AddHandler bandeira.Paint, AddressOf PbInfoBolinha_Paint
                ' Forces a repaint now, because the controls may already have been painted before
                ' the handler existed.
                bandeira.Invalidate()
            Next

            ' Adiciona um evento Paint a um Panel do Form, assim o método monitora a pintura
            ' do painel dentro do próprio método. Assim um elemento gráfico é adicionado
            ' ao painel.
            AddHandler PnlCabecalho.Paint, AddressOf PnlCabecalho_PintarBordaInferior
        End If
    End Sub

    ''' <summary>
    ''' Este método é responsável por realizar a pintura dos Pictures Box que serão
    ''' utilizados como bolinhas dos indicadores. Até então esta é a maneira elegante
    ''' para que seja possível transformar o PictureBox em uma "bolinha", e também
    ''' alterar sua cor dinamicamente.
    ''' </summary>
    ''' <param name="sender">O componente visual PictureBox</param>
    ''' <param name="e">Os eventos do Component (Paint).</param>
    ''' <remarks></remarks>
    Private Sub PbInfoBolinha_Paint(sender As Object, e As PaintEventArgs)
        Dim pictureBox As PictureBox = sender
        ' A Tag that is not a Color, including an empty one, falls back to grey, so a dot is never
        ' left blank once the handler is attached.
        Dim corBolinha As Color =
                If(TypeOf pictureBox.Tag Is Color,
                CType(pictureBox.Tag, Color),
                COR_IND_CINZA)
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        Using pincel As SolidBrush = New SolidBrush(corBolinha)
            ' The box is 8×8 pixels, so pixels 0–7. A 7-wide ellipse from 0 keeps the antialiased
            ' edge inside the control instead of being cut off on the right and bottom.
            e.Graphics.FillEllipse(pincel, 0, 0, 7, 7)
        End Using
    End Sub

    ''' <summary>
    ''' Este método facilita a pintura de um painel. Através da lógica definida no
    ''' respectivo método é realizando o desenho de uma linha na parte inferior do
    ''' painel.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub PnlCabecalho_PintarBordaInferior(sender As Object, e As PaintEventArgs)
        Using caneta As Pen = New Pen(Color.FromArgb(230, 230, 230))
            Dim painel As Panel = sender
            ' Height − 1 is the last visible row. For the 48-pixel header that is y 47, while y 48
            ' would fall outside the panel.
            e.Graphics.DrawLine(caneta, 0, painel.Height - 1, painel.Width, painel.Height - 1)
        End Using
    End Sub

#End Region

#Region "Eventos da UI"

    Private Sub FrmInformacoes_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Cursor.Current = Cursors.WaitCursor
        Try
            CarregarInformacoesIniciais()
        Catch exc As Exception
            ' The dialog caption is a format string. Its {0} is filled with the value from
            ' RetornarNomeEmpresa.
            MessageBox.Show(exc.Message, String.Format(LocaleProvider.Get(Of MensagensConnectionStatus)(MensagensConnectionStatus.ERROR_DIALOG_TITLE), RegistroWindows.RetornarNomeEmpresa()), _
                    MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
        ' This runs after the catch, so the cursor is restored whether loading succeeded or the
        ' warning was shown.
        Cursor.Current = Cursors.Default
    End Sub

#End Region

End Class
