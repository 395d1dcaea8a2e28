<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Sobre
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Sobre))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.compiladoLabel = New System.Windows.Forms.Label
        Me.licencaPanel = New System.Windows.Forms.Panel
        Me.idLabel = New System.Windows.Forms.Label
        Me.clienteLabel = New System.Windows.Forms.Label
        Me.captionidLabel = New System.Windows.Forms.Label
        Me.captionclienteLabel = New System.Windows.Forms.Label
        Me.reservadoLabel = New System.Windows.Forms.Label
        Me.captioncompiladoLabel = New System.Windows.Forms.Label
        Me.versaoLabel = New System.Windows.Forms.Label
        Me.textoLabel = New System.Windows.Forms.Label
        Me.empresaLabel = New System.Windows.Forms.Label
        Me.sistemaLabel = New System.Windows.Forms.Label
        Me.logotipoPictureBox = New System.Windows.Forms.PictureBox
        Me.Panel1.SuspendLayout()
        Me.licencaPanel.SuspendLayout()
        CType(Me.logotipoPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.compiladoLabel)
        Me.Panel1.Controls.Add(Me.licencaPanel)
        Me.Panel1.Controls.Add(Me.captioncompiladoLabel)
        Me.Panel1.Controls.Add(Me.versaoLabel)
        Me.Panel1.Controls.Add(Me.textoLabel)
        Me.Panel1.Controls.Add(Me.empresaLabel)
        Me.Panel1.Controls.Add(Me.sistemaLabel)
        Me.Panel1.Controls.Add(Me.logotipoPictureBox)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(529, 87)
        Me.Panel1.TabIndex = 9
        '
        'compiladoLabel
        '
        Me.compiladoLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.compiladoLabel.Location = New System.Drawing.Point(192, 62)
        Me.compiladoLabel.Name = "compiladoLabel"
        Me.compiladoLabel.Size = New System.Drawing.Size(172, 13)
        Me.compiladoLabel.TabIndex = 15
        Me.compiladoLabel.Text = "22/12/2010 13:46"
        Me.compiladoLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'licencaPanel
        '
        Me.licencaPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.licencaPanel.Controls.Add(Me.idLabel)
        Me.licencaPanel.Controls.Add(Me.clienteLabel)
        Me.licencaPanel.Controls.Add(Me.captionidLabel)
        Me.licencaPanel.Controls.Add(Me.captionclienteLabel)
        Me.licencaPanel.Controls.Add(Me.reservadoLabel)
        Me.licencaPanel.Location = New System.Drawing.Point(369, 3)
        Me.licencaPanel.MaximumSize = New System.Drawing.Size(150, 73)
        Me.licencaPanel.MinimumSize = New System.Drawing.Size(150, 73)
        Me.licencaPanel.Name = "licencaPanel"
        Me.licencaPanel.Size = New System.Drawing.Size(150, 73)
        Me.licencaPanel.TabIndex = 14
        '
        'idLabel
        '
        Me.idLabel.Location = New System.Drawing.Point(24, 30)
        Me.idLabel.Name = "idLabel"
        Me.idLabel.Size = New System.Drawing.Size(119, 13)
        Me.idLabel.TabIndex = 12
        Me.idLabel.Text = "2"
        Me.idLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'clienteLabel
        '
        Me.clienteLabel.Location = New System.Drawing.Point(47, 16)
        Me.clienteLabel.Name = "clienteLabel"
        Me.clienteLabel.Size = New System.Drawing.Size(96, 13)
        Me.clienteLabel.TabIndex = 11
        Me.clienteLabel.Text = "BririLix"
        Me.clienteLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'captionidLabel
        '
        Me.captionidLabel.AutoSize = True
        Me.captionidLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.captionidLabel.Location = New System.Drawing.Point(2, 30)
        Me.captionidLabel.Name = "captionidLabel"
        Me.captionidLabel.Size = New System.Drawing.Size(24, 13)
        Me.captionidLabel.TabIndex = 10
        Me.captionidLabel.Text = "ID:"
        '
        'captionclienteLabel
        '
        Me.captionclienteLabel.AutoSize = True
        Me.captionclienteLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.captionclienteLabel.Location = New System.Drawing.Point(2, 16)
        Me.captionclienteLabel.Name = "captionclienteLabel"
        Me.captionclienteLabel.Size = New System.Drawing.Size(50, 13)
        Me.captionclienteLabel.TabIndex = 9
        Me.captionclienteLabel.Text = "Cliente:"
        '
        'reservadoLabel
        '
        Me.reservadoLabel.AutoSize = True
        Me.reservadoLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.reservadoLabel.Location = New System.Drawing.Point(3, 0)
        Me.reservadoLabel.Name = "reservadoLabel"
        Me.reservadoLabel.Size = New System.Drawing.Size(143, 12)
        Me.reservadoLabel.TabIndex = 8
        Me.reservadoLabel.Text = "Este produto está licenciado para:"
        '
        'captioncompiladoLabel
        '
        Me.captioncompiladoLabel.Location = New System.Drawing.Point(119, 61)
        Me.captioncompiladoLabel.Name = "captioncompiladoLabel"
        Me.captioncompiladoLabel.Size = New System.Drawing.Size(212, 13)
        Me.captioncompiladoLabel.TabIndex = 13
        Me.captioncompiladoLabel.Text = "Compilado em:"
        Me.captioncompiladoLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'versaoLabel
        '
        Me.versaoLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.versaoLabel.Location = New System.Drawing.Point(119, 46)
        Me.versaoLabel.Name = "versaoLabel"
        Me.versaoLabel.Size = New System.Drawing.Size(245, 16)
        Me.versaoLabel.TabIndex = 12
        Me.versaoLabel.Text = "Versão 2.0 Rev. 00"
        Me.versaoLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'textoLabel
        '
        Me.textoLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textoLabel.Location = New System.Drawing.Point(119, 34)
        Me.textoLabel.Name = "textoLabel"
        Me.textoLabel.Size = New System.Drawing.Size(245, 12)
        Me.textoLabel.TabIndex = 11
        Me.textoLabel.Text = "Todos os Direitos Reservados"
        Me.textoLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'empresaLabel
        '
        Me.empresaLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.empresaLabel.Location = New System.Drawing.Point(119, 22)
        Me.empresaLabel.Name = "empresaLabel"
        Me.empresaLabel.Size = New System.Drawing.Size(245, 12)
        Me.empresaLabel.TabIndex = 10
        Me.empresaLabel.Text = "Copyright © 2001 BririLix Sistemas"
        Me.empresaLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'sistemaLabel
        '
        Me.sistemaLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sistemaLabel.Location = New System.Drawing.Point(118, 3)
        Me.sistemaLabel.Name = "sistemaLabel"
        Me.sistemaLabel.Size = New System.Drawing.Size(251, 20)
        Me.sistemaLabel.TabIndex = 9
        Me.sistemaLabel.Text = "SollaVia Service"
        Me.sistemaLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'logotipoPictureBox
        '
        Me.logotipoPictureBox.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.logotipoPictureBox.Image = CType(resources.GetObject("logotipoPictureBox.Image"), System.Drawing.Image)
        Me.logotipoPictureBox.Location = New System.Drawing.Point(3, 3)
        Me.logotipoPictureBox.Name = "logotipoPictureBox"
        Me.logotipoPictureBox.Size = New System.Drawing.Size(111, 73)
        Me.logotipoPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.logotipoPictureBox.TabIndex = 8
        Me.logotipoPictureBox.TabStop = False
        '
        'Sobre
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(529, 87)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(535, 112)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(535, 112)
        Me.Name = "Sobre"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Sobre"
        Me.Panel1.ResumeLayout(False)
        Me.licencaPanel.ResumeLayout(False)
        Me.licencaPanel.PerformLayout()
        CType(Me.logotipoPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents compiladoLabel As System.Windows.Forms.Label
    Friend WithEvents licencaPanel As System.Windows.Forms.Panel
    Friend WithEvents idLabel As System.Windows.Forms.Label
    Friend WithEvents clienteLabel As System.Windows.Forms.Label
    Friend WithEvents captionidLabel As System.Windows.Forms.Label
    Friend WithEvents captionclienteLabel As System.Windows.Forms.Label
    Friend WithEvents reservadoLabel As System.Windows.Forms.Label
    Friend WithEvents captioncompiladoLabel As System.Windows.Forms.Label
    Friend WithEvents versaoLabel As System.Windows.Forms.Label
    Friend WithEvents textoLabel As System.Windows.Forms.Label
    Friend WithEvents empresaLabel As System.Windows.Forms.Label
    Friend WithEvents sistemaLabel As System.Windows.Forms.Label
    Friend WithEvents logotipoPictureBox As System.Windows.Forms.PictureBox
End Class
