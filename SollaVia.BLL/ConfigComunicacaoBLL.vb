Imports SollaVia.DAL
Imports SollaVia.Modelos

Public Class ConfigComunicacaoBLL
    Implements IConfigComunicacao

    ''' <summary>
    ''' The DAL instance is created once per ConfigComunicacaoBLL object and is shared by all four
    ''' methods.
    ''' </summary>
    Private obj As ConfigComunicacaoDAL = New ConfigComunicacaoDAL

    Public Sub Atualizar(pconfigcomunicacao As ConfigComunicacaoInfo) Implements IConfigComunicacao.Atualizar
        Try
            obj.Atualizar(pconfigcomunicacao)
        Catch ex As Exception
            ' Any DAL failure is rethrown as a plain Exception that carries only the original
            ' message.
            Throw New Exception(ex.Message)
        End Try
    End Sub

    Public Function ValidaConfigComunicacao() As Boolean Implements IConfigComunicacao.ValidaConfigComunicacao
        Try
            Return obj.ValidaConfigComunicacao()
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' The ConfigComunicacaoInfo passed in goes to the DAL unchanged, and the object the DAL
    ''' returns is handed back to the caller.
    ''' </summary>
    Public Function BuscaConfigComunicacao(pconfigcomunicacao As ConfigComunicacaoInfo) As ConfigComunicacaoInfo Implements IConfigComunicacao.BuscaConfigComunicacao
        Try
            Return obj.BuscaConfigComunicacao(pconfigcomunicacao)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' The DAL's IPCliente result is returned as it comes, with no format check here.
    ''' </summary>
    Public Function IPCliente() As String Implements IConfigComunicacao.IPCliente
        Try
            Return obj.IPCliente()
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
End Class
