' Holds the Portuguese, Spanish and English texts for a connection-status screen, its history
' dialog, its buttons and labels, and a virtual printer driver prompt. The shared constructor
' builds one two-level dictionary from message key to language code to text and stores it in
' Traducoes, which is inherited from the generic base. The public shared string fields below
' supply those message keys, so callers pass a field instead of a literal. Visual Basic runs those
' field initializers before the constructor body, so the keys exist when the dictionary is built.
' Reading and choosing a language are left to the base class.
Namespace TraducaoMensagens
    ''' <summary>
    ''' The class passes itself as the type argument, which closes the generic base over this class.
    ''' Any shared state declared in that base therefore belongs to this closed type alone and is
    ''' not shared with other message classes built on the same base. The class adds no instance
    ''' members. Its whole contribution is the table filled in the shared constructor and the key
    ''' fields that index it.
    ''' </summary>
    Public Class MensagensConnectionStatus
        Inherits DicionarioDeMensagensTraduzidas(Of MensagensConnectionStatus)

        ''' <summary>
        ''' The runtime runs this once per application domain, just before the first use of a member
        ''' declared on this class, such as reading one of the key fields. Code that reaches
        ''' Traducoes only through the base type, including a shared base method called through this
        ''' class's name, does not trigger it by itself. Until this runs, the table for this closed
        ''' type has not been assigned here. If it throws, later uses of the class raise
        ''' TypeInitializationException instead of rerunning it.
        ''' </summary>
        Shared Sub New()
            ' Each outer entry maps a key field's value to an inner dictionary keyed by the
            ' two-letter codes "pt", "es" and "en". Both levels use the default string comparer,
            ' so lookups are ordinal and case-sensitive, and "PT" or "pt-BR" would not match an
            ' inner key. A collection initializer calls Add for each pair, so two key fields with
            ' the same string value would throw here and make the whole type unusable. Texts
            ' containing {0} or {1} are composite-format templates. Formatting "{0}s ago" with 42,
            ' for example, gives "42s ago".
            Traducoes = New Dictionary(Of String, IDictionary(Of String, String)) From {
            {STATUS_CONNECTED_TITLE, New Dictionary(Of String, String) From {
                {"pt", "Internet estável"},
                {"es", "Internet estable"},
                {"en", "Stable internet"}
            }},
            {STATUS_CONNECTED_SUBTITLE, New Dictionary(Of String, String) From {
                {"pt", "Nenhum problema de conexão detectado."},
                {"es", "No se detectó ningún problema de conexión."},
                {"en", "No connection issues detected."}
            }},
            {STATUS_UNSTABLE_TITLE, New Dictionary(Of String, String) From {
                {"pt", "Internet instável"},
                {"es", "Internet inestable"},
                {"en", "Unstable internet"}
            }},
            {STATUS_UNSTABLE_SUBTITLE, New Dictionary(Of String, String) From {
                {"pt", "Pode haver lentidão ou travamentos."},
                {"es", "Puede haber lentitud o bloqueos."},
                {"en", "You may experience slowness or freezing."}
            }},
            {STATUS_NO_INTERNET_TITLE, New Dictionary(Of String, String) From {
                {"pt", "Sem internet"},
                {"es", "Sin internet"},
                {"en", "No internet"}
            }},
            {STATUS_NO_INTERNET_SUBTITLE, New Dictionary(Of String, String) From {
                {"pt", "Verifique o cabo de rede ou o Wi-Fi"},
                {"es", "Compruebe el cable de red o el Wi-Fi"},
                {"en", "Check your Ethernet cable or Wi-Fi"}
            }},
            {SPEED_LABEL, New Dictionary(Of String, String) From {
                {"pt", "Teste de Velocidade"},
                {"es", "Prueba de velocidad"},
                {"en", "Speed test"}
            }},
            {PING_LABEL, New Dictionary(Of String, String) From {
                {"pt", "Resposta"},
                {"es", "Latencia"},
                {"en", "Ping"}
            }},
            {STATUS_AVG_RESPONSE_LABEL, New Dictionary(Of String, String) From {
                {"pt", "Resposta Média"},
                {"es", "Respuesta Media"},
                {"en", "Average Response"}
            }},
            {STABILITY_LABEL, New Dictionary(Of String, String) From {
                {"pt", "Estabilidade"},
                {"es", "Estabilidad"},
                {"en", "Stability"}
            }},
            {SPEED_NOT_TESTED, New Dictionary(Of String, String) From {
                {"pt", "Não testado"},
                {"es", "No probado"},
                {"en", "Not tested"}
            }},
            {SPEED_QUALITY_FAST, New Dictionary(Of String, String) From {
                {"pt", "Rápida"},
                {"es", "Rápida"},
                {"en", "Fast"}
            }},
            {PING_NORMAL, New Dictionary(Of String, String) From {
                {"pt", "Normal"},
                {"es", "Normal"},
                {"en", "Normal"}
            }},
            {STABILITY_GREAT, New Dictionary(Of String, String) From {
                {"pt", "Ótima"},
                {"es", "Excelente"},
                {"en", "Great"}
            }},
            {PACKET_LOSS, New Dictionary(Of String, String) From {
                {"pt", "0% perdido"},
                {"es", "0% perdido"},
                {"en", "0% lost"}
            }},
            {LEGEND_CONNECTED, New Dictionary(Of String, String) From {
                {"pt", "Conectado"},
                {"es", "Conectado"},
                {"en", "Connected"}
            }},
            {LEGEND_NO_CONNECTION, New Dictionary(Of String, String) From {
                {"pt", "Sem conexão"},
                {"es", "Sin conexión"},
                {"en", "No connection"}
            }},
            {LEGEND_STOPPED, New Dictionary(Of String, String) From {
                {"pt", "Parado"},
                {"es", "Detenido"},
                {"en", "Stopped"}
            }},
            {LATENCY_CURRENT, New Dictionary(Of String, String) From {
                {"pt", "Latência Atual"},
                {"es", "Latencia Actual"},
                {"en", "Current Latency"}
            }},
            {LATENCY_AVG, New Dictionary(Of String, String) From {
                {"pt", "Latência Média"},
                {"es", "Latencia Promedio"},
                {"en", "Average Latency"}
            }},
            {LATENCY_GOOD, New Dictionary(Of String, String) From {
                {"pt", "≤ 250 ms"},
                {"es", "≤ 250 ms"},
                {"en", "≤ 250 ms"}
            }},
            {LATENCY_MEDIUM, New Dictionary(Of String, String) From {
                {"pt", "251 – 400 ms"},
                {"es", "251 – 400 ms"},
                {"en", "251 – 400 ms"}
            }},
            {LATENCY_BAD, New Dictionary(Of String, String) From {
                {"pt", "> 400 ms"},
                {"es", "> 400 ms"},
                {"en", "> 400 ms"}
            }},
            {LATENCY_OFFLINE, New Dictionary(Of String, String) From {
                {"pt", "Desconectado"},
                {"es", "Desconectado"},
                {"en", "Disconnected"}
            }},
            {PACKET_LOSS_TITLE, New Dictionary(Of String, String) From {
                {"pt", "Pacotes Perdidos"},
                {"es", "Paquetes Perdidos"},
                {"en", "Packet Loss"}
            }},
            {PACKET_LOSS_GOOD, New Dictionary(Of String, String) From {
                {"pt", "0% – 5% perdido"},
                {"es", "0% – 5% perdido"},
                {"en", "0% – 5% lost"}
            }},
            {PACKET_LOSS_MEDIUM, New Dictionary(Of String, String) From {
                {"pt", "5% – 15% perdido"},
                {"es", "5% – 15% perdido"},
                {"en", "5% – 15% lost"}
            }},
            {PACKET_LOSS_BAD, New Dictionary(Of String, String) From {
                {"pt", "> 15% perdido"},
                {"es", "> 15% perdido"},
                {"en", "> 15% lost"}
            }},
            {PACKET_LOSS_OFFLINE, New Dictionary(Of String, String) From {
                {"pt", "Parado"},
                {"es", "Detenido"},
                {"en", "Stopped"}
            }},
            {SPEED_TITLE, New Dictionary(Of String, String) From {
                {"pt", "Velocidade"},
                {"es", "Velocidad"},
                {"en", "Speed"}
            }},
            {SPEED_GOOD, New Dictionary(Of String, String) From {
                {"pt", "≥ 250 kbps"},
                {"es", "≥ 250 kbps"},
                {"en", "≥ 250 kbps"}
            }},
            {SPEED_MEDIUM, New Dictionary(Of String, String) From {
                {"pt", "50 – 249 kbps"},
                {"es", "50 – 249 kbps"},
                {"en", "50 – 249 kbps"}
            }},
            {SPEED_BAD, New Dictionary(Of String, String) From {
                {"pt", "0 – 49 kbps"},
                {"es", "0 – 49 kbps"},
                {"en", "0 – 49 kbps"}
            }},
            {HERO_OK_TOOLTIP_SPEED, New Dictionary(Of String, String) From {
                {"pt", "Sua internet está rápida e funcionando bem."},
                {"es", "Su internet es rápida y funciona bien."},
                {"en", "Your internet is fast and working well."}
            }},
            {HERO_OK_TOOLTIP_PING, New Dictionary(Of String, String) From {
                {"pt", "A conexão responde sem atraso."},
                {"es", "La conexión responde sin demora."},
                {"en", "The connection responds without delay."}
            }},
            {HERO_OK_TOOLTIP_PING_AVG, New Dictionary(Of String, String) From {
                {"pt", "A comunicação está estável e consistente."},
                {"es", "La comunicación es estable y consistente."},
                {"en", "Communication is stable and consistent."}
            }},
            {HERO_OK_TOOLTIP_STABILITY, New Dictionary(Of String, String) From {
                {"pt", "Não há falhas ou quedas na conexão."},
                {"es", "No hay fallos ni cortes en la conexión."},
                {"en", "There are no failures or drops in the connection."}
            }},
            {HERO_WARN_TOOLTIP_SPEED, New Dictionary(Of String, String) From {
                {"pt", "A velocidade pode variar ao longo do tempo."},
                {"es", "La velocidad puede variar con el tiempo."},
                {"en", "Speed may vary over time."}
            }},
            {HERO_WARN_TOOLTIP_PING, New Dictionary(Of String, String) From {
                {"pt", "Às vezes a conexão demora para responder."},
                {"es", "A veces la conexión tarda en responder."},
                {"en", "Sometimes the connection takes longer to respond."}
            }},
            {HERO_WARN_TOOLTIP_PING_AVG, New Dictionary(Of String, String) From {
                {"pt", "O tempo de resposta está oscilando."},
                {"es", "El tiempo de respuesta está oscilando."},
                {"en", "Response time is fluctuating."}
            }},
            {HERO_WARN_TOOLTIP_STABILITY, New Dictionary(Of String, String) From {
                {"pt", "Podem ocorrer pequenas quedas ou falhas."},
                {"es", "Pueden producirse pequeños cortes o fallos."},
                {"en", "Small drops or failures may occur."}
            }},
            {HERO_OFFLINE_TOOLTIP_SPEED, New Dictionary(Of String, String) From {
                {"pt", "A internet está muito lenta ou indisponível."},
                {"es", "La internet está muy lenta o no está disponible."},
                {"en", "The internet is very slow or unavailable."}
            }},
            {HERO_OFFLINE_TOOLTIP_PING, New Dictionary(Of String, String) From {
                {"pt", "A conexão não está respondendo corretamente."},
                {"es", "La conexión no responde correctamente."},
                {"en", "The connection is not responding correctly."}
            }},
            {HERO_OFFLINE_TOOLTIP_PING_AVG, New Dictionary(Of String, String) From {
                {"pt", "O tempo de resposta está muito alto ou sem retorno."},
                {"es", "El tiempo de respuesta es muy alto o no hay respuesta."},
                {"en", "Response time is very high or there is no response."}
            }},
            {HERO_OFFLINE_TOOLTIP_STABILITY, New Dictionary(Of String, String) From {
                {"pt", "A conexão está caindo ou não está disponível."},
                {"es", "La conexión se cae o no está disponible."},
                {"en", "The connection is dropping or unavailable."}
            }},
            {INFO_TITLE, New Dictionary(Of String, String) From {
                {"pt", "Informações"},
                {"es", "Información"},
                {"en", "Information"}
            }},
            {INFO_GROUP_INTERNET, New Dictionary(Of String, String) From {
                {"pt", "Conexão com a Internet"},
                {"es", "Conexión a Internet"},
                {"en", "Internet connection"}
            }},
             {ERROR_DIALOG_TITLE, New Dictionary(Of String, String) From {
                {"pt", "Verificação de internet {0}"},
                {"es", "Comprobación de internet {0}"},
                {"en", "Internet check {0}"}
             }},
            {HISTORY_TITLE, New Dictionary(Of String, String) From {
                {"pt", "Histórico de Conexão"},
                {"es", "Historial de Conexión"},
                {"en", "Connection history"}
            }},
            {HISTORY_AUTO_UPDATE, New Dictionary(Of String, String) From {
                {"pt", "Atualizar log automaticamente"},
                {"es", "Actualizar el registro automáticamente"},
                {"en", "Update log automatically"}
            }},
            {HISTORY_CLOSE, New Dictionary(Of String, String) From {
                {"pt", "Fechar"},
                {"es", "Cerrar"},
                {"en", "Close"}
            }},
            {HISTORY_NATIONAL_IP, New Dictionary(Of String, String) From {
                {"pt", "Utilizar endereço de ip nacional"},
                {"es", "Utilizar dirección IP nacional"},
                {"en", "Use national IP address"}
            }},
            {HISTORY_METRIC_MIN, New Dictionary(Of String, String) From {
                {"pt", "Tempo Mínimo"},
                {"es", "Tiempo mínimo"},
                {"en", "Minimum time"}
            }},
            {HISTORY_METRIC_AVG, New Dictionary(Of String, String) From {
                {"pt", "Tempo Médio"},
                {"es", "Tiempo medio"},
                {"en", "Average time"}
            }},
            {HISTORY_METRIC_MAX, New Dictionary(Of String, String) From {
                {"pt", "Tempo Máximo"},
                {"es", "Tiempo máximo"},
                {"en", "Maximum time"}
            }},
            {HISTORY_LOG_SERVER_PREFIX, New Dictionary(Of String, String) From {
                {"pt", "Servidor "},
                {"es", "Servidor "},
                {"en", "Server "}
            }},
            {HISTORY_PING_PACKET_LOSS, New Dictionary(Of String, String) From {
                {"pt", "Perda de pacote"},
                {"es", "Pérdida de paquete"},
                {"en", "Packet loss"}
            }},
            {HISTORY_PING_CRITICAL, New Dictionary(Of String, String) From {
                {"pt", "Latência crítica"},
                {"es", "Latencia crítica"},
                {"en", "Critical latency"}
            }},
            {HISTORY_PING_HIGH, New Dictionary(Of String, String) From {
                {"pt", "Latência elevada"},
                {"es", "Latencia alta"},
                {"en", "High latency"}
            }},
            {HISTORY_DIALOG_TITLE, New Dictionary(Of String, String) From {
                {"pt", "Histórico de conexão"},
                {"es", "Historial de conexión"},
                {"en", "Connection history"}
            }},
            {MAIN_TITLE, New Dictionary(Of String, String) From {
                {"pt", "Status de Conectividade"},
                {"es", "Estadísticas de Red"},
                {"en", "Network Statistics"}
            }},
            {MAIN_TITLE_PAUSED, New Dictionary(Of String, String) From {
                {"pt", "Status de Conectividade (Parado)"},
                {"es", "Estadísticas de la red (en pausa)"},
                {"en", "Network Statistics (Paused)"}
            }},
            {CONNECTION_SPEED_AVAILABLE, New Dictionary(Of String, String) From {
                {"pt", "Disponível"},
                {"es", "Disponible"},
                {"en", "Available"}
            }},
            {CONNECTION_SPEED_UNAVAILABLE, New Dictionary(Of String, String) From {
                {"pt", "Indisponível"},
                {"es", "Indisponible"},
                {"en", "Unavailable"}
            }},
            {CONNECTION_SPEED_ERROR, New Dictionary(Of String, String) From {
                {"pt", "Erro"},
                {"es", "Error"},
                {"en", "Error"}
            }},
            {CONNECTION_SPEED_TESTING, New Dictionary(Of String, String) From {
                {"pt", "Testando"},
                {"es", "Pruebas"},
                {"en", "Testing"}
            }},
            {BUTTON_SPEED_TEST, New Dictionary(Of String, String) From {
                {"pt", "Teste de Velocidade de Internet"},
                {"es", "Prueba Velocidad Internet"},
                {"en", "Internet Speed Test"}
            }},
            {BUTTON_RESET_TEST, New Dictionary(Of String, String) From {
                {"pt", "Reiniciar Teste"},
                {"es", "Reiniciar la prueba de ping"},
                {"en", "Reset Ping Test"}
            }},
            {BUTTON_HISTORY, New Dictionary(Of String, String) From {
                {"pt", "Histórico de testes de ping"},
                {"es", "Historico Prueba de Ping"},
                {"en", "History Ping Test"}
            }},
            {BUTTON_INFORMATION, New Dictionary(Of String, String) From {
                {"pt", "Informações"},
                {"es", "información"},
                {"en", "Information"}
            }},
            {BUTTON_PAUSE, New Dictionary(Of String, String) From {
                {"pt", "Pausar"},
                {"es", "Pausar"},
                {"en", "Pause"}
            }},
            {BUTTON_CONTINUE, New Dictionary(Of String, String) From {
                {"pt", "Continuar"},
                {"es", "Continuar"},
                {"en", "Continue Test"}
            }},
            {ALERT_TITLE, New Dictionary(Of String, String) From {
                {"pt", "Possíveis problemas de desempenho na sua conexão com a internet"},
                {"es", "Posibles problemas de rendimiento en su conectividad a internet."},
                {"en", "Possible performance problems in your internet connectivity"}
            }},
            {ALERT_DESCRIPTION, New Dictionary(Of String, String) From {
                {"pt", "Identificamos possíveis problemas de desempenho de conectividade que podem afetar o uso de seu software de aplicativo remoto"},
                {"es", "Hemos identificado posibles problemas de rendimiento de conectividad que pueden afectar el uso de su software de aplicación remota"},
                {"en", "We have identified potential connectivity performance issues that can impact the usage of your remote application software"}
            }},
            {POPUP_TITLE, New Dictionary(Of String, String) From {
                {"pt", "Atenção"},
                {"es", "Atencíon"},
                {"en", "Warning"}
            }},
            {POPUP_TEXT, New Dictionary(Of String, String) From {
                {"pt", "A conexão com a internet foi perdida"},
                {"es", "La Conexión con internet fue perdida"},
                {"en", "The internet connection has been lost"}
            }},
            {LABEL_TIME_REST, New Dictionary(Of String, String) From {
                {"pt", "Tempo Decorrido:"},
                {"es", "Tiempo Transcurrido:"},
                {"en", "Time of Rest:"}
            }},
            {LABEL_CONNECTION_STATUS, New Dictionary(Of String, String) From {
                {"pt", "Status da Conexão:"},
                {"es", "Estado de Conexión:"},
                {"en", "Connection Status:"}
            }},
            {LABEL_LATENCY_NOW, New Dictionary(Of String, String) From {
                {"pt", "Latência Atual:"},
                {"es", "Latencia Ahora:"},
                {"en", "Latency Now:"}
            }},
            {LABEL_LATENCY_AVG, New Dictionary(Of String, String) From {
                {"pt", "Latência Média:"},
                {"es", "Latencia Media:"},
                {"en", "Latency AVG:"}
            }},
            {LABEL_PACKET_LOSS, New Dictionary(Of String, String) From {
                {"pt", "Perda de Pacote:"},
                {"es", "Paquete perdido:"},
                {"en", "Packet Loss:"}
            }},
            {LABEL_CONNECTION_SPEED, New Dictionary(Of String, String) From {
                {"pt", "Vel. Conexão:"},
                {"es", "Vel. Conexión:"},
                {"en", "Connection Speed:"}
            }},
            {MENU_INSTALL_VIRTUAL_PRINTER, New Dictionary(Of String, String) From {
                {"pt", "Instalar Driver de Impressão Virtual"},
                {"es", "Instalar Controlador de Impresión Virtual"},
                {"en", "Install Virtual Printer Driver"}
            }},
            {INSTALL_DRIVER_ALREADY_INSTALLED, New Dictionary(Of String, String) From {
                {"pt", "O driver de impressão virtual já está instalado."},
                {"es", "El controlador de impresión virtual ya está instalado."},
                {"en", "The virtual printer driver is already installed."}
            }},
            {INSTALL_DRIVER_PROMPT, New Dictionary(Of String, String) From {
                {"pt", "Deseja instalar o driver de Impressora Virtual?{0}Será necessário entrar novamente no ambiente para que o driver funcione corretamente."},
                {"es", "¿Quieres instalar el controlador de impresión virtual?{0}Deberá ingresar al entorno nuevamente para que el controlador funcione correctamente."},
                {"en", "Do you want to install the virtual printer driver?{0}You will need to enter the environment again so that the driver works properly."}
            }},
            {SPEED_QUALITY_SLOW, New Dictionary(Of String, String) From {
                {"pt", "Lenta"},
                {"es", "Lenta"},
                {"en", "Slow"}
            }},
            {SPEED_QUALITY_NO_SIGNAL, New Dictionary(Of String, String) From {
                {"pt", "Sem sinal"},
                {"es", "Sin señal"},
                {"en", "No signal"}
            }},
            {SPEED_QUALITY_PROCESSING, New Dictionary(Of String, String) From {
                {"pt", "Processando…"},
                {"es", "Procesando…"},
                {"en", "Processing…"}
            }},
            {PING_SLOW, New Dictionary(Of String, String) From {
                {"pt", "Lenta"},
                {"es", "Lenta"},
                {"en", "Slow"}
            }},
            {PING_VERY_SLOW, New Dictionary(Of String, String) From {
                {"pt", "Muito lenta"},
                {"es", "Muy lenta"},
                {"en", "Very slow"}
            }},
            {PING_NO_RESPONSE, New Dictionary(Of String, String) From {
                {"pt", "Sem resposta"},
                {"es", "Sin respuesta"},
                {"en", "No response"}
            }},
            {STABILITY_GOOD, New Dictionary(Of String, String) From {
                {"pt", "Boa"},
                {"es", "Buena"},
                {"en", "Good"}
            }},
            {STABILITY_FAIR, New Dictionary(Of String, String) From {
                {"pt", "Regular"},
                {"es", "Regular"},
                {"en", "Fair"}
            }},
            {STABILITY_POOR, New Dictionary(Of String, String) From {
                {"pt", "Ruim"},
                {"es", "Mala"},
                {"en", "Poor"}
            }},
            {TIME_SECONDS_AGO, New Dictionary(Of String, String) From {
                {"pt", "há {0}s"},
                {"es", "hace {0}s"},
                {"en", "{0}s ago"}
            }},
            {TIME_MINUTES_SECONDS_AGO, New Dictionary(Of String, String) From {
                {"pt", "há {0}min {1}s"},
                {"es", "hace {0}min {1}s"},
                {"en", "{0}min {1}s ago"}
            }},
            {TIME_HOURS_MINUTES_AGO, New Dictionary(Of String, String) From {
                {"pt", "há {0}h {1}min"},
                {"es", "hace {0}h {1}min"},
                {"en", "{0}h {1}min ago"}
            }}
        }
        End Sub


        ''' <summary>
        ''' The key fields each hold a string equal to their own name, and only that string matters,
        ''' because it is the outer dictionary key. The table captures the values once, when the
        ''' type initializes. These fields are writable shared fields, so assigning one a new value
        ''' later leaves the table keyed by the old string, and lookups through the field would then
        ''' miss. A new message needs both a field here and an entry in the constructor. This pair
        ''' and the two after it give a title and subtitle for the connected, unstable and
        ''' no-internet states.
        ''' </summary>
        Public Shared STATUS_CONNECTED_TITLE As String = "STATUS_CONNECTED_TITLE"
        Public Shared STATUS_CONNECTED_SUBTITLE As String = "STATUS_CONNECTED_SUBTITLE"
        Public Shared STATUS_UNSTABLE_TITLE As String = "STATUS_UNSTABLE_TITLE"
        Public Shared STATUS_UNSTABLE_SUBTITLE As String = "STATUS_UNSTABLE_SUBTITLE"
        Public Shared STATUS_NO_INTERNET_TITLE As String = "STATUS_NO_INTERNET_TITLE"
        Public Shared STATUS_NO_INTERNET_SUBTITLE As String = "STATUS_NO_INTERNET_SUBTITLE"
        ''' <summary>
        ''' These four keys name the same four measures in the order speed, ping, average response
        ''' and stability. The same four measures recur in the tooltip keys further down.
        ''' </summary>
        Public Shared SPEED_LABEL As String = "SPEED_LABEL"
        Public Shared PING_LABEL As String = "PING_LABEL"
        Public Shared STATUS_AVG_RESPONSE_LABEL As String = "STATUS_AVG_RESPONSE_LABEL"
        Public Shared STABILITY_LABEL As String = "STABILITY_LABEL"
        ''' <summary>
        ''' The speed texts are shown before any measurement exists. Together with
        ''' SPEED_QUALITY_FAST here and the slow, no-signal and processing keys further down, they
        ''' form the speed quality words.
        ''' </summary>
        Public Shared SPEED_NOT_TESTED As String = "SPEED_NOT_TESTED"
        Public Shared SPEED_QUALITY_FAST As String = "SPEED_QUALITY_FAST"
        Public Shared PING_NORMAL As String = "PING_NORMAL"
        Public Shared STABILITY_GREAT As String = "STABILITY_GREAT"
        ''' <summary>
        ''' The "0%" is literal text in all three languages, not a {0} placeholder. Formatting it
        ''' therefore always yields zero, whatever loss figure a caller has.
        ''' </summary>
        Public Shared PACKET_LOSS As String = "PACKET_LOSS"
        ''' <summary>
        ''' These are short legend words for the connected, no-connection and stopped states.
        ''' LEGEND_STOPPED has the same three texts as PACKET_LOSS_OFFLINE but keeps its own key, so
        ''' either can be reworded alone.
        ''' </summary>
        Public Shared LEGEND_CONNECTED As String = "LEGEND_CONNECTED"
        Public Shared LEGEND_NO_CONNECTION As String = "LEGEND_NO_CONNECTION"
        Public Shared LEGEND_STOPPED As String = "LEGEND_STOPPED"
        ''' <summary>
        ''' These are headings for the current and the average latency readings. They carry no
        ''' trailing colon, unlike the LABEL_LATENCY_* keys further down, which hold near-identical
        ''' wording for colon-terminated labels.
        ''' </summary>
        Public Shared LATENCY_CURRENT As String = "LATENCY_CURRENT"
        Public Shared LATENCY_AVG As String = "LATENCY_AVG"
        ''' <summary>
        ''' The three range texts fit together on whole milliseconds. A reading of 250 fits "≤ 250
        ''' ms", 251 through 400 fit the medium text, and 401 fits "&gt; 400 ms". The texts are
        ''' fixed strings and nothing in this class computes or checks the limits, so changing a
        ''' limit means editing all three languages by hand.
        ''' </summary>
        Public Shared LATENCY_GOOD As String = "LATENCY_GOOD"
        Public Shared LATENCY_MEDIUM As String = "LATENCY_MEDIUM"
        Public Shared LATENCY_BAD As String = "LATENCY_BAD"
        ''' <summary>
        ''' This text is for the latency reading when there is no connection. The word is the same
        ''' in Portuguese and Spanish.
        ''' </summary>
        Public Shared LATENCY_OFFLINE As String = "LATENCY_OFFLINE"
        ''' <summary>
        ''' Packet loss has a title plus good, medium and bad range texts written as percentages.
        ''' The good text ends at 5% and the medium text starts at 5%, and bad covers anything above
        ''' 15%.
        ''' </summary>
        Public Shared PACKET_LOSS_TITLE As String = "PACKET_LOSS_TITLE"
        Public Shared PACKET_LOSS_GOOD As String = "PACKET_LOSS_GOOD"
        Public Shared PACKET_LOSS_MEDIUM As String = "PACKET_LOSS_MEDIUM"
        Public Shared PACKET_LOSS_BAD As String = "PACKET_LOSS_BAD"
        ''' <summary>
        ''' This shares its texts with LEGEND_STOPPED and stands for the stopped state of the
        ''' packet-loss legend.
        ''' </summary>
        Public Shared PACKET_LOSS_OFFLINE As String = "PACKET_LOSS_OFFLINE"
        ''' <summary>
        ''' The speed range texts count in kbps with integer bounds. 250 falls in the good text, 249
        ''' and 50 in the medium one, and 49 in the bad one. As with latency, these are display
        ''' strings only and hold no threshold that any code reads.
        ''' </summary>
        Public Shared SPEED_TITLE As String = "SPEED_TITLE"
        Public Shared SPEED_GOOD As String = "SPEED_GOOD"
        Public Shared SPEED_MEDIUM As String = "SPEED_MEDIUM"
        Public Shared SPEED_BAD As String = "SPEED_BAD"
        ''' <summary>
        ''' The tooltip keys come in three sets of four: OK, WARN and OFFLINE, each with SPEED,
        ''' PING, PING_AVG and STABILITY. A key is built as HERO_, then the state, then _TOOLTIP_,
        ''' then the measure. Adding a measure or state means one new key and one new dictionary
        ''' entry per combination.
        ''' </summary>
        Public Shared HERO_OK_TOOLTIP_SPEED As String = "HERO_OK_TOOLTIP_SPEED"
        Public Shared HERO_OK_TOOLTIP_PING As String = "HERO_OK_TOOLTIP_PING"
        Public Shared HERO_OK_TOOLTIP_PING_AVG As String = "HERO_OK_TOOLTIP_PING_AVG"
        Public Shared HERO_OK_TOOLTIP_STABILITY As String = "HERO_OK_TOOLTIP_STABILITY"
        ''' <summary>
        ''' These warning-state tooltips use hedged wording ("may", "sometimes"), in contrast to the
        ''' OK set above and the offline set below.
        ''' </summary>
        Public Shared HERO_WARN_TOOLTIP_SPEED As String = "HERO_WARN_TOOLTIP_SPEED"
        Public Shared HERO_WARN_TOOLTIP_PING As String = "HERO_WARN_TOOLTIP_PING"
        Public Shared HERO_WARN_TOOLTIP_PING_AVG As String = "HERO_WARN_TOOLTIP_PING_AVG"
        Public Shared HERO_WARN_TOOLTIP_STABILITY As String = "HERO_WARN_TOOLTIP_STABILITY"
        ''' <summary>
        ''' These offline-state tooltips describe the connection as unavailable or not responding
        ''' for each of the four measures.
        ''' </summary>
        Public Shared HERO_OFFLINE_TOOLTIP_SPEED As String = "HERO_OFFLINE_TOOLTIP_SPEED"
        Public Shared HERO_OFFLINE_TOOLTIP_PING As String = "HERO_OFFLINE_TOOLTIP_PING"
        Public Shared HERO_OFFLINE_TOOLTIP_PING_AVG As String = "HERO_OFFLINE_TOOLTIP_PING_AVG"
        Public Shared HERO_OFFLINE_TOOLTIP_STABILITY As String = "HERO_OFFLINE_TOOLTIP_STABILITY"
        ''' <summary>
        ''' These are a title and a group heading for an information view about the internet
        ''' connection.
        ''' </summary>
        Public Shared INFO_TITLE As String = "INFO_TITLE"
        Public Shared INFO_GROUP_INTERNET As String = "INFO_GROUP_INTERNET"
        ''' <summary>
        ''' This is the only key in this group whose text holds a {0} placeholder. The placeholder
        ''' sits at the end of the text in all three languages, so formatting with a value of
        ''' "failed" would give "Internet check failed" in English.
        ''' </summary>
        Public Shared ERROR_DIALOG_TITLE As String = "ERROR_DIALOG_TITLE"


        ''' <summary>
        ''' These are texts for the connection history view: a title, a checkbox-style auto-update
        ''' caption, a close caption, a national IP option and three timing metric names (minimum,
        ''' average, maximum).
        ''' </summary>
        Public Shared HISTORY_TITLE As String = "HISTORY_TITLE"
        Public Shared HISTORY_AUTO_UPDATE As String = "HISTORY_AUTO_UPDATE"
        Public Shared HISTORY_CLOSE As String = "HISTORY_CLOSE"
        Public Shared HISTORY_NATIONAL_IP As String = "HISTORY_NATIONAL_IP"
        Public Shared HISTORY_METRIC_MIN As String = "HISTORY_METRIC_MIN"
        Public Shared HISTORY_METRIC_AVG As String = "HISTORY_METRIC_AVG"
        Public Shared HISTORY_METRIC_MAX As String = "HISTORY_METRIC_MAX"
        ''' <summary>
        ''' All three texts end in a space, so a value can be appended directly. For example,
        ''' "Server " followed by "A" reads "Server A" with no extra separator.
        ''' </summary>
        Public Shared HISTORY_LOG_SERVER_PREFIX As String = "HISTORY_LOG_SERVER_PREFIX"
        ''' <summary>
        ''' These are event labels for history entries: packet loss, critical latency and high
        ''' latency. They are plain nouns with no placeholders.
        ''' </summary>
        Public Shared HISTORY_PING_PACKET_LOSS As String = "HISTORY_PING_PACKET_LOSS"
        Public Shared HISTORY_PING_CRITICAL As String = "HISTORY_PING_CRITICAL"
        Public Shared HISTORY_PING_HIGH As String = "HISTORY_PING_HIGH"
        ''' <summary>
        ''' This holds nearly the same words as HISTORY_TITLE; only the Portuguese and Spanish
        ''' capitalization differs. It is a separate key so the dialog caption and the in-view title
        ''' can diverge.
        ''' </summary>
        Public Shared HISTORY_DIALOG_TITLE As String = "HISTORY_DIALOG_TITLE"

        ''' <summary>
        ''' The paused title repeats the normal title and adds a parenthesized paused marker. A
        ''' rewording of one therefore needs the same change in the other to stay consistent.
        ''' </summary>
        Public Shared MAIN_TITLE As String = "MAIN_TITLE"
        Public Shared MAIN_TITLE_PAUSED As String = "MAIN_TITLE_PAUSED"
        ''' <summary>
        ''' These are four state words for the connection speed reading: available, unavailable,
        ''' error and testing.
        ''' </summary>
        Public Shared CONNECTION_SPEED_AVAILABLE As String = "CONNECTION_SPEED_AVAILABLE"
        Public Shared CONNECTION_SPEED_UNAVAILABLE As String = "CONNECTION_SPEED_UNAVAILABLE"
        Public Shared CONNECTION_SPEED_ERROR As String = "CONNECTION_SPEED_ERROR"
        Public Shared CONNECTION_SPEED_TESTING As String = "CONNECTION_SPEED_TESTING"
        ''' <summary>
        ''' These are button captions. BUTTON_PAUSE and BUTTON_CONTINUE form a pair for the two
        ''' states of one toggle. The Portuguese texts of the reset and history buttons are worded
        ''' differently from the Spanish and English ones, which mention the ping test.
        ''' </summary>
        Public Shared BUTTON_SPEED_TEST As String = "BUTTON_SPEED_TEST"
        Public Shared BUTTON_RESET_TEST As String = "BUTTON_RESET_TEST"
        Public Shared BUTTON_HISTORY As String = "BUTTON_HISTORY"
        Public Shared BUTTON_INFORMATION As String = "BUTTON_INFORMATION"
        Public Shared BUTTON_PAUSE As String = "BUTTON_PAUSE"
        Public Shared BUTTON_CONTINUE As String = "BUTTON_CONTINUE"
        ''' <summary>
        ''' The alert title and description form a two-part message about possible connectivity
        ''' performance problems affecting remote application use.
        ''' </summary>
        Public Shared ALERT_TITLE As String = "ALERT_TITLE"
        Public Shared ALERT_DESCRIPTION As String = "ALERT_DESCRIPTION"
        ''' <summary>
        ''' This popup pair is a title plus the sentence that the internet connection was lost.
        ''' </summary>
        Public Shared POPUP_TITLE As String = "POPUP_TITLE"
        Public Shared POPUP_TEXT As String = "POPUP_TEXT"
        ''' <summary>
        ''' Every label in this group ends with a colon inside the text itself. A caller should
        ''' place the value after the text without adding another colon.
        ''' </summary>
        Public Shared LABEL_TIME_REST As String = "LABEL_TIME_REST"
        Public Shared LABEL_CONNECTION_STATUS As String = "LABEL_CONNECTION_STATUS"
        Public Shared LABEL_LATENCY_NOW As String = "LABEL_LATENCY_NOW"
        Public Shared LABEL_LATENCY_AVG As String = "LABEL_LATENCY_AVG"
        Public Shared LABEL_PACKET_LOSS As String = "LABEL_PACKET_LOSS"
        Public Shared LABEL_CONNECTION_SPEED As String = "LABEL_CONNECTION_SPEED"

        ''' <summary>
        ''' These are texts for a menu entry that installs a virtual printer driver, plus the
        ''' message shown when the driver is already present.
        ''' </summary>
        Public Shared MENU_INSTALL_VIRTUAL_PRINTER As String = "MENU_INSTALL_VIRTUAL_PRINTER"
        Public Shared INSTALL_DRIVER_ALREADY_INSTALLED As String = "INSTALL_DRIVER_ALREADY_INSTALLED"
        ''' <summary>
        ''' The {0} sits between the question and the note about entering the environment again.
        ''' Whatever is passed for it becomes the separator between the two sentences, so passing a
        ''' line break splits the prompt onto two lines and passing an empty string joins them with
        ''' no space.
        ''' </summary>
        Public Shared INSTALL_DRIVER_PROMPT As String = "INSTALL_DRIVER_PROMPT"

        ''' <summary>
        ''' These keys complete the speed quality words started by SPEED_QUALITY_FAST. The
        ''' processing texts end with a single ellipsis character, not three dots.
        ''' </summary>
        Public Shared SPEED_QUALITY_SLOW As String = "SPEED_QUALITY_SLOW"
        Public Shared SPEED_QUALITY_NO_SIGNAL As String = "SPEED_QUALITY_NO_SIGNAL"
        Public Shared SPEED_QUALITY_PROCESSING As String = "SPEED_QUALITY_PROCESSING"

        ''' <summary>
        ''' These keys extend PING_NORMAL into a scale of normal, slow, very slow and no response.
        ''' </summary>
        Public Shared PING_SLOW As String = "PING_SLOW"
        Public Shared PING_VERY_SLOW As String = "PING_VERY_SLOW"
        Public Shared PING_NO_RESPONSE As String = "PING_NO_RESPONSE"

        ''' <summary>
        ''' These keys extend STABILITY_GREAT into a scale of great, good, fair and poor. The
        ''' Portuguese and Spanish "fair" texts are spelled the same.
        ''' </summary>
        Public Shared STABILITY_GOOD As String = "STABILITY_GOOD"
        Public Shared STABILITY_FAIR As String = "STABILITY_FAIR"
        Public Shared STABILITY_POOR As String = "STABILITY_POOR"

        ''' <summary>
        ''' These are relative-time templates, and the word order differs by language. Portuguese
        ''' and Spanish put the "ago" word first, while English puts it last. Formatting the minutes
        ''' template with 3 and 7 gives "há 3min 7s" in Portuguese and "3min 7s ago" in English. The
        ''' hours template takes hours as {0} and minutes as {1}.
        ''' </summary>
        Public Shared TIME_SECONDS_AGO As String = "TIME_SECONDS_AGO"
        Public Shared TIME_MINUTES_SECONDS_AGO As String = "TIME_MINUTES_SECONDS_AGO"
        Public Shared TIME_HOURS_MINUTES_AGO As String = "TIME_HOURS_MINUTES_AGO"


    End Class
End Namespace
