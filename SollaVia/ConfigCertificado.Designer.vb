<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConfigCertificado
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConfigCertificado))
        Me.certificadoPanel = New System.Windows.Forms.Panel()
        Me.selecionaButton = New System.Windows.Forms.Button()
        Me.dadoscertificadoTextBox = New System.Windows.Forms.TextBox()
        Me.informacaoLabel = New System.Windows.Forms.Label()
        Me.confirmaButton = New System.Windows.Forms.Button()
        Me.certificadoPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'certificadoPanel
        '
        Me.certificadoPanel.Controls.Add(Me.selecionaButton)
        Me.certificadoPanel.Controls.Add(Me.dadoscertificadoTextBox)
        Me.certificadoPanel.Controls.Add(Me.informacaoLabel)
        Me.certificadoPanel.Location = New System.Drawing.Point(3, 2)
        Me.certificadoPanel.Name = "certificadoPanel"
        Me.certificadoPanel.Size = New System.Drawing.Size(546, 321)
        Me.certificadoPanel.TabIndex = 0
        '
        'selecionaButton
        '
        Me.selecionaButton.Image = CType(resources.GetObject("selecionaButton.Image"), System.Drawing.Image)
        Me.selecionaButton.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.selecionaButton.Location = New System.Drawing.Point(479, 21)
        Me.selecionaButton.Name = "selecionaButton"
        Me.selecionaButton.Size = New System.Drawing.Size(62, 53)
        Me.selecionaButton.TabIndex = 2
        Me.selecionaButton.Text = "Seleciona"
        Me.selecionaButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.selecionaButton.UseVisualStyleBackColor = True
        '
        'dadoscertificadoTextBox
        '
        Me.dadoscertificadoTextBox.Enabled = False
        Me.dadoscertificadoTextBox.Location = New System.Drawing.Point(6, 21)
        Me.dadoscertificadoTextBox.Multiline = True
        Me.dadoscertificadoTextBox.Name = "dadoscertificadoTextBox"
        Me.dadoscertificadoTextBox.Size = New System.Drawing.Size(468, 295)
        Me.dadoscertificadoTextBox.TabIndex = 1
        '
        'informacaoLabel
        '
        Me.informacaoLabel.AutoSize = True
        Me.informacaoLabel.Location = New System.Drawing.Point(3, 4)
        Me.informacaoLabel.Name = "informacaoLabel"
        Me.informacaoLabel.Size = New System.Drawing.Size(225, 13)
        Me.informacaoLabel.TabIndex = 0
        Me.informacaoLabel.Text = "Informações do certificado digital selecionado:"
        '
        'confirmaButton
        '
        Me.confirmaButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.confirmaButton.Image = CType(resources.GetObject("confirmaButton.Image"), System.Drawing.Image)
        Me.confirmaButton.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.confirmaButton.Location = New System.Drawing.Point(489, 326)
        Me.confirmaButton.Name = "confirmaButton"
        Me.confirmaButton.Size = New System.Drawing.Size(60, 44)
        Me.confirmaButton.TabIndex = 1
        Me.confirmaButton.Text = "Confirma"
        Me.confirmaButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.confirmaButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.confirmaButton.UseVisualStyleBackColor = True
        '
        'ConfigCertificado
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(549, 372)
        Me.Controls.Add(Me.confirmaButton)
        Me.Controls.Add(Me.certificadoPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ConfigCertificado"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Configuração do Certificado Digital"
        Me.certificadoPanel.ResumeLayout(False)
        Me.certificadoPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents certificadoPanel As System.Windows.Forms.Panel
    Friend WithEvents selecionaButton As System.Windows.Forms.Button
    Friend WithEvents dadoscertificadoTextBox As System.Windows.Forms.TextBox
    Friend WithEvents informacaoLabel As System.Windows.Forms.Label
    Friend WithEvents confirmaButton As System.Windows.Forms.Button
End Class
