Imports SollaVia.DAL
Imports SollaVia.Modelos

Public Class ConfigDanfeBLL
    Implements IConfigDanfe

    ''' <summary>
    ''' Each ConfigDanfeBLL object holds one DAL instance, used by both methods.
    ''' </summary>
    Private obj As ConfigDanfeDAL = New ConfigDanfeDAL

    Public Function BuscaConfigDanfe(pconfigdanfe As ConfigDanfeInfo) As ConfigDanfeInfo Implements IConfigDanfe.BuscaConfigDanfe
        Try
            Return obj.BuscaConfigDanfe(pconfigdanfe)
        Catch ex As Exception
            ' Only the message survives the rethrow, and the original exception type and stack
            ' trace are dropped.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' The settings object is forwarded to the DAL without validation.
    ''' </summary>
    Public Sub Atualizar(pconfigdanfe As ConfigDanfeInfo) Implements IConfigDanfe.Atualizar
        Try
            obj.Atualizar(pconfigdanfe)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub
End Class
