Imports SollaVia.DAL
Imports SollaVia.Modelos

Public Class ConfigDiretorioBLL
    Implements IConfigDiretorio

    ''' <summary>
    ''' Each ConfigDiretorioBLL holds its own DAL instance, created when the object is built and
    ''' reused by all three methods.
    ''' </summary>
    Private obj As ConfigDiretorioDAL = New ConfigDiretorioDAL

    Public Sub Atualizar(pconfigdiretorio As ConfigDiretorioInfo) Implements IConfigDiretorio.Atualizar
        Try
            obj.Atualizar(pconfigdiretorio)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The DAL's Boolean is returned as is. An error in the DAL surfaces as an exception rather
    ''' than as False.
    ''' </summary>
    Public Function ValidaConfigDiretorio() As Boolean Implements IConfigDiretorio.ValidaConfigDiretorio
        Try
            Return obj.ValidaConfigDiretorio()
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    Public Function BuscaConfigDiretorio(pconfigdiretorio As ConfigDiretorioInfo) As ConfigDiretorioInfo Implements IConfigDiretorio.BuscaConfigDiretorio
        Try
            Return obj.BuscaConfigDiretorio(pconfigdiretorio)
        Catch ex As Exception
            ' The rethrow keeps the message text only.
            Throw New Exception(ex.Message)
        End Try
    End Function
End Class
