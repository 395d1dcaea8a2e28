<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConfigContaEmail
    Inherits System.Windows.Forms.Form

    'O Form substitui o Dispose para limpar a lista de componentes.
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
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConfigContaEmail))
        Me.configcontaemailPanel = New System.Windows.Forms.Panel()
        Me.servicoemailCheckBox = New System.Windows.Forms.CheckBox()
        Me.nomeexibicaoemailLabel = New System.Windows.Forms.Label()
        Me.nomeexibicaoemailTextBox = New System.Windows.Forms.TextBox()
        Me.testarButton = New System.Windows.Forms.Button()
        Me.sslCheckBox = New System.Windows.Forms.CheckBox()
        Me.assinaturaGroupBox = New System.Windows.Forms.GroupBox()
        Me.assinaturaSplitContainer = New System.Windows.Forms.SplitContainer()
        Me.excluiimagemButton = New System.Windows.Forms.Button()
        Me.selecionaimagemButton = New System.Windows.Forms.Button()
        Me.assinaturaPictureBox = New System.Windows.Forms.PictureBox()
        Me.assinaturaTextBox = New System.Windows.Forms.TextBox()
        Me.imagemRadioButton = New System.Windows.Forms.RadioButton()
        Me.textoRadioButton = New System.Windows.Forms.RadioButton()
        Me.portaTextBox = New System.Windows.Forms.TextBox()
        Me.portaLabel = New System.Windows.Forms.Label()
        Me.smtpTextBox = New System.Windows.Forms.TextBox()
        Me.servidorsmtpLabel = New System.Windows.Forms.Label()
        Me.senhaTextBox = New System.Windows.Forms.TextBox()
        Me.senhaLabel = New System.Windows.Forms.Label()
        Me.emailTextBox = New System.Windows.Forms.TextBox()
        Me.emailLabel = New System.Windows.Forms.Label()
        Me.confirmaButton = New System.Windows.Forms.Button()
        Me.assinaturaOpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.configcontaemailPanel.SuspendLayout()
        Me.assinaturaGroupBox.SuspendLayout()
        CType(Me.assinaturaSplitContainer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.assinaturaSplitContainer.Panel1.SuspendLayout()
        Me.assinaturaSplitContainer.Panel2.SuspendLayout()
        Me.assinaturaSplitContainer.SuspendLayout()
        CType(Me.assinaturaPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'configcontaemailPanel
        '
        Me.configcontaemailPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.configcontaemailPanel.Controls.Add(Me.servicoemailCheckBox)
        Me.configcontaemailPanel.Controls.Add(Me.nomeexibicaoemailLabel)
        Me.configcontaemailPanel.Controls.Add(Me.nomeexibicaoemailTextBox)
        Me.configcontaemailPanel.Controls.Add(Me.testarButton)
        Me.configcontaemailPanel.Controls.Add(Me.sslCheckBox)
        Me.configcontaemailPanel.Controls.Add(Me.assinaturaGroupBox)
        Me.configcontaemailPanel.Controls.Add(Me.portaTextBox)
        Me.configcontaemailPanel.Controls.Add(Me.portaLabel)
        Me.configcontaemailPanel.Controls.Add(Me.smtpTextBox)
        Me.configcontaemailPanel.Controls.Add(Me.servidorsmtpLabel)
        Me.configcontaemailPanel.Controls.Add(Me.senhaTextBox)
        Me.configcontaemailPanel.Controls.Add(Me.senhaLabel)
        Me.configcontaemailPanel.Controls.Add(Me.emailTextBox)
        Me.configcontaemailPanel.Controls.Add(Me.emailLabel)
        Me.configcontaemailPanel.Location = New System.Drawing.Point(1, 2)
        Me.configcontaemailPanel.Name = "configcontaemailPanel"
        Me.configcontaemailPanel.Size = New System.Drawing.Size(474, 286)
        Me.configcontaemailPanel.TabIndex = 0
        '
        'servicoemailCheckBox
        '
        Me.servicoemailCheckBox.AutoSize = True
        Me.servicoemailCheckBox.Enabled = False
        Me.servicoemailCheckBox.Location = New System.Drawing.Point(3, 4)
        Me.servicoemailCheckBox.Name = "servicoemailCheckBox"
        Me.servicoemailCheckBox.Size = New System.Drawing.Size(206, 17)
        Me.servicoemailCheckBox.TabIndex = 0
        Me.servicoemailCheckBox.Text = "Serviços de E-mail automático ativado"
        Me.servicoemailCheckBox.UseVisualStyleBackColor = True
        '
        'nomeexibicaoemailLabel
        '
        Me.nomeexibicaoemailLabel.Location = New System.Drawing.Point(230, 22)
        Me.nomeexibicaoemailLabel.Name = "nomeexibicaoemailLabel"
        Me.nomeexibicaoemailLabel.Size = New System.Drawing.Size(153, 13)
        Me.nomeexibicaoemailLabel.TabIndex = 3
        Me.nomeexibicaoemailLabel.Text = "Nome de Exibição no E-mail"
        '
        'nomeexibicaoemailTextBox
        '
        Me.nomeexibicaoemailTextBox.Location = New System.Drawing.Point(233, 39)
        Me.nomeexibicaoemailTextBox.Name = "nomeexibicaoemailTextBox"
        Me.nomeexibicaoemailTextBox.Size = New System.Drawing.Size(151, 20)
        Me.nomeexibicaoemailTextBox.TabIndex = 4
        '
        'testarButton
        '
        Me.testarButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.testarButton.Image = CType(resources.GetObject("testarButton.Image"), System.Drawing.Image)
        Me.testarButton.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.testarButton.Location = New System.Drawing.Point(408, 235)
        Me.testarButton.Name = "testarButton"
        Me.testarButton.Size = New System.Drawing.Size(60, 44)
        Me.testarButton.TabIndex = 13
        Me.testarButton.Text = "Testar"
        Me.testarButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.testarButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.testarButton.UseVisualStyleBackColor = True
        '
        'sslCheckBox
        '
        Me.sslCheckBox.AutoSize = True
        Me.sslCheckBox.Location = New System.Drawing.Point(277, 85)
        Me.sslCheckBox.Name = "sslCheckBox"
        Me.sslCheckBox.Size = New System.Drawing.Size(97, 17)
        Me.sslCheckBox.TabIndex = 11
        Me.sslCheckBox.Text = "Conexão SSL?"
        Me.sslCheckBox.UseVisualStyleBackColor = True
        '
        'assinaturaGroupBox
        '
        Me.assinaturaGroupBox.Controls.Add(Me.assinaturaSplitContainer)
        Me.assinaturaGroupBox.Controls.Add(Me.imagemRadioButton)
        Me.assinaturaGroupBox.Controls.Add(Me.textoRadioButton)
        Me.assinaturaGroupBox.Location = New System.Drawing.Point(3, 109)
        Me.assinaturaGroupBox.Name = "assinaturaGroupBox"
        Me.assinaturaGroupBox.Size = New System.Drawing.Size(401, 170)
        Me.assinaturaGroupBox.TabIndex = 12
        Me.assinaturaGroupBox.TabStop = False
        Me.assinaturaGroupBox.Text = "Assinatura"
        '
        'assinaturaSplitContainer
        '
        Me.assinaturaSplitContainer.Location = New System.Drawing.Point(6, 42)
        Me.assinaturaSplitContainer.Name = "assinaturaSplitContainer"
        '
        'assinaturaSplitContainer.Panel1
        '
        Me.assinaturaSplitContainer.Panel1.Controls.Add(Me.excluiimagemButton)
        Me.assinaturaSplitContainer.Panel1.Controls.Add(Me.selecionaimagemButton)
        Me.assinaturaSplitContainer.Panel1.Controls.Add(Me.assinaturaPictureBox)
        Me.assinaturaSplitContainer.Panel1Collapsed = True
        '
        'assinaturaSplitContainer.Panel2
        '
        Me.assinaturaSplitContainer.Panel2.Controls.Add(Me.assinaturaTextBox)
        Me.assinaturaSplitContainer.Size = New System.Drawing.Size(389, 122)
        Me.assinaturaSplitContainer.SplitterDistance = 129
        Me.assinaturaSplitContainer.TabIndex = 2
        '
        'excluiimagemButton
        '
        Me.excluiimagemButton.Image = CType(resources.GetObject("excluiimagemButton.Image"), System.Drawing.Image)
        Me.excluiimagemButton.Location = New System.Drawing.Point(360, 37)
        Me.excluiimagemButton.Name = "excluiimagemButton"
        Me.excluiimagemButton.Size = New System.Drawing.Size(23, 25)
        Me.excluiimagemButton.TabIndex = 5
        Me.excluiimagemButton.UseVisualStyleBackColor = True
        '
        'selecionaimagemButton
        '
        Me.selecionaimagemButton.Image = CType(resources.GetObject("selecionaimagemButton.Image"), System.Drawing.Image)
        Me.selecionaimagemButton.Location = New System.Drawing.Point(360, 8)
        Me.selecionaimagemButton.Name = "selecionaimagemButton"
        Me.selecionaimagemButton.Size = New System.Drawing.Size(23, 25)
        Me.selecionaimagemButton.TabIndex = 4
        Me.selecionaimagemButton.UseVisualStyleBackColor = True
        '
        'assinaturaPictureBox
        '
        Me.assinaturaPictureBox.Location = New System.Drawing.Point(3, 8)
        Me.assinaturaPictureBox.Name = "assinaturaPictureBox"
        Me.assinaturaPictureBox.Size = New System.Drawing.Size(352, 109)
        Me.assinaturaPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.assinaturaPictureBox.TabIndex = 0
        Me.assinaturaPictureBox.TabStop = False
        '
        'assinaturaTextBox
        '
        Me.assinaturaTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.assinaturaTextBox.Location = New System.Drawing.Point(0, 0)
        Me.assinaturaTextBox.Multiline = True
        Me.assinaturaTextBox.Name = "assinaturaTextBox"
        Me.assinaturaTextBox.Size = New System.Drawing.Size(389, 122)
        Me.assinaturaTextBox.TabIndex = 0
        '
        'imagemRadioButton
        '
        Me.imagemRadioButton.AutoSize = True
        Me.imagemRadioButton.Location = New System.Drawing.Point(65, 19)
        Me.imagemRadioButton.Name = "imagemRadioButton"
        Me.imagemRadioButton.Size = New System.Drawing.Size(62, 17)
        Me.imagemRadioButton.TabIndex = 1
        Me.imagemRadioButton.Text = "Imagem"
        Me.imagemRadioButton.UseVisualStyleBackColor = True
        '
        'textoRadioButton
        '
        Me.textoRadioButton.AutoSize = True
        Me.textoRadioButton.Checked = True
        Me.textoRadioButton.Location = New System.Drawing.Point(7, 19)
        Me.textoRadioButton.Name = "textoRadioButton"
        Me.textoRadioButton.Size = New System.Drawing.Size(52, 17)
        Me.textoRadioButton.TabIndex = 0
        Me.textoRadioButton.TabStop = True
        Me.textoRadioButton.Text = "Texto"
        Me.textoRadioButton.UseVisualStyleBackColor = True
        '
        'portaTextBox
        '
        Me.portaTextBox.Location = New System.Drawing.Point(233, 83)
        Me.portaTextBox.Name = "portaTextBox"
        Me.portaTextBox.Size = New System.Drawing.Size(39, 20)
        Me.portaTextBox.TabIndex = 10
        Me.portaTextBox.Text = "9999"
        '
        'portaLabel
        '
        Me.portaLabel.AutoSize = True
        Me.portaLabel.Location = New System.Drawing.Point(230, 66)
        Me.portaLabel.Name = "portaLabel"
        Me.portaLabel.Size = New System.Drawing.Size(32, 13)
        Me.portaLabel.TabIndex = 9
        Me.portaLabel.Text = "Porta"
        '
        'smtpTextBox
        '
        Me.smtpTextBox.Location = New System.Drawing.Point(3, 83)
        Me.smtpTextBox.Name = "smtpTextBox"
        Me.smtpTextBox.Size = New System.Drawing.Size(226, 20)
        Me.smtpTextBox.TabIndex = 8
        '
        'servidorsmtpLabel
        '
        Me.servidorsmtpLabel.AutoSize = True
        Me.servidorsmtpLabel.Location = New System.Drawing.Point(0, 66)
        Me.servidorsmtpLabel.Name = "servidorsmtpLabel"
        Me.servidorsmtpLabel.Size = New System.Drawing.Size(185, 13)
        Me.servidorsmtpLabel.TabIndex = 7
        Me.servidorsmtpLabel.Text = "Servidor de Saída de E-mail's (SMTP)"
        '
        'senhaTextBox
        '
        Me.senhaTextBox.Location = New System.Drawing.Point(388, 39)
        Me.senhaTextBox.Name = "senhaTextBox"
        Me.senhaTextBox.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.senhaTextBox.Size = New System.Drawing.Size(78, 20)
        Me.senhaTextBox.TabIndex = 6
        '
        'senhaLabel
        '
        Me.senhaLabel.Location = New System.Drawing.Point(385, 22)
        Me.senhaLabel.Name = "senhaLabel"
        Me.senhaLabel.Size = New System.Drawing.Size(38, 13)
        Me.senhaLabel.TabIndex = 5
        Me.senhaLabel.Text = "Senha"
        '
        'emailTextBox
        '
        Me.emailTextBox.Location = New System.Drawing.Point(3, 39)
        Me.emailTextBox.Name = "emailTextBox"
        Me.emailTextBox.Size = New System.Drawing.Size(226, 20)
        Me.emailTextBox.TabIndex = 2
        '
        'emailLabel
        '
        Me.emailLabel.Location = New System.Drawing.Point(0, 22)
        Me.emailLabel.Name = "emailLabel"
        Me.emailLabel.Size = New System.Drawing.Size(41, 13)
        Me.emailLabel.TabIndex = 1
        Me.emailLabel.Text = "E-mail"
        '
        'confirmaButton
        '
        Me.confirmaButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.confirmaButton.Image = CType(resources.GetObject("confirmaButton.Image"), System.Drawing.Image)
        Me.confirmaButton.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.confirmaButton.Location = New System.Drawing.Point(415, 291)
        Me.confirmaButton.Name = "confirmaButton"
        Me.confirmaButton.Size = New System.Drawing.Size(60, 44)
        Me.confirmaButton.TabIndex = 1
        Me.confirmaButton.Text = "Confirma"
        Me.confirmaButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.confirmaButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.confirmaButton.UseVisualStyleBackColor = True
        '
        'assinaturaOpenFileDialog
        '
        Me.assinaturaOpenFileDialog.Title = "Selecionar a imagem de assinatura para envio de E-mail"
        '
        'ConfigContaEmail
        '
        Me.AcceptButton = Me.confirmaButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(477, 337)
        Me.Controls.Add(Me.confirmaButton)
        Me.Controls.Add(Me.configcontaemailPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ConfigContaEmail"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Configurar Conta de E-mail"
        Me.configcontaemailPanel.ResumeLayout(False)
        Me.configcontaemailPanel.PerformLayout()
        Me.assinaturaGroupBox.ResumeLayout(False)
        Me.assinaturaGroupBox.PerformLayout()
        Me.assinaturaSplitContainer.Panel1.ResumeLayout(False)
        Me.assinaturaSplitContainer.Panel2.ResumeLayout(False)
        Me.assinaturaSplitContainer.Panel2.PerformLayout()
        CType(Me.assinaturaSplitContainer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.assinaturaSplitContainer.ResumeLayout(False)
        CType(Me.assinaturaPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents configcontaemailPanel As System.Windows.Forms.Panel
    Friend WithEvents assinaturaGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents assinaturaSplitContainer As System.Windows.Forms.SplitContainer
    Friend WithEvents imagemRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents textoRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents portaTextBox As System.Windows.Forms.TextBox
    Friend WithEvents portaLabel As System.Windows.Forms.Label
    Friend WithEvents smtpTextBox As System.Windows.Forms.TextBox
    Friend WithEvents servidorsmtpLabel As System.Windows.Forms.Label
    Friend WithEvents senhaTextBox As System.Windows.Forms.TextBox
    Friend WithEvents senhaLabel As System.Windows.Forms.Label
    Friend WithEvents emailTextBox As System.Windows.Forms.TextBox
    Friend WithEvents emailLabel As System.Windows.Forms.Label
    Friend WithEvents sslCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents confirmaButton As System.Windows.Forms.Button
    Friend WithEvents assinaturaTextBox As System.Windows.Forms.TextBox
    Friend WithEvents assinaturaPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents excluiimagemButton As System.Windows.Forms.Button
    Friend WithEvents selecionaimagemButton As System.Windows.Forms.Button
    Friend WithEvents assinaturaOpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents testarButton As System.Windows.Forms.Button
    Friend WithEvents nomeexibicaoemailLabel As Label
    Friend WithEvents nomeexibicaoemailTextBox As TextBox
    Friend WithEvents servicoemailCheckBox As CheckBox
End Class
