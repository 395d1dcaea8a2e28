Imports SollaVia.Modelos

Public Class EnviarEmailManualmente

    Private infoEmailDanfe As EmailDanfeInfo

    Public Sub New(ByRef pinfoEmailDanfe As EmailDanfeInfo)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.infoEmailDanfe = pinfoEmailDanfe

    End Sub

    Private Sub EnviarEmailManualmente_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load

        ' Preencher os campos
        Me.deTextBox.Text = Me.infoEmailDanfe.email
        Me.paraTextBox.Text = Me.infoEmailDanfe.para_destinatario
        Me.tituloTextBox.Text = Me.infoEmailDanfe.titulo
        Me.mensagemRichEditControl.HtmlText = Me.infoEmailDanfe.mensagem_destinatario
        Me.infoEmailDanfe.abortarenvioemail = True

    End Sub

    Private Sub voltarButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles voltarButton.Click

        ' Esc also lands here through CancelButton; closing from the title bar skips this and
        ' keeps the flag as set at Load.
        Me.infoEmailDanfe.abortarenvioemail = True
        Me.Close()

    End Sub

    Private Sub enviarButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles enviarButton.Click

        ' Enviar email
        Me.infoEmailDanfe.para_destinatario = Me.paraTextBox.Text
        Me.infoEmailDanfe.titulo = Me.tituloTextBox.Text
        Me.infoEmailDanfe.mensagem_destinatario = Me.mensagemRichEditControl.HtmlText
        Me.infoEmailDanfe.abortarenvioemail = False

        ' Close with no DialogResult makes ShowDialog return Cancel here too, so callers tell send
        ' from abort only by abortarenvioemail.
        Me.Close()

    End Sub
End Class
