' Hands NF-e DANFE report building to DanfeNFeDAL, passing the caller's report ByRef so it can be
' filled or replaced, and rethrows failures keeping only the message.
Imports SollaVia.DAL
Imports DevExpress.XtraReports.UI

Public Class DanfeNFeBLL
    Implements IDanfeNFe

    Private obj As DanfeNFeDAL = New DanfeNFeDAL

    Public Sub RetornaDanfeNFe(pstrArquivoXML As String, ByRef pReport As XtraReport) Implements IDanfeNFe.RetornaDanfeNFe
        Try
            obj.RetornaDanfeNFe(pstrArquivoXML, pReport)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub
End Class
