' Event handlers for the NF-e monitor form. A timer tick retries initialization with growing
' delays, and a background worker runs the processing between two tray notifications. Toolbar
' buttons and menu items both forward to the same shared actions, and the log pickers and tab
' clicks reload the success or error log grid. The monitoring grid deletes log records, tracks the
' selected row and opens folders or the log viewer from status icons. The handlers share the
' form-level Monitoramento record and the blnEmExecucao flag. Most handlers log failures through
' LogSistemaBLL.Erro, while the cell-click handler and VerificaServer rethrow them wrapped with
' their own name.
Imports System.IO
Imports System.Threading
Imports SollaVia.BLL
Imports SollaVia.Modelos


Partial Public Class MonitorNfe
    Inherits System.Windows.Forms.Form

#Region " Declação de Variáveis "

#End Region

#Region " Declaração de Objetos "

#End Region

#Region " Eventos do Timer "

    ''' <summary>
    ''' Runs InicializaNFe up to three times per tick, logging each failed attempt and waiting
    ''' longer before the next one.
    ''' </summary>
    Private Sub verificacaoTimer_Tick(sender As Object, e As EventArgs) Handles verificacaoTimer.Tick
        ' If an earlier tick still holds the flag, this tick returns at once, so two
        ' initializations never overlap in this handler.
        If blnEmExecucao Then Exit Sub
        blnEmExecucao = True

        Try
            ' Retry schedule: if attempt 1 fails it sleeps 10000 ms and espera becomes 20000; if
            ' attempt 2 fails it sleeps 20000 ms; if attempt 3 fails there is no sleep. That adds
            ' up to at most 30 seconds of blocking on the thread that raised the tick.
            Dim tentativas As Integer = 3
            Dim espera As Integer = 10000                       ' 10 seconds delay 
            Dim tentativa As Integer = 0

            For tentativa = 1 To tentativas
                Try
                    InicializaNFe()
                    ' A successful initialization ends the loop, so no further attempts run in
                    ' this tick.
                    Exit For
                Catch ex As Exception
                    Dim LogSistemaInfo As New LogSistemaInfo
                    LogSistemaInfo.Hora = DateTime.Now.ToLongTimeString
                    ' The attempt number is written into the log text, so each failed try shows up
                    ' as its own log entry.
                    LogSistemaInfo.Descricao = "Tentativa [" & tentativa.ToString & "] " & ex.Message.ToString
                    Dim LogSistema As New LogSistemaBLL
                    LogSistema.Erro(LogSistemaInfo)

                    ' There is no wait after the last attempt, because no retry follows it.
                    If tentativa < tentativas Then
                        Thread.Sleep(espera)
                        espera *= 2                             'more delay for the next loop
                    End If

                End Try

            Next
        Catch ex As Exception
            ' Catches anything thrown outside the per-attempt handler, including a failure while
            ' logging an attempt.
            Dim LogSistemaInfo As New LogSistemaInfo
            LogSistemaInfo.Hora = DateTime.Now.ToLongTimeString
            LogSistemaInfo.Descricao = "Erro geral no Tick:" & ex.Message.ToString
            Dim LogSistema As New LogSistemaBLL
            LogSistema.Erro(LogSistemaInfo)
        Finally
            ' Runs on success and on failure, so the next tick is never locked out by an earlier
            ' error.
            blnEmExecucao = False
        End Try

    End Sub

#End Region

#Region " Icone de Cone de notificação "

    ''' <summary>
    ''' Brings the form back from the notification area to a normal, visible window with a taskbar
    ''' entry.
    ''' </summary>
    Private Sub msgNotifyIcon_DoubleClick(sender As Object, e As EventArgs) Handles msgNotifyIcon.DoubleClick
        Me.WindowState = FormWindowState.Normal
        Me.ShowInTaskbar = True
        Me.Visible = True
    End Sub
#End Region

