Imports System.Windows.Forms

Public Class FormulariosTests

    <Fact>
    Public Sub CadaFormularioCriaComSeusRecursosEControles()
        Dim formularios As New List(Of Func(Of Form)) From {
            Function() New SollaVia.MonitorNfe, Function() New SollaVia.ConfigServer, Function() New SollaVia.ConfigDiretorio,
            Function() New SollaVia.ConfigCertificado, Function() New SollaVia.ConfigComunicacao, Function() New SollaVia.ConfigNotificacao,
            Function() New SollaVia.ConfigContaEmail, Function() New SollaVia.ConfigDanfe, Function() New SollaVia.ConfigLicenca,
            Function() New SollaVia.VisualizaDanfe, Function() New SollaVia.ConsultaDanfePortal, Function() New SollaVia.MonitorLog,
            Function() New SollaVia.Sobre, Function() New SollaVia.EnviarEmailManualmente(New EmailDanfeInfo)}
        For Each cria In formularios
            Using formulario As Form = cria()
                Assert.NotEmpty(formulario.Controls)
                Assert.NotNull(formulario.Icon)
            End Using
        Next
    End Sub
End Class
