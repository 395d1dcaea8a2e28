Imports SollaVia.Modelos

' Prepara cada teste: pasta de trabalho própria e conexão com o MariaDB local de build/servicos.sh.
Module Ambiente
    Public Sub NovaPastaDeTrabalho()
        Environment.CurrentDirectory = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "sollavia-" & Guid.NewGuid().ToString("N"))).FullName
    End Sub

    ' No AppDomain do xunit o Mono não lê as Settings do .config (sem assembly de entrada); copia as URLs dele.
    Public Sub CarregaUrlsDosServicos()
        Dim configuracoes As Configuration.ApplicationSettingsBase = GetType(SollaVia.WS.RecepcaoWS).Assembly.GetType("SollaVia.WS.My.MySettings").GetProperty("Default").GetValue(Nothing)
        Dim secao As Configuration.ClientSettingsSection = Configuration.ConfigurationManager.OpenExeConfiguration(Configuration.ConfigurationUserLevel.None).GetSection("applicationSettings/SollaVia.WS.My.MySettings")
        For Each elemento As Configuration.SettingElement In secao.Settings
            configuracoes(elemento.Name) = elemento.Value.ValueXml.InnerText
        Next
    End Sub

    Public Sub ConectaBanco(pintIdPerfil As Integer)
        RalvatraInfo.url_base = "127.0.0.1"
        RalvatraInfo.porta_base = "3306"
        RalvatraInfo.usuario_db = "sollavia"
        RalvatraInfo.senha_db = "sollavia"
        RalvatraInfo.id_perfil_cliente = pintIdPerfil
    End Sub
End Module

' Executa uma ação da tela fechando cada MessageBox que ela abrir; devolve os textos mostrados.
Module Mensagens
    Public Function FechandoMensagens(pAcao As Action) As List(Of String)
        Dim textos As New List(Of String)
        Dim relogio As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler relogio.Tick, Sub()
                                     For Each caixa In System.Windows.Forms.Application.OpenForms.Cast(Of System.Windows.Forms.Form).Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
                                         textos.Add(CStr(caixa.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(caixa)))
                                         caixa.Close()
                                     Next
                                 End Sub
        relogio.Start()
        Try
            pAcao()
        Finally
            relogio.Stop()
        End Try
        Return textos
    End Function
End Module
