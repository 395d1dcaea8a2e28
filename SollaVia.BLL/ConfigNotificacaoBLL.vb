' Thin business-layer wrapper that forwards updates and lookups of notification settings to one
' shared ConfigNotificacaoDAL instance, with no validation of its own.
Imports SollaVia.DAL
Imports SollaVia.Modelos

Public Class ConfigNotificacaoBLL
    Implements IConfigNotificacao

    Private obj As ConfigNotificacaoDAL = New ConfigNotificacaoDAL

    Public Sub Atualizar(pconfignotificacao As ConfigNotificacaoInfo) Implements IConfigNotificacao.Atualizar
        Try
            ' A DAL failure is rethrown as a new Exception with the same message, dropping its
            ' type and stack trace.
            obj.Atualizar(pconfignotificacao)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    Public Function BuscaConfigNotificacao(pconfignotificacao As ConfigNotificacaoInfo) As ConfigNotificacaoInfo Implements IConfigNotificacao.BuscaConfigNotificacao
        Try
            Return obj.BuscaConfigNotificacao(pconfignotificacao)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
End Class
