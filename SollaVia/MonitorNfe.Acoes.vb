' Tracks each fiscal-document file through its processing stages, renders and confirms DANFE
' reports, e-mails the results, and controls the polling service and tray notifications for the
' monitor form. LogNFe is the central step: it loads the file's log row, works out the document
' kind from the file-name prefix, sets the stage codes for the event it is given, saves the row
' and refreshes the monitoring grid. VisualizacaoDanfe builds the NF-e or CC-e report from an XML
' file and returns whether sending may go ahead, optionally after a preview and a user
' confirmation. EnviarEmail sends the XML and PDF once the e-mail settings allow it.
' IniciarServico and PararServico start and stop verificacaoTimer and swap which menu and toolbar
' commands are enabled. LogNFe, VisualizacaoDanfe and EnviarEmail catch their own exceptions and
' write them to LogSistemaBLL instead of passing them on.
Imports System.Drawing
Imports Ralvatra.Utilitario
Imports SollaVia.Modelos
Imports SollaVia.BLL
Imports DevExpress.XtraEditors
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Imports System.IO
Partial Public Class MonitorNfe
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Two CT-e event kinds; the methods shown here detect these same cases from file-name prefixes
    ''' in LogNFe rather than from this enum.
    ''' </summary>
    Private Enum enuTipoCTe
        ComprovanteEntrega
        Desacordo
    End Enum

    Private Enum enuTipoManifestacaoDestinatario
        ConsultaNFDest
        DownloadNFe
        EventoManifestaDestinat
    End Enum

    ''' <summary>
    ''' Each member is one pipeline event passed to LogNFe, grouped by stage: TXT read, XML
    ''' conversion, signing, sending, and return from the tax authority. In the stage fields that
    ''' LogNFe sets, 0 means started or reset, 1 means error, 2 means done (or processing for
    ''' sending and return), and 3 means success for sending and return.
    ''' </summary>
    Private Enum enuTipoLogNFe
        InicioArquivoTXT
        ErroArquivoTXT
        OKArquivoTXT

        InicioConvertidoXML
        ErroConvertidoXML
        OKConvertidoXML

        ''' <summary>
        ''' The *InicioAssinado members are retry events: in LogNFe each one adds one to tentativa,
        ''' resets signing, sending and return to 0, and sets status 1.
        ''' </summary>
        CancInicioAssinado
        InutInicioAssinado
        CartaInicioAssinado
        ConsultaNFeInicioAssinado
        EventoNFeInicioAssinado
        DownloadNFeInicioAssinado
        InicioAssinado
        ErroAssinado
        OKAssinado

        InicioEnviadoRFB
        ProcessandoEnviadoRFB
        ErroValidacaoRFB
        ErroEnviadoRFB
        OKEnviadoRFB

        InicioRetornoRFB
        ProcessandoRetornoRFB
        ErroRetornoRFB
        OKRetornoRFB

        ''' <summary>
        ''' Used when download or manifestation is not available. It marks the return as 3 and
        ''' status as 5 without touching the sending stage.
        ''' </summary>
        DownloadManifestNaoDisp
    End Enum

    ''' <summary>
    ''' Selects which report VisualizacaoDanfe builds and which attachments and recipient lookup
    ''' EnviarEmail uses. Cancelamento has no report branch, so it only has an effect in
    ''' EnviarEmail.
    ''' </summary>
    Private Enum enuDanfe
        NFe
        CCe
        Cancelamento
    End Enum

    ''' <summary>
    ''' Severity passed to NotificacaoSistema. It picks the balloon icon and which RalvatraInfo
    ''' suppression flag is checked.
    ''' </summary>
    Private Enum enuNotificacaoSistema
        Informacao
        Aviso
        Erro
    End Enum

    ''' <summary>
    ''' Delegate signatures for DataGridView operations. A delegate of this shape is what
    ''' Control.Invoke needs to run such an operation on the control's UI thread.
    ''' </summary>
    Delegate Sub AddGrid(pdgvGrid As DataGridView, pstrValor() As String)
    Delegate Sub ColumnGrid(pdgvGrid As DataGridView, pintColuna As Integer, pstrHeardeText As String, pintWidth As Integer, pstrName As String, pdgvSort As DataGridViewColumnSortMode, pblnVisible As Boolean)
    Delegate Sub DataSourceGrid(pdgvGrid As DataGridView, pdsDataSet As DataSet, pstrTabela As String, pstrOrder As String)
    Delegate Sub InsertColumnGrid(pdgvGrid As DataGridView, pdgvImagem As DataGridViewImageColumn)
    Delegate Sub RefreshGrid(pdgvGrid As DataGridView)
    Delegate Sub RemoveGrid(pdgvGrid As DataGridView, pintColuna As Integer)

#Region " Método LogNFE "

    ''' <summary>
    ''' Builds the new state of one log row. The row is looked up by file name, note and series,
    ''' classified by file-name prefix, and given stage codes by the event type. It is then saved
    ''' and the grid is redrawn. Any exception is only logged, so a failed call leaves the stored
    ''' row as it was and skips the grid refresh.
    ''' </summary>
    Private Sub LogNFe(pstrArquivo As String, pintNota As Integer, pintSerie As Integer, pstrWebService As String, penuTipoLogNFe As enuTipoLogNFe)

        Try

            Dim LogNFeInfo As New LogNFeInfo()
            Dim LogNFeBLL As New LogNFeBLL

            LogNFeInfo.arquivotxt = pstrArquivo
            ' The object returned by BuscaLogNFe replaces the one created above. Fields that no
            ' branch below touches, such as tentativa before a "+= 1", keep the values it returns.
            LogNFeInfo = LogNFeBLL.BuscaLogNFe(LogNFeInfo, pintNota, pintSerie)

            ' Maps the web-service code "1" to "4" to an authorizer name. Any other value leaves
            ' ambientews as it was loaded.
            If pstrWebService = "1" Then
                LogNFeInfo.ambientews = "SP"
            ElseIf pstrWebService = "2" Then
                LogNFeInfo.ambientews = "SVRS"
            ElseIf pstrWebService = "3" Then
                LogNFeInfo.ambientews = "SVAN"
            ElseIf pstrWebService = "4" Then
                LogNFeInfo.ambientews = "SCAN"
            End If

            ' Overwritten on every call, so the row always holds the time of its latest event.
            LogNFeInfo.datahora = Now
            LogNFeInfo.nota = pintNota
            LogNFeInfo.serie = pintSerie

            'Verifica qual tipo de arquivo que está sendo utilizado

            ' Verifica se o arquivo é para cancelar nota
            If Not (pstrArquivo.Length < 5) Then
                ' The length guard keeps Substring from throwing on short names, which get 0. For
                ' example, "canc-000123.txt" sets cancelada to 1. These first three prefixes are
                ' compared case-sensitively, while the later five are lowercased first.
                If pstrArquivo.Substring(0, 5) = "canc-" Then
                    LogNFeInfo.cancelada = 1
                Else
                    LogNFeInfo.cancelada = 0
                End If
            Else
                LogNFeInfo.cancelada = 0
            End If

            ' Verifica se o arquivo é para inutilizar nota
            If Not (pstrArquivo.Length < 5) Then
                If pstrArquivo.Substring(0, 5) = "inut-" Then
                    LogNFeInfo.inutilizacao = 1
                Else
                    LogNFeInfo.inutilizacao = 0
                End If
            Else
                LogNFeInfo.inutilizacao = 0
            End If

            ' Verifica se o arquivo é Carta de Correção
            If Not (pstrArquivo.Length < 5) Then
                If pstrArquivo.Substring(0, 5) = "cart-" Then
                    LogNFeInfo.cartacorrecao = 1
                Else
                    LogNFeInfo.cartacorrecao = 0
                End If
            Else
                LogNFeInfo.cartacorrecao = 0
            End If

            ' Verifica se o arquivo é de consulta destinatário
            If Not (pstrArquivo.Length < 16) Then
                ' Because the eight prefixes differ from one another, at most one of the
                ' document-kind flags can end up as 1 for a given file name. For example,
                ' "NFeConsultaDest_001.xml" lowercases to a match here and leaves every other flag
                ' at 0.
                If pstrArquivo.Substring(0, 16).ToLower = "nfeconsultadest_" Then
                    LogNFeInfo.consultanfedest = 1
                Else
                    LogNFeInfo.consultanfedest = 0
                End If
            Else
                LogNFeInfo.consultanfedest = 0
            End If

            ' Verifica se o arquivo é de manifestação destinatario
            If Not (pstrArquivo.Length < 15) Then
                If pstrArquivo.Substring(0, 15).ToLower = "recepcaoevento_" Then
                    LogNFeInfo.eventomanifestadestinat = 1
                Else
                    LogNFeInfo.eventomanifestadestinat = 0
                End If
            Else
                LogNFeInfo.eventomanifestadestinat = 0
            End If

            ' Verifica se o arquivo é de download da NF-e
            If Not (pstrArquivo.Length < 14) Then
                ' The substring length equals the prefix length: 14 for "nfedownloadnf_", 22 for
                ' "comprovanteentregacte_" and 13 for "desacordocte_". A name exactly as long as
                ' the prefix still matches.
                If pstrArquivo.Substring(0, 14).ToLower = "nfedownloadnf_" Then
                    LogNFeInfo.downloadnfe = 1
                Else
                    LogNFeInfo.downloadnfe = 0
                End If
            Else
                LogNFeInfo.downloadnfe = 0
            End If


            ' Verifica se o arquivo é de comprovante de entrega CT-e
            If Not (pstrArquivo.Length < 22) Then
                If pstrArquivo.Substring(0, 22).ToLower = "comprovanteentregacte_" Then
                    LogNFeInfo.comprovanteentregacte = 1
                Else
                    LogNFeInfo.comprovanteentregacte = 0
                End If
            Else
                LogNFeInfo.comprovanteentregacte = 0
            End If

            ' Verifica se o arquivo é de desacordo CT-e
            If Not (pstrArquivo.Length < 13) Then
                If pstrArquivo.Substring(0, 13).ToLower = "desacordocte_" Then
                    LogNFeInfo.desacordocte = 1
                Else
                    LogNFeInfo.desacordocte = 0
                End If
            Else
                LogNFeInfo.desacordocte = 0
            End If

            ' This chain and the four below each test only their own group of events. Since every
            ' enum value is distinct, exactly one branch in the whole method runs per call, or
            ' none for an unlisted value. InicioArquivoTXT zeroes every stage and tentativa, so a
            ' new TXT file starts with a fresh retry count.
            If penuTipoLogNFe = enuTipoLogNFe.InicioArquivoTXT Then
                'Inicio do arquivo TXT
                LogNFeInfo.convertidoxml = 0
                LogNFeInfo.assinado = 0
                LogNFeInfo.enviadorfb = 0
                LogNFeInfo.retornorfb = 0
                LogNFeInfo.tentativa = 0
                LogNFeInfo.status = 0

            ElseIf penuTipoLogNFe = enuTipoLogNFe.ErroArquivoTXT Then
                'Erro ao converter o arquivo TXT
                LogNFeInfo.convertidoxml = 1
                ' An error at the first stage marks every later stage as error (1) too, with
                ' status 2, so the grid shows the whole chain as failed.
                LogNFeInfo.assinado = 1
                LogNFeInfo.enviadorfb = 1
                LogNFeInfo.retornorfb = 1
                LogNFeInfo.status = 2

            ElseIf penuTipoLogNFe = enuTipoLogNFe.OKArquivoTXT Then
                'Não foi possível converter o arquivo TXT
                LogNFeInfo.tentativa += 1
                ' This branch follows the retry pattern: tentativa goes up by one, signing,
                ' sending and return go back to 0, and status becomes 1. convertidoxml keeps its
                ' loaded value.
                LogNFeInfo.assinado = 0
                LogNFeInfo.enviadorfb = 0
                LogNFeInfo.retornorfb = 0
                LogNFeInfo.status = 1

            End If

            '=================================================
            If penuTipoLogNFe = enuTipoLogNFe.InicioConvertidoXML Then
                ' Iniciando a convercao do arquivo TXT para XML
                LogNFeInfo.convertidoxml = 0

            ElseIf penuTipoLogNFe = enuTipoLogNFe.ErroConvertidoXML Then
                'Erro ao converter o arquivo TXT para XML
                LogNFeInfo.convertidoxml = 1
                ' A conversion error cascades into the signing, sending and return stages in the
                ' same way as a TXT error.
                LogNFeInfo.assinado = 1
                LogNFeInfo.enviadorfb = 1
                LogNFeInfo.retornorfb = 1
                LogNFeInfo.status = 2

            ElseIf penuTipoLogNFe = enuTipoLogNFe.OKConvertidoXML Then
                'Arquivo convertido com sucesso
                LogNFeInfo.convertidoxml = 2

            End If

            '=================================================

            If penuTipoLogNFe = enuTipoLogNFe.InicioAssinado Then
                'Iniciando a assinatura do arquivo XML
                LogNFeInfo.assinado = 0

            ElseIf penuTipoLogNFe = enuTipoLogNFe.ErroAssinado Then
                'Erro ao assinar o arquivo XML
                LogNFeInfo.assinado = 1
                ' A signing error marks sending and return as failed as well, with status 2. The
                ' conversion stage keeps its value.
                LogNFeInfo.enviadorfb = 1
                LogNFeInfo.retornorfb = 1
                LogNFeInfo.status = 2

            ElseIf penuTipoLogNFe = enuTipoLogNFe.OKAssinado Then
                'Arquivo XML assinado
                LogNFeInfo.assinado = 2

            ElseIf penuTipoLogNFe = enuTipoLogNFe.CancInicioAssinado Then
                'Nota fiscal marcada para cancelamento não foi encontrada
                LogNFeInfo.tentativa += 1
                ' Retry for a cancellation file. For example, a loaded tentativa of 2 becomes 3,
                ' the later stages return to 0 and status becomes 1.
                LogNFeInfo.assinado = 0
                LogNFeInfo.enviadorfb = 0
                LogNFeInfo.retornorfb = 0
                LogNFeInfo.status = 1

            ElseIf penuTipoLogNFe = enuTipoLogNFe.InutInicioAssinado Then
                'Nota fiscal marcada para inutilização não foi encontrada
                LogNFeInfo.tentativa += 1
                LogNFeInfo.assinado = 0
                LogNFeInfo.enviadorfb = 0
                LogNFeInfo.retornorfb = 0
                LogNFeInfo.status = 1

            ElseIf penuTipoLogNFe = enuTipoLogNFe.CartaInicioAssinado Then
                'Nota fiscal marcada para carta de correção não foi encontrada
                LogNFeInfo.tentativa += 1
                LogNFeInfo.assinado = 0
                LogNFeInfo.enviadorfb = 0
                LogNFeInfo.retornorfb = 0
                LogNFeInfo.status = 1

            ElseIf penuTipoLogNFe = enuTipoLogNFe.ConsultaNFeInicioAssinado Then
                'Nota fiscal marcada para consulta destinatário não foi encontrada
                LogNFeInfo.tentativa += 1
                ' The consultation, event and download retries also set convertidoxml to 2, unlike
                ' the cancellation, voiding and correction-letter retries above.
                LogNFeInfo.convertidoxml = 2
                LogNFeInfo.assinado = 0
                LogNFeInfo.enviadorfb = 0
                LogNFeInfo.retornorfb = 0
                LogNFeInfo.status = 1

            ElseIf penuTipoLogNFe = enuTipoLogNFe.EventoNFeInicioAssinado Then
                'Nota fiscal marcada para manifestação destinatário não foi encontrada
                LogNFeInfo.tentativa += 1
                LogNFeInfo.convertidoxml = 2
                LogNFeInfo.assinado = 0
                LogNFeInfo.enviadorfb = 0
                LogNFeInfo.retornorfb = 0
                LogNFeInfo.status = 1

            ElseIf penuTipoLogNFe = enuTipoLogNFe.DownloadNFeInicioAssinado Then
                'Nota fiscal marcada para manifestação destinatário download não foi encontrada
                LogNFeInfo.tentativa += 1
                LogNFeInfo.convertidoxml = 2
                LogNFeInfo.assinado = 0
                LogNFeInfo.enviadorfb = 0
                LogNFeInfo.retornorfb = 0
                LogNFeInfo.status = 1

            End If

            '=================================================

            If penuTipoLogNFe = enuTipoLogNFe.InicioEnviadoRFB Then
                'Iniciando o envio para a Receita Federal do Brasil
                LogNFeInfo.enviadorfb = 0

            ElseIf penuTipoLogNFe = enuTipoLogNFe.ErroValidacaoRFB Then
                'Erro de validação na Receita Federal
                LogNFeInfo.enviadorfb = 1
                ' A validation rejection uses status 4, which keeps it apart from a transmission
                ' failure (status 2 in the next branch). Both mark sending and return as errors.
                LogNFeInfo.retornorfb = 1
                LogNFeInfo.status = 4

            ElseIf penuTipoLogNFe = enuTipoLogNFe.ErroEnviadoRFB Then
                'Erro ao enviar na Receita Federal do Brasil
                LogNFeInfo.enviadorfb = 1
                LogNFeInfo.retornorfb = 1
                LogNFeInfo.status = 2

            ElseIf penuTipoLogNFe = enuTipoLogNFe.ProcessandoEnviadoRFB Then
                'Arquivo Processando pela Receita Federal
                LogNFeInfo.enviadorfb = 2

            ElseIf penuTipoLogNFe = enuTipoLogNFe.OKEnviadoRFB Then
                'Enviado com sucesso para a Receita Federal do Brasil
                LogNFeInfo.enviadorfb = 3

            End If


            '=================================================

            If penuTipoLogNFe = enuTipoLogNFe.InicioRetornoRFB Then
                'Iniciando o retorno da Receita Federal do Brasil
                LogNFeInfo.retornorfb = 0

            ElseIf penuTipoLogNFe = enuTipoLogNFe.ErroRetornoRFB Then
                'Erro ao obter o retorno da Receita Federal do Brasil
                LogNFeInfo.retornorfb = 1
                ' For any event-type file (any document-kind flag set), the sending stage mirrors
                ' the return stage. For example, "canc-..." with ErroRetornoRFB ends with
                ' retornorfb 1, enviadorfb 1 and status 2. A plain NF-e keeps its enviadorfb
                ' value.
                If LogNFeInfo.cancelada = 1 Or
                   LogNFeInfo.cartacorrecao = 1 Or
                   LogNFeInfo.consultanfedest = 1 Or
                   LogNFeInfo.eventomanifestadestinat = 1 Or
                   LogNFeInfo.downloadnfe = 1 Or
                   LogNFeInfo.inutilizacao = 1 Or
                   LogNFeInfo.comprovanteentregacte = 1 Or
                   LogNFeInfo.desacordocte = 1 Then
                    LogNFeInfo.enviadorfb = 1
                End If
                LogNFeInfo.status = 2

            ElseIf penuTipoLogNFe = enuTipoLogNFe.ProcessandoRetornoRFB Then
                'Retorno está processando pela Receita Federal do Brasil
                LogNFeInfo.retornorfb = 2
                ' While the return is processing, event-type files also show sending as 2. Status
                ' is not changed.
                If LogNFeInfo.cancelada = 1 Or
                   LogNFeInfo.cartacorrecao = 1 Or
                   LogNFeInfo.consultanfedest = 1 Or
                   LogNFeInfo.eventomanifestadestinat = 1 Or
                   LogNFeInfo.downloadnfe = 1 Or
                   LogNFeInfo.inutilizacao = 1 Or
                   LogNFeInfo.comprovanteentregacte = 1 Or
                   LogNFeInfo.desacordocte = 1 Then
                    LogNFeInfo.enviadorfb = 2
                End If


            ElseIf penuTipoLogNFe = enuTipoLogNFe.OKRetornoRFB Then
                'Retorno obtido com sucesso da Receita Federal do Brasil
                LogNFeInfo.retornorfb = 3
                ' A successful return marks status 3 for every file, and also marks sending as 3
                ' when the file is event-type.
                If LogNFeInfo.cancelada = 1 Or
                   LogNFeInfo.cartacorrecao = 1 Or
                   LogNFeInfo.consultanfedest = 1 Or
                   LogNFeInfo.eventomanifestadestinat = 1 Or
                   LogNFeInfo.downloadnfe = 1 Or
                   LogNFeInfo.inutilizacao = 1 Or
                   LogNFeInfo.comprovanteentregacte = 1 Or
                   LogNFeInfo.desacordocte = 1 Then
                    LogNFeInfo.enviadorfb = 3
                End If
                LogNFeInfo.status = 3

            ElseIf penuTipoLogNFe = enuTipoLogNFe.DownloadManifestNaoDisp Then
                'Processo de download e manifest não disponível
                LogNFeInfo.retornorfb = 3
                ' Download or manifestation unavailable: return is marked 3 and status 5. Sending
                ' and the document-kind flags keep the values set above.
                LogNFeInfo.status = 5

            End If

            ' Saves the row keyed by the note and series passed in, not by the file name.
            LogNFeBLL.AtualizarLogNFe(LogNFeInfo, pintNota, pintSerie)

            ' Runs only after a save that did not throw, so the grid reflects the stored state.
            VisualizarMonitoramento("monitoramento_nfe", monitoramentoDataGridView)

        Catch ex As Exception

            ' Only the time and a "Sub: LogNFe - " message are recorded. The note and file that
            ' failed are not included.
            Dim LogSistemaInfo As New LogSistemaInfo
            LogSistemaInfo.Hora = DateTime.Now.ToLongTimeString
            LogSistemaInfo.Descricao = "Sub: LogNFe - " & ex.Message

            Dim LogSistemaBLL As New LogSistemaBLL
            LogSistemaBLL.Erro(LogSistemaInfo)

        End Try

    End Sub

#End Region

#Region " Método Sair "

    ''' <summary>
    ''' blnPodeFechar is set before Close(), so it already holds True while the form's closing
    ''' events run. Answering No leaves the form open and nothing is logged.
    ''' </summary>
    Private Sub Sair()

        If MessageBox.Show("Tem certeza que deseja sair do sistema?", RalvatraInfo.Sistema, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
            blnPodeFechar = True

            Dim LogSistemaInfo As New LogSistemaInfo
            ' Records the exit as system log ID 1009 through BancoDados. IniciarServico and
            ' PararServico use 1007 and 1008.
            LogSistemaInfo.ID = CStr(1009)

            Dim LogSistemaBLL As New LogSistemaBLL
            LogSistemaBLL.BancoDados(LogSistemaInfo)

            Me.Close()

        End If

    End Sub

#End Region

#Region " Método ConfigurarServidor "

    ''' <summary>
    ''' This and the other Configurar methods below each open their dialog modally, so the monitor
    ''' form waits until it is closed. None of them reads a result.
    ''' </summary>
    Private Sub ConfigurarServidor()

        ConfigServer.ShowDialog()

    End Sub

#End Region

#Region " Método ConfigurarDiretorio "

    Private Sub ConfigurarDiretorio()

        ConfigDiretorio.ShowDialog()

    End Sub

#End Region

#Region " Método ConfigurarCertificado "

    Private Sub ConfigurarCertificado()

        ConfigCertificado.ShowDialog()

    End Sub

#End Region

#Region " Método ConfigurarComunicacao "

    Private Sub ConfigurarComunicacao()

        ConfigComunicacao.ShowDialog()

    End Sub

#End Region

#Region " Método ConfigurarNotificacao "

    Private Sub ConfigurarNotificacao()

        ConfigNotificacao.ShowDialog()

    End Sub

#End Region

#Region " Método ConfigurarContaEmail "

    Private Sub ConfigurarContaEmail()

        ConfigContaEmail.ShowDialog()

    End Sub

#End Region

#Region " Método VisualizacaoDanfe "

    Private Sub VisualizacaoDanfe()

        ' Opens the viewer only when no VisualizaDanfe form is open yet, so a second request does
        ' not stack another instance.
        If Application.OpenForms.OfType(Of VisualizaDanfe).Count = 0 Then
            VisualizaDanfe.ShowDialog()
        End If

    End Sub

#End Region

#Region " Método VisualizacaoDanfe "

    ''' <summary>
    ''' Returns True when sending may proceed. Without preview, that is whenever the file exists.
    ''' With preview, only when the user confirms. A missing file returns False with no notice.
    ''' After an exception, the method returns whatever value the flag held at that point. For
    ''' Cancelamento no report branch runs, so strTipo stays empty but the confirmation and log
    ''' still happen.
    ''' </summary>
    Private Function VisualizacaoDanfe(penuDanfe As enuDanfe, pblnVisualizar As Boolean, pstrArquivo As String, pintNotaFiscal As Integer, pintSerie As Integer) As Boolean

        Dim LogSistemaInfo As New LogSistemaInfo
        Dim LogSistemaBLL As New LogSistemaBLL

        Dim blnEnviarDanfeNFe As Boolean = False

        Try

            If IO.File.Exists(pstrArquivo) Then

                ' Non-preview calls start as approved. Preview calls start as not approved until
                ' the user answers Yes below.
                blnEnviarDanfeNFe = Not pblnVisualizar

                Dim strTipo As String = String.Empty

                If penuDanfe = enuDanfe.NFe Then

                    Dim DanfeNFeBLL As DanfeNFeBLL
                    Dim danfenfeXtraReport As danfenfeXtraReport

                    strTipo = "DANFE NF-e"

                    ' The waiting notice and icon are shown in both modes, even when no preview
                    ' dialog follows.
                    NotificacaoSistema(1000, "Pré-Visualização do DANFE NF-e - Aguardando confirmação do usuário para envio na Receita Federal do Brasil.", enuNotificacaoSistema.Informacao)
                    ' The icon path is resolved against the current working directory, so the
                    ' Resources folder must be found there.
                    msgNotifyIcon.Icon = New System.Drawing.Icon(IO.Directory.GetCurrentDirectory & Path.DirectorySeparatorChar & "Resources" & Path.DirectorySeparatorChar & "esperadanfe.ico")

                    'Monta o Danfe-NFe
                    DanfeNFeBLL = New DanfeNFeBLL
                    danfenfeXtraReport = New danfenfeXtraReport
                    ' Fills the report from the XML file at pstrArquivo before any preview is
                    ' shown.
                    DanfeNFeBLL.RetornaDanfeNFe(pstrArquivo, danfenfeXtraReport)

                    If pblnVisualizar Then
                        Dim danfeNFeReprintTool As New ReportPrintTool(danfenfeXtraReport, False)
                        With danfeNFeReprintTool.PrintingSystem
                            ' Oculta a opção de exportar arquivo
                            If .GetCommandVisibility(PrintingSystemCommand.ExportFile) <> CommandVisibility.None Then
                                .SetCommandVisibility(PrintingSystemCommand.ExportFile, CommandVisibility.None)
                            End If
                        End With
                        ' The modal preview blocks until it is closed, and only then is the
                        ' confirmation below asked.
                        danfeNFeReprintTool.ShowPreviewDialog()
                    End If


                ElseIf penuDanfe = enuDanfe.CCe Then

                    Dim DanfeCCeBLL As DanfeCCeBLL
                    Dim danfecceXtraReport As danfecceXtraReport

                    strTipo = "DANFE CC-e"

                    NotificacaoSistema(1000, "Pré-Visualização do DANFE CC-e - Aguardando confirmação do usuário para envio na Receita Federal do Brasil.", enuNotificacaoSistema.Informacao)
                    msgNotifyIcon.Icon = New System.Drawing.Icon(IO.Directory.GetCurrentDirectory & Path.DirectorySeparatorChar & "Resources" & Path.DirectorySeparatorChar & "esperadanfe.ico")

                    'Monta o Danfe-CCe
                    DanfeCCeBLL = New DanfeCCeBLL
                    danfecceXtraReport = New danfecceXtraReport
                    ' Same sequence as the NF-e branch, but for the correction-letter report.
                    DanfeCCeBLL.RetornaDanfeCCe(pstrArquivo, danfecceXtraReport)

                    If pblnVisualizar Then
                        Dim danfeCCeReprintTool As New ReportPrintTool(danfecceXtraReport, False)
                        With danfeCCeReprintTool.PrintingSystem
                            ' Oculta a opção de exportar arquivo
                            If .GetCommandVisibility(PrintingSystemCommand.ExportFile) <> CommandVisibility.None Then
                                .SetCommandVisibility(PrintingSystemCommand.ExportFile, CommandVisibility.None)
                            End If
                        End With
                        danfeCCeReprintTool.ShowPreviewDialog()
                    End If

                End If

                If pblnVisualizar Then
                    ' Only Yes sets approval. No leaves the False value set at the start and
                    ' writes no log.
                    If MessageBox.Show("Confirma o envio para a Receita Federal do Brasil?", RalvatraInfo.Sistema, MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then

                        blnEnviarDanfeNFe = True

                        NotificacaoSistema(1000, "Liberado pelo usuário para envio na Receita Federal do Brasil.", enuNotificacaoSistema.Informacao)
                        msgNotifyIcon.Icon = New System.Drawing.Icon(IO.Directory.GetCurrentDirectory & Path.DirectorySeparatorChar & "Resources" & Path.DirectorySeparatorChar & "processando.ico")

                        LogSistemaInfo.Hora = DateTime.Now.ToLongTimeString()
                        LogSistemaInfo.Descricao = strTipo & " - Nota Fiscal [" & Convert.ToString(pintNotaFiscal) & "] - Série [" & Convert.ToString(pintSerie) & "] liberada pelo usuário para envio na Receita Federal do Brasil"
                        LogSistemaBLL.Sucesso(LogSistemaInfo)

                    End If
                Else
                    ' The non-preview path logs "gerado com sucesso" instead of the release
                    ' message and leaves the tray icon unchanged.
                    NotificacaoSistema(1000, "Liberado pelo usuário para envio na Receita Federal do Brasil.", enuNotificacaoSistema.Informacao)
                    LogSistemaInfo.Hora = DateTime.Now.ToLongTimeString()
                    LogSistemaInfo.Descricao = strTipo & " - Nota Fiscal [" & Convert.ToString(pintNotaFiscal) & "] - Série [" & Convert.ToString(pintSerie) & "] gerado com sucesso"
                    LogSistemaBLL.Sucesso(LogSistemaInfo)
                End If

            End If

        Catch ex As Exception

            ' On failure, the returned value is whatever the flag held when the exception was
            ' raised.
            LogSistemaInfo.Hora = DateTime.Now.ToLongTimeString()
            LogSistemaInfo.Descricao = "Function: VisualizacaoDanfe - " & ex.Message
            LogSistemaBLL.Erro(LogSistemaInfo)

        End Try

        Return blnEnviarDanfeNFe

    End Function

#End Region

#Region " Método EnviarEmail "

    ''' <summary>
    ''' Silently does nothing unless SMTP server, address and password are all filled, automatic
    ''' e-mail service is on, and the file exists. It then sends to the issuer, to the carrier when
    ''' one is found, and registers the sending. Exceptions are logged, which also skips
    ''' registration.
    ''' </summary>
    Private Sub EnviarEmail(penuDanfe As enuDanfe, pstrArquivo As String, pintNotaFiscal As Integer, pintSerie As Integer)

        Dim LogSistemaInfo As New LogSistemaInfo
        Dim LogSistemaBLL As New LogSistemaBLL

        Try

            Dim ConfigContaEmailBLL = New ConfigContaEmailBLL

            If Not String.IsNullOrEmpty(RalvatraInfo.smtp) And
               Not String.IsNullOrEmpty(RalvatraInfo.email) And
               Not String.IsNullOrEmpty(RalvatraInfo.senha) Then

                If ConfigContaEmailBLL.ServicoEmailAutomatico() Then

                    If IO.File.Exists(pstrArquivo) Then

                        Dim strTipo As String = String.Empty

                        Dim emailDanfeInfo As New EmailDanfeInfo
                        Dim lstEmailDanfeAnexo As New List(Of EmailDanfeAnexo)
                        Dim emailDanfeAnexo As New EmailDanfeAnexo

                        msgNotifyIcon.Icon = New System.Drawing.Icon(Directory.GetCurrentDirectory & Path.DirectorySeparatorChar & "Resources" & Path.DirectorySeparatorChar & "enviandoemail.ico")

                        ' The XML file itself is always the first attachment.
                        emailDanfeAnexo.anexo = pstrArquivo
                        lstEmailDanfeAnexo.Add(emailDanfeAnexo)

                        If Not penuDanfe = enuDanfe.Cancelamento Then
                            'Caso for Cancelamento emprega somente o arquivo XML
                            'Caso for NFe ou CC-e será usado o Danfe em PDF e o arquivo XML
                            emailDanfeAnexo = New EmailDanfeAnexo
                            ' The PDF is expected beside the XML with the same name. For example,
                            ' "35-nfe.xml" becomes "35-nfe.pdf". Replace is case-sensitive and
                            ' changes every ".xml" occurrence, so a name ending in ".XML" is left
                            ' as it is.
                            emailDanfeAnexo.anexo = pstrArquivo.Replace(".xml", ".pdf")
                            lstEmailDanfeAnexo.Add(emailDanfeAnexo)
                        End If

                        emailDanfeInfo.AnexoEmail = lstEmailDanfeAnexo

                        ' Recipient and message data are filled into emailDanfeInfo by type.
                        ' Cancelamento uses the same BuscarDadosDanfeCCe lookup as CC-e.
                        If penuDanfe = enuDanfe.NFe Then
                            strTipo = "XML e DANFE NF-e"
                            NotificacaoSistema(1000, "Iniciando o envio do XML e DANFE NF-e para o destinatário.", enuNotificacaoSistema.Informacao)
                            ConfigContaEmailBLL.BuscarDadosDanfeNFe(emailDanfeInfo)

                        ElseIf penuDanfe = enuDanfe.CCe Then
                            strTipo = "XML e DANFE CC-e"
                            NotificacaoSistema(1000, "Iniciando o envio do XML e DANFE CC-e para o destinatário.", enuNotificacaoSistema.Informacao)
                            ConfigContaEmailBLL.BuscarDadosDanfeCCe(emailDanfeInfo)

                        ElseIf penuDanfe = enuDanfe.Cancelamento Then
                            strTipo = "XML de Cancelamento"
                            NotificacaoSistema(1000, "Iniciando o envio do XML de Cancelamento para o destinatário.", enuNotificacaoSistema.Informacao)
                            ConfigContaEmailBLL.BuscarDadosDanfeCCe(emailDanfeInfo)

                        End If

                        ' Envia o XML e Danfe NFe para o emitente
                        ConfigContaEmailBLL.EnviarEmail(enuTipoEnvioEmail.Emitente, emailDanfeInfo)

                        ' Envia o XML e Danfe NFe para a transportadora
                        If Not String.IsNullOrEmpty(emailDanfeInfo.para_transportadora) Then
                            ' The issuer copy is always sent. A carrier copy is sent only when the
                            ' lookup filled para_transportadora.
                            ConfigContaEmailBLL.EnviarEmail(enuTipoEnvioEmail.Transportadora, emailDanfeInfo)
                        End If

                        ' Registered only after both sends return without throwing. A failed send
                        ' jumps to the catch and leaves the file unregistered.
                        ConfigContaEmailBLL.RegistrarEnvioEmail(penuDanfe, pstrArquivo)

                        NotificacaoSistema(1000, "Enviado com sucesso para o destinatário.", enuNotificacaoSistema.Informacao)
                        ' Restores the processing icon that VisualizacaoDanfe also sets after
                        ' release.
                        msgNotifyIcon.Icon = New System.Drawing.Icon(Directory.GetCurrentDirectory & Path.DirectorySeparatorChar & "Resources" & Path.DirectorySeparatorChar & "processando.ico")

                        LogSistemaInfo.Hora = DateTime.Now.ToLongTimeString()
                        LogSistemaInfo.Descricao = strTipo & " - Nota Fiscal [" & Convert.ToString(pintNotaFiscal) & "] - Série [" & Convert.ToString(pintSerie) & "] enviado com sucesso para o destinatário"
                        LogSistemaBLL.Sucesso(LogSistemaInfo)

                    End If

                End If

            End If

        Catch ex As Exception

            LogSistemaInfo.Hora = DateTime.Now.ToLongTimeString()
            LogSistemaInfo.Descricao = "Sub: EnviarEmail - " & ex.Message
            LogSistemaBLL.Erro(LogSistemaInfo)

        End Try

    End Sub

#End Region

#Region " Método IniciarServico "

    ''' <summary>
    ''' Tag "Ativo" lets other code tell a running timer from a stopped one. Menu item 1 and the
    ''' stop button become enabled while item 2 and the start button are disabled, which
    ''' PararServico reverses. The start is logged as ID 1007.
    ''' </summary>
    Private Sub IniciarServico()

        verificacaoTimer.Start()
        verificacaoTimer.Tag = "Ativo"
        NotificacaoSistema(0, "Serviço Inicializado", enuNotificacaoSistema.Informacao)
        msgNotifyIcon.Icon = New System.Drawing.Icon(IO.Directory.GetCurrentDirectory & Path.DirectorySeparatorChar & "Resources" & Path.DirectorySeparatorChar & "iniciar.ico")
        menuNfe.Items(1).Enabled = True
        menuNfe.Items(2).Enabled = False
        tsbIniciarServico.Enabled = False
        tsbPararServico.Enabled = True

        Dim LogSistemaInfo As New LogSistemaInfo()
        LogSistemaInfo.ID = CStr(1007)
        LogSistemaInfo.Descricao = "Serviço Inicializado"

        Dim LogSistemaBLL As New LogSistemaBLL
        LogSistemaBLL.BancoDados(LogSistemaInfo)

    End Sub

#End Region

#Region " Método PararServico "

    Private Sub PararServico()

        ' Stopping the timer halts the periodic check. Tag, menu items, toolbar buttons and log ID
        ' 1008 mirror IniciarServico in reverse.
        verificacaoTimer.Stop()
        verificacaoTimer.Tag = "Parado"
        NotificacaoSistema(0, "Serviço Parado", enuNotificacaoSistema.Informacao)
        msgNotifyIcon.Icon = New System.Drawing.Icon(IO.Directory.GetCurrentDirectory & Path.DirectorySeparatorChar & "Resources" & Path.DirectorySeparatorChar & "parar.ico")
        menuNfe.Items(1).Enabled = False
        menuNfe.Items(2).Enabled = True
        tsbIniciarServico.Enabled = True
        tsbPararServico.Enabled = False

        Dim LogSistemaInfo As New LogSistemaInfo()
        LogSistemaInfo.ID = CStr(1008)
        LogSistemaInfo.Descricao = "Serviço Parado"

        Dim LogSistemaBLL As New LogSistemaBLL
        LogSistemaBLL.BancoDados(LogSistemaInfo)

    End Sub

#End Region

#Region " Método NotificacaoSistema "

    ''' <summary>
    ''' Shows a balloon only when the suppression flag for its severity is off; otherwise the call
    ''' does nothing. pintTimeout is the display time in milliseconds passed to ShowBalloonTip, and
    ''' 0 is used for start and stop messages.
    ''' </summary>
    Private Sub NotificacaoSistema(pintTimeout As Integer, pstrTexto As String, penuNotificacao As enuNotificacaoSistema)

        If penuNotificacao = enuNotificacaoSistema.Informacao And Not RalvatraInfo.desabilitar_informacao Then
            msgNotifyIcon.ShowBalloonTip(pintTimeout, RalvatraInfo.Sistema, pstrTexto, ToolTipIcon.Info)

        ElseIf penuNotificacao = enuNotificacaoSistema.Aviso And Not RalvatraInfo.desabilitar_aviso Then
            msgNotifyIcon.ShowBalloonTip(pintTimeout, RalvatraInfo.Sistema, pstrTexto, ToolTipIcon.Warning)

        ElseIf penuNotificacao = enuNotificacaoSistema.Erro And Not RalvatraInfo.desabilitar_erro Then
            msgNotifyIcon.ShowBalloonTip(pintTimeout, RalvatraInfo.Sistema, pstrTexto, ToolTipIcon.Error)

        End If

    End Sub

#End Region

#Region " Método MonitorNFe "

    ''' <summary>
    ''' Brings the form back from the tray: it restores the normal window state, shows a taskbar
    ''' button and makes the form visible.
    ''' </summary>
    Private Sub MonitorNFe()

        Me.WindowState = FormWindowState.Normal
        Me.ShowInTaskbar = True
        Me.Visible = True

    End Sub

#End Region

#Region " Método About "

    ''' <summary>
    ''' Opens the about dialog modally.
    ''' </summary>
    Private Sub About()

        Sobre.ShowDialog()

    End Sub

#End Region

End Class
