<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConfigServer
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConfigServer))
    Me.servidorPanel = New System.Windows.Forms.Panel
    Me.portaTextBox = New System.Windows.Forms.TextBox
    Me.portaLabel = New System.Windows.Forms.Label
    Me.servidorTextBox = New System.Windows.Forms.TextBox
    Me.servidorLabel = New System.Windows.Forms.Label
    Me.confirmaButton = New System.Windows.Forms.Button
    Me.servidorPanel.SuspendLayout()
    Me.SuspendLayout()
    '
    'servidorPanel
    '
    Me.servidorPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.servidorPanel.Controls.Add(Me.portaTextBox)
    Me.servidorPanel.Controls.Add(Me.portaLabel)
    Me.servidorPanel.Controls.Add(Me.servidorTextBox)
    Me.servidorPanel.Controls.Add(Me.servidorLabel)
    Me.servidorPanel.Location = New System.Drawing.Point(2, 3)
    Me.servidorPanel.Name = "servidorPanel"
    Me.servidorPanel.Size = New System.Drawing.Size(262, 50)
    Me.servidorPanel.TabIndex = 0
    '
    'portaTextBox
    '
    Me.portaTextBox.Location = New System.Drawing.Point(200, 20)
    Me.portaTextBox.Name = "portaTextBox"
    Me.portaTextBox.Size = New System.Drawing.Size(56, 20)
    Me.portaTextBox.TabIndex = 3
    '
    'portaLabel
    '
    Me.portaLabel.AutoSize = True
    Me.portaLabel.Location = New System.Drawing.Point(197, 4)
    Me.portaLabel.Name = "portaLabel"
    Me.portaLabel.Size = New System.Drawing.Size(35, 13)
    Me.portaLabel.TabIndex = 2
    Me.portaLabel.Text = "Porta:"
    '
    'servidorTextBox
    '
    Me.servidorTextBox.Location = New System.Drawing.Point(7, 21)
    Me.servidorTextBox.Name = "servidorTextBox"
    Me.servidorTextBox.Size = New System.Drawing.Size(187, 20)
    Me.servidorTextBox.TabIndex = 1
    '
    'servidorLabel
    '
    Me.servidorLabel.AutoSize = True
    Me.servidorLabel.Location = New System.Drawing.Point(4, 4)
    Me.servidorLabel.Name = "servidorLabel"
    Me.servidorLabel.Size = New System.Drawing.Size(49, 13)
    Me.servidorLabel.TabIndex = 0
    Me.servidorLabel.Text = "Servidor:"
    '
    'confirmaButton
    '
    Me.confirmaButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.confirmaButton.Image = CType(resources.GetObject("confirmaButton.Image"), System.Drawing.Image)
    Me.confirmaButton.ImageAlign = System.Drawing.ContentAlignment.TopCenter
    Me.confirmaButton.Location = New System.Drawing.Point(204, 57)
    Me.confirmaButton.Name = "confirmaButton"
    Me.confirmaButton.Size = New System.Drawing.Size(60, 46)
    Me.confirmaButton.TabIndex = 1
    Me.confirmaButton.Text = "Confirma"
    Me.confirmaButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter
    Me.confirmaButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
    Me.confirmaButton.UseVisualStyleBackColor = True
    '
    'ConfigServer
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(266, 104)
    Me.Controls.Add(Me.confirmaButton)
    Me.Controls.Add(Me.servidorPanel)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MaximizeBox = False
    Me.MaximumSize = New System.Drawing.Size(276, 133)
    Me.MinimizeBox = False
    Me.MinimumSize = New System.Drawing.Size(276, 133)
    Me.Name = "ConfigServer"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Configuração do Servidor"
    Me.servidorPanel.ResumeLayout(False)
    Me.servidorPanel.PerformLayout()
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents servidorPanel As System.Windows.Forms.Panel
  Friend WithEvents portaTextBox As System.Windows.Forms.TextBox
  Friend WithEvents portaLabel As System.Windows.Forms.Label
  Friend WithEvents servidorTextBox As System.Windows.Forms.TextBox
  Friend WithEvents servidorLabel As System.Windows.Forms.Label
  Friend WithEvents confirmaButton As System.Windows.Forms.Button
End Class
