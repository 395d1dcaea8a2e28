''' <summary>
''' Loads the stored communication record and shows its client IP, or a red warning when validation
''' fails; the user can detect the current client IP and confirm it, which saves that IP with the
''' current time as ping.
''' </summary>
Public Class ConfigComunicacao

    Private obj As New BLL.ConfigComunicacaoBLL
    Private comunicacao As New Modelos.ConfigComunicacaoInfo

    Private Sub ConfigComunicacao_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The loaded record is kept in the field, so confirming later updates this same object.
        comunicacao = obj.BuscaConfigComunicacao(comunicacao)
        If obj.ValidaConfigComunicacao() Then
            resultadoLabel.Text = comunicacao.ip_cliente
        Else
            resultadoLabel.Text = "Não dectado nenhuma comunicação"
            resultadoLabel.ForeColor = Color.Red
        End If
    End Sub
    Private Sub comunicaButton_Click(sender As Object, e As EventArgs) Handles comunicaButton.Click
        Try
            resultadoLabel.Text = obj.IPCliente()
            resultadoLabel.ForeColor = Color.Blue
            ' Confirming is possible only after detection succeeds, because the catch below
            ' disables it.
            confirmaButton.Enabled = True
        Catch ex As Exception
            confirmaButton.Enabled = False
            MessageBox.Show(ex.Message, Modelos.RalvatraInfo.Sistema, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub confirmaButton_Click(sender As Object, e As EventArgs) Handles confirmaButton.Click
        Try
            ' The IP is read back from the label, so whatever text it shows is what gets saved.
            comunicacao.ip_cliente = resultadoLabel.Text
            comunicacao.ping = DateTime.Now.ToString

            obj.Atualizar(comunicacao)
            ' The form closes only if Atualizar does not throw; on error it stays open.
            Me.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, Modelos.RalvatraInfo.Sistema, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class
