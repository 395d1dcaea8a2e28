<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConfigDanfe
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConfigDanfe))
        Me.arquivoPanel = New System.Windows.Forms.Panel()
        Me.visualizacaodanfeCheckBox = New System.Windows.Forms.CheckBox()
        Me.confirmaButton = New System.Windows.Forms.Button()
        Me.arquivoPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'arquivoPanel
        '
        Me.arquivoPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.arquivoPanel.Controls.Add(Me.visualizacaodanfeCheckBox)
        Me.arquivoPanel.Location = New System.Drawing.Point(1, 2)
        Me.arquivoPanel.Name = "arquivoPanel"
        Me.arquivoPanel.Size = New System.Drawing.Size(545, 26)
        Me.arquivoPanel.TabIndex = 0
        '
        'visualizacaodanfeCheckBox
        '
        Me.visualizacaodanfeCheckBox.Location = New System.Drawing.Point(2, 2)
        Me.visualizacaodanfeCheckBox.Name = "visualizacaodanfeCheckBox"
        Me.visualizacaodanfeCheckBox.Size = New System.Drawing.Size(541, 19)
        Me.visualizacaodanfeCheckBox.TabIndex = 0
        Me.visualizacaodanfeCheckBox.Text = "Deseja realizar uma validação manual dos DANFE's antes do envio para a Receita Fe" &
    "deral do Brasil?"
        Me.visualizacaodanfeCheckBox.UseVisualStyleBackColor = True
        '
        'confirmaButton
        '
        Me.confirmaButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.confirmaButton.Image = CType(resources.GetObject("confirmaButton.Image"), System.Drawing.Image)
        Me.confirmaButton.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.confirmaButton.Location = New System.Drawing.Point(486, 32)
        Me.confirmaButton.Name = "confirmaButton"
        Me.confirmaButton.Size = New System.Drawing.Size(60, 44)
        Me.confirmaButton.TabIndex = 1
        Me.confirmaButton.Text = "Confirma"
        Me.confirmaButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.confirmaButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.confirmaButton.UseVisualStyleBackColor = True
        '
        'ConfigDanfe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(547, 77)
        Me.Controls.Add(Me.confirmaButton)
        Me.Controls.Add(Me.arquivoPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ConfigDanfe"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Preferência de Configuração no processo de visualização do DANFE (NF-e/CC-e)"
        Me.arquivoPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents arquivoPanel As Panel
    Friend WithEvents visualizacaodanfeCheckBox As CheckBox
    Friend WithEvents confirmaButton As Button
End Class
