' A Windows Forms dialog for editing the program's working folders: output, unsigned XML, signed
' XML, validation, sending, communication and input, plus a flag about creating the input folder.
' On load it asks ConfigDiretorioBLL for the stored settings and fills the fields only when
' ValidaConfigDiretorio reports true. Each browse button opens its own folder dialog and copies
' the chosen path into the matching text box. Nothing is written until confirm rebuilds the whole
' record from the controls and passes it to Atualizar. Load and save errors are shown in a message
' box titled with RalvatraInfo.Sistema.
Imports SollaVia.Modelos
Imports SollaVia.BLL

Public Class ConfigDiretorio

    Private Sub ConfigDiretorio_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            Dim obj As New ConfigDiretorioInfo
            Dim bll As New ConfigDiretorioBLL

            ' The empty instance is passed in and the returned object replaces it. If
            ' ValidaConfigDiretorio is false, every control keeps its designer default.
            obj = bll.BuscaConfigDiretorio(obj)
            If bll.ValidaConfigDiretorio Then
                'Se existir ele vai preencher os objetos com as informações de configuração dos diretórios
                diretoriosaidaTextBox.Text = obj.diretorio_saida
                diretoriosemassinadoTextBox.Text = obj.diretorio_xmlsemassinado
                diretorioassinadoTextBox.Text = obj.diretorio_xmlassinado
                diretoriovalidacaoTextBox.Text = obj.diretorio_validacao
                diretorioenvioTextBox.Text = obj.diretorio_envio
                diretoriocomunicacaoTextBox.Text = obj.diretorio_comunicacao
                diretorioentradaTextBox.Text = obj.diretorio_entrada
                ' The save handler writes this flag as Convert.ToInt32 of the checkbox, so checked
                ' is stored as 1 and unchecked as 0. Converting back gives checked for 1 and
                ' unchecked for 0.
                criapastaentradaCheckBox.Checked = Convert.ToBoolean(obj.criapasta_entrada)
            End If
        Catch ex As Exception
            ' A failure here is reported, but the form still opens, with whatever fields were
            ' filled before the exception.
            MessageBox.Show(ex.Message, RalvatraInfo.Sistema, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Every browse handler follows this pattern with its own dialog. Cancelling the dialog leaves
    ''' the text box as it was, so a loaded or typed path is kept.
    ''' </summary>
    Private Sub diretoriosaidaButton_Click(sender As Object, e As EventArgs) Handles diretoriosaidaButton.Click
        Dim result As DialogResult

        ' ShowDialog blocks until the user closes the folder dialog.
        result = saidaFolderBrowserDialog.ShowDialog()

        If (result = DialogResult.OK) Then
            diretoriosaidaTextBox.Text = saidaFolderBrowserDialog.SelectedPath
        End If
    End Sub


    Private Sub diretoriosemassinadoButton_Click(sender As Object, e As EventArgs) Handles diretoriosemassinadoButton.Click
        Dim result As DialogResult

        result = semassinadoFolderBrowserDialog.ShowDialog()

        If (result = DialogResult.OK) Then
            diretoriosemassinadoTextBox.Text = semassinadoFolderBrowserDialog.SelectedPath
        End If
    End Sub

    Private Sub diretorioassinadoButton_Click(sender As Object, e As EventArgs) Handles diretorioassinadoButton.Click
        Dim result As DialogResult

        result = assinadoFolderBrowserDialog.ShowDialog()

        If (result = DialogResult.OK) Then
            diretorioassinadoTextBox.Text = assinadoFolderBrowserDialog.SelectedPath
        End If
    End Sub

    Private Sub diretoriovalidacaoButton_Click(sender As Object, e As EventArgs) Handles diretoriovalidacaoButton.Click
        Dim result As DialogResult

        result = validacaoFolderBrowserDialog.ShowDialog()

        If (result = DialogResult.OK) Then
            diretoriovalidacaoTextBox.Text = validacaoFolderBrowserDialog.SelectedPath
        End If
    End Sub

    Private Sub diretorioenvioButton_Click(sender As Object, e As EventArgs) Handles diretorioenvioButton.Click
        Dim result As DialogResult

        result = envioFolderBrowserDialog.ShowDialog()

        If (result = DialogResult.OK) Then
            diretorioenvioTextBox.Text = envioFolderBrowserDialog.SelectedPath
        End If
    End Sub

    Private Sub diretoriocomunicacaoButton_Click_1(sender As Object, e As EventArgs) Handles diretoriocomunicacaoButton.Click
        Dim result As DialogResult

        result = comunicacaoFolderBrowserDialog.ShowDialog()

        If (result = DialogResult.OK) Then
            diretoriocomunicacaoTextBox.Text = comunicacaoFolderBrowserDialog.SelectedPath
        End If
    End Sub

    Private Sub diretorioentradaButton_Click(sender As Object, e As EventArgs) Handles diretorioentradaButton.Click
        Dim result As DialogResult

        result = entradaFolderBrowserDialog.ShowDialog()

        If (result = DialogResult.OK) Then
            diretorioentradaTextBox.Text = entradaFolderBrowserDialog.SelectedPath
        End If
    End Sub


    ''' <summary>
    ''' Every field is taken from the controls as they stand, so an empty text box is saved as an
    ''' empty path. Paths are not checked here.
    ''' </summary>
    Private Sub confirmaButton_Click(sender As Object, e As EventArgs) Handles confirmaButton.Click
        Try
            Dim obj As New ConfigDiretorioInfo
            obj.diretorio_saida = diretoriosaidaTextBox.Text
            obj.diretorio_entrada = diretorioentradaTextBox.Text
            obj.diretorio_xmlsemassinado = diretoriosemassinadoTextBox.Text
            obj.diretorio_xmlassinado = diretorioassinadoTextBox.Text
            obj.diretorio_validacao = diretoriovalidacaoTextBox.Text
            obj.diretorio_envio = diretorioenvioTextBox.Text
            obj.diretorio_comunicacao = diretoriocomunicacaoTextBox.Text
            ' A checked box becomes 1 and an unchecked box becomes 0.
            obj.criapasta_entrada = Convert.ToInt32(criapastaentradaCheckBox.Checked)
            Dim bll As New ConfigDiretorioBLL

            bll.Atualizar(obj)

            ' The form closes only if Atualizar returned without throwing. On an error the form
            ' stays open with the user's entries, so they can be corrected and confirmed again.
            Me.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, RalvatraInfo.Sistema, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class
