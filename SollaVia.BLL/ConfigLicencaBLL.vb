' Business layer over ConfigLicencaDAL for licence configuration: lookup by installer credentials,
' activation, validity checks and fetching a stored record. Each public method forwards to one
' shared DAL instance. Any failure is rethrown as a plain Exception that carries only the original
' message, so callers lose the original exception type and stack. Only activation runs a check of
' its own before reaching the DAL.
Imports SollaVia.DAL
Imports SollaVia.Modelos

Public Class ConfigLicencaBLL
    Implements IConfigLicenca

    Private obj As ConfigLicencaDAL = New ConfigLicencaDAL

    Public Function ProcurarPorInstalacao(pstrinstalador As String, pstrsenha As String) As List(Of ConfigLicencaInfo) Implements IConfigLicenca.ProcurarPorInstalacao
        Try
            Return obj.ProcurarPorInstalacao(pstrinstalador, pstrsenha)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Validation runs before the DAL call, so a record missing its client ID or name never reaches
    ''' storage.
    ''' </summary>
    Public Sub AtivarInstalacao(pconfiglicenca As ConfigLicencaInfo, pstrinstalador As String, pstrsenha As String) Implements IConfigLicenca.AtivarInstalacao
        Try
            Validar(pconfiglicenca)

            obj.AtivarInstalacao(pconfiglicenca, pstrinstalador, pstrsenha)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Only Nothing or empty strings are rejected; a value made of spaces passes both checks.
    ''' </summary>
    Private Sub Validar(pconfiglicenca As ConfigLicencaInfo)
        If String.IsNullOrEmpty(pconfiglicenca.id_perfil_cliente) Then
            Throw New Exception("O ID do Cliente é obrigatório")
        End If
        If String.IsNullOrEmpty(pconfiglicenca.nome) Then
            Throw New Exception("O Nome do Cliente é obrigatório")
        End If
    End Sub

    Public Function ValidaConfigLicenca() As Boolean Implements IConfigLicenca.ValidaConfigLicenca
        Try
            Return obj.ValidaConfigLicenca()
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    Public Function BuscaConfigLicenca(pconfiglicenca As ConfigLicencaInfo) As ConfigLicencaInfo Implements IConfigLicenca.BuscaConfigLicenca
        Try
            Return obj.BuscaConfigLicenca(pconfiglicenca)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    Public Function LicencaLiberada() As Boolean Implements IConfigLicenca.LicencaLiberada
        Try
            Return obj.LicencaLiberada()
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
End Class