#Region " Background Worker "

    ''' <summary>
    ''' Runs on the worker's thread. Every exception is caught and logged here, so the completed
    ''' handler always runs as if the work had succeeded.
    ''' </summary>
    Private Sub Gerenciadorbw_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles Gerenciadorbw.DoWork
        Try

            NotificacaoSistema(1000, "Iniciando Processamento", enuNotificacaoSistema.Informacao)

            ProcessandoNFe()

        Catch ex As Exception
            Dim LogSistemaInfo As New LogSistemaInfo
            LogSistemaInfo.Hora = DateTime.Now.ToLongTimeString
            LogSistemaInfo.Descricao = ex.Message
            Dim LogSistema As New LogSistemaBLL
            LogSistema.Erro(LogSistemaInfo)
        End Try

    End Sub

    ''' <summary>
    ''' Runs after DoWork finishes, and shows the completion notice whether or not ProcessandoNFe
    ''' failed.
    ''' </summary>
    Private Sub Gerenciadorbw_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles Gerenciadorbw.RunWorkerCompleted
        Try

            NotificacaoSistema(1000, "Processamento concluído", enuNotificacaoSistema.Informacao)

        Catch ex As Exception
            Dim LogSistemaInfo As New LogSistemaInfo
            LogSistemaInfo.Hora = DateTime.Now.ToLongTimeString
            LogSistemaInfo.Descricao = ex.Message
            Dim LogSistema As New LogSistemaBLL
            LogSistema.Erro(LogSistemaInfo)
        End Try
    End Sub

#End Region

#Region " Eventos ToolStripButton "

    ''' <summary>
    ''' Toolbar buttons hold no logic of their own; each one calls the same shared action that the
    ''' matching menu item uses further down.
    ''' </summary>
    Private Sub tsbMonitorNFe_Click(sender As Object, e As EventArgs) Handles tsbMonitorNFe.Click
        MonitorNFe()
    End Sub

    Private Sub tsbPararServico_Click(sender As Object, e As EventArgs) Handles tsbPararServico.Click
        PararServico()
    End Sub

    Private Sub tsbIniciarServico_Click(sender As Object, e As EventArgs) Handles tsbIniciarServico.Click
        IniciarServico()
    End Sub

    Private Sub tsbConfigurarDiretorio_Click(sender As Object, e As EventArgs) Handles tsbConfigurarDiretorio.Click
        ConfigurarDiretorio()
    End Sub

    Private Sub tsbConfigurarServidor_Click(sender As Object, e As EventArgs) Handles tsbConfigurarServidor.Click
        ConfigurarServidor()
    End Sub

    Private Sub tsbConfigurarComunicacao_Click(sender As Object, e As EventArgs) Handles tsbConfigurarComunicacao.Click
        ConfigurarComunicacao()
    End Sub

    Private Sub tsbConfigurarCertificado_Click(sender As Object, e As EventArgs) Handles tsbConfigurarCertificado.Click
        ConfigurarCertificado()
    End Sub

    Private Sub tsbSobre_Click(sender As Object, e As EventArgs) Handles tsbSobre.Click
        About()
    End Sub

#End Region

