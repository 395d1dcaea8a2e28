' Business layer for DANFE lookups. It makes the portal search require at least one filter, and it
' checks that an XML path is given and exists before asking the DAL which DANFE type it is. Both
' paths use one shared DanfeDAL and rethrow failures as plain Exceptions that keep only the
' message.
Imports SollaVia.DAL
Imports SollaVia.Modelos

Public Class DanfeBLL
    Implements IDanfe

    Private obj As DanfeDAL = New DanfeDAL

    Public Function RetornaDanfePortal(pintNotaFiscal As Integer, pintSerie As Integer, pdtaDataEmissao As Date?, pstrCnpjCpf As String, pstrRazaoSocial As String) As DataSet Implements IDanfe.RetornaDanfePortal
        Try
            Validar(pintNotaFiscal, pintSerie, pdtaDataEmissao, pstrCnpjCpf, pstrRazaoSocial)

            Return obj.RetornaDanfePortal(pintNotaFiscal, pintSerie, pdtaDataEmissao, pstrCnpjCpf, pstrRazaoSocial)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    Private Sub Validar(pintNotaFiscal As Integer, pintSerie As Integer, pdtaDataEmissao As Date?, pstrCnpjCpf As String, pstrRazaoSocial As String)
        ' Throws only when every filter is empty; for example, nota 0 with série 1 and nothing
        ' else passes because série is non-zero.
        If pintNotaFiscal = 0 And pintSerie = 0 And pdtaDataEmissao Is Nothing And String.IsNullOrEmpty(pstrCnpjCpf) And String.IsNullOrEmpty(pstrRazaoSocial) Then
            Throw New Exception("Favor informar o preenchimento de pelo menos um campo")
        End If
    End Sub

    Public Function TipoDanfe(pstrArquivoXML As String) As enuDANFE Implements IDanfe.TipoDanfe
        Try
            Validar(pstrArquivoXML)

            Return obj.TipoDanfe(pstrArquivoXML)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' The empty-path case is reported first, so a Nothing path never reaches IO.File.Exists.
    ''' </summary>
    Private Sub Validar(pstrArquivoXML As String)
        If String.IsNullOrEmpty(pstrArquivoXML) Then
            Throw New Exception("É obrigatório selecionar um arquivo XML da NF-e/CC-e")
        ElseIf Not IO.File.Exists(pstrArquivoXML) Then
            Throw New Exception("Arquivo XML da NF-e/CC-e Inexistente")
        End If
    End Sub
End Class
