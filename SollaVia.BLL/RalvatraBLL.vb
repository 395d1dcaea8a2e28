Imports SollaVia.DAL
Imports SollaVia.Modelos

''' <summary>
''' Business layer that hands each call to the data layer and returns its result unchanged. Every
''' member wraps the call the same way, so any failure reaches the caller as a plain Exception that
''' carries only the original message, without the original type, stack trace or inner exception.
''' </summary>
Public Class RalvatraBLL

    ''' <summary>
    ''' Declared as the ISollaVia interface but always created as a RalvatraDAL when the BLL is
    ''' constructed, so each RalvatraBLL instance owns its own data-layer object.
    ''' </summary>
    Private obj As ISollaVia = New RalvatraDAL

    ''' <summary>
    ''' Returns nothing, so any configuration the DAL reads is not handed back through this call.
    ''' </summary>
    Public Sub BuscaConfigNFe()
        Try
            obj.BuscaConfigNFe()
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The enum value chooses which kind of record is suspended and pintId names the record; both
    ''' reach the DAL as given, with no check here.
    ''' </summary>
    Public Sub Suspende(penuTabelaSuspensao As enuTabelaSuspensao, pintId As Integer)
        Try
            obj.Suspende(penuTabelaSuspensao, pintId)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the same list object the DAL produced, without filtering or sorting it here.
    ''' </summary>
    Public Function BuscaEnvioNFe() As List(Of NFeInfo)
        Try
            Return obj.BuscaEnvioNFe()
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    Public Function BuscaRetornoNFe() As List(Of NFeInfo)
        Try
            Return obj.BuscaRetornoNFe()
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    Public Function BuscaCancelamentoNFe() As List(Of NFeInfo)
        Try
            Return obj.BuscaCancelamentoNFe()
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    Public Function BuscaInutilizacaoNFe() As List(Of NFeInutilizacao)
        Try
            Return obj.BuscaInutilizacaoNFe()
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    Public Function BuscaCartaCorrecao() As List(Of NFeInfo)
        Try
            Return obj.BuscaCartaCorrecao()
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' The schema directory is passed to the DAL untouched; the other manifestation and CT-e
    ''' queries below forward it the same way.
    ''' </summary>
    Public Function BuscaConsultaNFeManifestacaoDestinatario(pstrDiretorioSchemas As String) As List(Of NFeConsultaDest)
        Try
            Return obj.BuscaConsultaNFeManifestacaoDestinatario(pstrDiretorioSchemas)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    Public Function BuscaRecepcaoEventoNFeManifestacaoDestinatario(pstrDiretorioSchemas As String) As List(Of RecepcaoEvento)
        Try
            Return obj.BuscaRecepcaoEventoNFeManifestacaoDestinatario(pstrDiretorioSchemas)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    Public Function BuscaDownloadNFeManifestacaoDestinatario(pstrDiretorioSchemas As String) As List(Of DownloadNF)
        Try
            Return obj.BuscaDownloadNFeManifestacaoDestinatario(pstrDiretorioSchemas)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    Public Function BuscaComprovanteEntregaCTe(pstrDiretorioSchemas As String) As List(Of CTeComprovanteEntrega)
        Try
            Return obj.BuscaComprovanteEntregaCTe(pstrDiretorioSchemas)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    Public Function BuscaDesacordoCTe(pstrDiretorioSchemas As String) As List(Of CTeDesacordo)
        Try
            Return obj.BuscaDesacordoCTe(pstrDiretorioSchemas)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
End Class
