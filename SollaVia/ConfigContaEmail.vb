' Edits the stored e-mail account settings and signature, proves them by sending a test message
' before saving, and saves the result. The load handler fills the form from the record returned by
' ConfigContaEmailBLL. The confirm and test buttons both go through EnviarEmail, which sends a
' test to the account's own address and, on success, copies the form values into the shared
' infoconfigcontaemail record and marks it validated. Confirm reads that flag to decide whether a
' new test is needed. It then stores any signature image as a local copy and saves the record
' through Atualizar.
Imports SollaVia.BLL
Imports SollaVia.Modelos
Imports System.IO
Public Class ConfigContaEmail

    Dim obj As New ConfigContaEmailBLL
    ''' <summary>
    ''' Shared between handlers; its contaemailvalidado flag carries the result of the last test
    ''' send until confirm saves the record.
    ''' </summary>
    Dim infoconfigcontaemail As ConfigContaEmailInfo

    Private Sub ConfigContaEmail_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            infoconfigcontaemail = New ConfigContaEmailInfo
            infoconfigcontaemail = obj.BuscaConfigContaEmail(infoconfigcontaemail)

            servicoemailCheckBox.Checked = obj.ServicoEmailAutomatico()

            emailTextBox.Text = infoconfigcontaemail.email
            nomeexibicaoemailTextBox.Text = infoconfigcontaemail.nomeexibicaoemail
            senhaTextBox.Text = infoconfigcontaemail.senha
            smtpTextBox.Text = infoconfigcontaemail.smtp
            portaTextBox.Text = infoconfigcontaemail.porta
            sslCheckBox.Checked = infoconfigcontaemail.ssl
            ' An image path takes precedence over text; a stored path whose file no longer exists
            ' leaves neither option selected and does not fall back to the stored text.
            If Not String.IsNullOrEmpty(infoconfigcontaemail.assinaturaimagem) Then
                If File.Exists(infoconfigcontaemail.assinaturaimagem) Then
                    ' Setting the dialog's FileName keeps the stored path available, since confirm
                    ' takes the saved copy's extension and EnviarEmail takes the attachment path
                    ' from it.
                    assinaturaOpenFileDialog.FileName = infoconfigcontaemail.assinaturaimagem
                    assinaturaPictureBox.ImageLocation = infoconfigcontaemail.assinaturaimagem
                    imagemRadioButton.Checked = True
                End If
            ElseIf Not String.IsNullOrEmpty(infoconfigcontaemail.assinaturatexto) Then
                assinaturaTextBox.Text = infoconfigcontaemail.assinaturatexto
                textoRadioButton.Checked = True
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, RalvatraInfo.Sistema, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub ConfigContaEmail_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Me.Dispose()
    End Sub

    Private Sub confirmaButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles confirmaButton.Click
        Try
            ' Only the fields used to connect and authenticate are compared, so a change to the
            ' display name or the signature alone keeps an account validated.
            If infoconfigcontaemail.contaemailvalidado Then
                If infoconfigcontaemail.email <> emailTextBox.Text Or _
                    infoconfigcontaemail.senha <> senhaTextBox.Text Or _
                    infoconfigcontaemail.smtp <> smtpTextBox.Text Or _
                    infoconfigcontaemail.porta <> portaTextBox.Text Or _
                    infoconfigcontaemail.ssl <> sslCheckBox.Checked Then
                    MessageBox.Show("Houve alteração na Conta de E-mail. O sistema precisa validar novamente enviando um e-mail de teste.", RalvatraInfo.Sistema, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    infoconfigcontaemail.contaemailvalidado = False
                End If
            End If
            If Not infoconfigcontaemail.contaemailvalidado Then
                ' If the send fails, EnviarEmail rethrows, the Catch below shows the message, and
                ' the form stays open without saving; if all four connection fields are blank, it
                ' returns without sending and the blank settings are saved unvalidated.
                EnviarEmail()
                If infoconfigcontaemail.contaemailvalidado Then
                    MessageBox.Show("E-mail de teste validado com sucesso. Favor verificar o recebimento deste e-mail na Caixa de Entrada da respectiva conta de e-mail.", RalvatraInfo.Sistema, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
            infoconfigcontaemail.email = emailTextBox.Text
            infoconfigcontaemail.nomeexibicaoemail = nomeexibicaoemailTextBox.Text
            infoconfigcontaemail.senha = senhaTextBox.Text
            infoconfigcontaemail.smtp = smtpTextBox.Text
            infoconfigcontaemail.porta = portaTextBox.Text
            infoconfigcontaemail.ssl = sslCheckBox.Checked
            ' Both signatures are cleared first so at most one of them is saved; an image option
            ' with no picture loaded saves neither.
            infoconfigcontaemail.assinaturaimagem = String.Empty
            infoconfigcontaemail.assinaturatexto = String.Empty
            If imagemRadioButton.Checked Then
                If assinaturaPictureBox.Image IsNot Nothing Then
                    Dim bmp As New Bitmap(assinaturaPictureBox.Image)
                    Dim strpathassinatura As String = String.Empty
                    '' Cria a pasta de Assinatura        
                    If Not Directory.Exists(Directory.GetCurrentDirectory & Path.DirectorySeparatorChar & "email") Then
                        Directory.CreateDirectory(Directory.GetCurrentDirectory & Path.DirectorySeparatorChar & "email")
                    End If
                    Dim fileinfo As New FileInfo(assinaturaOpenFileDialog.FileName)
                    ' For example, a chosen C:\logo.png is written as email\assinatura.png under
                    ' the current directory, replacing any earlier signature saved with that
                    ' extension.
                    strpathassinatura = Directory.GetCurrentDirectory & Path.DirectorySeparatorChar & "email" & Path.DirectorySeparatorChar & "assinatura" & fileinfo.Extension
                    ' The image is saved in the same format the picture box loaded it in, so the
                    ' extension taken from the chosen file stays consistent with the content.
                    bmp.Save(strpathassinatura, assinaturaPictureBox.Image.RawFormat)
                    bmp.Dispose()
                    infoconfigcontaemail.assinaturaimagem = strpathassinatura
                End If
            ElseIf textoRadioButton.Checked Then
                infoconfigcontaemail.assinaturatexto = assinaturaTextBox.Text
            End If
            ' Only this call saves; test sends before it change the record in memory only.
            obj.Atualizar(infoconfigcontaemail)
            Me.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, RalvatraInfo.Sistema, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub selecionaimagemButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles selecionaimagemButton.Click
        If assinaturaOpenFileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The old image is detached before it is disposed, so the picture box never paints a
            ' disposed image.
            Dim imagemanterior As Image = assinaturaPictureBox.Image
            assinaturaPictureBox.Image = Nothing
            If imagemanterior IsNot Nothing Then imagemanterior.Dispose()
            assinaturaPictureBox.Refresh()
            ' Loading from an in-memory copy of the bytes leaves no lock on the chosen file, so it
            ' can still be overwritten or deleted while shown.
            assinaturaPictureBox.Image = Image.FromStream(New MemoryStream(File.ReadAllBytes(assinaturaOpenFileDialog.FileName.ToString)))
        End If
    End Sub

    Private Sub excluiimagemButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles excluiimagemButton.Click
        ' With no image loaded, confirm saves no signature image even if the image option stays
        ' selected.
        assinaturaPictureBox.Image = Nothing
    End Sub

    Private Sub textoRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles textoRadioButton.CheckedChanged
        ' The handler runs when the option is both checked and unchecked, so Panel1 collapses with
        ' the text option and is restored when it is cleared.
        assinaturaSplitContainer.Panel1Collapsed = textoRadioButton.Checked
    End Sub

    Private Sub imagemRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imagemRadioButton.CheckedChanged
        assinaturaSplitContainer.Panel2Collapsed = imagemRadioButton.Checked
    End Sub

    Private Sub testarButton_Click(sender As System.Object, e As System.EventArgs) Handles testarButton.Click
        Try
            ' A successful test marks the in-memory record validated, so a later confirm without
            ' further connection changes saves without sending again.
            EnviarEmail()
            ' This shows only when EnviarEmail actually sent the message; a skipped send leaves the
            ' account marked not validated.
            If infoconfigcontaemail.contaemailvalidado Then
                MessageBox.Show("E-mail de teste enviado com sucesso. Favor verificar o recebimento deste e-mail na Caixa de Entrada da respectiva conta de e-mail.", RalvatraInfo.Sistema, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, RalvatraInfo.Sistema, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Sends a test message from the account to its own address using the current form values, then
    ''' copies those values into the shared record and marks it validated.
    ''' </summary>
    Private Sub EnviarEmail()
        Try
            Dim objinfo As New EmailDanfeInfo
            objinfo.para_destinatario = emailTextBox.Text
            objinfo.titulo = "Teste de Envio de E-mail [SollaVia Service]"
            objinfo.mensagem_destinatario = "Teste de Envio de E-mail [SollaVia Service]"
            objinfo.email = emailTextBox.Text
            objinfo.nomeexibicaoemail = nomeexibicaoemailTextBox.Text
            objinfo.senha = senhaTextBox.Text
            objinfo.smtp = smtpTextBox.Text
            objinfo.porta = portaTextBox.Text
            objinfo.ssl = sslCheckBox.Checked
            objinfo.assinaturaimagem = String.Empty
            objinfo.assinaturatexto = String.Empty
            ' And evaluates all four tests, and the send is skipped only when every connection
            ' field is blank; any one filled field leads to a send attempt.
            If String.IsNullOrEmpty(objinfo.email) And String.IsNullOrEmpty(objinfo.senha) And String.IsNullOrEmpty(objinfo.smtp) And String.IsNullOrEmpty(objinfo.porta) Then
                infoconfigcontaemail.email = objinfo.email
                infoconfigcontaemail.nomeexibicaoemail = objinfo.nomeexibicaoemail
                infoconfigcontaemail.senha = objinfo.senha
                infoconfigcontaemail.smtp = objinfo.smtp
                infoconfigcontaemail.porta = objinfo.porta
                infoconfigcontaemail.ssl = objinfo.ssl
                infoconfigcontaemail.assinaturaimagem = objinfo.assinaturaimagem
                infoconfigcontaemail.assinaturatexto = objinfo.assinaturatexto
                infoconfigcontaemail.contaemailvalidado = False
                Exit Sub
            End If
            If imagemRadioButton.Checked Then
                ' The test attaches the signature from the originally chosen file's path, not the
                ' copy that confirm later saves.
                objinfo.assinaturaimagem = assinaturaOpenFileDialog.FileName.ToString
            ElseIf textoRadioButton.Checked Then
                objinfo.assinaturatexto = assinaturaTextBox.Text
            End If
            ' Any failure in the send skips the copying below, so the record keeps its previous
            ' values and validation flag.
            obj.EnviarEmail(enuTipoEnvioEmail.Danfe, objinfo)
            infoconfigcontaemail.email = objinfo.email
            infoconfigcontaemail.nomeexibicaoemail = objinfo.nomeexibicaoemail
            infoconfigcontaemail.senha = objinfo.senha
            infoconfigcontaemail.smtp = objinfo.smtp
            infoconfigcontaemail.porta = objinfo.porta
            infoconfigcontaemail.ssl = objinfo.ssl
            infoconfigcontaemail.assinaturaimagem = objinfo.assinaturaimagem
            infoconfigcontaemail.assinaturatexto = objinfo.assinaturatexto
            infoconfigcontaemail.contaemailvalidado = True
        Catch ex As Exception
            ' Only the message is kept, which is what each caller's Catch displays.
            Throw New Exception(ex.Message)
        End Try
    End Sub

End Class
