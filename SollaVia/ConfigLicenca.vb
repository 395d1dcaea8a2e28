' Looks up installations for the typed user name and password, shows them in a grid, and activates
' the chosen one. The activate button is shown only after a lookup returns rows. Activation reuses
' the same credentials, writes a system log entry and closes the form.
Imports SollaVia.BLL
Imports SollaVia.Modelos

Public Class ConfigLicenca

    Private Sub ConfigLicenca_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.WindowState = FormWindowState.Normal

    End Sub

    Private Sub conectarButton_Click(sender As Object, e As EventArgs) Handles conectarButton.Click

        Try

            Dim obj As New ConfigLicencaBLL

            licencaDataGridView.DataSource = obj.ProcurarPorInstalacao(Me.usuarioTextBox.Text, Me.senhaTextBox.Text)

            '' ocultando coluna id_perfil_cliente
            licencaDataGridView.Columns("id_perfil_cliente").Visible = False


            ' An empty result hides the activate button, so activation is not offered for an empty
            ' grid.
            If licencaDataGridView.RowCount = 0 Then
                MessageBox.Show("Não existe nenhuma instalação para o usuário [" + usuarioTextBox.Text + "]", RalvatraInfo.Sistema, MessageBoxButtons.OK, MessageBoxIcon.Information)
                ativarButton.Visible = False
            Else
                ativarButton.Visible = True
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, RalvatraInfo.Sistema, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub ativarButton_Click(sender As Object, e As EventArgs) Handles ativarButton.Click

        Try

            Dim info As New ConfigLicencaInfo

            ' Cells are read by position, so index 0 must hold id_perfil_cliente and index 1 the
            ' name, matching the column order of the returned data.
            info.id_perfil_cliente = Convert.ToInt32(licencaDataGridView.CurrentRow.Cells(0).Value.ToString)
            info.nome = licencaDataGridView.CurrentRow.Cells(1).Value.ToString

            Dim obj As New ConfigLicencaBLL

            obj.AtivarInstalacao(info, Me.usuarioTextBox.Text, Me.senhaTextBox.Text)

            '' atuaizando log do sistema

            Dim logInfo As New LogSistemaInfo
            logInfo.ID = CStr(1011)

            Dim logObj As New LogSistemaBLL
            logObj.BancoDados(logInfo)

            ' The form closes only if activation and logging both succeed; any exception leaves it
            ' open and shows the message.
            Me.Close()

        Catch ex As Exception
            MessageBox.Show(ex.Message, RalvatraInfo.Sistema, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

End Class
