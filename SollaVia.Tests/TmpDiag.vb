Public Class TmpDiag
    <Fact>
    Public Sub Diag()
        Dim p As New SollaVia.WS.NfeStatusServico4.nfe.homologacao.sp.NFeStatusServico4
        Throw New Exception(AppDomain.CurrentDomain.SetupInformation.ConfigurationFile & " | " & p.Url)
    End Sub
End Class
