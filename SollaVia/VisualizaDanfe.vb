' Provides a form for viewing fiscal documents as DANFE reports, either from a chosen XML file or
' by searching a portal with optional filters. In file mode, DanfeBLL decides whether the file is
' an NF-e or a CC-e, and the matching BLL class fills the matching report, which is then shown in
' a print preview. In portal mode, the typed filters are normalized and passed to DanfeBLL, and
' the resulting DataSet goes to ConsultaDanfePortal. Every long-running step is wrapped in a wait
' form that is closed before the next screen opens or an error is shown.
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraSplashScreen
Imports SollaVia.BLL
Imports SollaVia.Modelos
Imports SollaVia.Modelos.RalvatraInfo

Public Class VisualizaDanfe

    ''' <summary>
    ''' The chosen path is copied into the text box only when the dialog is confirmed, so cancelling
    ''' keeps the previous path.
    ''' </summary>
    Private Sub arquivoxmldanfeButton_Click(sender As System.Object, e As System.EventArgs) Handles arquivoxmldanfeButton.Click
        Dim resultadoDialogo = xmldanfeOpenFileDialog.ShowDialog
        If resultadoDialogo = DialogResult.OK Then arquivoxmldanfeTextBox.Text = xmldanfeOpenFileDialog.FileName
    End Sub

    Private Sub voltarButton_Click(sender As System.Object, e As System.EventArgs) Handles voltarButton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The report type is taken from the XML file's content. A file that is neither NF-e nor CC-e
    ''' leaves this handler without any report or message.
    ''' </summary>
    Private Sub visualizarButton_Click(sender As System.Object, e As System.EventArgs) Handles visualizarButton.Click
        Try
            Dim objDanfeBLL As New DanfeBLL
            If objDanfeBLL.TipoDanfe(arquivoxmldanfeTextBox.Text) = enuDANFE.NFE Then
                ' The wait form is shown only after the type check, so the catch below has to test
                ' whether it is open before closing it.
                SplashScreenManager.ShowForm(Me, GetType(aguardeWaitForm), True, True, False)
                SplashScreenManager.Default.SetWaitFormCaption("Gerando")
                SplashScreenManager.Default.SetWaitFormDescription("DANFE NF-e")
                'Instanciando o relatório
                Dim rptDANFE As New danfenfeXtraReport
                Dim objDanfeNFeBLL As New DanfeNFeBLL
                ' The BLL fills the report instance passed in, and this form only previews it
                ' afterwards.
                objDanfeNFeBLL.RetornaDanfeNFe(arquivoxmldanfeTextBox.Text, rptDANFE)
                ' The wait form is closed before ShowPreview, which opens the preview window.
                SplashScreenManager.CloseForm()
                Dim printTool = New DevExpress.XtraReports.UI.ReportPrintTool(rptDANFE)
                With printTool.PrintingSystem
                    ' Hides the Parameters command in the preview, so the user cannot change the
                    ' values the BLL filled in.
                    If .GetCommandVisibility(DevExpress.XtraPrinting.PrintingSystemCommand.Parameters) <> DevExpress.XtraPrinting.CommandVisibility.None Then .SetCommandVisibility(DevExpress.XtraPrinting.PrintingSystemCommand.Parameters, DevExpress.XtraPrinting.CommandVisibility.None)
                End With
                printTool.ShowPreview()
            ElseIf objDanfeBLL.TipoDanfe(arquivoxmldanfeTextBox.Text) = enuDANFE.CCE Then
                SplashScreenManager.ShowForm(Me, GetType(aguardeWaitForm), True, True, False)
                SplashScreenManager.Default.SetWaitFormCaption("Gerando")
                SplashScreenManager.Default.SetWaitFormDescription("DANFE CC-e")
                'Instanciando o relatório
                Dim rptDaniece As New danfecceXtraReport
                Dim objDanfeCCeBLL As New DanfeCCeBLL
                objDanfeCCeBLL.RetornaDanfeCCe(arquivoxmldanfeTextBox.Text, rptDaniece)
                SplashScreenManager.CloseForm()
                Dim printTool = New DevExpress.XtraReports.UI.ReportPrintTool(rptDaniece)
                With printTool.PrintingSystem
                    If .GetCommandVisibility(DevExpress.XtraPrinting.PrintingSystemCommand.Parameters) <> DevExpress.XtraPrinting.CommandVisibility.None Then .SetCommandVisibility(DevExpress.XtraPrinting.PrintingSystemCommand.Parameters, DevExpress.XtraPrinting.CommandVisibility.None)
                End With
                printTool.ShowPreview()
            End If

        Catch ex As Exception
            ' Closes the wait form only if one is open, since the exception may come from the type
            ' check, which runs before the form is shown.
            If (Application.OpenForms().OfType(Of aguardeWaitForm)().Count > 0) Then SplashScreenManager.CloseForm()
            MessageBox.Show(ex.Message, Sistema, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The two radio buttons each collapse one panel of the split container, so only the panel for
    ''' the selected mode is visible. Viewing from a file is enabled only in file mode.
    ''' </summary>
    Private Sub arquivoRadioButton_CheckedChanged(sender As Object, e As System.EventArgs) Handles arquivoRadioButton.CheckedChanged
        opcaoSplitContainer.Panel1Collapsed = arquivoRadioButton.Checked
        visualizarButton.Enabled = arquivoRadioButton.Checked
    End Sub

    Private Sub portalRadioButton_CheckedChanged(sender As Object, e As System.EventArgs) Handles portalRadioButton.CheckedChanged
        opcaoSplitContainer.Panel2Collapsed = portalRadioButton.Checked
        ' Switching to portal mode clears every filter, so a new search starts from empty
        ' criteria.
        If portalRadioButton.Checked Then
            notafiscalTextBox.Text = String.Empty
            serieTextBox.Text = String.Empty
            dataemissaoDateTimePicker.Checked = False
            cnpjcpfTextBox.Text = String.Empty
            razaosocialTextBox.Text = String.Empty
        End If
        ' Disables the file view button whenever portal mode is selected.
        visualizarButton.Enabled = arquivoRadioButton.Checked
    End Sub

    Private Sub configdanfeButton_Click(sender As System.Object, e As System.EventArgs) Handles configdanfeButton.Click
        ' Opens the DANFE settings dialog modally.
        ConfigDanfe.ShowDialog()
    End Sub

    Private Sub consultaportalButton_Click(sender As System.Object, e As System.EventArgs) Handles consultaportalButton.Click
        Try
            ' Empty filters keep these defaults, which are 0 for numbers, Nothing for the date and
            ' an empty string for text. They are passed to RetornaDanfePortal unchanged.
            Dim notafiscal As Int32 = 0
            Dim serie As Int32 = 0
            Dim dataemissao As Date? = Nothing
            Dim cnpjcpfcliente As String = String.Empty
            Dim razaosocialcliente As String = String.Empty
            ' The KeyPress handlers allow only digits and control keys here, so a non-empty field
            ' is normally numeric.
            If Not String.IsNullOrEmpty(notafiscalTextBox.Text) Then notafiscal = Convert.ToInt32(notafiscalTextBox.Text)
            If Not String.IsNullOrEmpty(serieTextBox.Text) Then serie = Convert.ToInt32(serieTextBox.Text)
            ' The date is used only when the picker's checkbox is ticked; otherwise it stays
            ' Nothing.
            If dataemissaoDateTimePicker.Checked Then dataemissao = Convert.ToDateTime(dataemissaoDateTimePicker.Text)
            ' Strips the mask added by cnpjcpfTextBox_TextChanged, so "123.456.789-01" is sent as
            ' "12345678901".
            If Not String.IsNullOrEmpty(cnpjcpfTextBox.Text) Then cnpjcpfcliente = cnpjcpfTextBox.Text.Replace(".", String.Empty).Replace("/", String.Empty).Replace("-", String.Empty)
            If Not String.IsNullOrEmpty(razaosocialTextBox.Text) Then razaosocialcliente = razaosocialTextBox.Text
            Dim objDanfeBLL As New DanfeBLL
            SplashScreenManager.ShowForm(Me, GetType(aguardeWaitForm), True, True, False)
            SplashScreenManager.Default.SetWaitFormCaption("Buscando")
            SplashScreenManager.Default.SetWaitFormDescription("NF-e/CC-e no Portal")
            Dim ds As DataSet = objDanfeBLL.RetornaDanfePortal(notafiscal, serie, dataemissao, cnpjcpfcliente, razaosocialcliente)
            ' An empty result is raised as an exception so the catch below closes the wait form
            ' and shows the message.
            If (ds.Tables(0).Rows.Count = 0) Then Throw New Exception("Não foram encontradas NF-e/CC-e para o filtro desejado")
            SplashScreenManager.CloseForm()
            ConsultaDanfePortal.CarregaForm(ds)
        Catch ex As Exception
            If (Application.OpenForms().OfType(Of aguardeWaitForm)().Count > 0) Then SplashScreenManager.CloseForm()
            MessageBox.Show(ex.Message, Sistema, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Digits and control characters such as Backspace pass through. Any other key is discarded by
    ''' setting Handled.
    ''' </summary>
    Private Sub notafiscalTextBox_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles notafiscalTextBox.KeyPress
        If Char.IsDigit(e.KeyChar) Then
        ElseIf Char.IsControl(e.KeyChar) Then
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub serieTextBox_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles serieTextBox.KeyPress
        If Char.IsDigit(e.KeyChar) Then
        ElseIf Char.IsControl(e.KeyChar) Then
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub cnpjcpfTextBox_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles cnpjcpfTextBox.KeyPress
        If Char.IsDigit(e.KeyChar) Then
        ElseIf Char.IsControl(e.KeyChar) Then
        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the mask from the bare digits on every change, so adding or deleting one digit
    ''' reformats the whole value.
    ''' </summary>
    Private Sub cnpjcpfTextBox_TextChanged(sender As Object, e As System.EventArgs) Handles cnpjcpfTextBox.TextChanged
        Dim cnpjcpfFormatado As String = String.Empty
        cnpjcpfFormatado = cnpjcpfTextBox.Text
        cnpjcpfFormatado = cnpjcpfFormatado.Replace(".", "").Replace("/", "").Replace("-", "")
        ' More than 11 digits takes the CNPJ layout. With 12 or more digits, only the last branch
        ' below can match, e.g. "11222333444455" becomes "11.222.333/4444-55".
        If cnpjcpfFormatado.Length > 11 Then
            If cnpjcpfFormatado.Length >= 2 And cnpjcpfFormatado.Length < 5 Then
                cnpjcpfTextBox.Text = cnpjcpfFormatado.Substring(0, 2) & "." & cnpjcpfFormatado.Substring(2)
            ElseIf (cnpjcpfFormatado.Length >= 5 And cnpjcpfFormatado.Length < 8) Then
                cnpjcpfTextBox.Text = cnpjcpfFormatado.Substring(0, 2) & "." & cnpjcpfFormatado.Substring(2, 3) & "." & cnpjcpfFormatado.Substring(5)
            ElseIf (cnpjcpfFormatado.Length >= 8 And cnpjcpfFormatado.Length < 12) Then
                cnpjcpfTextBox.Text = cnpjcpfFormatado.Substring(0, 2) & "." & cnpjcpfFormatado.Substring(2, 3) & "." & cnpjcpfFormatado.Substring(5, 3) & "/" & cnpjcpfFormatado.Substring(8)
            ElseIf cnpjcpfFormatado.Length >= 12 Then
                cnpjcpfTextBox.Text = cnpjcpfFormatado.Substring(0, 2) & "." & cnpjcpfFormatado.Substring(2, 3) & "." & cnpjcpfFormatado.Substring(5, 3) & "/" & cnpjcpfFormatado.Substring(8, 4) & "-" & cnpjcpfFormatado.Substring(12)
            End If
        Else
            ' Up to 11 digits takes the CPF layout. For example, "1234" becomes "123.4" and
            ' "12345678901" becomes "123.456.789-01". Fewer than 3 digits are left unmasked.
            If (cnpjcpfFormatado.Length >= 3 And cnpjcpfFormatado.Length < 6) Then
                cnpjcpfTextBox.Text = cnpjcpfFormatado.Substring(0, 3) & "." & cnpjcpfFormatado.Substring(3)
            ElseIf (cnpjcpfFormatado.Length >= 6 And cnpjcpfFormatado.Length < 9) Then
                cnpjcpfTextBox.Text = cnpjcpfFormatado.Substring(0, 3) & "." & cnpjcpfFormatado.Substring(3, 3) & "." & cnpjcpfFormatado.Substring(6)
            ElseIf cnpjcpfFormatado.Length >= 9 Then
                cnpjcpfTextBox.Text = cnpjcpfFormatado.Substring(0, 3) & "." & cnpjcpfFormatado.Substring(3, 3) & "." & cnpjcpfFormatado.Substring(6, 3) & "-" & cnpjcpfFormatado.Substring(9)
            End If
        End If
        ' Assigning Text moves the caret, so it is put back at the end and typing continues after
        ' the inserted separators.
        cnpjcpfTextBox.Select(cnpjcpfTextBox.Text.Length, 0)
    End Sub
End Class
