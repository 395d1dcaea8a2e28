Imports System.Data
Imports System.Reflection
Imports System.Security.Cryptography.X509Certificates
Imports System.Windows.Forms
Imports SollaVia.BLL
Imports SollaVia.DAL

' As telas abertas pelos itens de menu e botões do MonitorNfe, dirigidas como o usuário faria.
Public Class TelasTests
    ''' <summary>
    ''' Private or protected instance members. Reflection uses this to reach designer controls,
    ''' private fields and protected `On...` methods.
    ''' </summary>
    Private Const Oculto As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
    Private ReadOnly intPerfil As Integer = New Random().Next(100000, 999999)
    ''' <summary>
    ''' Type names of the non-message modal windows, in the order they appeared. It is cleared at
    ''' the start of each `Dirigindo` call, so tests assert on it right after a call.
    ''' </summary>
    Private ReadOnly janelas As New List(Of String)

    Public Sub New()
        NovaPastaDeTrabalho()
        ConectaBanco(intPerfil)
        ' Os ícones da bandeja ficam em Resources na pasta de trabalho, como ao lado de SollaVia.exe.
        For Each icone In Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Resources"))
            File.Copy(icone, Path.Combine(Directory.CreateDirectory("Resources").FullName, Path.GetFileName(icone)))
        Next
    End Sub

    ' Executa a ação; cada janela modal que ela abrir recebe o próximo passo (sem passo, é fechada); MessageBox: guarda o texto e responde Sim.
    Private Function Dirigindo(pAcao As Action, ParamArray pPassos() As Action(Of Form)) As List(Of String)
        ' `textos` collects message box texts, `vistas` keeps a window from being handled twice,
        ' and `falha` keeps the first exception thrown by a step.
        Dim textos As New List(Of String), vistas As New List(Of Form), falha As Exception = Nothing
        ' A WinForms Timer raises Tick on the UI thread through the message loop. It therefore
        ' keeps firing while the modal loop of a `ShowDialog` opened by the action is pumping.
        Dim relogio As New Timer With {.Interval = 100}
        AddHandler relogio.Tick, Sub()
            ' The query is copied with `ToList` because handling a window can close it and change
            ' `OpenForms` during the loop.
            For Each janela In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Visible AndAlso f.Modal AndAlso Not vistas.Contains(f)).ToList()
                vistas.Add(janela)
                ' Message boxes are recognised by their form type name, and their text is read
                ' from a private field.
                If janela.GetType().Name = "MessageBoxForm" Then
                    textos.Add(CStr(janela.GetType().GetField("msgbox_text", Oculto).GetValue(janela)))
                    ' Setting `DialogResult` on a modal form ends its dialog, answering Yes to
                    ' confirmations.
                    janela.DialogResult = DialogResult.Yes
                Else
                    janelas.Add(janela.GetType().Name)
                    ' The step index follows the order the windows appeared. The first window gets
                    ' `pPassos(0)`, the second `pPassos(1)`, and a third window with only two
                    ' steps given is simply closed.
                    Dim passo As Action(Of Form) = If(janelas.Count <= pPassos.Length, pPassos(janelas.Count - 1), Sub(f) f.Close())
                    ' Posting the step lets the Tick handler return first. The step then runs
                    ' inside the window's own modal loop, where it can open further windows that
                    ' the timer will still see.
                    janela.BeginInvoke(Sub()
                        Try
                            passo(janela)
                        Catch ex As Exception
                            ' Only the first failure is kept. The window is closed so the action
                            ' can return and the failure can be rethrown.
                            falha = If(falha, ex)
                            janela.Close()
                        End Try
                    End Sub)
                End If
            Next
        End Sub
        janelas.Clear()
        relogio.Start()
        Try
            pAcao()
        Finally
            ' Every window seen is disposed even when the action throws.
            relogio.Stop()
            vistas.ForEach(Sub(f) f.Dispose())
        End Try
        ' The step's exception is rethrown only after cleanup, wrapped so the message shows it
        ' came from a window step.
        If falha IsNot Nothing Then Throw New Exception("Passo na janela: " & falha.Message, falha)
        Return textos
    End Function

    Private Shared Function Membro(pObjeto As Object, pstrNome As String) As Object
        ' VB exposes `WithEvents` designer fields as properties, which is why a property lookup
        ' finds controls and timers. A wrong name makes `GetProperty` return Nothing and the call
        ' fail.
        Return pObjeto.GetType().GetProperty(pstrNome, Oculto).GetValue(pObjeto)
    End Function

    Private Shared Function Controle(pTela As Control, pstrNome As String) As Object
        ' The search goes into nested containers; `(0)` throws when no control has that name.
        Return pTela.Controls.Find(pstrNome, True)(0)
    End Function

    ' O MonitorNfe com o relógio parado: os testes acionam os seus itens de menu e botões.
    Private Shared Function Monitor() As SollaVia.MonitorNfe
        Monitor = New SollaVia.MonitorNfe
        ' The verification timer is stopped right after construction, so only the menu items and
        ' buttons the test clicks drive the monitor.
        CType(Membro(Monitor, "verificacaoTimer"), Timer).Stop()
    End Function

    Private Shared Sub Clica(pMonitor As SollaVia.MonitorNfe, pstrItem As String)
        ' `PerformClick` raises `Click` as a user click would, for both menu items and toolbar
        ' buttons.
        CType(Membro(pMonitor, pstrItem), ToolStripItem).PerformClick()
    End Sub

    Private Shared Function Banco(pstrSql As String, ParamArray pValores() As Object) As Object
        Dim cmd = DataBase.CriarCommand(pstrSql, String.Empty, String.Empty)
        ' Values bind by position: `Banco(sql, intPerfil, 1)` fills `@p0` and `@p1`.
        For i As Integer = 0 To pValores.Length - 1
            cmd.Parameters.AddWithValue("@p" & i, pValores(i))
        Next
        Return DataBase.ExecuteScalar(cmd)
    End Function

    Private Sub Perfil(pintEmailAutomatico As Integer)
        Banco("insert into perfil_cliente (id_perfil_cliente, nome, cnpj, usuario_db, senha_db, email_automatico) values (@p0, 'EMPRESA TESTE LTDA', '11222333000181', 'sollavia', 'sollavia', @p1)", intPerfil, pintEmailAutomatico)
    End Sub

    Private Shared Function Configuracao(pstrTabela As String) As DataRow
        Dim ds As New DataSet
        ' `config_nfe.xml` in the current directory is read; each configuration section becomes a
        ' table.
        ds.ReadXml("config_nfe.xml")
        ' A missing section returns Nothing, which the licence test relies on; a section without
        ' rows would throw on `Rows(0)`.
        Return ds.Tables(pstrTabela)?.Rows(0)
    End Function

    ' A NF-e de Dados/procNFe.xml autorizada em xml_receita do perfil do teste, como o portal a guarda.
    Private Sub NotaNoPortal()
        ' The number 123, series 1, recipient CNPJ and key written here are what the portal search
        ' and the DANFE folder checks later look for.
        Banco("insert into xml_receita (id_perfil_cliente, tipo, nfe_retorno_status, nota_fiscal, nf_serie, data_emissao, cnpj, nome_cliente, chave_nfe, nro_protocolo, nfe_retorno_xml) " &
              "values (@p0, 0, 100, 123, 1, '2024-12-10', '44555666000199', 'CLIENTE EXEMPLO SA', '35241211222333000181550010000001231000012345', '135240000012345', @p1)",
              intPerfil, File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Dados", "procNFe.xml")))
    End Sub

    Private Shared Function Copia(pstrDado As String) As String
        ' The copy goes to the current directory and its full path is returned, so the PDF written
        ' next to it can be checked.
        Copia = Path.Combine(Environment.CurrentDirectory, pstrDado)
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Dados", pstrDado), Copia)
    End Function

    ' Fecha a pré-visualização do DANFE que a tela abriu e devolve o seu texto.
    Private Shared Function Previa() As String
        ' The preview is taken as the last open form whose exact type is `Form`, not a subclass;
        ' `Last` throws when none is open.
        Dim janela = Application.OpenForms.Cast(Of Form).Last(Function(f) f.GetType() Is GetType(Form))
        Previa = janela.Text & ": " & janela.Controls(0).Text
        janela.Close()
    End Function

    ' Sem gerenciador de janelas o Xvfb não ativa a janela: o evento Activated vem daqui.
    Private Shared Sub Ativa(pTela As Form)
        ' Calls the protected `OnActivated`, which raises `Activated`, the event the screens use
        ' to fill their grids.
        GetType(Form).GetMethod("OnActivated", Oculto).Invoke(pTela, {EventArgs.Empty})
    End Sub

    Private Shared Sub ClicaCelula(pGrade As DataGridView, pstrColuna As String, pintLinha As Integer)
        ' Calls the protected handler with the column's index and the row, as a click on that
        ' cell's content would.
        GetType(DataGridView).GetMethod("OnCellContentClick", Oculto).Invoke(pGrade, {New DataGridViewCellEventArgs(pGrade.Columns(pstrColuna).Index, pintLinha)})
    End Sub

    ' O e-mail que o stand-in de SMTP gravou para o endereço.
    Private Shared Function Mensagem(pstrPara As String) As String
        ' `Single` needs exactly one saved message containing the address, which is why the tests
        ' build unique addresses from a Guid.
        Return Directory.GetFiles("/tmp/sollavia-smtp", "*.eml").Select(Function(a) File.ReadAllText(a)).Single(Function(t) t.Contains(pstrPara))
    End Function

    <Fact>
    Public Sub ConfigurarServidorTestaAConexaoAntesDeGravar()
        ' The screen is shown modeless so its button can be clicked directly while
        ' `FechandoMensagens` handles each message box.
        Using tela As New SollaVia.ConfigServer
            tela.Show()
            Dim servidor = tela.Controls.Find("servidorTextBox", True)(0), porta = tela.Controls.Find("portaTextBox", True)(0)
            Dim confirma = CType(tela.Controls.Find("confirmaButton", True)(0), Button)

            ' An empty port and port 1 each produce one message; the assertion below checks that
            ' neither attempt wrote `config_nfe.xml`.
            servidor.Text = "127.0.0.1" : porta.Text = ""
            Assert.Single(FechandoMensagens(AddressOf confirma.PerformClick))
            servidor.Text = "127.0.0.1" : porta.Text = "1"
            Assert.Single(FechandoMensagens(AddressOf confirma.PerformClick))
            Assert.False(File.Exists("config_nfe.xml"))

            porta.Text = "3306"
            Assert.Equal({"A Conexão está sendo respondida"}, FechandoMensagens(AddressOf confirma.PerformClick))
        End Using
        Dim gravado As New ConfigServerInfo
        ' The values are read back through the BLL to prove that the accepted attempt was saved.
        Call New SollaVia.BLL.ConfigServerBLL().BuscaConfigServer(gravado)
        Assert.Equal("127.0.0.1", gravado.url_base)
        Assert.Equal("3306", gravado.porta_base)
    End Sub

    <Fact>
    Public Sub ConfigurarDiretorioGravaAsPastasNoXMLENoPerfil()
        ' The profile row must exist because the folders are also written to `perfil_cliente`.
        Perfil(0)
        Dim nomes = {"saida", "entrada", "semassinado", "assinado", "validacao", "envio", "comunicacao"}
        Dim lido As String = Nothing
        Using tela = Monitor()
            ' The menu item is used to save and the toolbar button to reopen, so both entry points
            ' are exercised on the same screen.
            Dirigindo(Sub() Clica(tela, "mnuConfigurarDiretorio"), Sub(f)
                For Each nome In nomes
                    Controle(f, "diretorio" & nome & "TextBox").Text = Path.Combine(Environment.CurrentDirectory, nome)
                Next
                Controle(f, "criapastaentradaCheckBox").Checked = True
                Controle(f, "confirmaButton").PerformClick()
            End Sub)
            Dirigindo(Sub() Clica(tela, "tsbConfigurarDiretorio"), Sub(f)
                lido = Controle(f, "diretoriovalidacaoTextBox").Text & "|" & Controle(f, "criapastaentradaCheckBox").Checked
                f.Close()
            End Sub)
        End Using
        Dim gravado = New ConfigDiretorioBLL().BuscaConfigDiretorio(New ConfigDiretorioInfo)
        ' Only the last path segment is compared; "1" for the checkbox passes through
        ' `GetFileName` unchanged.
        Assert.Equal({"saida", "entrada", "semassinado", "assinado", "validacao", "envio", "comunicacao", "1"},
                     {gravado.diretorio_saida, gravado.diretorio_entrada, gravado.diretorio_xmlsemassinado, gravado.diretorio_xmlassinado, gravado.diretorio_validacao,
                      gravado.diretorio_envio, gravado.diretorio_comunicacao, gravado.criapasta_entrada.ToString}.Select(Function(p) Path.GetFileName(p)))
        Assert.Equal(Path.Combine(Environment.CurrentDirectory, "validacao") & "|True", lido)
        Assert.Equal(gravado.diretorio_saida & gravado.diretorio_entrada, Banco("select concat(diretorio_saida, diretorio_entrada) from perfil_cliente where id_perfil_cliente = @p0", intPerfil))
        ' Saving is expected to log exactly one row with message id 1010 for the profile.
        Assert.Equal(1L, Banco("select count(*) from log_svc_cliente where id_perfil_cliente = @p0 and id_log_mensagens = 1010", intPerfil))
    End Sub

    <Fact>
    Public Sub ConfigurarCertificadoEscolheDaListaOuGravaSemCertificado()
        Dim lido As String = Nothing
        Using tela = Monitor()
            ' The select button opens a second modal window inside the first step. That window is
            ' handled by the second step, which is why `janelas` ends up as `ConfigCertificado`
            ' then `Form`.
            Dirigindo(Sub() Clica(tela, "tsbConfigurarCertificado"), Sub(f)
                Controle(f, "selecionaButton").PerformClick()
                lido = Controle(f, "dadoscertificadoTextBox").Text
                Controle(f, "confirmaButton").PerformClick()
            End Sub,
            Sub(lista)
                Dim certificados = lista.Controls.OfType(Of ListBox).Single()
                ' The certificate is chosen by subject, matching the company name and the `CNPJ`
                ' value.
                certificados.SelectedItem = certificados.Items.Cast(Of X509Certificate2).First(Function(c) c.Subject.Contains("EMPRESA TESTE LTDA:" & CNPJ))
                lista.AcceptButton.PerformClick()
            End Sub)
            Assert.Equal({"ConfigCertificado", "Form"}, janelas)
            Assert.StartsWith("[Sujeito]" & vbNewLine & certificado.Subject, lido)
            Assert.Equal(certificado.Subject, Configuracao("certificado")("subjectcertificado"))
            Assert.Equal("False", Configuracao("certificado")("semcertificado"))

            ' After reopening, the screen shows only the saved subject. Confirming without
            ' choosing is expected to save `semcertificado` as True.
            Dirigindo(Sub() Clica(tela, "mnuConfigurarCertificado"), Sub(f)
                lido = Controle(f, "dadoscertificadoTextBox").Text
                Controle(f, "confirmaButton").PerformClick()
            End Sub)
        End Using
        Assert.Equal(certificado.Subject, lido)
        Assert.Equal("True", Configuracao("certificado")("semcertificado"))
    End Sub

    <Fact>
    Public Sub ConfigurarComunicacaoTestaOIPAntesDeGravar()
        Perfil(0)
        Dim ip As String = Nothing, habilitado As Boolean = True, falha As List(Of String)
        ' Depois dos testes SOAP o System.Web troca o sistema de configuração do domínio do xunit e o appSettings some: volta o do .config do teste.
        Dim campo = GetType(Configuration.ConfigurationManager).GetField("configSystem", BindingFlags.NonPublic Or BindingFlags.Static), anterior = campo.GetValue(Nothing)
        ' A fresh configuration system is built before the swap, and its `url_ip_cliente` setting
        ' is grabbed to edit in memory. The saved `anterior` is put back in the Finally block.
        Dim sistema = Activator.CreateInstance(campo.FieldType.Assembly.GetType("System.Configuration.ClientConfigurationSystem"), True)
        Dim url = CType(Membro(sistema, "Configuration"), Configuration.Configuration).AppSettings.Settings("url_ip_cliente"), strUrl As String = url.Value
        campo.SetValue(Nothing, sistema)
        Using tela = Monitor()
            Try
                ' An address on port 1 of the loopback makes the IP lookup fail. One message is
                ' expected, and confirm must stay disabled.
                url.Value = "http://127.0.0.1:1/ip"
                falha = Dirigindo(Sub() Clica(tela, "mnuConfigurarComunicacao"), Sub(f)
                    Controle(f, "comunicaButton").PerformClick()
                    habilitado = Controle(f, "confirmaButton").Enabled
                    f.Close()
                End Sub)
                url.Value = strUrl
                Dirigindo(Sub() Clica(tela, "tsbConfigurarComunicacao"), Sub(f)
                    Controle(f, "comunicaButton").PerformClick()
                    ip = Controle(f, "resultadoLabel").Text
                    Controle(f, "confirmaButton").PerformClick()
                End Sub)
            Finally
                campo.SetValue(Nothing, anterior)
            End Try
        End Using
        Assert.Single(falha)
        Assert.False(habilitado)
        Assert.Equal("127.0.0.1", ip)
        Assert.Equal(ip, Configuracao("comunicacao")("ip_cliente"))
        ' A successful save is expected to store the IP in the profile and fill `ping`.
        Assert.Equal(ip, Banco("select ip_cliente from perfil_cliente where id_perfil_cliente = @p0 and ping is not null", intPerfil))
    End Sub

    <Fact>
    Public Sub ConfigurarNotificacaoGravaOsAvisosDesligados()
        Dim lido As String = Nothing
        Using tela = Monitor()
            Dirigindo(Sub() Clica(tela, "tsbConfigurarNotificacao"), Sub(f)
                ' `informacao` is left unchecked, giving the "False,True,True" order of
                ' `informacao`, `aviso` and `erro` asserted below, both in the file and in the
                ' `RalvatraInfo` globals.
                Controle(f, "avisoCheckBox").Checked = True
                Controle(f, "erroCheckBox").Checked = True
                Controle(f, "confirmaButton").PerformClick()
            End Sub)
            Dirigindo(Sub() Clica(tela, "mnuConfigurarNotificacao"), Sub(f)
                lido = String.Join(",", {"informacao", "aviso", "erro"}.Select(Function(n) Controle(f, n & "CheckBox").Checked))
                f.Close()
            End Sub)
        End Using
        Assert.Equal("False,True,True", lido)
        Assert.Equal({"False", "True", "True"}, Configuracao("notificacao").ItemArray)
        Assert.True(RalvatraInfo.desabilitar_aviso And RalvatraInfo.desabilitar_erro And Not RalvatraInfo.desabilitar_informacao)
    End Sub

    <Fact>
    Public Sub ConfigurarContaEmailEnviaOTesteAntesDeGravar()
        Perfil(1)
        ' The unique address lets `Mensagem` find exactly one saved message.
        Dim strEmail As String = "empresa-" & Guid.NewGuid().ToString("N").Substring(0, 12) & "@teste.example", automatico As Boolean, lido As String = Nothing
        Using tela = Monitor()
            ' The profile has `email_automatico` 1, which the test expects to show as a checked
            ' automatic-service box. The first confirm, before an address is typed, gives the
            ' first of the two messages; the test send gives the second.
            Dim mensagens = Dirigindo(Sub() Clica(tela, "mnuConfigurarEmail"), Sub(f)
                automatico = Controle(f, "servicoemailCheckBox").Checked
                Controle(f, "nomeexibicaoemailTextBox").Text = "Empresa Teste"
                Controle(f, "senhaTextBox").Text = "segredo"
                Controle(f, "smtpTextBox").Text = "127.0.0.1"
                Controle(f, "portaTextBox").Text = "2525"
                Controle(f, "assinaturaTextBox").Text = "Depto. Fiscal"
                Controle(f, "confirmaButton").PerformClick()
                Controle(f, "emailTextBox").Text = strEmail
                Controle(f, "testarButton").PerformClick()
                Controle(f, "confirmaButton").PerformClick()
            End Sub)
            Assert.Equal(2, mensagens.Count)
            Assert.StartsWith("E-mail de teste enviado com sucesso", mensagens(1))
            Dirigindo(Sub() Clica(tela, "tsbConfigurarEmail"), Sub(f)
                lido = Controle(f, "emailTextBox").Text & "|" & Controle(f, "senhaTextBox").Text
                f.Close()
            End Sub)
        End Using
        Assert.True(automatico)
        Dim email = Mensagem(strEmail)
        Assert.Contains("Teste de Envio de E-mail", email)
        Assert.Equal(strEmail & "|segredo", lido)
        Assert.Equal("True", Configuracao("contaemail")("contaemailvalidado"))
        ' The reopened screen shows the typed password, while the value stored in the file must
        ' differ from it.
        Assert.NotEqual("segredo", Configuracao("contaemail")("senha"))
    End Sub

    <Fact>
    Public Sub VisualizarDanfeGeraOPdfAoLadoDoXMLEConfiguraAPreVisualizacao()
        NotaNoPortal()
        ' A CC-e na forma do procEventoNFe: o evento e o retorno; o texto da correção vem do evento gravado, achado pelo nProt do retorno.
        Banco("insert into xml_receita (id_perfil_cliente, tipo, nfe_retorno_status, chave_nfe, nro_protocolo, nfe_envio_xml) values (@p0, 3, 135, '35241211222333000181550010000001231000012345', '135240000012399', @p1)",
              intPerfil, "?" & File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Dados", "evento-cce.xml")))
        Dim arquivos = {Copia("procNFe.xml"), Copia("evento-cce.xml")}, previas As New List(Of String), mensagens As List(Of String)
        Using tela = Monitor()
            ' Clicking before a path is typed gives the required-file message. Each file is then
            ' previewed and its preview closed. The DANFE settings button opens the second window,
            ' handled by the second step.
            mensagens = Dirigindo(Sub() Clica(tela, "tsbVisualizaDanfe"), Sub(f)
                Controle(f, "visualizarButton").PerformClick()
                For Each arquivo In arquivos
                    Controle(f, "arquivoxmldanfeTextBox").Text = arquivo
                    Controle(f, "visualizarButton").PerformClick()
                    previas.Add(Previa())
                Next
                Controle(f, "configdanfeButton").PerformClick()
                Controle(f, "voltarButton").PerformClick()
            End Sub,
            Sub(f)
                Controle(f, "visualizacaodanfeCheckBox").Checked = True
                Controle(f, "confirmaButton").PerformClick()
            End Sub)
        End Using
        Assert.Equal({"É obrigatório selecionar um arquivo XML da NF-e/CC-e"}, mensagens)
        Assert.Equal({"VisualizaDanfe", "ConfigDanfe"}, janelas)
        ' The PDF is expected beside each copied XML, with the same name.
        Assert.All(arquivos, Sub(a) Assert.True(File.Exists(Path.ChangeExtension(a, ".pdf"))))
        Assert.Contains("PARAFUSO SEXTAVADO", previas(0))
        Assert.Contains("ARRUELA LISA ZINCADA", previas(1))
        Assert.Equal("True", Configuracao("danfe")("visualizardanfe_antes_enviorfb"))
    End Sub

    <Fact>
    Public Sub ConsultaDoPortalReimprimeEEnviaPorEmailComAMensagemEditada()
        Perfil(1)
        NotaNoPortal()
        Dim strCliente As String = "cliente-" & Guid.NewGuid().ToString("N").Substring(0, 12) & "@teste.example", strCompras As String = "compras-" & Guid.NewGuid().ToString("N").Substring(0, 12) & "@teste.example"
        ' This maps the note's recipient CNPJ to the client address, which is what prefills the
        ' "to" field of the email window.
        Banco("insert into cnpj_email (id_perfil_cliente, cnpj, transportadora, nome, email) values (@p0, '44555666000199', 0, 'CLIENTE', @p1)", intPerfil, strCliente)
        ' The account is saved as already validated, so the manual send can go straight to the
        ' local SMTP port.
        Call New ConfigContaEmailBLL().Atualizar(New ConfigContaEmailInfo With {.contaemailvalidado = True, .email = "empresa@teste.example", .nomeexibicaoemail = "Empresa Teste",
                                                .senha = "segredo", .smtp = "127.0.0.1", .porta = "2525", .assinaturaimagem = String.Empty, .assinaturatexto = "Depto. Fiscal"})
        Dim linhas As Integer, para As String = Nothing, strPrevia As String = Nothing, mensagens As List(Of String)
        Using tela = Monitor()
            ' Three searches are made. The empty filter gives a message, number 124 finds nothing,
            ' and 123 opens the portal window. The email window opened from the portal is the
            ' third window and gets the third step.
            mensagens = Dirigindo(Sub() Clica(tela, "mnuVisualizaDanfe"), Sub(f)
                Controle(f, "portalRadioButton").Checked = True
                Controle(f, "consultaportalButton").PerformClick()
                Controle(f, "notafiscalTextBox").Text = "124"
                Controle(f, "consultaportalButton").PerformClick()
                Controle(f, "notafiscalTextBox").Text = "123"
                Controle(f, "consultaportalButton").PerformClick()
                f.Close()
            End Sub,
            Sub(portal)
                Dim grade As DataGridView = Controle(portal, "nfeDataGridView")
                ' The grid is read only after `Activated` is raised.
                Ativa(portal)
                linhas = grade.RowCount
                ' The print cell opens a preview that `Previa` closes. The email cell opens the
                ' manual send window, and confirming it produces the "will be sent to" and success
                ' messages.
                ClicaCelula(grade, "imprimedanfe", 0)
                strPrevia = Previa()
                ClicaCelula(grade, "emaildanfe", 0)
                portal.Close()
            End Sub,
            Sub(email)
                para = Controle(email, "paraTextBox").Text
                Controle(email, "paraTextBox").Text = strCompras
                Controle(email, "tituloTextBox").Text = "NF-e 123 reenviada"
                Controle(email, "mensagemRichEditControl").HtmlText = "<p>Segue a NF-e 123 corrigida</p>"
                Controle(email, "enviarButton").PerformClick()
            End Sub)
        End Using
        Assert.Equal({"Favor informar o preenchimento de pelo menos um campo", "Não foram encontradas NF-e/CC-e para o filtro desejado"}, mensagens.Take(2))
        Assert.StartsWith("O e-mail será enviado para:", mensagens(2))
        Assert.StartsWith("E-mail enviado com sucesso:", mensagens(3))
        Assert.Equal({"VisualizaDanfe", "ConsultaDanfePortal", "EnviarEmailManualmente"}, janelas)
        Assert.Equal(1, linhas)
        Assert.Contains("PARAFUSO SEXTAVADO", strPrevia)
        Assert.Equal(strCliente, para.Trim(";"c))
        Dim pasta As String = Path.Combine("danfe", "Serie_1-Nota_123", "NFe35241211222333000181550010000001231000012345-procNFe")
        Assert.True(File.Exists(pasta & ".xml") And File.Exists(pasta & ".pdf"))
        Dim strEmail As String = Mensagem(strCompras)
        Assert.Contains("Subject: NF-e 123 reenviada", strEmail)
        ' The HTML body is expected in the saved message as the Base64 of its UTF-8 bytes.
        Assert.Contains(Convert.ToBase64String(Text.Encoding.UTF8.GetBytes("<p>Segue a NF-e 123 corrigida</p>")), strEmail)
        Assert.Contains("-procNFe.pdf", strEmail)
        Assert.Equal(1, Banco("select email_enviado from xml_receita where id_perfil_cliente = @p0", intPerfil))
    End Sub

    <Fact>
    Public Sub GradeDoMonitorMostraOsRetornosAbreAPastaEExcluiALinha()
        ' `CreateDirectory` returns the existing folder when it is already there, so the lambda
        ' can be called more than once for the same name.
        Dim pasta = Function(n As String) Directory.CreateDirectory(Path.Combine(Environment.CurrentDirectory, n)).FullName
        Dim diretorio As New ConfigDiretorioInfo With {.diretorio_saida = pasta("saida"), .diretorio_entrada = pasta("entrada"), .diretorio_xmlsemassinado = pasta("semassinado"), .diretorio_xmlassinado = pasta("assinado"),
                                                         .diretorio_validacao = pasta("validacao"), .diretorio_envio = pasta("envio"), .diretorio_comunicacao = pasta("comunicacao"), .criapasta_entrada = 1}
        Call New ConfigDiretorioBLL().Atualizar(diretorio)
        Dim logNFe As New LogNFeBLL
        ' Note 11 and note 12 are logged with different send and return states, giving the two
        ' grid rows.
        logNFe.AtualizarLogNFe(New LogNFeInfo With {.arquivotxt = "nota11.txt", .nota = 11, .serie = 1, .datahora = Now, .ambientews = "SP", .convertidoxml = 2, .assinado = 2, .enviadorfb = 1, .retornorfb = 1, .status = 4}, 11, 1)
        logNFe.AtualizarLogNFe(New LogNFeInfo With {.arquivotxt = "nota12.txt", .nota = 12, .serie = 1, .datahora = Now, .ambientews = "SP", .convertidoxml = 2, .assinado = 2, .enviadorfb = 3, .retornorfb = 3, .status = 3}, 12, 1)
        Call New LogXMLBLL().GeraXMLValidacaoSchema(diretorio.diretorio_validacao, New LogXMLInfo With {.LogsValidacao = New List(Of LogValidacao) From {
                                                        New LogValidacao With {.Aviso = "1", .Hora = "10:00:00", .Descricao = "O valor do campo CNPJ do destinatário é inválido"}}}, "NFe11", "Serie_1-Nota_11")
        ' The return file of note 12 is read by the window opened from that note's send image.
        File.WriteAllText(Path.Combine(pasta(Path.Combine("comunicacao", "Serie_1-Nota_12")), "NFe12-env-lot-ret.xml"), "<retEnviNFe xmlns=""http://www.portalfiscal.inf.br/nfe"" versao=""4.00""><tpAmb>2</tpAmb>" &
                          "<cStat>103</cStat><xMotivo>Lote recebido com sucesso</xMotivo><cUF>35</cUF><infRec><nRec>351000000000012</nRec><tMed>1</tMed></infRec></retEnviNFe>")
        ' Um xdg-open de teste anota a pasta que o programa manda abrir.
        File.WriteAllText(Path.Combine(pasta("bin"), "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" > " & Path.Combine(pasta("bin"), "aberta") & vbLf)
        ' The relative path works because the current directory is the working folder where `bin`
        ' was created.
        Process.Start("chmod", "+x bin/xdg-open").WaitForExit()
        Dim strPath As String = Environment.GetEnvironmentVariable("PATH"), logs As New List(Of String), linhas As String, mensagens As List(Of String)
        ' `bin` is put first on PATH so this script is found before any other `xdg-open`. PATH is
        ' process-wide, so it is restored in the Finally block.
        Environment.SetEnvironmentVariable("PATH", pasta("bin") & ":" & strPath)
        Try
            Using tela = Monitor()
                Dim grade As DataGridView = Membro(tela, "monitoramentoDataGridView")
                Ativa(tela)
                ' The rows are sorted as "nota:hasBitmap" text so the assertion does not depend on
                ' grid order.
                linhas = String.Join(",", grade.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("nota").Value & ":" & TypeOf r.Cells("imagemstatus").Value Is Drawing.Bitmap).OrderBy(Function(t) t))
                Dim linha = Function(n As String) grade.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("nota").Value = n).Index
                ' The status image of note 11 opens the validation log, and the send image of note
                ' 12 opens the return message window.
                For Each clique In {({"11", "imagemstatus"}), ({"12", "imagemenviadorfb"})}
                    Dirigindo(Sub() ClicaCelula(grade, clique(1), linha(clique(0))), Sub(f)
                        logs.Add(f.Text & ": " & String.Join("|", CType(Controle(f, "validacaoDataGridView"), DataGridView).Rows(0).Cells.Cast(Of DataGridViewCell).Select(Function(c) c.Value)))
                        f.Close()
                    End Sub)
                Next
                ' A linha escolhida antes de um clique noutra célula, que zera a seleção, é a que sai.
                grade.Rows(linha("11")).Selected = True
                ClicaCelula(grade, "imagemstatus", linha("12"))
                ' The Delete key goes through the protected `OnKeyDown`. With no steps given, the
                ' confirmation is answered Yes, so note 11 is removed and the file keeps only 12.
                mensagens = Dirigindo(Sub() GetType(DataGridView).GetMethod("OnKeyDown", Oculto).Invoke(grade, {New KeyEventArgs(Keys.Delete)}))
            End Using
        Finally
            Environment.SetEnvironmentVariable("PATH", strPath)
        End Try
        Assert.Equal("11:True,12:True", linhas)
        Assert.Equal({"Resultado da Validação do arquivo XML da NF-e: 1|O valor do campo CNPJ do destinatário é inválido",
                      "Recepção - Mensagem de Retorno da Receita Federal do Brasil do arquivo XML da NF-e: Homologação|351000000000012|103|Lote recebido com sucesso"}, logs)
        ' The folder opening may happen after the click returns, so the test waits up to 50 × 100
        ' ms for the script's output file.
        For i As Integer = 1 To 50
            If File.Exists(Path.Combine("bin", "aberta")) Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.Equal(Path.Combine(diretorio.diretorio_entrada, "Serie_1-Nota_12"), File.ReadAllText(Path.Combine("bin", "aberta")).Trim())
        Assert.Equal({"Deseja realmente excluir o monitoramento do Arquivo [nota11.txt] / Nota Fiscal [11] - Série [1]?"}, mensagens)
        Dim ds As New DataSet
        ds.ReadXml("monitoramento_nfe.xml")
        Assert.Equal({"12"}, ds.Tables("monitoramento").Rows.Cast(Of DataRow).Select(Function(r) r("nota")))
    End Sub

    <Fact>
    Public Sub AbaDeLogsMostraOsSucessosEErrosPelaData()
        Dim sistema As New LogSistemaBLL
        sistema.Sucesso(New LogSistemaInfo With {.Hora = "10:00:00", .Descricao = "Nota enviada"})
        sistema.Erro(New LogSistemaInfo With {.Hora = "10:01:00", .Descricao = "Falha no envio"})
        Using tela = Monitor()
            Dim sucesso As DataGridView = Membro(tela, "sucessoDataGridView"), erro As DataGridView = Membro(tela, "erroDataGridView")
            ' Index 1 selects the logs tab; `Ativa` raises `Activated` so the grids are filled.
            CType(Membro(tela, "monitorTabControl"), TabControl).SelectedIndex = 1
            Ativa(tela)
            Assert.Equal("Nota enviada", sucesso.Rows(0).Cells(1).Value)
            CType(Membro(tela, "logTabControl"), TabControl).SelectedIndex = 1
            Ativa(tela)
            Assert.Equal("Falha no envio", erro.Rows(0).Cells(1).Value)
            Dim dia As DateTimePicker = Membro(tela, "logerroDateTimePicker")
            ' The error grid follows the picker's date. Yesterday has no rows, and today shows the
            ' logged error again.
            dia.Value = Today.AddDays(-1)
            Assert.Equal(0, erro.RowCount)
            dia.Value = Today
            Assert.Equal("Falha no envio", erro.Rows(0).Cells(1).Value)
        End Using
    End Sub

    <Fact>
    Public Sub SemLicencaOInicioPedeAAtivacaoRecusaCredenciaisInventadasENaoSegue()
        Call New ConfigServerBLL().AtualizaConfigServer(New ConfigServerInfo With {.url_base = "127.0.0.1", .porta_base = "3306"})
        ' The licence globals are cleared so starting the monitor has to ask for activation.
        RalvatraInfo.id_perfil_cliente = 0
        RalvatraInfo.usuario_db = Nothing
        RalvatraInfo.senha_db = Nothing
        Dim ativar As Boolean = True, mensagens As List(Of String)
        Using tela = Monitor()
            ' Showing the monitor opens the licence screen. The invented credentials give one
            ' message and the activate button stays hidden.
            mensagens = Dirigindo(Sub() tela.Show(), Sub(f)
                Controle(f, "usuarioTextBox").Text = "instalador"
                Controle(f, "senhaTextBox").Text = "senha-inventada"
                Controle(f, "conectarButton").PerformClick()
                ativar = Controle(f, "ativarButton").Visible
                f.Close()
            End Sub)
            ' The timer is stopped again after `Show`, before the window is restored through the
            ' menu.
            CType(Membro(tela, "verificacaoTimer"), Timer).Stop()
            Clica(tela, "mnuMonitorNFe")
            Assert.True(tela.Visible And tela.ShowInTaskbar And tela.WindowState = FormWindowState.Normal)
            tela.Close()
            ' Closing is expected to hide the monitor without disposing it.
            Assert.False(tela.Visible Or tela.IsDisposed)
        End Using
        Assert.Equal({"ConfigLicenca"}, janelas)
        Assert.Single(mensagens)
        Assert.False(ativar)
        Assert.Null(Configuracao("licenca"))
        ' The error log name uses today's short date with '/' turned into '-', so it depends on
        ' the current culture.
        Assert.Contains("Não foi ativado a licença de uso do sistema", File.ReadAllText(Path.Combine("log_erro", Today.ToShortDateString.Replace("/", "-") & "_erro.xml")))
    End Sub

    <Fact>
    Public Sub IniciarEPararOServicoSobreESair()
        RalvatraInfo.nome = "EMPRESA TESTE LTDA"
        Dim estados As New List(Of String), sobre As String = Nothing, mensagens As List(Of String)
        Using tela = Monitor()
            Dim relogio As Timer = Membro(tela, "verificacaoTimer")
            For Each item In {"tsbPararServico", "mnuIniciarServico"}
                Clica(tela, item)
                ' Each entry records the timer's `Enabled` and `Tag` plus how many of the four
                ' start/stop items are enabled. Stopping gives "FalseParado2" and starting gives
                ' "TrueAtivo2".
                estados.Add(relogio.Enabled & relogio.Tag & {"mnuPararServico", "mnuIniciarServico", "tsbPararServico", "tsbIniciarServico"}.Count(Function(i) Membro(tela, i).Enabled))
            Next
            relogio.Stop()
            Dirigindo(Sub() Clica(tela, "tsbSobre"), Sub(f)
                sobre = Controle(f, "clienteLabel").Text & "|" & Controle(f, "idLabel").Text & "|" & Controle(f, "sistemaLabel").Text
                f.Close()
            End Sub)
            ' No steps are given, so the exit confirmation is answered Yes and the form is
            ' disposed.
            mensagens = Dirigindo(Sub() Clica(tela, "mnuSair"))
            Assert.True(tela.IsDisposed)
        End Using
        Assert.Equal({"FalseParado2", "TrueAtivo2"}, estados)
        Assert.Equal("EMPRESA TESTE LTDA|" & intPerfil & "|SollaVia Service", sobre)
        Assert.Equal({"Tem certeza que deseja sair do sistema?"}, mensagens)
        ' Stopping, starting and exiting are expected to log ids 1007, 1008 and 1009, compared in
        ' id order.
        Assert.Equal({1007, 1008, 1009}, CStr(Banco("select group_concat(id_log_mensagens order by id_log_mensagens) from log_svc_cliente where id_perfil_cliente = @p0", intPerfil)).Split(","c).Select(Function(i) CInt(i)))
    End Sub
End Class
