Imports SollaVia.BLL

Public Class ConfiguracaoTests

    Public Sub New()
        NovaPastaDeTrabalho()
    End Sub

    <Fact>
    Public Sub ServidorENotificacaoGravadosVoltamPeloBuscaConfigNFe()
        Dim servidor As New ConfigServerInfo With {.url_base = "127.0.0.1", .porta_base = "3306"}
        Call New ConfigServerBLL().AtualizaConfigServer(servidor)
        Call New ConfigNotificacaoBLL().Atualizar(New ConfigNotificacaoInfo With {.desabilitar_aviso = True})
        RalvatraInfo.url_base = Nothing
        RalvatraInfo.porta_base = Nothing
        RalvatraInfo.desabilitar_aviso = False
        RalvatraInfo.id_perfil_cliente = 0

        Call New RalvatraBLL().BuscaConfigNFe()

        Assert.True(File.Exists("config_nfe.xml"))
        Assert.Equal("127.0.0.1", RalvatraInfo.url_base)
        Assert.Equal("3306", RalvatraInfo.porta_base)
        Assert.True(RalvatraInfo.desabilitar_aviso)
        Assert.False(RalvatraInfo.desabilitar_erro)
    End Sub

    <Fact>
    Public Sub CamposObrigatoriosVaziosSaoRecusados()
        Dim erro = Assert.Throws(Of Exception)(Sub() Call New ConfigServerBLL().AtualizaConfigServer(New ConfigServerInfo With {.porta_base = "3306"}))
        Assert.Equal("O Servidor é obrigatório", erro.Message)
        erro = Assert.Throws(Of Exception)(Sub() Call New ConfigServerBLL().AtualizaConfigServer(New ConfigServerInfo With {.url_base = "127.0.0.1"}))
        Assert.Equal("A Porta do Servidor é obrigatório", erro.Message)
        Assert.False(File.Exists("config_nfe.xml"))
        erro = Assert.Throws(Of Exception)(Sub() Call New ConfigLicencaBLL().AtivarInstalacao(New ConfigLicencaInfo With {.id_perfil_cliente = 1}, "instalador", "senha"))
        Assert.Equal("O Nome do Cliente é obrigatório", erro.Message)
    End Sub
End Class
