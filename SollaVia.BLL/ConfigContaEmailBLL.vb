Imports SollaVia.DAL
Imports SollaVia.Modelos

Public Class ConfigContaEmailBLL
    Implements IConfigContaEmail

    ''' <summary>
    ''' This DAL instance is created with each ConfigContaEmailBLL, and every method of that object
    ''' forwards to it.
    ''' </summary>
    Private obj As ConfigContaEmailDAL = New ConfigContaEmailDAL

    Public Function BuscaConfigContaEmail(pconfigcontaemail As ConfigContaEmailInfo) As ConfigContaEmailInfo Implements IConfigContaEmail.BuscaConfigContaEmail
        Try
            Return obj.BuscaConfigContaEmail(pconfigcontaemail)
        Catch ex As Exception
            ' The rethrow keeps only ex.Message, so callers cannot tell the original exception
            ' type.
            Throw New Exception(ex.Message)
        End Try
    End Function

    Public Function ServicoEmailAutomatico() As Boolean Implements IConfigContaEmail.ServicoEmailAutomatico
        Try
            Return obj.ServicoEmailAutomatico()
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    Public Sub Atualizar(pconfigcontaemail As ConfigContaEmailInfo) Implements IConfigContaEmail.Atualizar
        Try
            obj.Atualizar(pconfigcontaemail)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' This method does not branch on penuTipoEnvioEmail. Both arguments go to the DAL as given.
    ''' </summary>
    Public Sub EnviarEmail(penuTipoEnvioEmail As enuTipoEnvioEmail, pemaildanfe As EmailDanfeInfo) Implements IConfigContaEmail.EnviarEmail
        Try
            obj.EnviarEmail(penuTipoEnvioEmail, pemaildanfe)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' pemaildanfe is ByRef, so a replacement EmailDanfeInfo assigned to it during the call, here
    ''' or by a DAL method taking it ByRef, reaches the caller.
    ''' </summary>
    Public Sub BuscarDadosDanfeNFe(ByRef pemaildanfe As EmailDanfeInfo) Implements IConfigContaEmail.BuscarDadosDanfeNFe
        Try
            obj.BuscarDadosDanfeNFe(pemaildanfe)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' This uses the same ByRef hand-off as BuscarDadosDanfeNFe, applied to the CCe data.
    ''' </summary>
    Public Sub BuscarDadosDanfeCCe(ByRef pemaildanfe As EmailDanfeInfo) Implements IConfigContaEmail.BuscarDadosDanfeCCe
        Try
            obj.BuscarDadosDanfeCCe(pemaildanfe)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The DANFE kind and file name go to the DAL as given, and an empty pstrArquivo is not checked
    ''' here.
    ''' </summary>
    Public Sub RegistrarEnvioEmail(penuDANFE As enuDANFE, pstrArquivo As String) Implements IConfigContaEmail.RegistrarEnvioEmail
        Try
            obj.RegistrarEnvioEmail(penuDANFE, pstrArquivo)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub
End Class
