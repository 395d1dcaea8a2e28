Partial Class MonitorNfe
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MonitorNfe))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.msgNotifyIcon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.menuNfe = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuMonitorNFe = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPararServico = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuIniciarServico = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuConfigurarDiretorio = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuConfigurarServidor = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuConfigurarCertificado = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuConfigurarComunicacao = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuConfigurarNotificacao = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuConfigurarEmail = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuVisualizaDanfe = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSobre = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSair = New System.Windows.Forms.ToolStripMenuItem()
        Me.verificacaoTimer = New System.Windows.Forms.Timer(Me.components)
        Me.menuImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.Gerenciadorbw = New System.ComponentModel.BackgroundWorker()
        Me.menuToolStrip = New System.Windows.Forms.ToolStrip()
        Me.tsbMonitorNFe = New System.Windows.Forms.ToolStripButton()
        Me.tsbPararServico = New System.Windows.Forms.ToolStripButton()
        Me.tsbIniciarServico = New System.Windows.Forms.ToolStripButton()
        Me.tsbSeparador1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbConfigurarDiretorio = New System.Windows.Forms.ToolStripButton()
        Me.tsbConfigurarServidor = New System.Windows.Forms.ToolStripButton()
        Me.tsbConfigurarCertificado = New System.Windows.Forms.ToolStripButton()
        Me.tsbConfigurarComunicacao = New System.Windows.Forms.ToolStripButton()
        Me.tsbConfigurarNotificacao = New System.Windows.Forms.ToolStripButton()
        Me.tsbSeparador2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbConfigurarEmail = New System.Windows.Forms.ToolStripButton()
        Me.tsbVisualizaDanfe = New System.Windows.Forms.ToolStripButton()
        Me.tsbSeparador3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbSobre = New System.Windows.Forms.ToolStripButton()
        Me.tsbSair = New System.Windows.Forms.ToolStripButton()
        Me.monitorTabControl = New System.Windows.Forms.TabControl()
        Me.monitorTabPage = New System.Windows.Forms.TabPage()
        Me.monitoramentoDataGridView = New System.Windows.Forms.DataGridView()
        Me.logTabPage = New System.Windows.Forms.TabPage()
        Me.logTabControl = New System.Windows.Forms.TabControl()
        Me.sucessoTabPage = New System.Windows.Forms.TabPage()
        Me.logsucessoDateTimePicker = New System.Windows.Forms.DateTimePicker()
        Me.logsucessoLabel = New System.Windows.Forms.Label()
        Me.sucessoDataGridView = New System.Windows.Forms.DataGridView()
        Me.erroTabPage = New System.Windows.Forms.TabPage()
        Me.logerroDateTimePicker = New System.Windows.Forms.DateTimePicker()
        Me.logerroLabel = New System.Windows.Forms.Label()
        Me.erroDataGridView = New System.Windows.Forms.DataGridView()
        Me.gridImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.menuNfe.SuspendLayout()
        Me.menuToolStrip.SuspendLayout()
        Me.monitorTabControl.SuspendLayout()
        Me.monitorTabPage.SuspendLayout()
        CType(Me.monitoramentoDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.logTabPage.SuspendLayout()
        Me.logTabControl.SuspendLayout()
        Me.sucessoTabPage.SuspendLayout()
        CType(Me.sucessoDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.erroTabPage.SuspendLayout()
        CType(Me.erroDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'msgNotifyIcon
        '
        Me.msgNotifyIcon.ContextMenuStrip = Me.menuNfe
        Me.msgNotifyIcon.Visible = True
        '
        'menuNfe
        '
        Me.menuNfe.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMonitorNFe, Me.mnuPararServico, Me.mnuIniciarServico, Me.mnuSep1, Me.mnuConfigurarDiretorio, Me.mnuConfigurarServidor, Me.mnuConfigurarCertificado, Me.mnuConfigurarComunicacao, Me.mnuConfigurarNotificacao, Me.mnuSep2, Me.mnuConfigurarEmail, Me.mnuVisualizaDanfe, Me.mnuSep3, Me.mnuSobre, Me.mnuSair})
        Me.menuNfe.Name = "ContextMenuStrip1"
        Me.menuNfe.Size = New System.Drawing.Size(242, 286)
        '
        'mnuMonitorNFe
        '
        Me.mnuMonitorNFe.Image = CType(resources.GetObject("mnuMonitorNFe.Image"), System.Drawing.Image)
        Me.mnuMonitorNFe.Name = "mnuMonitorNFe"
        Me.mnuMonitorNFe.Size = New System.Drawing.Size(241, 22)
        Me.mnuMonitorNFe.Text = "&Monitor NF-e"
        '
        'mnuPararServico
        '
        Me.mnuPararServico.Image = CType(resources.GetObject("mnuPararServico.Image"), System.Drawing.Image)
        Me.mnuPararServico.Name = "mnuPararServico"
        Me.mnuPararServico.Size = New System.Drawing.Size(241, 22)
        Me.mnuPararServico.Text = "&Parar Serviço"
        '
        'mnuIniciarServico
        '
        Me.mnuIniciarServico.Enabled = False
        Me.mnuIniciarServico.Image = CType(resources.GetObject("mnuIniciarServico.Image"), System.Drawing.Image)
        Me.mnuIniciarServico.Name = "mnuIniciarServico"
        Me.mnuIniciarServico.Size = New System.Drawing.Size(241, 22)
        Me.mnuIniciarServico.Text = "&Iniciar Serviço"
        '
        'mnuSep1
        '
        Me.mnuSep1.Name = "mnuSep1"
        Me.mnuSep1.Size = New System.Drawing.Size(238, 6)
        '
        'mnuConfigurarDiretorio
        '
        Me.mnuConfigurarDiretorio.Image = CType(resources.GetObject("mnuConfigurarDiretorio.Image"), System.Drawing.Image)
        Me.mnuConfigurarDiretorio.Name = "mnuConfigurarDiretorio"
        Me.mnuConfigurarDiretorio.Size = New System.Drawing.Size(241, 22)
        Me.mnuConfigurarDiretorio.Text = "Configurar &Diretório"
        '
        'mnuConfigurarServidor
        '
        Me.mnuConfigurarServidor.Image = CType(resources.GetObject("mnuConfigurarServidor.Image"), System.Drawing.Image)
        Me.mnuConfigurarServidor.Name = "mnuConfigurarServidor"
        Me.mnuConfigurarServidor.Size = New System.Drawing.Size(241, 22)
        Me.mnuConfigurarServidor.Text = "Configurar &Servidor"
        '
        'mnuConfigurarCertificado
        '
        Me.mnuConfigurarCertificado.Image = CType(resources.GetObject("mnuConfigurarCertificado.Image"), System.Drawing.Image)
        Me.mnuConfigurarCertificado.Name = "mnuConfigurarCertificado"
        Me.mnuConfigurarCertificado.Size = New System.Drawing.Size(241, 22)
        Me.mnuConfigurarCertificado.Text = "Configurar &Certificado Digital"
        '
        'mnuConfigurarComunicacao
        '
        Me.mnuConfigurarComunicacao.Image = CType(resources.GetObject("mnuConfigurarComunicacao.Image"), System.Drawing.Image)
        Me.mnuConfigurarComunicacao.Name = "mnuConfigurarComunicacao"
        Me.mnuConfigurarComunicacao.Size = New System.Drawing.Size(241, 22)
        Me.mnuConfigurarComunicacao.Text = "Configurar C&omunicação"
        '
        'mnuConfigurarNotificacao
        '
        Me.mnuConfigurarNotificacao.Image = CType(resources.GetObject("mnuConfigurarNotificacao.Image"), System.Drawing.Image)
        Me.mnuConfigurarNotificacao.Name = "mnuConfigurarNotificacao"
        Me.mnuConfigurarNotificacao.Size = New System.Drawing.Size(241, 22)
        Me.mnuConfigurarNotificacao.Text = "Configurar Notificações do Sistema"
        '
        'mnuSep2
        '
        Me.mnuSep2.Name = "mnuSep2"
        Me.mnuSep2.Size = New System.Drawing.Size(238, 6)
        '
        'mnuConfigurarEmail
        '
        Me.mnuConfigurarEmail.Image = CType(resources.GetObject("mnuConfigurarEmail.Image"), System.Drawing.Image)
        Me.mnuConfigurarEmail.Name = "mnuConfigurarEmail"
        Me.mnuConfigurarEmail.Size = New System.Drawing.Size(241, 22)
        Me.mnuConfigurarEmail.Text = "Configurar Conta de E-mail"
        '
        'mnuVisualizaDanfe
        '
        Me.mnuVisualizaDanfe.Image = CType(resources.GetObject("mnuVisualizaDanfe.Image"), System.Drawing.Image)
        Me.mnuVisualizaDanfe.Name = "mnuVisualizaDanfe"
        Me.mnuVisualizaDanfe.Size = New System.Drawing.Size(241, 22)
        Me.mnuVisualizaDanfe.Text = "&Visualizar DANFE"
        '
        'mnuSep3
        '
        Me.mnuSep3.Name = "mnuSep3"
        Me.mnuSep3.Size = New System.Drawing.Size(238, 6)
        '
        'mnuSobre
        '
        Me.mnuSobre.Image = CType(resources.GetObject("mnuSobre.Image"), System.Drawing.Image)
        Me.mnuSobre.Name = "mnuSobre"
        Me.mnuSobre.Size = New System.Drawing.Size(241, 22)
        Me.mnuSobre.Text = "Sobre"
        '
        'mnuSair
        '
        Me.mnuSair.Image = CType(resources.GetObject("mnuSair.Image"), System.Drawing.Image)
        Me.mnuSair.Name = "mnuSair"
        Me.mnuSair.Size = New System.Drawing.Size(241, 22)
        Me.mnuSair.Text = "S&air"
        '
        'verificacaoTimer
        '
        Me.verificacaoTimer.Enabled = True
        Me.verificacaoTimer.Interval = 10000
        '
        'menuImageList
        '
        Me.menuImageList.ImageStream = CType(resources.GetObject("menuImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.menuImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.menuImageList.Images.SetKeyName(0, "gears.png")
        Me.menuImageList.Images.SetKeyName(1, "gears_stop.png")
        Me.menuImageList.Images.SetKeyName(2, "gears_run.png")
        Me.menuImageList.Images.SetKeyName(3, "folder_gear.png")
        Me.menuImageList.Images.SetKeyName(4, "server_earth.png")
        Me.menuImageList.Images.SetKeyName(5, "id_card.png")
        Me.menuImageList.Images.SetKeyName(6, "server_client_exchange.png")
        Me.menuImageList.Images.SetKeyName(7, "messages.png")
        Me.menuImageList.Images.SetKeyName(8, "mail_server.png")
        Me.menuImageList.Images.SetKeyName(9, "document_text.png")
        Me.menuImageList.Images.SetKeyName(10, "about.png")
        Me.menuImageList.Images.SetKeyName(11, "forbidden.png")
        '
        'menuToolStrip
        '
        Me.menuToolStrip.ImageScalingSize = New System.Drawing.Size(48, 48)
        Me.menuToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbMonitorNFe, Me.tsbPararServico, Me.tsbIniciarServico, Me.tsbSeparador1, Me.tsbConfigurarDiretorio, Me.tsbConfigurarServidor, Me.tsbConfigurarCertificado, Me.tsbConfigurarComunicacao, Me.tsbConfigurarNotificacao, Me.tsbSeparador2, Me.tsbConfigurarEmail, Me.tsbVisualizaDanfe, Me.tsbSeparador3, Me.tsbSobre, Me.tsbSair})
        Me.menuToolStrip.Location = New System.Drawing.Point(0, 0)
        Me.menuToolStrip.Name = "menuToolStrip"
        Me.menuToolStrip.Size = New System.Drawing.Size(986, 55)
        Me.menuToolStrip.TabIndex = 0
        Me.menuToolStrip.Text = "Menu NF-e"
        '
        'tsbMonitorNFe
        '
        Me.tsbMonitorNFe.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbMonitorNFe.Image = CType(resources.GetObject("tsbMonitorNFe.Image"), System.Drawing.Image)
        Me.tsbMonitorNFe.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbMonitorNFe.Name = "tsbMonitorNFe"
        Me.tsbMonitorNFe.Size = New System.Drawing.Size(52, 52)
        Me.tsbMonitorNFe.Text = "Monitor NF-e"
        '
        'tsbPararServico
        '
        Me.tsbPararServico.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPararServico.Image = CType(resources.GetObject("tsbPararServico.Image"), System.Drawing.Image)
        Me.tsbPararServico.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPararServico.Name = "tsbPararServico"
        Me.tsbPararServico.Size = New System.Drawing.Size(52, 52)
        Me.tsbPararServico.Text = "Parar Serviço"
        '
        'tsbIniciarServico
        '
        Me.tsbIniciarServico.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbIniciarServico.Enabled = False
        Me.tsbIniciarServico.Image = CType(resources.GetObject("tsbIniciarServico.Image"), System.Drawing.Image)
        Me.tsbIniciarServico.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbIniciarServico.Name = "tsbIniciarServico"
        Me.tsbIniciarServico.Size = New System.Drawing.Size(52, 52)
        Me.tsbIniciarServico.Text = "Iniciar Serviço"
        '
        'tsbSeparador1
        '
        Me.tsbSeparador1.Name = "tsbSeparador1"
        Me.tsbSeparador1.Size = New System.Drawing.Size(6, 55)
        '
        'tsbConfigurarDiretorio
        '
        Me.tsbConfigurarDiretorio.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbConfigurarDiretorio.Image = CType(resources.GetObject("tsbConfigurarDiretorio.Image"), System.Drawing.Image)
        Me.tsbConfigurarDiretorio.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbConfigurarDiretorio.Name = "tsbConfigurarDiretorio"
        Me.tsbConfigurarDiretorio.Size = New System.Drawing.Size(52, 52)
        Me.tsbConfigurarDiretorio.Text = "Configurar Diretório"
        '
        'tsbConfigurarServidor
        '
        Me.tsbConfigurarServidor.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbConfigurarServidor.Image = CType(resources.GetObject("tsbConfigurarServidor.Image"), System.Drawing.Image)
        Me.tsbConfigurarServidor.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbConfigurarServidor.Name = "tsbConfigurarServidor"
        Me.tsbConfigurarServidor.Size = New System.Drawing.Size(52, 52)
        Me.tsbConfigurarServidor.Text = "Configurar Servidor"
        '
        'tsbConfigurarCertificado
        '
        Me.tsbConfigurarCertificado.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbConfigurarCertificado.Image = CType(resources.GetObject("tsbConfigurarCertificado.Image"), System.Drawing.Image)
        Me.tsbConfigurarCertificado.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbConfigurarCertificado.Name = "tsbConfigurarCertificado"
        Me.tsbConfigurarCertificado.Size = New System.Drawing.Size(52, 52)
        Me.tsbConfigurarCertificado.Text = "Configurar Certificado"
        '
        'tsbConfigurarComunicacao
        '
        Me.tsbConfigurarComunicacao.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbConfigurarComunicacao.Image = CType(resources.GetObject("tsbConfigurarComunicacao.Image"), System.Drawing.Image)
        Me.tsbConfigurarComunicacao.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbConfigurarComunicacao.Name = "tsbConfigurarComunicacao"
        Me.tsbConfigurarComunicacao.Size = New System.Drawing.Size(52, 52)
        Me.tsbConfigurarComunicacao.Text = "Configurar Comunicação com Servidor"
        '
        'tsbConfigurarNotificacao
        '
        Me.tsbConfigurarNotificacao.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbConfigurarNotificacao.Image = CType(resources.GetObject("tsbConfigurarNotificacao.Image"), System.Drawing.Image)
        Me.tsbConfigurarNotificacao.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbConfigurarNotificacao.Name = "tsbConfigurarNotificacao"
        Me.tsbConfigurarNotificacao.Size = New System.Drawing.Size(52, 52)
        Me.tsbConfigurarNotificacao.Text = "Configurar Notificações do Sistema"
        '
        'tsbSeparador2
        '
        Me.tsbSeparador2.Name = "tsbSeparador2"
        Me.tsbSeparador2.Size = New System.Drawing.Size(6, 55)
        '
        'tsbConfigurarEmail
        '
        Me.tsbConfigurarEmail.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbConfigurarEmail.Image = CType(resources.GetObject("tsbConfigurarEmail.Image"), System.Drawing.Image)
        Me.tsbConfigurarEmail.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbConfigurarEmail.Name = "tsbConfigurarEmail"
        Me.tsbConfigurarEmail.Size = New System.Drawing.Size(52, 52)
        Me.tsbConfigurarEmail.Text = "Configurar Conta de E-mail"
        '
        'tsbVisualizaDanfe
        '
        Me.tsbVisualizaDanfe.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbVisualizaDanfe.Image = CType(resources.GetObject("tsbVisualizaDanfe.Image"), System.Drawing.Image)
        Me.tsbVisualizaDanfe.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbVisualizaDanfe.Name = "tsbVisualizaDanfe"
        Me.tsbVisualizaDanfe.Size = New System.Drawing.Size(52, 52)
        Me.tsbVisualizaDanfe.Text = "Visualizar DANFE"
        '
        'tsbSeparador3
        '
        Me.tsbSeparador3.Name = "tsbSeparador3"
        Me.tsbSeparador3.Size = New System.Drawing.Size(6, 55)
        '
        'tsbSobre
        '
        Me.tsbSobre.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSobre.Image = CType(resources.GetObject("tsbSobre.Image"), System.Drawing.Image)
        Me.tsbSobre.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSobre.Name = "tsbSobre"
        Me.tsbSobre.Size = New System.Drawing.Size(52, 52)
        Me.tsbSobre.Text = "Sobre"
        Me.tsbSobre.ToolTipText = "Sobre"
        '
        'tsbSair
        '
        Me.tsbSair.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSair.Image = CType(resources.GetObject("tsbSair.Image"), System.Drawing.Image)
        Me.tsbSair.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSair.Name = "tsbSair"
        Me.tsbSair.Size = New System.Drawing.Size(52, 52)
        Me.tsbSair.Text = "Sair"
        '
        'monitorTabControl
        '
        Me.monitorTabControl.Controls.Add(Me.monitorTabPage)
        Me.monitorTabControl.Controls.Add(Me.logTabPage)
        Me.monitorTabControl.Location = New System.Drawing.Point(0, 58)
        Me.monitorTabControl.Name = "monitorTabControl"
        Me.monitorTabControl.SelectedIndex = 0
        Me.monitorTabControl.Size = New System.Drawing.Size(986, 489)
        Me.monitorTabControl.TabIndex = 1
        '
        'monitorTabPage
        '
        Me.monitorTabPage.Controls.Add(Me.monitoramentoDataGridView)
        Me.monitorTabPage.Location = New System.Drawing.Point(4, 22)
        Me.monitorTabPage.Name = "monitorTabPage"
        Me.monitorTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.monitorTabPage.Size = New System.Drawing.Size(978, 463)
        Me.monitorTabPage.TabIndex = 0
        Me.monitorTabPage.Text = "Monitoramento"
        Me.monitorTabPage.UseVisualStyleBackColor = True
        '
        'monitoramentoDataGridView
        '
        Me.monitoramentoDataGridView.AllowUserToAddRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Moccasin
        Me.monitoramentoDataGridView.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.monitoramentoDataGridView.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.monitoramentoDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.monitoramentoDataGridView.Location = New System.Drawing.Point(5, 6)
        Me.monitoramentoDataGridView.Name = "monitoramentoDataGridView"
        Me.monitoramentoDataGridView.ReadOnly = True
        Me.monitoramentoDataGridView.RowTemplate.Height = 40
        Me.monitoramentoDataGridView.Size = New System.Drawing.Size(967, 451)
        Me.monitoramentoDataGridView.TabIndex = 2
        '
        'logTabPage
        '
        Me.logTabPage.Controls.Add(Me.logTabControl)
        Me.logTabPage.Location = New System.Drawing.Point(4, 22)
        Me.logTabPage.Name = "logTabPage"
        Me.logTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.logTabPage.Size = New System.Drawing.Size(978, 463)
        Me.logTabPage.TabIndex = 1
        Me.logTabPage.Text = "LOG's"
        Me.logTabPage.UseVisualStyleBackColor = True
        '
        'logTabControl
        '
        Me.logTabControl.Controls.Add(Me.sucessoTabPage)
        Me.logTabControl.Controls.Add(Me.erroTabPage)
        Me.logTabControl.Location = New System.Drawing.Point(5, 5)
        Me.logTabControl.Name = "logTabControl"
        Me.logTabControl.SelectedIndex = 0
        Me.logTabControl.Size = New System.Drawing.Size(970, 452)
        Me.logTabControl.TabIndex = 0
        '
        'sucessoTabPage
        '
        Me.sucessoTabPage.Controls.Add(Me.logsucessoDateTimePicker)
        Me.sucessoTabPage.Controls.Add(Me.logsucessoLabel)
        Me.sucessoTabPage.Controls.Add(Me.sucessoDataGridView)
        Me.sucessoTabPage.Location = New System.Drawing.Point(4, 22)
        Me.sucessoTabPage.Name = "sucessoTabPage"
        Me.sucessoTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.sucessoTabPage.Size = New System.Drawing.Size(962, 426)
        Me.sucessoTabPage.TabIndex = 0
        Me.sucessoTabPage.Text = "Sucesso"
        Me.sucessoTabPage.UseVisualStyleBackColor = True
        '
        'logsucessoDateTimePicker
        '
        Me.logsucessoDateTimePicker.Location = New System.Drawing.Point(220, 10)
        Me.logsucessoDateTimePicker.Name = "logsucessoDateTimePicker"
        Me.logsucessoDateTimePicker.Size = New System.Drawing.Size(250, 20)
        Me.logsucessoDateTimePicker.TabIndex = 1
        '
        'logsucessoLabel
        '
        Me.logsucessoLabel.AutoSize = True
        Me.logsucessoLabel.Location = New System.Drawing.Point(6, 13)
        Me.logsucessoLabel.Name = "logsucessoLabel"
        Me.logsucessoLabel.Size = New System.Drawing.Size(208, 13)
        Me.logsucessoLabel.TabIndex = 0
        Me.logsucessoLabel.Text = "Selecione o dia para visualização do LOG:"
        '
        'sucessoDataGridView
        '
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.DodgerBlue
        Me.sucessoDataGridView.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle2
        Me.sucessoDataGridView.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.sucessoDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.sucessoDataGridView.Location = New System.Drawing.Point(9, 37)
        Me.sucessoDataGridView.Name = "sucessoDataGridView"
        Me.sucessoDataGridView.Size = New System.Drawing.Size(947, 383)
        Me.sucessoDataGridView.TabIndex = 2
        '
        'erroTabPage
        '
        Me.erroTabPage.Controls.Add(Me.logerroDateTimePicker)
        Me.erroTabPage.Controls.Add(Me.logerroLabel)
        Me.erroTabPage.Controls.Add(Me.erroDataGridView)
        Me.erroTabPage.Location = New System.Drawing.Point(4, 22)
        Me.erroTabPage.Name = "erroTabPage"
        Me.erroTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.erroTabPage.Size = New System.Drawing.Size(962, 426)
        Me.erroTabPage.TabIndex = 1
        Me.erroTabPage.Text = "Erro"
        Me.erroTabPage.UseVisualStyleBackColor = True
        '
        'logerroDateTimePicker
        '
        Me.logerroDateTimePicker.Location = New System.Drawing.Point(220, 10)
        Me.logerroDateTimePicker.Name = "logerroDateTimePicker"
        Me.logerroDateTimePicker.Size = New System.Drawing.Size(250, 20)
        Me.logerroDateTimePicker.TabIndex = 1
        '
        'logerroLabel
        '
        Me.logerroLabel.AutoSize = True
        Me.logerroLabel.Location = New System.Drawing.Point(6, 13)
        Me.logerroLabel.Name = "logerroLabel"
        Me.logerroLabel.Size = New System.Drawing.Size(208, 13)
        Me.logerroLabel.TabIndex = 0
        Me.logerroLabel.Text = "Selecione o dia para visualização do LOG:"
        '
        'erroDataGridView
        '
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.IndianRed
        Me.erroDataGridView.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle3
        Me.erroDataGridView.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.erroDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.erroDataGridView.Location = New System.Drawing.Point(9, 37)
        Me.erroDataGridView.Name = "erroDataGridView"
        Me.erroDataGridView.Size = New System.Drawing.Size(947, 383)
        Me.erroDataGridView.TabIndex = 2
        '
        'gridImageList
        '
        Me.gridImageList.ImageStream = CType(resources.GetObject("gridImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.gridImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.gridImageList.Images.SetKeyName(0, "document_plain.png")
        Me.gridImageList.Images.SetKeyName(1, "document_error.png")
        Me.gridImageList.Images.SetKeyName(2, "document_ok.png")
        Me.gridImageList.Images.SetKeyName(3, "id_card.png")
        Me.gridImageList.Images.SetKeyName(4, "id_card_error.png")
        Me.gridImageList.Images.SetKeyName(5, "id_card_ok.png")
        Me.gridImageList.Images.SetKeyName(6, "data.png")
        Me.gridImageList.Images.SetKeyName(7, "data_error.png")
        Me.gridImageList.Images.SetKeyName(8, "data_time.png")
        Me.gridImageList.Images.SetKeyName(9, "data_ok.png")
        Me.gridImageList.Images.SetKeyName(10, "server.png")
        Me.gridImageList.Images.SetKeyName(11, "server_error.png")
        Me.gridImageList.Images.SetKeyName(12, "server_time.png")
        Me.gridImageList.Images.SetKeyName(13, "server_ok.png")
        Me.gridImageList.Images.SetKeyName(14, "document_new.png")
        Me.gridImageList.Images.SetKeyName(15, "replace2.png")
        Me.gridImageList.Images.SetKeyName(16, "error.png")
        Me.gridImageList.Images.SetKeyName(17, "check.png")
        Me.gridImageList.Images.SetKeyName(18, "warning.png")
        Me.gridImageList.Images.SetKeyName(19, "document_time.png")
        Me.gridImageList.Images.SetKeyName(20, "clock_refresh.ico")
        '
        'MonitorNfe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.ClientSize = New System.Drawing.Size(986, 550)
        Me.ContextMenuStrip = Me.menuNfe
        Me.Controls.Add(Me.monitorTabControl)
        Me.Controls.Add(Me.menuToolStrip)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MonitorNfe"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Cliente - [<NomeCliente>] - Sistema SollaVia Service"
        Me.menuNfe.ResumeLayout(False)
        Me.menuToolStrip.ResumeLayout(False)
        Me.menuToolStrip.PerformLayout()
        Me.monitorTabControl.ResumeLayout(False)
        Me.monitorTabPage.ResumeLayout(False)
        CType(Me.monitoramentoDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.logTabPage.ResumeLayout(False)
        Me.logTabControl.ResumeLayout(False)
        Me.sucessoTabPage.ResumeLayout(False)
        Me.sucessoTabPage.PerformLayout()
        CType(Me.sucessoDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.erroTabPage.ResumeLayout(False)
        Me.erroTabPage.PerformLayout()
        CType(Me.erroDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents msgNotifyIcon As System.Windows.Forms.NotifyIcon
    Friend WithEvents verificacaoTimer As System.Windows.Forms.Timer
    Friend WithEvents menuImageList As System.Windows.Forms.ImageList
    Friend WithEvents menuNfe As System.Windows.Forms.ContextMenuStrip
End Class
