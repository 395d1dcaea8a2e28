' Loads the notification settings into three check boxes and saves the edited values back. The BLL
' object and the settings record are form fields, so the record read at load is the same one
' updated on confirm. Any other values that record holds carry over unchanged.
Imports SollaVia.BLL
Imports SollaVia.Modelos

Public Class ConfigNotificacao

    Dim obj As New ConfigNotificacaoBLL
    Dim infoconfignotificacao As New ConfigNotificacaoInfo

    Private Sub ConfigNotificacao_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.infoconfignotificacao = Me.obj.BuscaConfigNotificacao(Me.infoconfignotificacao)

        Me.informacaoCheckBox.Checked = Me.infoconfignotificacao.desabilitar_informacao
        Me.avisoCheckBox.Checked = Me.infoconfignotificacao.desabilitar_aviso
        Me.erroCheckBox.Checked = Me.infoconfignotificacao.desabilitar_erro

    End Sub

    Private Sub confirmaButton_Click(sender As Object, e As EventArgs) Handles confirmaButton.Click

        Try

            ' A checked box means that notification type is disabled, matching the desabilitar_
            ' flags read at load.
            Me.infoconfignotificacao.desabilitar_informacao = Me.informacaoCheckBox.Checked
            Me.infoconfignotificacao.desabilitar_aviso = Me.avisoCheckBox.Checked
            Me.infoconfignotificacao.desabilitar_erro = Me.erroCheckBox.Checked

            Me.obj.Atualizar(Me.infoconfignotificacao)

            Me.Close()

        Catch ex As Exception
            Windows.Forms.MessageBox.Show(ex.Message, RalvatraInfo.Sistema, Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
        End Try

    End Sub

End Class