#Region " Eventos ToolStripButton "

    ''' <summary>
    ''' Sair is shared with mnuSair, so both exit paths behave the same way.
    ''' </summary>
    Private Sub tsbSair_Click(sender As Object, e As EventArgs) Handles tsbSair.Click
        Sair()
    End Sub

    Private Sub tsbConfigurarNotificacao_Click(sender As Object, e As EventArgs) Handles tsbConfigurarNotificacao.Click
        ConfigurarNotificacao()
    End Sub

#End Region

    ''' <summary>
    ''' The e-mail account and DANFE buttons also have menu equivalents below that call the same
    ''' methods.
    ''' </summary>
    Private Sub tsbConfigurarEmail_Click(sender As Object, e As EventArgs) Handles tsbConfigurarEmail.Click
        ConfigurarContaEmail()
    End Sub

    Private Sub tsbVisualizaDanfe_Click(sender As Object, e As EventArgs) Handles tsbVisualizaDanfe.Click
        VisualizacaoDanfe()
    End Sub


#Region "Eventos de MenuStrip"

    ''' <summary>
    ''' Menu handlers mirror the toolbar handlers one-to-one, so changing a shared action changes
    ''' both entry points.
    ''' </summary>
    Private Sub mnuSair_Click(sender As Object, e As EventArgs) Handles mnuSair.Click
        Sair()
    End Sub

    Private Sub mnuConfigurarServidor_Click(sender As Object, e As EventArgs) Handles mnuConfigurarServidor.Click
        ConfigurarServidor()
    End Sub

    Private Sub mnuConfigurarDiretorio_Click(sender As Object, e As EventArgs) Handles mnuConfigurarDiretorio.Click
        ConfigurarDiretorio()
    End Sub

    Private Sub mnuConfigurarCertificado_Click(sender As Object, e As EventArgs) Handles mnuConfigurarCertificado.Click
        ConfigurarCertificado()
    End Sub


    Private Sub mnuSobre_Click(sender As Object, e As EventArgs) Handles mnuSobre.Click
        About()
    End Sub

    Private Sub mnuConfigurarComunicacao_Click(sender As Object, e As EventArgs) Handles mnuConfigurarComunicacao.Click
        ConfigurarComunicacao()
    End Sub

    Private Sub mnuIniciarServico_Click(sender As Object, e As EventArgs) Handles mnuIniciarServico.Click
        IniciarServico()
    End Sub

    Private Sub mnuPararServico_Click(sender As Object, e As EventArgs) Handles mnuPararServico.Click
        PararServico()
    End Sub


    Private Sub mnuMonitorNFe_Click(sender As Object, e As EventArgs) Handles mnuMonitorNFe.Click
        MonitorNFe()
    End Sub

#End Region

    Private Sub mnuConfigurarNotificacao_Click(sender As Object, e As EventArgs) Handles mnuConfigurarNotificacao.Click
        ConfigurarNotificacao()
    End Sub

    Private Sub mnuConfigurarEmail_Click(sender As Object, e As EventArgs) Handles mnuConfigurarEmail.Click
        ConfigurarContaEmail()
    End Sub

    Private Sub mnuVisualizaDanfe_Click(sender As Object, e As EventArgs) Handles mnuVisualizaDanfe.Click
        VisualizacaoDanfe()
    End Sub

    ''' <summary>
    ''' Loads the error log for the chosen day. Any exception is logged rather than shown to the
    ''' user.
    ''' </summary>
    Private Sub logerroDateTimePicker_ValueChanged(sender As Object, e As EventArgs) Handles logerroDateTimePicker.ValueChanged
        Try
            ' ToShortDateString follows the current culture, and slashes become dashes to form the
            ' date key. For example, a "dd/MM/yyyy" culture gives "dd-MM-yyyy".
            Dim data As String = logerroDateTimePicker.Value.ToShortDateString.Replace("/", "-")
            Dim nome As String = "erro"

            ' VisualizarLog gets the date key, the log name "erro" and the grid that should
            ' receive the entries.
            VisualizarLog(data, nome, erroDataGridView)

        Catch ex As Exception
            Dim LogSistemaInfo As New LogSistemaInfo
            LogSistemaInfo.Hora = DateTime.Now.ToLongTimeString
            LogSistemaInfo.Descricao = ex.Message
            Dim LogSistema As New LogSistemaBLL
            LogSistema.Erro(LogSistemaInfo)
        End Try
    End Sub

    ''' <summary>
    ''' Same as the error-log handler, but for the "sucesso" log and the success grid.
    ''' </summary>
    Private Sub logsucessoDateTimePicker_ValueChanged(sender As Object, e As EventArgs) Handles logsucessoDateTimePicker.ValueChanged
        Try
            Dim data As String = logsucessoDateTimePicker.Value.ToShortDateString.Replace("/", "-")
            Dim nome As String = "sucesso"
            VisualizarLog(data, nome, sucessoDataGridView)

        Catch ex As Exception
            Dim LogSistemaInfo As New LogSistemaInfo
            LogSistemaInfo.Hora = DateTime.Now.ToLongTimeString
            LogSistemaInfo.Descricao = ex.Message
            Dim LogSistema As New LogSistemaBLL
            LogSistema.Erro(LogSistemaInfo)
        End Try

    End Sub

    ''' <summary>
    ''' Checks the inner logTabControl's index, not the selected monitor tab. Index 0 reloads the
    ''' success log, index 1 reloads the error log, and any other index does nothing.
    ''' </summary>
    Private Sub monitorTabControl_Selected(sender As Object, e As TabControlEventArgs) Handles monitorTabControl.Selected

        Try
            If logTabControl.SelectedIndex = 0 Then
                ' The picker handlers ignore sender and e, so passing this event's arguments
                ' through is harmless.
                logsucessoDateTimePicker_ValueChanged(sender, e)
            ElseIf logTabControl.SelectedIndex = 1 Then
                logerroDateTimePicker_ValueChanged(sender, e)
            End If
        Catch ex As Exception
            Dim LogSistemaInfo As New LogSistemaInfo
            LogSistemaInfo.Hora = DateTime.Now.ToLongTimeString
            LogSistemaInfo.Descricao = ex.Message
            Dim LogSistema As New LogSistemaBLL
            LogSistema.Erro(LogSistemaInfo)
        End Try

    End Sub

    ''' <summary>
    ''' Same dispatch as the Selected handler, so a plain click on the outer tab control also
    ''' refreshes the visible log.
    ''' </summary>
    Private Sub monitorTabControl_Click(sender As Object, e As EventArgs) Handles monitorTabControl.Click
        Try
            If logTabControl.SelectedIndex = 0 Then
                logsucessoDateTimePicker_ValueChanged(sender, e)
            ElseIf logTabControl.SelectedIndex = 1 Then
                logerroDateTimePicker_ValueChanged(sender, e)
            End If
        Catch ex As Exception
            Dim LogSistemaInfo As New LogSistemaInfo
            LogSistemaInfo.Hora = DateTime.Now.ToLongTimeString
            LogSistemaInfo.Descricao = ex.Message
            Dim LogSistema As New LogSistemaBLL
            LogSistema.Erro(LogSistemaInfo)
        End Try
    End Sub

    ''' <summary>
    ''' Log loading on mouse click is handed to CarregaLog, together with the click arguments.
    ''' </summary>
    Private Sub monitorTabControl_MouseClick(sender As Object, e As MouseEventArgs) Handles monitorTabControl.MouseClick
        Try
            CarregaLog(sender, e)
        Catch ex As Exception
            Dim LogSistemaInfo As New LogSistemaInfo
            LogSistemaInfo.Hora = DateTime.Now.ToLongTimeString
            LogSistemaInfo.Descricao = ex.Message
            Dim LogSistema As New LogSistemaBLL
            LogSistema.Erro(LogSistemaInfo)
        End Try
    End Sub

    Private Sub logTabControl_MouseClick(sender As Object, e As MouseEventArgs) Handles logTabControl.MouseClick
        Try
            CarregaLog(sender, e)
        Catch ex As Exception
            Dim LogSistemaInfo As New LogSistemaInfo
            LogSistemaInfo.Hora = DateTime.Now.ToLongTimeString
            LogSistemaInfo.Descricao = ex.Message
            Dim LogSistema As New LogSistemaBLL
            LogSistema.Erro(LogSistemaInfo)
        End Try
    End Sub

    ''' <summary>
    ''' Runs when the grid is about to remove a row. After a Yes answer, the matching NF-e log
    ''' record is deleted.
    ''' </summary>
    Private Sub monitoramentoDataGridView_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles monitoramentoDataGridView.UserDeletingRow

        ' Monitoramento is filled from the row being removed. Answering No cancels the removal,
        ' so the grid keeps the row.
        Monitoramento = New MonitoramentoInfo
        ' Note and series are converted to Int32, while the file name is taken directly from the
        ' arquivotxt cell.
        Monitoramento.notafiscal = Convert.ToInt32(e.Row.Cells("nota").Value)
        Monitoramento.serie = Convert.ToInt32(e.Row.Cells("serie").Value)
        Monitoramento.arquivo = e.Row.Cells("arquivotxt").Value
        If MessageBox.Show("Deseja realmente excluir o monitoramento do Arquivo [" & Monitoramento.arquivo & "] / Nota Fiscal [" & Monitoramento.notafiscal.ToString & "] - Série [" & Monitoramento.serie.ToString & "]?", RalvatraInfo.Sistema, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
            e.Cancel = True
            Exit Sub
        End If

        Dim logNFeBLL As New LogNFeBLL
        ' The delete uses the nota, serie and arquivo values just read from the row being removed.
        logNFeBLL.ExcluirLogNFe(Monitoramento)

        ' Clears Monitoramento so that no other handler keeps acting on the removed row.
        Monitoramento = New MonitoramentoInfo
    End Sub

    ' O DataGridView do Mono apaga as linhas selecionadas com Delete sem levantar UserDeletingRow; a linha recusada sai da seleção.
    Private Sub monitoramentoDataGridView_KeyDown(sender As Object, e As KeyEventArgs) Handles monitoramentoDataGridView.KeyDown
        ' Because Or evaluates both sides, the handler exits unless the key is Delete and the
        ' platform is Unix. On other platforms the grid's own UserDeletingRow event is used
        ' instead.
        If e.KeyCode <> Keys.Delete Or Environment.OSVersion.Platform <> PlatformID.Unix Then Exit Sub
        ' The selection is copied to a list first, because changing Selected inside the loop
        ' changes SelectedRows.
        For Each objLinha As DataGridViewRow In monitoramentoDataGridView.SelectedRows.Cast(Of DataGridViewRow).ToList()
            Dim args As New DataGridViewRowCancelEventArgs(objLinha)
            ' Runs the normal delete handler, so each selected row gets the same confirmation and
            ' record deletion.
            monitoramentoDataGridView_UserDeletingRow(sender, args)
            ' A row whose deletion was confirmed stays selected, and a refused row is deselected.
            objLinha.Selected = Not args.Cancel
        Next
    End Sub

    ''' <summary>
    ''' Only a single-row selection updates Monitoramento. The loop then runs exactly once, and
    ''' multi-row or empty selections leave the previous value in place.
    ''' </summary>
    Private Sub monitoramentoDataGridView_SelectionChanged(sender As Object, e As EventArgs) Handles monitoramentoDataGridView.SelectionChanged
        If Me.monitoramentoDataGridView.SelectedRows.Count = 1 Then
            For Each objLinhaSelecionada As DataGridViewRow In Me.monitoramentoDataGridView.SelectedRows
                Monitoramento = New MonitoramentoInfo
                Monitoramento.notafiscal = Convert.ToInt32(objLinhaSelecionada.Cells("nota").Value)
                Monitoramento.serie = Convert.ToInt32(objLinhaSelecionada.Cells("serie").Value)
                Monitoramento.arquivo = objLinhaSelecionada.Cells("arquivotxt").Value
            Next
        End If
    End Sub

    ''' <summary>
    ''' Handles clicks on the status icons. Depending on the column and the row flags, it opens a
    ''' folder in the system file browser or opens the MonitorLog form.
    ''' </summary>
    Private Sub monitoramentoDataGridView_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles monitoramentoDataGridView.CellContentClick
        Try
            ' Monitoramento is reset before the header check, so even a header click clears the
            ' previous record.
            Monitoramento = New MonitoramentoInfo
            Dim blnStatus As Boolean = False
            Dim blnRetorno As Boolean = False

            ' Header cells report RowIndex -1 and are ignored.
            If e.RowIndex < 0 Then Exit Sub

            ' With status "4", only the imagemstatus column reacts. It targets the validation log
            ' ("-val") and sets no folder-opening flag.
            If monitoramentoDataGridView.Rows(e.RowIndex).Cells("status").Value = "4" Then 'Status erro automático
                If Convert.ToString(monitoramentoDataGridView.Columns(e.ColumnIndex).Name).ToLower = "imagemstatus" Then
                    Monitoramento.tipolog = "-val"
                    Monitoramento.status = monitoramentoDataGridView.Rows(e.RowIndex).Cells("status").Value

                    blnStatus = True
                End If
            Else
                ' A status "3" row clicked on imagemstatus only opens a folder; it sets no
                ' tipolog.
                If monitoramentoDataGridView.Rows(e.RowIndex).Cells("status").Value = "3" And Convert.ToString(monitoramentoDataGridView.Columns(e.ColumnIndex).Name).ToLower = "imagemstatus" Then
                    blnRetorno = True

                ElseIf Convert.ToString(monitoramentoDataGridView.Columns(e.ColumnIndex).Name).ToLower = "imagemenviadorfb" Then
                    ' Log type is chosen in order: cancelled gives "-can-ret", correction letter
                    ' gives "-car-ret", any of the six event flags gives "-ret", and otherwise
                    ' "-env-lot-ret". The first matching flag wins.
                    If monitoramentoDataGridView.Rows(e.RowIndex).Cells("cancelada").Value = "1" Then
                        Monitoramento.tipolog = "-can-ret"
                    ElseIf monitoramentoDataGridView.Rows(e.RowIndex).Cells("cartacorrecao").Value = "1" Then
                        Monitoramento.tipolog = "-car-ret"
                    ElseIf monitoramentoDataGridView.Rows(e.RowIndex).Cells("consultanfedest").Value = "1" Or
                            monitoramentoDataGridView.Rows(e.RowIndex).Cells("eventomanifestadestinat").Value = "1" Or
                          monitoramentoDataGridView.Rows(e.RowIndex).Cells("downloadnfe").Value = "1" Or
                            monitoramentoDataGridView.Rows(e.RowIndex).Cells("inutilizacao").Value = "1" Or
                            monitoramentoDataGridView.Rows(e.RowIndex).Cells("comprovanteentregacte").Value = "1" Or
                             monitoramentoDataGridView.Rows(e.RowIndex).Cells("desacordocte").Value = "1" Then
                        Monitoramento.tipolog = "-ret"
                    Else
                        Monitoramento.tipolog = "-env-lot-ret"
                    End If
                    ' For the sent column, the status comes from the enviadorfb cell.
                    Monitoramento.status = monitoramentoDataGridView.Rows(e.RowIndex).Cells("enviadorfb").Value

                    blnStatus = True
                ElseIf Convert.ToString(monitoramentoDataGridView.Columns(e.ColumnIndex).Name).ToLower = "imagemretornorfb" Then
                    ' Same precedence as the sent column, except the default log type here is
                    ' "-pro-rec-ret".
                    If monitoramentoDataGridView.Rows(e.RowIndex).Cells("cancelada").Value = "1" Then
                        Monitoramento.tipolog = "-can-ret"
                    ElseIf monitoramentoDataGridView.Rows(e.RowIndex).Cells("cartacorrecao").Value = "1" Then
                        Monitoramento.tipolog = "-car-ret"
                    ElseIf monitoramentoDataGridView.Rows(e.RowIndex).Cells("consultanfedest").Value = "1" Or
                            monitoramentoDataGridView.Rows(e.RowIndex).Cells("eventomanifestadestinat").Value = "1" Or
                          monitoramentoDataGridView.Rows(e.RowIndex).Cells("downloadnfe").Value = "1" Or
                            monitoramentoDataGridView.Rows(e.RowIndex).Cells("inutilizacao").Value = "1" Or
                            monitoramentoDataGridView.Rows(e.RowIndex).Cells("comprovanteentregacte").Value = "1" Or
                             monitoramentoDataGridView.Rows(e.RowIndex).Cells("desacordocte").Value = "1" Then
                        Monitoramento.tipolog = "-ret"
                    Else
                        Monitoramento.tipolog = "-pro-rec-ret"
                    End If

                    ' For the return column, the status comes from the retornorfb cell.
                    Monitoramento.status = monitoramentoDataGridView.Rows(e.RowIndex).Cells("retornorfb").Value

                    blnStatus = True
                End If
            End If

            ' Clicks on any other column, or on rows that match no case, end here without doing
            ' anything.
            If blnStatus Or blnRetorno Then
                'Propriedade
                Monitoramento.notafiscal = monitoramentoDataGridView.Rows(e.RowIndex).Cells("nota").Value.ToString()
                Monitoramento.serie = Convert.ToInt32(monitoramentoDataGridView.Rows(e.RowIndex).Cells("serie").Value)
                Monitoramento.arquivo = monitoramentoDataGridView.Rows(e.RowIndex).Cells("arquivotxt").Value

                Dim DirComunicacao As String = String.Empty
                Dim DirValidacao As String = String.Empty

                ' Event-type rows take their folder name from the file name, while plain notes use
                ' the series and note number.
                If monitoramentoDataGridView.Rows(e.RowIndex).Cells("eventomanifestadestinat").Value = "1" Or
                     monitoramentoDataGridView.Rows(e.RowIndex).Cells("consultanfedest").Value = "1" Or
                     monitoramentoDataGridView.Rows(e.RowIndex).Cells("downloadnfe").Value = "1" Or
                     monitoramentoDataGridView.Rows(e.RowIndex).Cells("inutilizacao").Value = "1" Or
                     monitoramentoDataGridView.Rows(e.RowIndex).Cells("comprovanteentregacte").Value = "1" Or
                     monitoramentoDataGridView.Rows(e.RowIndex).Cells("desacordocte").Value = "1" Then

                    ' PosId is the position just after the first "_id", matched without regard to
                    ' case. For "Evento_Id123_x.txt", IndexOf returns 6 and PosId becomes 9.
                    Dim PosId As Integer = Convert.ToString(Monitoramento.arquivo).ToLower.IndexOf("_id", 0) + 3
                    ' The prefix up to PosId is lowercased and "_id" becomes "_ID". In the
                    ' example, "Evento_Id" becomes "evento_ID".
                    DirComunicacao = Convert.ToString(Monitoramento.arquivo).Substring(0, PosId).ToLower.Replace("_id", "_ID")

                    ' If another underscore follows, the text between PosId and that underscore is
                    ' appended with its original case. In the example, IndexOf returns 12,
                    ' Substring(9, 3) is "123", and the result is "evento_ID123".
                    If Convert.ToString(Monitoramento.arquivo).ToLower.IndexOf("_", PosId) > 0 Then DirComunicacao += Convert.ToString(Monitoramento.arquivo).Substring(PosId, Convert.ToString(Monitoramento.arquivo).ToLower.IndexOf("_", PosId) - PosId)

                    If monitoramentoDataGridView.Rows(e.RowIndex).Cells("inutilizacao").Value = "1" Then
                        ' For inutilizacao rows, the first five characters are replaced with
                        ' "nfe". For example, "xxxxx_ID7" becomes "nfe_ID7".
                        DirComunicacao = "nfe" & Convert.ToString(DirComunicacao).Remove(0, 5)
                    End If

                Else
                    ' Plain notes use a fixed pattern. For example, series 1 and note 250 give
                    ' "Serie_1-Nota_250".
                    DirComunicacao = "Serie_" & Monitoramento.serie.ToString & "-Nota_" & Monitoramento.notafiscal.ToString
                End If

                'Verificando as configurações dos Diretórios para monitoramento
                Dim ConfigDiretorioInfo As New ConfigDiretorioInfo
                Dim ConfigDiretorioBLL As New ConfigDiretorioBLL

                ' If the directory configuration is not valid, the handler returns silently and
                ' opens neither a folder nor the log form.
                If Not ConfigDiretorioBLL.ValidaConfigDiretorio() Then Exit Sub

                ConfigDiretorioInfo = ConfigDiretorioBLL.BuscaConfigDiretorio(ConfigDiretorioInfo)

                If blnRetorno Then
                    ' With criapasta_entrada = 1, each item has its own subfolder, so the path to
                    ' open includes that subfolder.
                    If ConfigDiretorioInfo.criapasta_entrada = 1 Then 'Por Pasta
                        If monitoramentoDataGridView.Rows(e.RowIndex).Cells("downloadnfe").Value = "1" Then
                            ' Unix systems use xdg-open and others use Explorer. Here the whole
                            ' file name is lowercased with "_id" restored to "_ID", and it is
                            ' opened under the communication directory.
                            Process.Start(If(Environment.OSVersion.Platform = PlatformID.Unix, "xdg-open", "Explorer"), ConfigDiretorioInfo.diretorio_comunicacao & Path.DirectorySeparatorChar & Monitoramento.arquivo.ToLower.Replace("_id", "_ID"))
                        ElseIf monitoramentoDataGridView.Rows(e.RowIndex).Cells("comprovanteentregacte").Value = "1" Or
                         monitoramentoDataGridView.Rows(e.RowIndex).Cells("desacordocte").Value = "1" Then
                            Process.Start(If(Environment.OSVersion.Platform = PlatformID.Unix, "xdg-open", "Explorer"), ConfigDiretorioInfo.diretorio_comunicacao & Path.DirectorySeparatorChar & DirComunicacao)
                        Else
                            ' All other types open their own subfolder under the input directory.
                            Process.Start(If(Environment.OSVersion.Platform = PlatformID.Unix, "xdg-open", "Explorer"), ConfigDiretorioInfo.diretorio_entrada & Path.DirectorySeparatorChar & DirComunicacao)
                        End If

                    Else
                        If monitoramentoDataGridView.Rows(e.RowIndex).Cells("downloadnfe").Value = "1" Or
                        monitoramentoDataGridView.Rows(e.RowIndex).Cells("comprovanteentregacte").Value = "1" Or
                         monitoramentoDataGridView.Rows(e.RowIndex).Cells("desacordocte").Value = "1" Then
                            ' Without per-item folders, only the root directory is opened:
                            ' communication for these three types, input for everything else.
                            Process.Start(If(Environment.OSVersion.Platform = PlatformID.Unix, "xdg-open", "Explorer"), ConfigDiretorioInfo.diretorio_comunicacao)
                        Else
                            Process.Start(If(Environment.OSVersion.Platform = PlatformID.Unix, "xdg-open", "Explorer"), ConfigDiretorioInfo.diretorio_entrada)
                        End If
                    End If

                End If

                ' "-val" reads from the validation directory and every other log type reads from
                ' the communication directory.
                If blnStatus Then
                    If Monitoramento.tipolog = "-val" Then
                        DirValidacao = ConfigDiretorioInfo.diretorio_validacao
                    Else
                        DirValidacao = ConfigDiretorioInfo.diretorio_comunicacao
                    End If

                    ' The log form opens only if the item's folder exists; otherwise the click
                    ' does nothing.
                    If Directory.Exists(DirValidacao & Path.DirectorySeparatorChar & DirComunicacao) Then
                        MonitorLog.CarregaForm(Monitoramento, ConfigDiretorioInfo, DirComunicacao)
                    End If
                End If

            End If


        Catch ex As Exception
            ' Errors are rethrown with the handler name added to the message text only. The
            ' original exception is not attached as an inner exception.
            Throw New Exception("Sub: monitoramentoDataGridView_CellContentClick - " & ex.Message)
        End Try
    End Sub

#Region " Método Verifica Server "
    ''' <summary>
    ''' Returns True when the server configuration is already valid, or becomes valid through the
    ''' dialog. Returns False when it is still invalid after the dialog closes.
    ''' </summary>
    Private Function VerificaServer() As Boolean
        Try

            Dim ConfigServerBLL As New ConfigServerBLL

            If ConfigServerBLL.ValidaConfigServer = False Then

                NotificacaoSistema(0, "Verificando a Configuração do Servidor", enuNotificacaoSistema.Informacao)

                ' The icon file is read from a Resources folder under the current working
                ' directory, so the process's start directory matters.
                msgNotifyIcon.Icon = New Icon(Directory.GetCurrentDirectory & Path.DirectorySeparatorChar & "Resources" & Path.DirectorySeparatorChar & "configurando.ico")
                ' The timer is disabled while the modal dialog is open, so no tick starts
                ' initialization during configuration. It is re-enabled after the dialog closes,
                ' whatever the outcome.
                verificacaoTimer.Enabled = False

                NotificacaoSistema(0, "Configurar o servidor", enuNotificacaoSistema.Informacao)

                ConfigServer.ShowDialog()

                verificacaoTimer.Enabled = True

                'Verificando se o usuário realmente realizou a configuração
                Dim LogSistemaInfo As New LogSistemaInfo
                Dim LogSistema As New LogSistemaBLL

                ' Validation runs again because the dialog can be closed without saving a usable
                ' configuration.
                If ConfigServerBLL.ValidaConfigServer() = False Then
                    NotificacaoSistema(0, "É obrigatório configurar o servidor", enuNotificacaoSistema.Aviso)
                    msgNotifyIcon.Icon = New Icon(Directory.GetCurrentDirectory & Path.DirectorySeparatorChar & "Resources" & Path.DirectorySeparatorChar & "aviso.ico")
                    LogSistemaInfo.Hora = DateTime.Now.ToLongTimeString
                    LogSistemaInfo.Descricao = "Não foi finalizado a configuração do servidor"
                    LogSistema.Erro(LogSistemaInfo)
                    Return False
                Else
                    MessageBox.Show("Servidor configurado com sucesso", RalvatraInfo.Sistema, MessageBoxButtons.OK, MessageBoxIcon.Information)

                    LogSistemaInfo.Hora = DateTime.Now.ToLongTimeString
                    LogSistemaInfo.Descricao = "Finalizado a configuração do servidor com sucesso"
                    LogSistema.Sucesso(LogSistemaInfo)
                End If

            End If

            ' Reached both when the configuration was already valid and after a successful
            ' configuration in the dialog.
            Return True
        Catch ex As Exception
            ' Any failure, including a missing icon file, is rethrown with the function name added
            ' to the message.
            Throw New Exception("Function: VerificaServer - " & ex.Message)
        End Try
    End Function
#End Region

End Class
