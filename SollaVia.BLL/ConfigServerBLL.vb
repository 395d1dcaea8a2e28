' Business layer for server connection settings. It validates and saves them, checks them and
' fetches them through one ConfigServerDAL instance. Every failure is rethrown as a plain
' Exception with the original message.
Imports SollaVia.DAL
Imports SollaVia.Modelos

Public Class ConfigServerBLL
    Implements IConfigServer

    Private obj As ConfigServerDAL = New ConfigServerDAL

    Public Sub AtualizaConfigServer(pconfigserver As ConfigServerInfo) Implements IConfigServer.AtualizaConfigServer
        Try
            ' Saving is refused unless both the server address and the port are present; otherwise
            ' the DAL is never called.
            Validar(pconfigserver)

            obj.AtualizaConfigServer(pconfigserver)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' porta_base is a string here, so only its presence is checked, not that it is numeric; a port
    ''' made of spaces also passes.
    ''' </summary>
    Private Sub Validar(pconfigserver As ConfigServerInfo)
        If String.IsNullOrEmpty(pconfigserver.url_base) Then
            Throw New Exception("O Servidor é obrigatório")
        End If
        If String.IsNullOrEmpty(pconfigserver.porta_base) Then
            Throw New Exception("A Porta do Servidor é obrigatório")
        End If
    End Sub

    Public Function ValidaConfigServer() As Boolean Implements IConfigServer.ValidaConfigServer
        Try
            Return obj.ValidaConfigServer()
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    Public Function BuscaConfigServer(pconfigservidor As ConfigServerInfo) As ConfigServerInfo Implements IConfigServer.BuscaConfigServer
        Try
            Return obj.BuscaConfigServer(pconfigservidor)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
End Class
