' Forwards NF-e log updates, deletions, lookups and a column check to one shared LogNFeDAL,
' rethrowing each failure as a plain Exception with the original message.
Imports SollaVia.DAL
Imports SollaVia.Modelos

Public Class LogNFeBLL
    Implements ILogNFe

    Private obj As LogNFeDAL = New LogNFeDAL

    ''' <summary>
    ''' Nota and série go to the DAL as separate arguments next to the LogNFeInfo; this wrapper
    ''' checks neither, so zero values reach the DAL unchanged.
    ''' </summary>
    Public Sub AtualizarLogNFe(plognfe As LogNFeInfo, pintNota As Integer, pintSerie As Integer) Implements ILogNFe.AtualizarLogNFe
        Try
            obj.AtualizarLogNFe(plognfe, pintNota, pintSerie)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Deletion takes a MonitoramentoInfo, not a LogNFeInfo, and passes it through untouched.
    ''' </summary>
    Public Sub ExcluirLogNFe(pmonitoramento As MonitoramentoInfo) Implements ILogNFe.ExcluirLogNFe
        Try
            obj.ExcluirLogNFe(pmonitoramento)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    Public Function BuscaLogNFe(plognfe As LogNFeInfo, pintNota As Integer, pintSerie As Integer) As LogNFeInfo Implements ILogNFe.BuscaLogNFe
        Try
            Return obj.BuscaLogNFe(plognfe, pintNota, pintSerie)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    Public Sub ValidaColunasLogNFe() Implements ILogNFe.ValidaColunasLogNFe
        Try
            obj.ValidaColunasLogNFe()
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub
End Class
