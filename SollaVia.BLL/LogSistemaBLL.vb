' Passes error, success and database log entries straight to LogSistemaDAL without a Try block.
' Unlike the other wrappers here, DAL exceptions therefore reach the caller with their original
' type and stack.
Imports SollaVia.DAL
Imports SollaVia.Modelos

Public Class LogSistemaBLL
    Implements ILogSistema

    Private obj As LogSistemaDAL = New LogSistemaDAL

    Public Sub Erro(plogsistema As LogSistemaInfo) Implements ILogSistema.Erro
        obj.Erro(plogsistema)
    End Sub

    Public Sub Sucesso(plogsistema As LogSistemaInfo) Implements ILogSistema.Sucesso
        obj.Sucesso(plogsistema)
    End Sub

    Public Sub BancoDados(plogsistema As LogSistemaInfo) Implements ILogSistema.BancoDados
        obj.BancoDados(plogsistema)
    End Sub
End Class
