Imports System.Windows.Forms

Public Class TelasTests

    Public Sub New()
        NovaPastaDeTrabalho()
    End Sub

    <Fact>
    Public Sub ConfigurarServidorTestaAConexaoAntesDeGravar()
        Using tela As New SollaVia.ConfigServer
            tela.Show()
            Dim servidor = tela.Controls.Find("servidorTextBox", True)(0), porta = tela.Controls.Find("portaTextBox", True)(0)
            Dim confirma = CType(tela.Controls.Find("confirmaButton", True)(0), Button)

            servidor.Text = "127.0.0.1" : porta.Text = ""
            Assert.Single(FechandoMensagens(AddressOf confirma.PerformClick))
            servidor.Text = "127.0.0.1" : porta.Text = "1"
            Assert.Single(FechandoMensagens(AddressOf confirma.PerformClick))
            Assert.False(File.Exists("config_nfe.xml"))

            porta.Text = "3306"
            Assert.Equal({"A Conexão está sendo respondida"}, FechandoMensagens(AddressOf confirma.PerformClick))
        End Using
        Dim gravado As New ConfigServerInfo
        Call New SollaVia.BLL.ConfigServerBLL().BuscaConfigServer(gravado)
        Assert.Equal("127.0.0.1", gravado.url_base)
        Assert.Equal("3306", gravado.porta_base)
    End Sub
End Class
