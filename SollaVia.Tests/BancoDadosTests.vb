Imports SollaVia.BLL
Imports SollaVia.DAL

Public Class BancoDadosTests

    <Fact>
    Public Sub LogDoSistemaGravaLogSvcCliente()
        Dim idPerfil As Integer = New Random().Next(100000, 999999)
        ConectaBanco(idPerfil)
        RalvatraInfo.ip_cliente = "127.0.0.1"

        Call New LogSistemaBLL().BancoDados(New LogSistemaInfo With {.ID = "1010", .Descricao = "teste de gravação"})

        Dim cmd = DataBase.CriarCommand("select info from log_svc_cliente where id_perfil_cliente = @id and id_log_mensagens = 1010", String.Empty, String.Empty)
        cmd.Parameters.AddWithValue("@id", idPerfil)
        Assert.Equal("teste de gravação", DataBase.ExecuteScalar(cmd))
    End Sub

    <Fact>
    Public Sub AtivacaoDaLicencaComCredenciaisInventadasERecusada()
        NovaPastaDeTrabalho()
        ConectaBanco(0)
        Dim perfis As List(Of ConfigLicencaInfo) = Nothing
        Try
            perfis = New ConfigLicencaBLL().ProcurarPorInstalacao("instalador_inventado", "senha_inventada")
        Catch ex As Exception
        End Try
        Assert.True(perfis Is Nothing OrElse perfis.Count = 0)
        Assert.False(New ConfigLicencaBLL().ValidaConfigLicenca())
    End Sub
End Class
