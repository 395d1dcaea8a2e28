Imports System.Windows.Forms
Imports System.Security.Cryptography.X509Certificates
Imports SollaVia.Modelos
Imports SollaVia.BLL

''' <summary>
''' Lets the user pick a certificate through ConfigCertificadoBLL, show its subject and validity
''' period, and save the choice. On load, the stored subject is fetched and shown if the BLL's
''' validation passes. The select button fills the shared infoCertificado field, which both the
''' display routine and the confirm handler read. Confirming builds a ConfigCertificadoInfo from
''' that field, saves it and closes the form.
''' </summary>
Public Class ConfigCertificado

    ''' <summary>
    ''' Starts as an empty certificate, not Nothing.
    ''' </summary>
    Private infoCertificado As New X509Certificate2

    Private Sub ConfigCertificado_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Dim configcert As New ConfigCertificadoInfo, obj As New ConfigCertificadoBLL

            ' Only the stored subject is shown here, not the validity period.
            configcert = obj.BuscaConfigCertificado(configcert)
            ' ValidaConfigCertificado takes no arguments, so the text box is filled only when the
            ' BLL's own check passes; otherwise it stays blank.
            If obj.ValidaConfigCertificado() Then
                dadoscertificadoTextBox.Text = configcert.SubjectCertificado
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, RalvatraInfo.Sistema, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub selecionaButton_Click(sender As Object, e As EventArgs) Handles selecionaButton.Click
        Dim objBLL As New ConfigCertificadoBLL
        ' The shared field is handed to the BLL with True; a False result leaves the text box as
        ' it was.
        Dim resposta As Boolean = objBLL.SelecionarCertificado(infoCertificado, True)

        If resposta Then
            DemonstraDadosCertificado()
        End If
    End Sub
    Private Sub confirmaButton_Click(sender As Object, e As EventArgs) Handles confirmaButton.Click
        Try
            Dim conf As New ConfigCertificadoInfo
            Try
                ' Reading Subject on an empty certificate throws; the catch below turns that into
                ' a "no certificate" record.
                conf.SubjectCertificado = infoCertificado.Subject
                conf.SemCertificado = False
            Catch ex As Exception
                ' Only these two message texts mark the record as having no certificate; any other
                ' exception leaves conf with its defaults, which are still saved below.
                If ex.Message.Contains("m_safeCertContext") Or ex.Message.Contains("Certificate instance is empty") Then
                    conf.SubjectCertificado = Nothing
                    conf.SemCertificado = True
                End If
            Finally
                ' This runs whether or not reading the subject threw; if Atualizar throws, the
                ' form stays open and the outer handler shows the error.
                Dim objBLL As New ConfigCertificadoBLL
                objBLL.Atualizar(conf)

                Me.Close()
            End Try
        Catch ex As Exception
            MessageBox.Show(ex.Message, RalvatraInfo.Sistema, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub DemonstraDadosCertificado()
        If infoCertificado IsNot Nothing Then
            ' The dates are joined as text in the current culture's format.
            dadoscertificadoTextBox.Text = "[Sujeito]" & vbNewLine & _
                                        infoCertificado.Subject & vbNewLine & vbNewLine & _
                                            "[Validade]" & vbNewLine & _
                                            infoCertificado.NotBefore & " à " & _
                                            infoCertificado.NotAfter
        End If
    End Sub
End Class
