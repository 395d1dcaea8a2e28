<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConfigComunicacao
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConfigComunicacao))
        Me.comunicacaoPanel = New System.Windows.Forms.Panel()
        Me.statusLabel = New System.Windows.Forms.Label()
        Me.resultadoLabel = New System.Windows.Forms.Label()
        Me.comunicaButton = New System.Windows.Forms.Button()
        Me.confirmaButton = New System.Windows.Forms.Button()
        Me.comunicacaoPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'comunicacaoPanel
        '
        Me.comunicacaoPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.comunicacaoPanel.Controls.Add(Me.statusLabel)
        Me.comunicacaoPanel.Controls.Add(Me.resultadoLabel)
        Me.comunicacaoPanel.Controls.Add(Me.comunicaButton)
        Me.comunicacaoPanel.Location = New System.Drawing.Point(4, 4)
        Me.comunicacaoPanel.Name = "comunicacaoPanel"
        Me.comunicacaoPanel.Size = New System.Drawing.Size(292, 50)
        Me.comunicacaoPanel.TabIndex = 0
        '
        'statusLabel
        '
        Me.statusLabel.AutoSize = True
        Me.statusLabel.Location = New System.Drawing.Point(6, 3)
        Me.statusLabel.Name = "statusLabel"
        Me.statusLabel.Size = New System.Drawing.Size(40, 13)
        Me.statusLabel.TabIndex = 0
        Me.statusLabel.Text = "Status:"
        '
        'resultadoLabel
        '
        Me.resultadoLabel.AutoSize = True
        Me.resultadoLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.resultadoLabel.Location = New System.Drawing.Point(6, 28)
        Me.resultadoLabel.Name = "resultadoLabel"
        Me.resultadoLabel.Size = New System.Drawing.Size(214, 13)
        Me.resultadoLabel.TabIndex = 1
        Me.resultadoLabel.Text = "Não dectado nenhuma comunicação"
        '
        'comunicaButton
        '
        Me.comunicaButton.Image = CType(resources.GetObject("comunicaButton.Image"), System.Drawing.Image)
        Me.comunicaButton.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.comunicaButton.Location = New System.Drawing.Point(226, 2)
        Me.comunicaButton.Name = "comunicaButton"
        Me.comunicaButton.Size = New System.Drawing.Size(60, 43)
        Me.comunicaButton.TabIndex = 2
        Me.comunicaButton.Text = "Ping"
        Me.comunicaButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.comunicaButton.UseVisualStyleBackColor = True
        '
        'confirmaButton
        '
        Me.confirmaButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.confirmaButton.Enabled = False
        Me.confirmaButton.Image = CType(resources.GetObject("confirmaButton.Image"), System.Drawing.Image)
        Me.confirmaButton.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.confirmaButton.Location = New System.Drawing.Point(232, 58)
        Me.confirmaButton.Name = "confirmaButton"
        Me.confirmaButton.Size = New System.Drawing.Size(60, 45)
        Me.confirmaButton.TabIndex = 1
        Me.confirmaButton.Text = "Confirma"
        Me.confirmaButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.confirmaButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.confirmaButton.UseVisualStyleBackColor = True
        '
        'ConfigComunicacao
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(297, 104)
        Me.Controls.Add(Me.confirmaButton)
        Me.Controls.Add(Me.comunicacaoPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ConfigComunicacao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Configuração de Comunicação com Servidor"
        Me.comunicacaoPanel.ResumeLayout(False)
        Me.comunicacaoPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents comunicacaoPanel As System.Windows.Forms.Panel
    Friend WithEvents confirmaButton As System.Windows.Forms.Button
    Friend WithEvents resultadoLabel As System.Windows.Forms.Label
    Friend WithEvents comunicaButton As System.Windows.Forms.Button
    Friend WithEvents statusLabel As System.Windows.Forms.Label
End Class
