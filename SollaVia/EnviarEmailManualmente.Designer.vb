<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EnviarEmailManualmente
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

    'OBSERVAçÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EnviarEmailManualmente))
        Me.emailPanel = New System.Windows.Forms.Panel()
        Me.mensagemRichEditControl = New DevExpress.XtraRichEdit.RichEditControl()
        Me.tituloTextBox = New System.Windows.Forms.TextBox()
        Me.paraTextBox = New System.Windows.Forms.TextBox()
        Me.deTextBox = New System.Windows.Forms.TextBox()
        Me.mensagemLabel = New System.Windows.Forms.Label()
        Me.tituloLabel = New System.Windows.Forms.Label()
        Me.paraLabel = New System.Windows.Forms.Label()
        Me.deLabel = New System.Windows.Forms.Label()
        Me.voltarButton = New System.Windows.Forms.Button()
        Me.enviarButton = New System.Windows.Forms.Button()
        Me.emailPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'emailPanel
        '
        Me.emailPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.emailPanel.Controls.Add(Me.mensagemRichEditControl)
        Me.emailPanel.Controls.Add(Me.tituloTextBox)
        Me.emailPanel.Controls.Add(Me.paraTextBox)
        Me.emailPanel.Controls.Add(Me.deTextBox)
        Me.emailPanel.Controls.Add(Me.mensagemLabel)
        Me.emailPanel.Controls.Add(Me.tituloLabel)
        Me.emailPanel.Controls.Add(Me.paraLabel)
        Me.emailPanel.Controls.Add(Me.deLabel)
        Me.emailPanel.Location = New System.Drawing.Point(1, 2)
        Me.emailPanel.Name = "emailPanel"
        Me.emailPanel.Size = New System.Drawing.Size(662, 412)
        Me.emailPanel.TabIndex = 0
        '
        'mensagemRichEditControl
        '
        Me.mensagemRichEditControl.ActiveViewType = DevExpress.XtraRichEdit.RichEditViewType.Simple
        Me.mensagemRichEditControl.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Style3D
        Me.mensagemRichEditControl.Location = New System.Drawing.Point(6, 151)
        Me.mensagemRichEditControl.Name = "mensagemRichEditControl"
        Me.mensagemRichEditControl.Size = New System.Drawing.Size(648, 253)
        Me.mensagemRichEditControl.TabIndex = 8
        '
        'tituloTextBox
        '
        Me.tituloTextBox.Location = New System.Drawing.Point(6, 97)
        Me.tituloTextBox.Multiline = True
        Me.tituloTextBox.Name = "tituloTextBox"
        Me.tituloTextBox.Size = New System.Drawing.Size(648, 34)
        Me.tituloTextBox.TabIndex = 5
        '
        'paraTextBox
        '
        Me.paraTextBox.Location = New System.Drawing.Point(6, 58)
        Me.paraTextBox.Name = "paraTextBox"
        Me.paraTextBox.Size = New System.Drawing.Size(648, 20)
        Me.paraTextBox.TabIndex = 3
        '
        'deTextBox
        '
        Me.deTextBox.Enabled = False
        Me.deTextBox.Location = New System.Drawing.Point(6, 19)
        Me.deTextBox.Name = "deTextBox"
        Me.deTextBox.Size = New System.Drawing.Size(648, 20)
        Me.deTextBox.TabIndex = 1
        '
        'mensagemLabel
        '
        Me.mensagemLabel.AutoSize = True
        Me.mensagemLabel.Location = New System.Drawing.Point(3, 135)
        Me.mensagemLabel.Name = "mensagemLabel"
        Me.mensagemLabel.Size = New System.Drawing.Size(59, 13)
        Me.mensagemLabel.TabIndex = 6
        Me.mensagemLabel.Text = "Mensagem"
        '
        'tituloLabel
        '
        Me.tituloLabel.AutoSize = True
        Me.tituloLabel.Location = New System.Drawing.Point(3, 81)
        Me.tituloLabel.Name = "tituloLabel"
        Me.tituloLabel.Size = New System.Drawing.Size(35, 13)
        Me.tituloLabel.TabIndex = 4
        Me.tituloLabel.Text = "Título"
        '
        'paraLabel
        '
        Me.paraLabel.AutoSize = True
        Me.paraLabel.Location = New System.Drawing.Point(3, 42)
        Me.paraLabel.Name = "paraLabel"
        Me.paraLabel.Size = New System.Drawing.Size(29, 13)
        Me.paraLabel.TabIndex = 2
        Me.paraLabel.Text = "Para"
        '
        'deLabel
        '
        Me.deLabel.AutoSize = True
        Me.deLabel.Location = New System.Drawing.Point(3, 4)
        Me.deLabel.Name = "deLabel"
        Me.deLabel.Size = New System.Drawing.Size(21, 13)
        Me.deLabel.TabIndex = 0
        Me.deLabel.Text = "De"
        '
        'voltarButton
        '
        Me.voltarButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.voltarButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.voltarButton.Image = CType(resources.GetObject("voltarButton.Image"), System.Drawing.Image)
        Me.voltarButton.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.voltarButton.Location = New System.Drawing.Point(603, 418)
        Me.voltarButton.Name = "voltarButton"
        Me.voltarButton.Size = New System.Drawing.Size(60, 44)
        Me.voltarButton.TabIndex = 2
        Me.voltarButton.Text = "Voltar"
        Me.voltarButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.voltarButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.voltarButton.UseVisualStyleBackColor = True
        '
        'enviarButton
        '
        Me.enviarButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.enviarButton.Image = CType(resources.GetObject("enviarButton.Image"), System.Drawing.Image)
        Me.enviarButton.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.enviarButton.Location = New System.Drawing.Point(540, 418)
        Me.enviarButton.Name = "enviarButton"
        Me.enviarButton.Size = New System.Drawing.Size(60, 44)
        Me.enviarButton.TabIndex = 1
        Me.enviarButton.Text = "Enviar"
        Me.enviarButton.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.enviarButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.enviarButton.UseVisualStyleBackColor = True
        '
        'EnviarEmailManualmente
        '
        Me.AcceptButton = Me.enviarButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.voltarButton
        Me.ClientSize = New System.Drawing.Size(667, 464)
        Me.Controls.Add(Me.enviarButton)
        Me.Controls.Add(Me.voltarButton)
        Me.Controls.Add(Me.emailPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "EnviarEmailManualmente"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Envio manual do e-mail para o destinatário"
        Me.emailPanel.ResumeLayout(False)
        Me.emailPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents emailPanel As Panel
    Friend WithEvents tituloTextBox As TextBox
    Friend WithEvents paraTextBox As TextBox
    Friend WithEvents deTextBox As TextBox
    Friend WithEvents mensagemLabel As Label
    Friend WithEvents tituloLabel As Label
    Friend WithEvents paraLabel As Label
    Friend WithEvents deLabel As Label
    Friend WithEvents voltarButton As Button
    Friend WithEvents enviarButton As Button
    Friend WithEvents mensagemRichEditControl As DevExpress.XtraRichEdit.RichEditControl
End Class
