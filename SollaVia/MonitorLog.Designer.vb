<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MonitorLog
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
        Me.components = New System.ComponentModel.Container()
        Dim dataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MonitorLog))
        Me.validacaoPanel = New System.Windows.Forms.Panel()
        Me.validacaoDataGridView = New System.Windows.Forms.DataGridView()
        Me.iconeImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.validacaoPanel.SuspendLayout()
        CType(Me.validacaoDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'validacaoPanel
        '
        Me.validacaoPanel.Controls.Add(Me.validacaoDataGridView)
        Me.validacaoPanel.Location = New System.Drawing.Point(1, 1)
        Me.validacaoPanel.Name = "validacaoPanel"
        Me.validacaoPanel.Size = New System.Drawing.Size(880, 531)
        Me.validacaoPanel.TabIndex = 0
        '
        'validacaoDataGridView
        '
        dataGridViewCellStyle1.BackColor = System.Drawing.Color.DodgerBlue
        Me.validacaoDataGridView.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle1
        Me.validacaoDataGridView.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.validacaoDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.validacaoDataGridView.Location = New System.Drawing.Point(5, 5)
        Me.validacaoDataGridView.Name = "validacaoDataGridView"
        Me.validacaoDataGridView.Size = New System.Drawing.Size(870, 522)
        Me.validacaoDataGridView.TabIndex = 1
        '
        'iconeImageList
        '
        Me.iconeImageList.ImageStream = CType(resources.GetObject("iconeImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.iconeImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.iconeImageList.Images.SetKeyName(0, "warning.ico")
        Me.iconeImageList.Images.SetKeyName(1, "data_error.ico")
        Me.iconeImageList.Images.SetKeyName(2, "data_ok.ico")
        Me.iconeImageList.Images.SetKeyName(3, "server_error.ico")
        Me.iconeImageList.Images.SetKeyName(4, "server_ok.ico")
        '
        'MonitorLog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(881, 534)
        Me.Controls.Add(Me.validacaoPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MonitorLog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Resultado da Validação do arquivo XML da NF-e"
        Me.validacaoPanel.ResumeLayout(False)
        CType(Me.validacaoDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents validacaoPanel As System.Windows.Forms.Panel
    Friend WithEvents validacaoDataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents iconeImageList As System.Windows.Forms.ImageList
End Class
