Imports SollaVia.Modelos

' Prepara cada teste: pasta de trabalho própria e conexão com o MariaDB local de build/servicos.sh.
Module Ambiente
    Public Sub NovaPastaDeTrabalho()
        Environment.CurrentDirectory = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "sollavia-" & Guid.NewGuid().ToString("N"))).FullName
    End Sub

    Public Sub ConectaBanco(pintIdPerfil As Integer)
        RalvatraInfo.url_base = "127.0.0.1"
        RalvatraInfo.porta_base = "3306"
        RalvatraInfo.usuario_db = "sollavia"
        RalvatraInfo.senha_db = "sollavia"
        RalvatraInfo.id_perfil_cliente = pintIdPerfil
    End Sub
End Module
