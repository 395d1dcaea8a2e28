' Forwards CC-e DANFE report building and CC-e suspension to one shared DanfeCCeDAL, rethrowing
' failures as plain Exceptions with the original message.
Imports SollaVia.DAL
Imports DevExpress.XtraReports.UI

Public Class DanfeCCeBLL
    Implements IDanfeCCe

    Private obj As DanfeCCeDAL = New DanfeCCeDAL

    ''' <summary>
    ''' pReport is ByRef and handed straight to the DAL, which may replace the caller's report
    ''' object.
    ''' </summary>
    Public Sub RetornaDanfeCCe(pstrArquivoXML As String, ByRef pReport As XtraReport) Implements IDanfeCCe.RetornaDanfeCCe
        Try
            obj.RetornaDanfeCCe(pstrArquivoXML, pReport)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    Public Sub SuspendeCCe(pstrIdChaveNFe As String, pintIdXmlReceita As Integer) Implements IDanfeCCe.SuspendeCCe
        Try
            obj.SuspendeCCe(pstrIdChaveNFe, pintIdXmlReceita)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub
End Class
