Imports SollaVia.BLL

''' <summary>
''' No database is opened here; only the working folder is created.
''' </summary>
Public Class ConfiguracaoTests

    Public Sub New()
        NovaPastaDeTrabalho()
    End Sub

    <Fact>
    Public Sub CamposObrigatoriosVaziosSaoRecusados()
        ' url_base is missing, so the save is refused with the server message.
        Dim erro = Assert.Throws(Of Exception)(Sub() Call New ConfigServerBLL().AtualizaConfigServer(New ConfigServerInfo With {.porta_base = "3306"}))
        Assert.Equal("O Servidor é obrigatório", erro.Message)
        ' This time only porta_base is missing.
        erro = Assert.Throws(Of Exception)(Sub() Call New ConfigServerBLL().AtualizaConfigServer(New ConfigServerInfo With {.url_base = "127.0.0.1"}))
        Assert.Equal("A Porta do Servidor é obrigatório", erro.Message)
        ' Neither refused save may leave config_nfe.xml in the working folder.
        Assert.False(File.Exists("config_nfe.xml"))
        ' id_perfil_cliente is set but the client name is not, and the name check is what fails.
        erro = Assert.Throws(Of Exception)(Sub() Call New ConfigLicencaBLL().AtivarInstalacao(New ConfigLicencaInfo With {.id_perfil_cliente = 1}, "instalador", "senha"))
        Assert.Equal("O Nome do Cliente é obrigatório", erro.Message)
    End Sub
End Class
