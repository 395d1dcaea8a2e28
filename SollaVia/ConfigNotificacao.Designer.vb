<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConfigNotificacao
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConfigNotificacao))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.erroButton = New System.Windows.Forms.Button()
        Me.erroCheckBox = New System.Windows.Forms.CheckBox()
        Me.avisoButton = New System.Windows.Forms.Button()
        Me.avisoCheckBox = New System.Windows.Forms.CheckBox()
        Me.informacaoButton = New System.Windows.Forms.Button()
        Me.informacaoCheckBox = New System.Windows.Forms.CheckBox()
        Me.confirmaButton = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.erroButton)
        Me.Panel1.Controls.Add(Me.erroCheckBox)
        Me.Panel1.Controls.Add(Me.avisoButton)
        Me.Panel1.Controls.Add(Me.avisoCheckBox)
        Me.Panel1.Controls.Add(Me.informacaoButton)
        Me.Panel1.Controls.Add(Me.informacaoCheckBox)
        Me.Panel1.Location = New System.Drawing.Point(1, 2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(273, 92)
        Me.Panel1.TabIndex = 0
        '
        'erroButton
        '
        Me.erroButton.Image = CType(resources.GetObject("erroButton.Image"), System.Drawing.Image)
        Me.erroButton.Location = New System.Drawing.Point(244, 61)
        Me.erroButton.Name = "erroButton"
        Me.erroButton.Size = New System.Drawing.Size(22, 23)
        Me.erroButton.TabIndex = 5
        Me.erroButton.UseVisualStyleBackColor = True
        '
        'erroCheckBox
        '
        Me.erroCheckBox.AutoSize = True
        Me.erroCheckBox.Location = New System.Drawing.Point(3, 67)
        Me.erroCheckBox.Name = "erroCheckBox"
        Me.erroCheckBox.Size = New System.Drawing.Size(179, 17)
        Me.erroCheckBox.TabIndex = 4
        Me.erroCheckBox.Text = "Desabilitar notificação de ERRO"
        Me.erroCheckBox.UseVisualStyleBackColor = True
        '
        'avisoButton
        '
        Me.avisoButton.Image = CType(resources.GetObject("avisoButton.Image"), System.Drawing.Image)
        Me.avisoButton.Location = New System.Drawing.Point(244, 32)
        Me.avisoButton.Name = "avisoButton"
        Me.avisoButton.Size = New System.Drawing.Size(22, 23)
        Me.avisoButton.TabIndex = 3
        Me.avisoButton.UseVisualStyleBackColor = True
        '
        'avisoCheckBox
        '
        Me.avisoCheckBox.AutoSize = True
        Me.avisoCheckBox.Location = New System.Drawing.Point(3, 38)
        Me.avisoCheckBox.Name = "avisoCheckBox"
        Me.avisoCheckBox.Size = New System.Drawing.Size(180, 17)
        Me.avisoCheckBox.TabIndex = 2
        Me.avisoCheckBox.Text = "Desabilitar notificação de AVISO"
        Me.avisoCheckBox.UseVisualStyleBackColor = True
        '
        'informacaoButton
        '
        Me.informacaoButton.Image = CType(resources.GetObject("informacaoButton.Image"), System.Drawing.Image)
        Me.informacaoButton.Location = New System.Drawing.Point(244, 3)
        Me.informacaoButton.Name = "informacaoButton"
        Me.informacaoButton.Size = New System.Drawing.Size(22, 23)
        Me.informacaoButton.TabIndex = 1
        Me.informacaoButton.UseVisualStyleBackColor = True
        '
        'informacaoCheckBox
        '
        Me.informacaoCheckBox.AutoSize = True
        Me.informacaoCheckBox.Location = New System.Drawing.Point(3, 9)
        Me.informacaoCheckBox.Name = "informacaoCheckBox"
        Me.informacaoCheckBox.Size = New System.Drawing.Size(219, 17)
        Me.informacaoCheckBox.TabIndex = 0
        Me.informacaoCheckBox.Text = "Desabilitar notificação de INFORMAÇÃO"
        Me.informacaoCheckBox.UseVisualStyleBackColor = True
        Me.informacaoCheckBox.UseWaitCursor = True
        '
        'confirmaButton
        '
        Me.confirmaButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.confirmaButton.Image = CType(resources.GetObject("confirmaButton.Image"), System.Drawing.Image)
        Me.confirmaButton.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.confirmaButton.Location = New System.Drawing.Point(213, 97)
        Me.confirmaButton.Name = "confirmaButton"
        Me.confirmaButton.Size = New System.Drawing.Size(60, 44)
        Me.confirmaButton.TabIndex = 1
        Me.confirmaButton.Text = "Confirma"
        Me.confirmaButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.confirmaButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.confirmaButton.UseVisualStyleBackColor = True
        '
        'ConfigNotificacao
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(276, 143)
        Me.Controls.Add(Me.confirmaButton)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ConfigNotificacao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Configuração das Notificações do Sistema"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As Panel
    Friend WithEvents confirmaButton As Button
    Friend WithEvents erroButton As Button
    Friend WithEvents erroCheckBox As CheckBox
    Friend WithEvents avisoButton As Button
    Friend WithEvents avisoCheckBox As CheckBox
    Friend WithEvents informacaoButton As Button
    Friend WithEvents informacaoCheckBox As CheckBox
End Class
