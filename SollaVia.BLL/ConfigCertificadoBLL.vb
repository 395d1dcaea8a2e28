Imports System.Security.Cryptography.X509Certificates
Imports SollaVia.DAL
Imports SollaVia.Modelos

Public Class ConfigCertificadoBLL
    Implements IConfigCerficado

    ''' <summary>
    ''' One DAL instance is created with each ConfigCertificadoBLL and is used by every method of
    ''' that object.
    ''' </summary>
    Private obj As ConfigCertificadoDAL = New ConfigCertificadoDAL

    Public Sub Atualizar(pconfigcertificado As ConfigCertificadoInfo) Implements IConfigCerficado.Atualizar
        Try
            obj.Atualizar(pconfigcertificado)
        Catch ex As Exception
            ' Only the message text is carried over, so the caller gets a plain Exception without
            ' the original type or stack trace.
            Throw New Exception(ex.Message)
        End Try
    End Sub

    Public Function ValidaConfigCertificado() As Boolean Implements IConfigCerficado.ValidaConfigCertificado
        Try
            Return obj.ValidaConfigCertificado()
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    Public Function BuscaConfigCertificado(pconfigcertificado As ConfigCertificadoInfo) As ConfigCertificadoInfo Implements IConfigCerficado.BuscaConfigCertificado
        Try
            Return obj.BuscaConfigCertificado(pconfigcertificado)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' pinfoCertificado is ByRef, so a certificate object assigned to it during the call, here or
    ''' by a DAL method taking it ByRef, replaces the caller's variable. pblnSelecionar is forwarded
    ''' unchanged.
    ''' </summary>
    Public Function SelecionarCertificado(ByRef pinfoCertificado As X509Certificate2, pblnSelecionar As Boolean) As Boolean Implements IConfigCerficado.SelecionarCertificado
        Try
            Return obj.SelecionarCertificado(pinfoCertificado, pblnSelecionar)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' The four arguments go to the DAL in the same order. Nothing is checked here, so empty or
    ''' Nothing values reach the DAL as given.
    ''' </summary>
    Public Sub Assinatura(pintTipoNFe As Integer, pstrIdChaveNFe As String, pdiretorio As ConfigDiretorioInfo, pstrDiretorioSerieNota As String) Implements IConfigCerficado.Assinatura
        Try
            obj.Assinatura(pintTipoNFe, pstrIdChaveNFe, pdiretorio, pstrDiretorioSerieNota)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub
End Class
