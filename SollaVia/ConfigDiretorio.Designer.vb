<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConfigDiretorio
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConfigDiretorio))
        Me.diretorioPanel = New System.Windows.Forms.Panel()
        Me.diretoriocomunicacaoButton = New System.Windows.Forms.Button()
        Me.diretoriocomunicacaoTextBox = New System.Windows.Forms.TextBox()
        Me.diretoriocomunicacaoLabel = New System.Windows.Forms.Label()
        Me.diretorioenvioButton = New System.Windows.Forms.Button()
        Me.diretorioenvioTextBox = New System.Windows.Forms.TextBox()
        Me.diretorioenvioLabel = New System.Windows.Forms.Label()
        Me.diretoriovalidacaoButton = New System.Windows.Forms.Button()
        Me.diretoriovalidacaoTextBox = New System.Windows.Forms.TextBox()
        Me.diretoriovalidacaoLabel = New System.Windows.Forms.Label()
        Me.diretorioassinadoButton = New System.Windows.Forms.Button()
        Me.diretorioassinadoTextBox = New System.Windows.Forms.TextBox()
        Me.diretorioassinadoLabel = New System.Windows.Forms.Label()
        Me.diretoriosemassinadoButton = New System.Windows.Forms.Button()
        Me.diretoriosemassinadoTextBox = New System.Windows.Forms.TextBox()
        Me.diretoriosemassinadoLabel = New System.Windows.Forms.Label()
        Me.diretorioentradaButton = New System.Windows.Forms.Button()
        Me.diretoriosaidaButton = New System.Windows.Forms.Button()
        Me.diretorioentradaTextBox = New System.Windows.Forms.TextBox()
        Me.diretoriosaidaTextBox = New System.Windows.Forms.TextBox()
        Me.diretorioentradaLabel = New System.Windows.Forms.Label()
        Me.diretoriosaidaLabel = New System.Windows.Forms.Label()
        Me.confirmaButton = New System.Windows.Forms.Button()
        Me.saidaFolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.entradaFolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.semassinadoFolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.assinadoFolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.validacaoFolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.envioFolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.observacaoLabel = New System.Windows.Forms.Label()
        Me.comunicacaoFolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.criapastaentradaCheckBox = New System.Windows.Forms.CheckBox()
        Me.diretorioPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'diretorioPanel
        '
        Me.diretorioPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.diretorioPanel.Controls.Add(Me.diretoriocomunicacaoButton)
        Me.diretorioPanel.Controls.Add(Me.diretoriocomunicacaoTextBox)
        Me.diretorioPanel.Controls.Add(Me.diretoriocomunicacaoLabel)
        Me.diretorioPanel.Controls.Add(Me.diretorioenvioButton)
        Me.diretorioPanel.Controls.Add(Me.diretorioenvioTextBox)
        Me.diretorioPanel.Controls.Add(Me.diretorioenvioLabel)
        Me.diretorioPanel.Controls.Add(Me.diretoriovalidacaoButton)
        Me.diretorioPanel.Controls.Add(Me.diretoriovalidacaoTextBox)
        Me.diretorioPanel.Controls.Add(Me.diretoriovalidacaoLabel)
        Me.diretorioPanel.Controls.Add(Me.diretorioassinadoButton)
        Me.diretorioPanel.Controls.Add(Me.diretorioassinadoTextBox)
        Me.diretorioPanel.Controls.Add(Me.diretorioassinadoLabel)
        Me.diretorioPanel.Controls.Add(Me.diretoriosemassinadoButton)
        Me.diretorioPanel.Controls.Add(Me.diretoriosemassinadoTextBox)
        Me.diretorioPanel.Controls.Add(Me.diretoriosemassinadoLabel)
        Me.diretorioPanel.Controls.Add(Me.diretorioentradaButton)
        Me.diretorioPanel.Controls.Add(Me.diretoriosaidaButton)
        Me.diretorioPanel.Controls.Add(Me.diretorioentradaTextBox)
        Me.diretorioPanel.Controls.Add(Me.diretoriosaidaTextBox)
        Me.diretorioPanel.Controls.Add(Me.diretorioentradaLabel)
        Me.diretorioPanel.Controls.Add(Me.diretoriosaidaLabel)
        Me.diretorioPanel.Location = New System.Drawing.Point(2, 4)
        Me.diretorioPanel.Name = "diretorioPanel"
        Me.diretorioPanel.Size = New System.Drawing.Size(487, 278)
        Me.diretorioPanel.TabIndex = 0
        '
        'diretoriocomunicacaoButton
        '
        Me.diretoriocomunicacaoButton.Image = CType(resources.GetObject("diretoriocomunicacaoButton.Image"), System.Drawing.Image)
        Me.diretoriocomunicacaoButton.Location = New System.Drawing.Point(447, 204)
        Me.diretoriocomunicacaoButton.Name = "diretoriocomunicacaoButton"
        Me.diretoriocomunicacaoButton.Size = New System.Drawing.Size(30, 30)
        Me.diretoriocomunicacaoButton.TabIndex = 17
        Me.diretoriocomunicacaoButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.diretoriocomunicacaoButton.UseVisualStyleBackColor = True
        '
        'diretoriocomunicacaoTextBox
        '
        Me.diretoriocomunicacaoTextBox.Location = New System.Drawing.Point(6, 214)
        Me.diretoriocomunicacaoTextBox.Name = "diretoriocomunicacaoTextBox"
        Me.diretoriocomunicacaoTextBox.Size = New System.Drawing.Size(436, 20)
        Me.diretoriocomunicacaoTextBox.TabIndex = 16
        '
        'diretoriocomunicacaoLabel
        '
        Me.diretoriocomunicacaoLabel.AutoSize = True
        Me.diretoriocomunicacaoLabel.Location = New System.Drawing.Point(3, 198)
        Me.diretoriocomunicacaoLabel.Name = "diretoriocomunicacaoLabel"
        Me.diretoriocomunicacaoLabel.Size = New System.Drawing.Size(407, 13)
        Me.diretoriocomunicacaoLabel.TabIndex = 15
        Me.diretoriocomunicacaoLabel.Text = "Pasta onde serão gravados os resultados da comunicação com a Receita Federal (*)"
        '
        'diretorioenvioButton
        '
        Me.diretorioenvioButton.Image = CType(resources.GetObject("diretorioenvioButton.Image"), System.Drawing.Image)
        Me.diretorioenvioButton.Location = New System.Drawing.Point(447, 165)
        Me.diretorioenvioButton.Name = "diretorioenvioButton"
        Me.diretorioenvioButton.Size = New System.Drawing.Size(30, 30)
        Me.diretorioenvioButton.TabIndex = 14
        Me.diretorioenvioButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.diretorioenvioButton.UseVisualStyleBackColor = True
        '
        'diretorioenvioTextBox
        '
        Me.diretorioenvioTextBox.Location = New System.Drawing.Point(6, 175)
        Me.diretorioenvioTextBox.Name = "diretorioenvioTextBox"
        Me.diretorioenvioTextBox.Size = New System.Drawing.Size(436, 20)
        Me.diretorioenvioTextBox.TabIndex = 13
        '
        'diretorioenvioLabel
        '
        Me.diretorioenvioLabel.AutoSize = True
        Me.diretorioenvioLabel.Location = New System.Drawing.Point(3, 159)
        Me.diretorioenvioLabel.Name = "diretorioenvioLabel"
        Me.diretorioenvioLabel.Size = New System.Drawing.Size(382, 13)
        Me.diretorioenvioLabel.TabIndex = 12
        Me.diretorioenvioLabel.Text = "Pasta onde serão gravados os arquivos XML's para envio a Receita Federal (*) "
        '
        'diretoriovalidacaoButton
        '
        Me.diretoriovalidacaoButton.Image = CType(resources.GetObject("diretoriovalidacaoButton.Image"), System.Drawing.Image)
        Me.diretoriovalidacaoButton.Location = New System.Drawing.Point(447, 126)
        Me.diretoriovalidacaoButton.Name = "diretoriovalidacaoButton"
        Me.diretoriovalidacaoButton.Size = New System.Drawing.Size(30, 30)
        Me.diretoriovalidacaoButton.TabIndex = 11
        Me.diretoriovalidacaoButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.diretoriovalidacaoButton.UseVisualStyleBackColor = True
        '
        'diretoriovalidacaoTextBox
        '
        Me.diretoriovalidacaoTextBox.Location = New System.Drawing.Point(6, 136)
        Me.diretoriovalidacaoTextBox.Name = "diretoriovalidacaoTextBox"
        Me.diretoriovalidacaoTextBox.Size = New System.Drawing.Size(436, 20)
        Me.diretoriovalidacaoTextBox.TabIndex = 10
        '
        'diretoriovalidacaoLabel
        '
        Me.diretoriovalidacaoLabel.AutoSize = True
        Me.diretoriovalidacaoLabel.Location = New System.Drawing.Point(3, 120)
        Me.diretoriovalidacaoLabel.Name = "diretoriovalidacaoLabel"
        Me.diretoriovalidacaoLabel.Size = New System.Drawing.Size(324, 13)
        Me.diretoriovalidacaoLabel.TabIndex = 9
        Me.diretoriovalidacaoLabel.Text = "Pasta onde serão gravados os arquivos de Validação dos XML's (*)"
        '
        'diretorioassinadoButton
        '
        Me.diretorioassinadoButton.Image = CType(resources.GetObject("diretorioassinadoButton.Image"), System.Drawing.Image)
        Me.diretorioassinadoButton.Location = New System.Drawing.Point(447, 87)
        Me.diretorioassinadoButton.Name = "diretorioassinadoButton"
        Me.diretorioassinadoButton.Size = New System.Drawing.Size(30, 30)
        Me.diretorioassinadoButton.TabIndex = 8
        Me.diretorioassinadoButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.diretorioassinadoButton.UseVisualStyleBackColor = True
        '
        'diretorioassinadoTextBox
        '
        Me.diretorioassinadoTextBox.Location = New System.Drawing.Point(6, 97)
        Me.diretorioassinadoTextBox.Name = "diretorioassinadoTextBox"
        Me.diretorioassinadoTextBox.Size = New System.Drawing.Size(436, 20)
        Me.diretorioassinadoTextBox.TabIndex = 7
        '
        'diretorioassinadoLabel
        '
        Me.diretorioassinadoLabel.AutoSize = True
        Me.diretorioassinadoLabel.Location = New System.Drawing.Point(3, 81)
        Me.diretorioassinadoLabel.Name = "diretorioassinadoLabel"
        Me.diretorioassinadoLabel.Size = New System.Drawing.Size(346, 13)
        Me.diretorioassinadoLabel.TabIndex = 6
        Me.diretorioassinadoLabel.Text = "Pasta onde serão gravados os arquivos XML's com Assinatura Digital (*)"
        '
        'diretoriosemassinadoButton
        '
        Me.diretoriosemassinadoButton.Image = CType(resources.GetObject("diretoriosemassinadoButton.Image"), System.Drawing.Image)
        Me.diretoriosemassinadoButton.Location = New System.Drawing.Point(447, 48)
        Me.diretoriosemassinadoButton.Name = "diretoriosemassinadoButton"
        Me.diretoriosemassinadoButton.Size = New System.Drawing.Size(30, 30)
        Me.diretoriosemassinadoButton.TabIndex = 5
        Me.diretoriosemassinadoButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.diretoriosemassinadoButton.UseVisualStyleBackColor = True
        '
        'diretoriosemassinadoTextBox
        '
        Me.diretoriosemassinadoTextBox.Location = New System.Drawing.Point(6, 58)
        Me.diretoriosemassinadoTextBox.Name = "diretoriosemassinadoTextBox"
        Me.diretoriosemassinadoTextBox.Size = New System.Drawing.Size(436, 20)
        Me.diretoriosemassinadoTextBox.TabIndex = 4
        '
        'diretoriosemassinadoLabel
        '
        Me.diretoriosemassinadoLabel.AutoSize = True
        Me.diretoriosemassinadoLabel.Location = New System.Drawing.Point(3, 42)
        Me.diretoriosemassinadoLabel.Name = "diretoriosemassinadoLabel"
        Me.diretoriosemassinadoLabel.Size = New System.Drawing.Size(345, 13)
        Me.diretoriosemassinadoLabel.TabIndex = 3
        Me.diretoriosemassinadoLabel.Text = "Pasta onde serão gravados os arquivos XML's sem Assinatura Digital (*)"
        '
        'diretorioentradaButton
        '
        Me.diretorioentradaButton.Image = CType(resources.GetObject("diretorioentradaButton.Image"), System.Drawing.Image)
        Me.diretorioentradaButton.Location = New System.Drawing.Point(447, 243)
        Me.diretorioentradaButton.Name = "diretorioentradaButton"
        Me.diretorioentradaButton.Size = New System.Drawing.Size(30, 30)
        Me.diretorioentradaButton.TabIndex = 20
        Me.diretorioentradaButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.diretorioentradaButton.UseVisualStyleBackColor = True
        '
        'diretoriosaidaButton
        '
        Me.diretoriosaidaButton.Image = CType(resources.GetObject("diretoriosaidaButton.Image"), System.Drawing.Image)
        Me.diretoriosaidaButton.Location = New System.Drawing.Point(447, 9)
        Me.diretoriosaidaButton.Name = "diretoriosaidaButton"
        Me.diretoriosaidaButton.Size = New System.Drawing.Size(30, 30)
        Me.diretoriosaidaButton.TabIndex = 2
        Me.diretoriosaidaButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.diretoriosaidaButton.UseVisualStyleBackColor = True
        '
        'diretorioentradaTextBox
        '
        Me.diretorioentradaTextBox.Location = New System.Drawing.Point(6, 253)
        Me.diretorioentradaTextBox.Name = "diretorioentradaTextBox"
        Me.diretorioentradaTextBox.Size = New System.Drawing.Size(436, 20)
        Me.diretorioentradaTextBox.TabIndex = 19
        '
        'diretoriosaidaTextBox
        '
        Me.diretoriosaidaTextBox.Location = New System.Drawing.Point(6, 19)
        Me.diretoriosaidaTextBox.Name = "diretoriosaidaTextBox"
        Me.diretoriosaidaTextBox.Size = New System.Drawing.Size(436, 20)
        Me.diretoriosaidaTextBox.TabIndex = 1
        '
        'diretorioentradaLabel
        '
        Me.diretorioentradaLabel.AutoSize = True
        Me.diretorioentradaLabel.Location = New System.Drawing.Point(3, 237)
        Me.diretorioentradaLabel.Name = "diretorioentradaLabel"
        Me.diretorioentradaLabel.Size = New System.Drawing.Size(373, 13)
        Me.diretorioentradaLabel.TabIndex = 18
        Me.diretorioentradaLabel.Text = "Pasta onde serão gravados os arquivos XML's de retorno da Receita Federal "
        '
        'diretoriosaidaLabel
        '
        Me.diretoriosaidaLabel.AutoSize = True
        Me.diretoriosaidaLabel.Location = New System.Drawing.Point(3, 3)
        Me.diretoriosaidaLabel.Name = "diretoriosaidaLabel"
        Me.diretoriosaidaLabel.Size = New System.Drawing.Size(421, 13)
        Me.diretoriosaidaLabel.TabIndex = 0
        Me.diretoriosaidaLabel.Text = "Pasta onde serão gravados os arquivos TXT's para ser enviado para a Receita Feder" &
    "al "
        '
        'confirmaButton
        '
        Me.confirmaButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.confirmaButton.Image = CType(resources.GetObject("confirmaButton.Image"), System.Drawing.Image)
        Me.confirmaButton.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.confirmaButton.Location = New System.Drawing.Point(430, 286)
        Me.confirmaButton.Name = "confirmaButton"
        Me.confirmaButton.Size = New System.Drawing.Size(60, 44)
        Me.confirmaButton.TabIndex = 3
        Me.confirmaButton.Text = "Confirma"
        Me.confirmaButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.confirmaButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.confirmaButton.UseVisualStyleBackColor = True
        '
        'observacaoLabel
        '
        Me.observacaoLabel.AutoSize = True
        Me.observacaoLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.observacaoLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.observacaoLabel.Location = New System.Drawing.Point(2, 286)
        Me.observacaoLabel.Name = "observacaoLabel"
        Me.observacaoLabel.Size = New System.Drawing.Size(369, 13)
        Me.observacaoLabel.TabIndex = 1
        Me.observacaoLabel.Text = "(*) Será adicionada automaticamente uma pasta para cada nota fiscal e série"
        '
        'criapastaentradaCheckBox
        '
        Me.criapastaentradaCheckBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.criapastaentradaCheckBox.Location = New System.Drawing.Point(5, 303)
        Me.criapastaentradaCheckBox.Name = "criapastaentradaCheckBox"
        Me.criapastaentradaCheckBox.Size = New System.Drawing.Size(424, 17)
        Me.criapastaentradaCheckBox.TabIndex = 2
        Me.criapastaentradaCheckBox.Text = "Criar pasta para cada nota fiscal e série no retorno do XML da Receita Federal?"
        Me.criapastaentradaCheckBox.UseVisualStyleBackColor = True
        '
        'ConfigDiretorio
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(493, 332)
        Me.Controls.Add(Me.criapastaentradaCheckBox)
        Me.Controls.Add(Me.observacaoLabel)
        Me.Controls.Add(Me.confirmaButton)
        Me.Controls.Add(Me.diretorioPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ConfigDiretorio"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Configuração dos Diretórios"
        Me.diretorioPanel.ResumeLayout(False)
        Me.diretorioPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents diretorioPanel As Panel
    Friend WithEvents confirmaButton As Button
    Friend WithEvents diretorioentradaTextBox As TextBox
    Friend WithEvents diretoriosaidaTextBox As TextBox
    Friend WithEvents diretorioentradaLabel As Label
    Friend WithEvents diretoriosaidaLabel As Label
    Friend WithEvents diretorioentradaButton As Button
    Friend WithEvents diretoriosaidaButton As Button
    Friend WithEvents saidaFolderBrowserDialog As FolderBrowserDialog
    Friend WithEvents entradaFolderBrowserDialog As FolderBrowserDialog
    Friend WithEvents diretorioassinadoButton As Button
    Friend WithEvents diretorioassinadoTextBox As TextBox
    Friend WithEvents diretorioassinadoLabel As Label
    Friend WithEvents diretoriosemassinadoButton As Button
    Friend WithEvents diretoriosemassinadoTextBox As TextBox
    Friend WithEvents diretoriosemassinadoLabel As Label
    Friend WithEvents semassinadoFolderBrowserDialog As FolderBrowserDialog
    Friend WithEvents assinadoFolderBrowserDialog As FolderBrowserDialog
    Friend WithEvents diretoriovalidacaoButton As Button
    Friend WithEvents diretoriovalidacaoTextBox As TextBox
    Friend WithEvents diretoriovalidacaoLabel As Label
    Friend WithEvents validacaoFolderBrowserDialog As FolderBrowserDialog
    Friend WithEvents diretorioenvioButton As Button
    Friend WithEvents diretorioenvioTextBox As TextBox
    Friend WithEvents diretorioenvioLabel As Label
    Friend WithEvents envioFolderBrowserDialog As FolderBrowserDialog
    Friend WithEvents diretoriocomunicacaoButton As Button
    Friend WithEvents diretoriocomunicacaoTextBox As TextBox
    Friend WithEvents diretoriocomunicacaoLabel As Label
    Friend WithEvents observacaoLabel As Label
    Friend WithEvents comunicacaoFolderBrowserDialog As FolderBrowserDialog
    Friend WithEvents criapastaentradaCheckBox As CheckBox
End Class
