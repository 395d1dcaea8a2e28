<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConfigLicenca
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConfigLicenca))
        Me.licencaPanel = New System.Windows.Forms.Panel()
        Me.ativarButton = New System.Windows.Forms.Button()
        Me.licencaDataGridView = New System.Windows.Forms.DataGridView()
        Me.nome = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.conectarButton = New System.Windows.Forms.Button()
        Me.senhaLabel = New System.Windows.Forms.Label()
        Me.senhaTextBox = New System.Windows.Forms.TextBox()
        Me.usuarioTextBox = New System.Windows.Forms.TextBox()
        Me.usuarioLabel = New System.Windows.Forms.Label()
        Me.licencaPanel.SuspendLayout()
        CType(Me.licencaDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'licencaPanel
        '
        Me.licencaPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.licencaPanel.Controls.Add(Me.ativarButton)
        Me.licencaPanel.Controls.Add(Me.licencaDataGridView)
        Me.licencaPanel.Controls.Add(Me.conectarButton)
        Me.licencaPanel.Controls.Add(Me.senhaLabel)
        Me.licencaPanel.Controls.Add(Me.senhaTextBox)
        Me.licencaPanel.Controls.Add(Me.usuarioTextBox)
        Me.licencaPanel.Controls.Add(Me.usuarioLabel)
        Me.licencaPanel.Location = New System.Drawing.Point(2, 6)
        Me.licencaPanel.Name = "licencaPanel"
        Me.licencaPanel.Size = New System.Drawing.Size(288, 347)
        Me.licencaPanel.TabIndex = 0
        '
        'ativarButton
        '
        Me.ativarButton.Image = CType(resources.GetObject("ativarButton.Image"), System.Drawing.Image)
        Me.ativarButton.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ativarButton.Location = New System.Drawing.Point(222, 294)
        Me.ativarButton.Name = "ativarButton"
        Me.ativarButton.Size = New System.Drawing.Size(58, 44)
        Me.ativarButton.TabIndex = 6
        Me.ativarButton.Text = "Ativar"
        Me.ativarButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ativarButton.UseVisualStyleBackColor = True
        Me.ativarButton.Visible = False
        '
        'licencaDataGridView
        '
        Me.licencaDataGridView.AllowUserToAddRows = False
        Me.licencaDataGridView.AllowUserToDeleteRows = False
        Me.licencaDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.licencaDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.nome})
        Me.licencaDataGridView.Location = New System.Drawing.Point(6, 53)
        Me.licencaDataGridView.Name = "licencaDataGridView"
        Me.licencaDataGridView.ReadOnly = True
        Me.licencaDataGridView.Size = New System.Drawing.Size(274, 237)
        Me.licencaDataGridView.TabIndex = 5
        '
        'nome
        '
        Me.nome.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.nome.DataPropertyName = "nome"
        Me.nome.HeaderText = "Nome"
        Me.nome.Name = "nome"
        Me.nome.ReadOnly = True
        '
        'conectarButton
        '
        Me.conectarButton.Image = CType(resources.GetObject("conectarButton.Image"), System.Drawing.Image)
        Me.conectarButton.Location = New System.Drawing.Point(223, 3)
        Me.conectarButton.Name = "conectarButton"
        Me.conectarButton.Size = New System.Drawing.Size(58, 44)
        Me.conectarButton.TabIndex = 4
        Me.conectarButton.Text = "Conectar"
        Me.conectarButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.conectarButton.UseVisualStyleBackColor = True
        '
        'senhaLabel
        '
        Me.senhaLabel.AutoSize = True
        Me.senhaLabel.Location = New System.Drawing.Point(114, 7)
        Me.senhaLabel.Name = "senhaLabel"
        Me.senhaLabel.Size = New System.Drawing.Size(38, 13)
        Me.senhaLabel.TabIndex = 2
        Me.senhaLabel.Text = "Senha"
        '
        'senhaTextBox
        '
        Me.senhaTextBox.Location = New System.Drawing.Point(117, 23)
        Me.senhaTextBox.Name = "senhaTextBox"
        Me.senhaTextBox.Size = New System.Drawing.Size(100, 20)
        Me.senhaTextBox.TabIndex = 3
        Me.senhaTextBox.UseSystemPasswordChar = True
        '
        'usuarioTextBox
        '
        Me.usuarioTextBox.Location = New System.Drawing.Point(6, 23)
        Me.usuarioTextBox.MaxLength = 15
        Me.usuarioTextBox.Name = "usuarioTextBox"
        Me.usuarioTextBox.Size = New System.Drawing.Size(105, 20)
        Me.usuarioTextBox.TabIndex = 1
        '
        'usuarioLabel
        '
        Me.usuarioLabel.AutoSize = True
        Me.usuarioLabel.Location = New System.Drawing.Point(3, 7)
        Me.usuarioLabel.Name = "usuarioLabel"
        Me.usuarioLabel.Size = New System.Drawing.Size(43, 13)
        Me.usuarioLabel.TabIndex = 0
        Me.usuarioLabel.Text = "Usuário"
        '
        'ConfigLicenca
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(290, 354)
        Me.Controls.Add(Me.licencaPanel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(298, 381)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(298, 381)
        Me.Name = "ConfigLicenca"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Liberação de Licença"
        Me.licencaPanel.ResumeLayout(False)
        Me.licencaPanel.PerformLayout()
        CType(Me.licencaDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents licencaPanel As Panel
    Friend WithEvents senhaLabel As Label
    Friend WithEvents senhaTextBox As TextBox
    Friend WithEvents usuarioTextBox As TextBox
    Friend WithEvents usuarioLabel As Label
    Friend WithEvents conectarButton As Button
    Friend WithEvents licencaDataGridView As DataGridView
    Friend WithEvents nome As DataGridViewTextBoxColumn
    Friend WithEvents ativarButton As Button
End Class
