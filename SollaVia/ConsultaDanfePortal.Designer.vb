<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConsultaDanfePortal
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
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConsultaDanfePortal))
        Me.validacaoPanel = New System.Windows.Forms.Panel
        Me.nfeDataGridView = New System.Windows.Forms.DataGridView
        Me.gridImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.validacaoPanel.SuspendLayout()
        CType(Me.nfeDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'validacaoPanel
        '
        Me.validacaoPanel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.validacaoPanel.Controls.Add(Me.nfeDataGridView)
        Me.validacaoPanel.Location = New System.Drawing.Point(1, 1)
        Me.validacaoPanel.Name = "validacaoPanel"
        Me.validacaoPanel.Size = New System.Drawing.Size(1257, 475)
        Me.validacaoPanel.TabIndex = 1
        '
        'nfeDataGridView
        '
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.DodgerBlue
        Me.nfeDataGridView.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.nfeDataGridView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.nfeDataGridView.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.nfeDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.nfeDataGridView.Location = New System.Drawing.Point(5, 5)
        Me.nfeDataGridView.Name = "nfeDataGridView"
        Me.nfeDataGridView.Size = New System.Drawing.Size(1246, 465)
        Me.nfeDataGridView.TabIndex = 1
        '
        'gridImageList
        '
        Me.gridImageList.ImageStream = CType(resources.GetObject("gridImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.gridImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.gridImageList.Images.SetKeyName(0, "printer2.png")
        Me.gridImageList.Images.SetKeyName(1, "mail.png")
        Me.gridImageList.Images.SetKeyName(2, "mail_delete.png")
        '
        'ConsultaDanfePortal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1260, 477)
        Me.Controls.Add(Me.validacaoPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ConsultaDanfePortal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Resultado da Busca das NF-e's do Portal para a impressão do DANFE"
        Me.validacaoPanel.ResumeLayout(False)
        CType(Me.nfeDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents validacaoPanel As System.Windows.Forms.Panel
    Friend WithEvents nfeDataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents gridImageList As System.Windows.Forms.ImageList
End Class
