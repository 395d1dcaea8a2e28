<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VisualizaDanfe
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

    'OBSERVAÇÃO: O procedimento a seguir é exigido pelo Windows Form Designer
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(VisualizaDanfe))
        Me.arquivoPanel = New System.Windows.Forms.Panel()
        Me.selecaodanfeGroupBox = New System.Windows.Forms.GroupBox()
        Me.portalRadioButton = New System.Windows.Forms.RadioButton()
        Me.arquivoRadioButton = New System.Windows.Forms.RadioButton()
        Me.opcaoSplitContainer = New System.Windows.Forms.SplitContainer()
        Me.razaosocialTextBox = New System.Windows.Forms.TextBox()
        Me.cnpjcpfTextBox = New System.Windows.Forms.TextBox()
        Me.razaosocialLabel = New System.Windows.Forms.Label()
        Me.cnpjcpfLabel = New System.Windows.Forms.Label()
        Me.consultaportalButton = New System.Windows.Forms.Button()
        Me.dataemissaoDateTimePicker = New System.Windows.Forms.DateTimePicker()
        Me.dataemissaoLabel = New System.Windows.Forms.Label()
        Me.serieTextBox = New System.Windows.Forms.TextBox()
        Me.serieLabel = New System.Windows.Forms.Label()
        Me.notafiscalTextBox = New System.Windows.Forms.TextBox()
        Me.notafiscalLabel = New System.Windows.Forms.Label()
        Me.arquivoxmldanfeButton = New System.Windows.Forms.Button()
        Me.arquivoxmldanfeTextBox = New System.Windows.Forms.TextBox()
        Me.arquivoxmldanfeLabel = New System.Windows.Forms.Label()
        Me.visualizarButton = New System.Windows.Forms.Button()
        Me.voltarButton = New System.Windows.Forms.Button()
        Me.xmldanfeOpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.configdanfeButton = New System.Windows.Forms.Button()
        Me.arquivoPanel.SuspendLayout()
        Me.selecaodanfeGroupBox.SuspendLayout()
        CType(Me.opcaoSplitContainer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.opcaoSplitContainer.Panel1.SuspendLayout()
        Me.opcaoSplitContainer.Panel2.SuspendLayout()
        Me.opcaoSplitContainer.SuspendLayout()
        Me.SuspendLayout()
        '
        'arquivoPanel
        '
        Me.arquivoPanel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.arquivoPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.arquivoPanel.Controls.Add(Me.selecaodanfeGroupBox)
        Me.arquivoPanel.Controls.Add(Me.opcaoSplitContainer)
        Me.arquivoPanel.Location = New System.Drawing.Point(1, 2)
        Me.arquivoPanel.Name = "arquivoPanel"
        Me.arquivoPanel.Size = New System.Drawing.Size(698, 94)
        Me.arquivoPanel.TabIndex = 0
        '
        'selecaodanfeGroupBox
        '
        Me.selecaodanfeGroupBox.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.selecaodanfeGroupBox.Controls.Add(Me.portalRadioButton)
        Me.selecaodanfeGroupBox.Controls.Add(Me.arquivoRadioButton)
        Me.selecaodanfeGroupBox.Location = New System.Drawing.Point(2, 1)
        Me.selecaodanfeGroupBox.Name = "selecaodanfeGroupBox"
        Me.selecaodanfeGroupBox.Size = New System.Drawing.Size(690, 32)
        Me.selecaodanfeGroupBox.TabIndex = 0
        Me.selecaodanfeGroupBox.TabStop = False
        '
        'portalRadioButton
        '
        Me.portalRadioButton.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.portalRadioButton.Location = New System.Drawing.Point(284, 12)
        Me.portalRadioButton.Name = "portalRadioButton"
        Me.portalRadioButton.Size = New System.Drawing.Size(391, 17)
        Me.portalRadioButton.TabIndex = 1
        Me.portalRadioButton.Text = "Selecionando uma NF-e/CC-e diretamente no Portal do SollaVia Service"
        Me.portalRadioButton.UseVisualStyleBackColor = True
        '
        'arquivoRadioButton
        '
        Me.arquivoRadioButton.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.arquivoRadioButton.Checked = True
        Me.arquivoRadioButton.Location = New System.Drawing.Point(6, 12)
        Me.arquivoRadioButton.Name = "arquivoRadioButton"
        Me.arquivoRadioButton.Size = New System.Drawing.Size(255, 17)
        Me.arquivoRadioButton.TabIndex = 0
        Me.arquivoRadioButton.TabStop = True
        Me.arquivoRadioButton.Text = "Selecionando um arquivo XML da NF-e/CC-e"
        Me.arquivoRadioButton.UseVisualStyleBackColor = True
        '
        'opcaoSplitContainer
        '
        Me.opcaoSplitContainer.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.opcaoSplitContainer.Location = New System.Drawing.Point(2, 37)
        Me.opcaoSplitContainer.Name = "opcaoSplitContainer"
        '
        'opcaoSplitContainer.Panel1
        '
        Me.opcaoSplitContainer.Panel1.Controls.Add(Me.razaosocialTextBox)
        Me.opcaoSplitContainer.Panel1.Controls.Add(Me.cnpjcpfTextBox)
        Me.opcaoSplitContainer.Panel1.Controls.Add(Me.razaosocialLabel)
        Me.opcaoSplitContainer.Panel1.Controls.Add(Me.cnpjcpfLabel)
        Me.opcaoSplitContainer.Panel1.Controls.Add(Me.consultaportalButton)
        Me.opcaoSplitContainer.Panel1.Controls.Add(Me.dataemissaoDateTimePicker)
        Me.opcaoSplitContainer.Panel1.Controls.Add(Me.dataemissaoLabel)
        Me.opcaoSplitContainer.Panel1.Controls.Add(Me.serieTextBox)
        Me.opcaoSplitContainer.Panel1.Controls.Add(Me.serieLabel)
        Me.opcaoSplitContainer.Panel1.Controls.Add(Me.notafiscalTextBox)
        Me.opcaoSplitContainer.Panel1.Controls.Add(Me.notafiscalLabel)
        Me.opcaoSplitContainer.Panel1Collapsed = True
        '
        'opcaoSplitContainer.Panel2
        '
        Me.opcaoSplitContainer.Panel2.Controls.Add(Me.arquivoxmldanfeButton)
        Me.opcaoSplitContainer.Panel2.Controls.Add(Me.arquivoxmldanfeTextBox)
        Me.opcaoSplitContainer.Panel2.Controls.Add(Me.arquivoxmldanfeLabel)
        Me.opcaoSplitContainer.Size = New System.Drawing.Size(690, 50)
        Me.opcaoSplitContainer.SplitterDistance = 186
        Me.opcaoSplitContainer.TabIndex = 1
        '
        'razaosocialTextBox
        '
        Me.razaosocialTextBox.Location = New System.Drawing.Point(340, 24)
        Me.razaosocialTextBox.MaxLength = 50
        Me.razaosocialTextBox.Name = "razaosocialTextBox"
        Me.razaosocialTextBox.Size = New System.Drawing.Size(310, 20)
        Me.razaosocialTextBox.TabIndex = 9
        '
        'cnpjcpfTextBox
        '
        Me.cnpjcpfTextBox.Location = New System.Drawing.Point(223, 24)
        Me.cnpjcpfTextBox.MaxLength = 18
        Me.cnpjcpfTextBox.Name = "cnpjcpfTextBox"
        Me.cnpjcpfTextBox.Size = New System.Drawing.Size(113, 20)
        Me.cnpjcpfTextBox.TabIndex = 7
        '
        'razaosocialLabel
        '
        Me.razaosocialLabel.AutoSize = True
        Me.razaosocialLabel.Location = New System.Drawing.Point(337, 8)
        Me.razaosocialLabel.Name = "razaosocialLabel"
        Me.razaosocialLabel.Size = New System.Drawing.Size(120, 13)
        Me.razaosocialLabel.TabIndex = 8
        Me.razaosocialLabel.Text = "Razão Social do Cliente"
        '
        'cnpjcpfLabel
        '
        Me.cnpjcpfLabel.AutoSize = True
        Me.cnpjcpfLabel.Location = New System.Drawing.Point(220, 8)
        Me.cnpjcpfLabel.Name = "cnpjcpfLabel"
        Me.cnpjcpfLabel.Size = New System.Drawing.Size(109, 13)
        Me.cnpjcpfLabel.TabIndex = 6
        Me.cnpjcpfLabel.Text = "CNPJ/CPF do Cliente"
        '
        'consultaportalButton
        '
        Me.consultaportalButton.Image = CType(resources.GetObject("consultaportalButton.Image"), System.Drawing.Image)
        Me.consultaportalButton.Location = New System.Drawing.Point(656, 14)
        Me.consultaportalButton.Name = "consultaportalButton"
        Me.consultaportalButton.Size = New System.Drawing.Size(30, 30)
        Me.consultaportalButton.TabIndex = 10
        Me.consultaportalButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.consultaportalButton.UseVisualStyleBackColor = True
        '
        'dataemissaoDateTimePicker
        '
        Me.dataemissaoDateTimePicker.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dataemissaoDateTimePicker.Location = New System.Drawing.Point(120, 24)
        Me.dataemissaoDateTimePicker.MinDate = New Date(2007, 1, 1, 0, 0, 0, 0)
        Me.dataemissaoDateTimePicker.Name = "dataemissaoDateTimePicker"
        Me.dataemissaoDateTimePicker.ShowCheckBox = True
        Me.dataemissaoDateTimePicker.Size = New System.Drawing.Size(99, 20)
        Me.dataemissaoDateTimePicker.TabIndex = 5
        '
        'dataemissaoLabel
        '
        Me.dataemissaoLabel.AutoSize = True
        Me.dataemissaoLabel.Location = New System.Drawing.Point(117, 8)
        Me.dataemissaoLabel.Name = "dataemissaoLabel"
        Me.dataemissaoLabel.Size = New System.Drawing.Size(72, 13)
        Me.dataemissaoLabel.TabIndex = 4
        Me.dataemissaoLabel.Text = "Data Emissão"
        '
        'serieTextBox
        '
        Me.serieTextBox.Location = New System.Drawing.Point(81, 24)
        Me.serieTextBox.MaxLength = 3
        Me.serieTextBox.Name = "serieTextBox"
        Me.serieTextBox.Size = New System.Drawing.Size(35, 20)
        Me.serieTextBox.TabIndex = 3
        '
        'serieLabel
        '
        Me.serieLabel.AutoSize = True
        Me.serieLabel.Location = New System.Drawing.Point(78, 8)
        Me.serieLabel.Name = "serieLabel"
        Me.serieLabel.Size = New System.Drawing.Size(31, 13)
        Me.serieLabel.TabIndex = 2
        Me.serieLabel.Text = "Série"
        '
        'notafiscalTextBox
        '
        Me.notafiscalTextBox.Location = New System.Drawing.Point(6, 24)
        Me.notafiscalTextBox.MaxLength = 9
        Me.notafiscalTextBox.Name = "notafiscalTextBox"
        Me.notafiscalTextBox.Size = New System.Drawing.Size(71, 20)
        Me.notafiscalTextBox.TabIndex = 1
        '
        'notafiscalLabel
        '
        Me.notafiscalLabel.AutoSize = True
        Me.notafiscalLabel.Location = New System.Drawing.Point(3, 8)
        Me.notafiscalLabel.Name = "notafiscalLabel"
        Me.notafiscalLabel.Size = New System.Drawing.Size(60, 13)
        Me.notafiscalLabel.TabIndex = 0
        Me.notafiscalLabel.Text = "Nota Fiscal"
        '
        'arquivoxmldanfeButton
        '
        Me.arquivoxmldanfeButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.arquivoxmldanfeButton.Image = CType(resources.GetObject("arquivoxmldanfeButton.Image"), System.Drawing.Image)
        Me.arquivoxmldanfeButton.Location = New System.Drawing.Point(656, 14)
        Me.arquivoxmldanfeButton.Name = "arquivoxmldanfeButton"
        Me.arquivoxmldanfeButton.Size = New System.Drawing.Size(30, 30)
        Me.arquivoxmldanfeButton.TabIndex = 2
        Me.arquivoxmldanfeButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.arquivoxmldanfeButton.UseVisualStyleBackColor = True
        '
        'arquivoxmldanfeTextBox
        '
        Me.arquivoxmldanfeTextBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.arquivoxmldanfeTextBox.Location = New System.Drawing.Point(6, 24)
        Me.arquivoxmldanfeTextBox.Name = "arquivoxmldanfeTextBox"
        Me.arquivoxmldanfeTextBox.Size = New System.Drawing.Size(644, 20)
        Me.arquivoxmldanfeTextBox.TabIndex = 1
        '
        'arquivoxmldanfeLabel
        '
        Me.arquivoxmldanfeLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.arquivoxmldanfeLabel.AutoSize = True
        Me.arquivoxmldanfeLabel.Location = New System.Drawing.Point(6, 8)
        Me.arquivoxmldanfeLabel.Name = "arquivoxmldanfeLabel"
        Me.arquivoxmldanfeLabel.Size = New System.Drawing.Size(342, 13)
        Me.arquivoxmldanfeLabel.TabIndex = 0
        Me.arquivoxmldanfeLabel.Text = "Selecione um arquivo XML da NF-e/CC-e para visualização do DANFE"
        '
        'visualizarButton
        '
        Me.visualizarButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.visualizarButton.Image = CType(resources.GetObject("visualizarButton.Image"), System.Drawing.Image)
        Me.visualizarButton.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.visualizarButton.Location = New System.Drawing.Point(577, 100)
        Me.visualizarButton.Name = "visualizarButton"
        Me.visualizarButton.Size = New System.Drawing.Size(60, 44)
        Me.visualizarButton.TabIndex = 2
        Me.visualizarButton.Text = "Visualizar"
        Me.visualizarButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.visualizarButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.visualizarButton.UseVisualStyleBackColor = True
        '
        'voltarButton
        '
        Me.voltarButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.voltarButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.voltarButton.Image = CType(resources.GetObject("voltarButton.Image"), System.Drawing.Image)
        Me.voltarButton.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.voltarButton.Location = New System.Drawing.Point(638, 100)
        Me.voltarButton.Name = "voltarButton"
        Me.voltarButton.Size = New System.Drawing.Size(60, 44)
        Me.voltarButton.TabIndex = 3
        Me.voltarButton.Text = "Voltar"
        Me.voltarButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.voltarButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.voltarButton.UseVisualStyleBackColor = True
        '
        'xmldanfeOpenFileDialog
        '
        Me.xmldanfeOpenFileDialog.Filter = "*.xml|*.XML"
        Me.xmldanfeOpenFileDialog.Title = "Selecione o arquivo XML da NF-e para visualização do DANFE"
        '
        'configdanfeButton
        '
        Me.configdanfeButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.configdanfeButton.Image = CType(resources.GetObject("configdanfeButton.Image"), System.Drawing.Image)
        Me.configdanfeButton.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.configdanfeButton.Location = New System.Drawing.Point(516, 100)
        Me.configdanfeButton.Name = "configdanfeButton"
        Me.configdanfeButton.Size = New System.Drawing.Size(60, 44)
        Me.configdanfeButton.TabIndex = 1
        Me.configdanfeButton.Text = "Config"
        Me.configdanfeButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.configdanfeButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.configdanfeButton.UseVisualStyleBackColor = True
        '
        'VisualizaDanfe
        '
        Me.AcceptButton = Me.visualizarButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.voltarButton
        Me.ClientSize = New System.Drawing.Size(701, 145)
        Me.Controls.Add(Me.configdanfeButton)
        Me.Controls.Add(Me.voltarButton)
        Me.Controls.Add(Me.visualizarButton)
        Me.Controls.Add(Me.arquivoPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "VisualizaDanfe"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "DANFE (Documento Auxiliar da Nota Fiscal Eletrônica) - [NF-e/CC-e]"
        Me.arquivoPanel.ResumeLayout(False)
        Me.selecaodanfeGroupBox.ResumeLayout(False)
        Me.opcaoSplitContainer.Panel1.ResumeLayout(False)
        Me.opcaoSplitContainer.Panel1.PerformLayout()
        Me.opcaoSplitContainer.Panel2.ResumeLayout(False)
        Me.opcaoSplitContainer.Panel2.PerformLayout()
        CType(Me.opcaoSplitContainer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.opcaoSplitContainer.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents arquivoPanel As System.Windows.Forms.Panel
    Friend WithEvents visualizarButton As System.Windows.Forms.Button
    Friend WithEvents voltarButton As System.Windows.Forms.Button
    Friend WithEvents xmldanfeOpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents opcaoSplitContainer As System.Windows.Forms.SplitContainer
    Friend WithEvents arquivoxmldanfeButton As System.Windows.Forms.Button
    Friend WithEvents arquivoxmldanfeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents arquivoxmldanfeLabel As System.Windows.Forms.Label
    Friend WithEvents selecaodanfeGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents portalRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents arquivoRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents dataemissaoDateTimePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents dataemissaoLabel As System.Windows.Forms.Label
    Friend WithEvents serieLabel As System.Windows.Forms.Label
    Friend WithEvents notafiscalTextBox As System.Windows.Forms.TextBox
    Friend WithEvents notafiscalLabel As System.Windows.Forms.Label
    Friend WithEvents consultaportalButton As System.Windows.Forms.Button
    Friend WithEvents configdanfeButton As System.Windows.Forms.Button
    Friend WithEvents serieTextBox As System.Windows.Forms.TextBox
    Friend WithEvents razaosocialTextBox As System.Windows.Forms.TextBox
    Friend WithEvents cnpjcpfTextBox As System.Windows.Forms.TextBox
    Friend WithEvents razaosocialLabel As System.Windows.Forms.Label
    Friend WithEvents cnpjcpfLabel As System.Windows.Forms.Label
End Class
