' Moves exported invoice text files into an envio folder, splits each one into per-invoice
' .notasfiscais files, and shows log and monitoring XML data in DataGridView grids on the
' MonitorNfe form. BuscaArquivos scans the configured output folder and copies files whose first
' line starts with NOTA FISCAL into envio. It then deletes the source and calls GeraArquivoTXTNFe,
' which splits every .txt in envio into blocks that start at lines whose first field is A. The
' Set* helpers move grid changes onto the grid's owning thread through Invoke, and VisualizarLog
' and VisualizarMonitoramento use them to bind XML loaded into a DataSet. All folders and files
' are resolved against Directory.GetCurrentDirectory, and CarregaLog picks which view to reload
' from the selected tabs and logs any failure instead of rethrowing.
Imports System.IO
Imports System.ComponentModel
Imports System.Text
Imports SollaVia.Modelos
Imports SollaVia.BLL
Imports System.Xml
Imports DevExpress.XtraTab
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository

Partial Public Class MonitorNfe
    Inherits System.Windows.Forms.Form

#Region "Gera Arquivo"

    ''' <summary>
    ''' Handles one folder configuration: every .txt file at the top level of diretorio_saida is
    ''' read, staged into envio if it is an invoice export, deleted, and followed by a full pass of
    ''' GeraArquivoTXTNFe. Files whose first field is not NOTA FISCAL are still deleted, without a
    ''' copy.
    ''' </summary>
    Private Sub BuscaArquivos(ByVal pdiretorio As ConfigDiretorioInfo)

        ' INÍCIO DO ARQUIVO SEQUENCIA *****************************************************************

        Dim strArquivos As String() = Directory.GetFiles(pdiretorio.diretorio_saida, "*.txt", SearchOption.TopDirectoryOnly).Union(Directory.GetFiles(pdiretorio.diretorio_saida, "*.TXT", SearchOption.TopDirectoryOnly)).ToArray

        For Each arquivo As String In strArquivos

            Try

                Using streamArquivo As StreamReader = New StreamReader(arquivo)

                ' Only the first line is read; its first pipe-separated field decides whether the
                ' file is an invoice export.
                Dim strLinha As String() = Split(streamArquivo.ReadLine, "|")

                If strLinha(0) = "NOTA FISCAL" Then

                    ' envio sits under the process's current directory, not under diretorio_saida,
                    ' so a change of working directory moves the staging area.
                    If Not Directory.Exists(Directory.GetCurrentDirectory() + Path.DirectorySeparatorChar + "envio") Then
                        Directory.CreateDirectory(Directory.GetCurrentDirectory() + Path.DirectorySeparatorChar + "envio")
                    End If

                    ' An older copy with the same base name is removed first because File.Copy
                    ' without overwrite throws when the target exists. The copy always gets a
                    ' lowercase .txt extension, e.g. NF01.TXT becomes envio/NF01.txt, so the *.txt
                    ' scan in GeraArquivoTXTNFe finds it.
                    If File.Exists(Directory.GetCurrentDirectory() & Path.DirectorySeparatorChar & "envio" & Path.DirectorySeparatorChar & Path.GetFileNameWithoutExtension(arquivo) & ".txt") Then
                        File.Delete(Directory.GetCurrentDirectory() & Path.DirectorySeparatorChar & "envio" & Path.DirectorySeparatorChar & Path.GetFileNameWithoutExtension(arquivo) & ".txt")
                    End If
                    File.Copy(arquivo, Directory.GetCurrentDirectory() & Path.DirectorySeparatorChar & "envio" & Path.DirectorySeparatorChar & Path.GetFileNameWithoutExtension(arquivo) & ".txt")

                    ' FIM DO ARQUIVO SEQUENCIA ****************************************************************

                    Dim LogSistema = New LogSistemaInfo
                    Dim bllLogSistema = New LogSistemaBLL

                    ' The same entry is passed to LogSistemaBLL twice, once through Sucesso and
                    ' once through BancoDados, carrying the fixed ID 1006.
                    LogSistema.ID = 1006
                    LogSistema.Hora = Date.Now.ToLongTimeString
                    LogSistema.Descricao = "Copiando o arquivo [" + Path.GetFileNameWithoutExtension(arquivo) + "] para ser convertido"
                    bllLogSistema.Sucesso(LogSistema)

                    bllLogSistema.BancoDados(LogSistema)

                End If

                streamArquivo.Close()
                End Using


                ' Deletion happens after the Using block so the reader's handle is released first;
                ' the source is removed whether or not it was copied.
                File.Delete(arquivo)

                ' Runs once per scanned file and processes everything currently in envio, not only
                ' the file just copied.
                GeraArquivoTXTNFe()

            Catch ex As Exception
                ' Rethrowing with the method name prefixed ends the For Each, so files after the
                ' failing one wait for the next call.
                Throw New Exception("Sub: BuscaArquivos - " + ex.Message)
            End Try

        Next

    End Sub

    ''' <summary>
    ''' Splits each .txt in envio into one output file per invoice block and deletes the .txt once
    ''' all of its blocks are written; names containing emailsdestinatarios are left in place
    ''' untouched.
    ''' </summary>
    Private Sub GeraArquivoTXTNFe()

        Dim arquivosTXT As String()

        arquivosTXT = Directory.GetFiles(Directory.GetCurrentDirectory() & Path.DirectorySeparatorChar & "envio" & Path.DirectorySeparatorChar, "*.txt", SearchOption.TopDirectoryOnly)

        For Each arquivoTXT As String In arquivosTXT
            Try
                ' IndexOf with a string argument is case-sensitive, so only that exact lowercase
                ' spelling is skipped.
                If Path.GetFileNameWithoutExtension(arquivoTXT).IndexOf("emailsdestinatarios", 0) < 0 Then

                    ' Files are read and written as ISO-8859-1 so the output blocks keep the same
                    ' byte encoding as the input.
                    Dim codificacao As Encoding = Encoding.GetEncoding("ISO-8859-1")

                    Using streamArquivo As StreamReader = New StreamReader(arquivoTXT, codificacao)

                    Dim arquivoTexto As String = String.Empty

                    Dim arquivos As List(Of String) = New List(Of String)

                    ' Trace for lines NOTA FISCAL|.., A|1, B|x, A|2, C|y: the header adds nothing,
                    ' A|1 opens block 0, B|x is appended after a CRLF, A|2 discards the pending
                    ' CRLF and opens block 1, giving A|1 CRLF B|x and A|2 CRLF C|y with no
                    ' trailing newline.
                    While streamArquivo.EndOfStream = False

                        Dim strLinha As String = streamArquivo.ReadLine
                        Dim strColunas As String() = Split(strLinha, "|")

                        If arquivoTexto <> String.Empty Then
                            arquivoTexto += vbCrLf
                        End If

                        ' Data lines must come after a line whose first field is A, because the
                        ' assignment below updates the last list entry and the list starts empty.
                        If strColunas(0) <> "NOTA FISCAL" Then

                            If strColunas(0) = "A" Then
                                arquivoTexto = String.Empty
                                ' The list holds one string per block; the last entry is
                                ' overwritten after every line so it always matches arquivoTexto.
                                arquivos.Add(arquivoTexto)
                            End If

                            arquivoTexto = arquivoTexto + strLinha
                            arquivos(arquivos.Count - 1) = arquivoTexto

                        End If
                    End While

                    For p = 0 To arquivos.Count - 1

                        ' In VB the & operator binds looser than +, so p + 1 is computed first and
                        ' the names end in _1, _2 and so on. The writer opens in append mode, so a
                        ' leftover file of the same name gets the new block added to its end.
                        Dim streamArquivoSEQUENCIA As StreamWriter = New StreamWriter(Directory.GetCurrentDirectory() & Path.DirectorySeparatorChar & "envio" & Path.DirectorySeparatorChar & Path.GetFileNameWithoutExtension(arquivoTXT) & "_" & p + 1 & ".notasfiscais", True, codificacao)
                        streamArquivoSEQUENCIA.Write(arquivos.Item(p))
                        streamArquivoSEQUENCIA.Close()

                        ' One InicioArquivoTXT log entry is recorded per block, keyed by the
                        ' output file's name without its extension.
                        LogNFe(Path.GetFileNameWithoutExtension(arquivoTXT) & "_" & p + 1, 0, 0, "1", enuTipoLogNFe.InicioArquivoTXT)

                    Next

                    streamArquivo.Close()
                    End Using

                    ' The source .txt is deleted only after every block is written; after an
                    ' exception it stays in envio and is read again on the next pass.
                    File.Delete(arquivoTXT)
                End If
            Catch ex As Exception

                ' The error entry is keyed by the source file name, then the exception is
                ' rethrown, which stops the remaining files.
                LogNFe(Path.GetFileNameWithoutExtension(arquivoTXT), 0, 0, "1", enuTipoLogNFe.ErroArquivoTXT)

                Throw New Exception("Sub: GeraArquivoTXTNFe - " + ex.Message)
            End Try

        Next

    End Sub

#End Region


#Region "Visualizando Logs"

    ''' <summary>
    ''' Binds a DataSet table to the grid, calling itself again through Invoke when on another
    ''' thread so the binding runs on the grid's owning thread. With empty sort text the table named
    ''' pstrTabela is bound; otherwise the DefaultView of table 0 is sorted and bound.
    ''' </summary>
    Private Sub SetDataSource(ByVal pdgvGrid As DataGridView, ByVal pdsDataSet As DataSet, ByVal pstrTabela As String, ByVal pstrOrder As String)

        If pdgvGrid.InvokeRequired Then

            Dim d As New DataSourceGrid(AddressOf SetDataSource)
            pdgvGrid.Invoke(d, New Object() {pdgvGrid, pdsDataSet, pstrTabela, pstrOrder})

        Else

            If pstrOrder = String.Empty Then
                pdgvGrid.DataSource = pdsDataSet.Tables(pstrTabela)
            Else

                Dim dv As DataView = pdsDataSet.Tables(0).DefaultView
                dv.Sort = pstrOrder
                pdgvGrid.DataSource = dv

            End If

        End If

    End Sub

    ''' <summary>
    ''' Same Invoke pattern as SetDataSource, used after rebinding or restyling so the grid
    ''' repaints.
    ''' </summary>
    Private Sub SetRefresh(ByVal pdgvGrid As DataGridView)

        If pdgvGrid.InvokeRequired Then
            Dim d As New RefreshGrid(AddressOf SetRefresh)
            pdgvGrid.Invoke(d, New Object() {pdgvGrid})
        Else
            pdgvGrid.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Adds one row from a string array on the grid's thread; the values fill the columns in order.
    ''' </summary>
    Private Sub SetAdd(ByVal pdgvGrid As DataGridView, ByVal pstrValor As String())

        If pdgvGrid.InvokeRequired Then
            Dim d As New AddGrid(AddressOf SetAdd)
            pdgvGrid.Invoke(d, New Object() {pdgvGrid, pstrValor})
        Else
            pdgvGrid.Rows.Add(pstrValor)
        End If

    End Sub

    ''' <summary>
    ''' Removes the column at the given index by looking up its name first; removing index 0
    ''' repeatedly clears columns from the left.
    ''' </summary>
    Private Sub SetRemove(ByVal pdgvGrid As DataGridView, ByVal pintColuna As Integer)

        If pdgvGrid.InvokeRequired Then
            Dim d As New RemoveGrid(AddressOf SetRemove)
            pdgvGrid.Invoke(d, New Object() {pdgvGrid, pintColuna})
        Else
            pdgvGrid.Columns.Remove(pdgvGrid.Columns(pintColuna).Name)
        End If

    End Sub

    ''' <summary>
    ''' Adjusts one column on the grid's thread. Hidden columns only get Visible set to False; for
    ''' visible ones an empty header or name or a width of zero or less keeps the current value,
    ''' while the sort mode is always applied.
    ''' </summary>
    Private Sub SetColumn(ByVal pdgvGrid As DataGridView, ByVal pintColuna As Integer, ByVal pstrHeardeText As String, ByVal pintWidth As Integer, ByVal pstrName As String, ByVal pdgvSort As DataGridViewColumnSortMode, ByVal pblnVisible As Boolean)

        If pdgvGrid.InvokeRequired Then
            Dim d As New ColumnGrid(AddressOf SetColumn)
            pdgvGrid.Invoke(d, New Object() {pdgvGrid, pintColuna, pstrHeardeText, pintWidth, pstrName, pdgvSort, pblnVisible})
        Else

            If pblnVisible Then
                If pstrHeardeText <> String.Empty Then
                    pdgvGrid.Columns(pintColuna).HeaderText = pstrHeardeText
                End If

                If pintWidth > 0 Then
                    pdgvGrid.Columns(pintColuna).Width = pintWidth
                End If

                If pstrName <> String.Empty Then
                    pdgvGrid.Columns(pintColuna).Name = pstrName
                End If

                pdgvGrid.Columns(pintColuna).SortMode = pdgvSort
            End If

            pdgvGrid.Columns(pintColuna).Visible = pblnVisible

        End If

    End Sub


    ''' <summary>
    ''' Appends an image column at the end of the collection through Invoke, so callers find it at
    ''' Columns.Count - 1 right after the call.
    ''' </summary>
    Private Sub SetInsertColumn(ByVal pdgvGrid As DataGridView, ByVal pdgvImagem As DataGridViewImageColumn)

        If pdgvGrid.InvokeRequired Then
            Dim d As New InsertColumnGrid(AddressOf SetInsertColumn)
            pdgvGrid.Invoke(d, New Object() {pdgvGrid, pdgvImagem})
        Else
            pdgvGrid.Columns.Insert(pdgvGrid.Columns.Count, pdgvImagem)
        End If

    End Sub


    ''' <summary>
    ''' Loads log_&lt;tipo&gt;/&lt;arquivo&gt;_&lt;tipo&gt;.xml into a new DataSet and shows its
    ''' table named after pstrTipo; when the file is missing the grid is unbound. For example
    ''' pstrArquivo X with pstrTipo T reads log_T/X_T.xml and binds table T.
    ''' </summary>
    Private Sub VisualizarLog(ByVal pstrArquivo As String, ByVal pstrTipo As String, ByRef plogDataGridView As DataGridView)

        Try

            ' Nothing is loaded unless the form is in Normal state, so a minimized or maximized
            ' window keeps its old grid contents.
            If Me.WindowState = FormWindowState.Normal Then

                If Not Directory.Exists(Directory.GetCurrentDirectory() + Path.DirectorySeparatorChar + "log_" + pstrTipo) Then
                    Directory.CreateDirectory(Directory.GetCurrentDirectory() + Path.DirectorySeparatorChar + "log_" + pstrTipo)
                End If

                Dim dataSet As DataSet = New DataSet
                dataSet.DataSetName = "log_" + pstrTipo

                If File.Exists(Directory.GetCurrentDirectory() & Path.DirectorySeparatorChar & "log_" & pstrTipo & Path.DirectorySeparatorChar & pstrArquivo & "_" & pstrTipo & ".xml") Then

                    dataSet.ReadXml(Directory.GetCurrentDirectory() & Path.DirectorySeparatorChar & "log_" & pstrTipo & Path.DirectorySeparatorChar & pstrArquivo & "_" & pstrTipo & ".xml")

                    ' O Mono tira as colunas ao trocar o DataSource; sem gerá-las de novo a grade volta vazia.
                    plogDataGridView.AutoGenerateColumns = True
                    SetDataSource(plogDataGridView, dataSet, pstrTipo, String.Empty)

                    plogDataGridView.ReadOnly = True
                    plogDataGridView.AutoGenerateColumns = False
                    plogDataGridView.AllowUserToAddRows = False
                    plogDataGridView.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill

                    ' Headers and widths are set only when the binding produced exactly two
                    ' columns, shown as time and description.
                    If plogDataGridView.Columns.Count = 2 Then

                        SetColumn(plogDataGridView, 0, "Hora", 60, String.Empty, DataGridViewColumnSortMode.Automatic, True)
                        SetColumn(plogDataGridView, 1, "Descrição", 800, String.Empty, DataGridViewColumnSortMode.NotSortable, True)

                    End If

                    ' Column 0 holds text written by ToLongTimeString, so the descending sort
                    ' follows the string order of those values.
                    plogDataGridView.Sort(plogDataGridView.Columns(0), System.ComponentModel.ListSortDirection.Descending)

                    SetRefresh(plogDataGridView)

                Else

                    plogDataGridView.DataSource = Nothing

                End If

            End If

        Catch ex As Exception
            Throw New Exception("Sub: VisualizarLog - " + ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Reads &lt;arquivo&gt;.xml from the current directory, binds its monitoramento table, lays
    ''' out the 19 expected columns, appends five status image columns and colors each row by its
    ''' event flags; a missing file unbinds the grid.
    ''' </summary>
    Private Sub VisualizarMonitoramento(ByVal pstrArquivo As String, ByRef plogDataGridView As DataGridView)

        Try

            If Me.WindowState = FormWindowState.Normal Then

                Dim bllLogNFe = New LogNFeBLL

                ' The column check from LogNFeBLL runs before the file is read, on every refresh.
                bllLogNFe.ValidaColunasLogNFe()


                Dim dataSet As DataSet = New DataSet
                dataSet.DataSetName = pstrArquivo

                If File.Exists(Directory.GetCurrentDirectory() & Path.DirectorySeparatorChar & pstrArquivo & ".xml") Then

                    dataSet.ReadXml(Directory.GetCurrentDirectory() & Path.DirectorySeparatorChar & pstrArquivo & ".xml")

                    SetDataSource(plogDataGridView, dataSet, "monitoramento", String.Empty)

                    ' When the XML has no monitoramento table every column is removed; the loop
                    ' bound is evaluated once, so index 0 is removed Count times.
                    If dataSet.Tables("monitoramento") Is Nothing Then

                        For p As Integer = 0 To plogDataGridView.Columns.Count - 1
                            SetRemove(plogDataGridView, 0)
                        Next

                    End If

                    ' Layout is applied only when the bound table has exactly 19 columns: indexes
                    ' 6 to 11 get headers, while 0 to 5 and 12 to 18 are hidden but keep their
                    ' data for the image and color logic below.
                    If plogDataGridView.Columns.Count = 19 Then

                        SetColumn(plogDataGridView, 6, "Tentativa", 55, String.Empty, DataGridViewColumnSortMode.NotSortable, True)
                        SetColumn(plogDataGridView, 7, "Data/Hora", 120, String.Empty, DataGridViewColumnSortMode.NotSortable, True)
                        SetColumn(plogDataGridView, 8, "Arquivo TXT", 240, String.Empty, DataGridViewColumnSortMode.NotSortable, True)
                        SetColumn(plogDataGridView, 9, "Nota", 60, String.Empty, DataGridViewColumnSortMode.NotSortable, True)
                        SetColumn(plogDataGridView, 10, "Série", 40, String.Empty, DataGridViewColumnSortMode.NotSortable, True)
                        SetColumn(plogDataGridView, 11, "Web Service", 45, String.Empty, DataGridViewColumnSortMode.NotSortable, True)

                        SetColumn(plogDataGridView, 0, String.Empty, 0, String.Empty, DataGridViewColumnSortMode.NotSortable, False)
                        SetColumn(plogDataGridView, 1, String.Empty, 0, String.Empty, DataGridViewColumnSortMode.NotSortable, False)
                        SetColumn(plogDataGridView, 2, String.Empty, 0, String.Empty, DataGridViewColumnSortMode.NotSortable, False)
                        SetColumn(plogDataGridView, 3, String.Empty, 0, String.Empty, DataGridViewColumnSortMode.NotSortable, False)
                        SetColumn(plogDataGridView, 4, String.Empty, 0, String.Empty, DataGridViewColumnSortMode.NotSortable, False)
                        SetColumn(plogDataGridView, 5, String.Empty, 0, String.Empty, DataGridViewColumnSortMode.NotSortable, False)

                        SetColumn(plogDataGridView, 12, String.Empty, 0, String.Empty, DataGridViewColumnSortMode.NotSortable, False)
                        SetColumn(plogDataGridView, 13, String.Empty, 0, String.Empty, DataGridViewColumnSortMode.NotSortable, False)
                        SetColumn(plogDataGridView, 14, String.Empty, 0, String.Empty, DataGridViewColumnSortMode.NotSortable, False)
                        SetColumn(plogDataGridView, 15, String.Empty, 0, String.Empty, DataGridViewColumnSortMode.NotSortable, False)
                        SetColumn(plogDataGridView, 16, String.Empty, 0, String.Empty, DataGridViewColumnSortMode.NotSortable, False)
                        SetColumn(plogDataGridView, 17, String.Empty, 0, String.Empty, DataGridViewColumnSortMode.NotSortable, False)
                        SetColumn(plogDataGridView, 18, String.Empty, 0, String.Empty, DataGridViewColumnSortMode.NotSortable, False)

                        ' Each image column is appended and then configured at the last index,
                        ' which gives it the lowercase name that the row loop looks up.
                        Dim imagemConvertidoXML As New DataGridViewImageColumn()
                        SetInsertColumn(plogDataGridView, imagemConvertidoXML)
                        SetColumn(plogDataGridView, plogDataGridView.Columns.Count - 1, "Convertido XML", 65, "imagemconvertidoxml", DataGridViewColumnSortMode.NotSortable, True)

                        Dim imagemAssinado As New DataGridViewImageColumn()
                        SetInsertColumn(plogDataGridView, imagemAssinado)
                        SetColumn(plogDataGridView, plogDataGridView.Columns.Count - 1, "Assinado", 65, "imagemassinado", DataGridViewColumnSortMode.NotSortable, True)

                        Dim imagemEnviadoRFB As New DataGridViewImageColumn()
                        SetInsertColumn(plogDataGridView, imagemEnviadoRFB)
                        SetColumn(plogDataGridView, plogDataGridView.Columns.Count - 1, "Enviado RFB", 65, "imagemenviadorfb", DataGridViewColumnSortMode.NotSortable, True)

                        Dim imagemRetornoRFB As New DataGridViewImageColumn()
                        SetInsertColumn(plogDataGridView, imagemRetornoRFB)
                        SetColumn(plogDataGridView, plogDataGridView.Columns.Count - 1, "Retorno RFB", 65, "imagemretornorfb", DataGridViewColumnSortMode.NotSortable, True)

                        Dim imagemStatus As New DataGridViewImageColumn()
                        SetInsertColumn(plogDataGridView, imagemStatus)
                        SetColumn(plogDataGridView, plogDataGridView.Columns.Count - 1, "Status", 65, "imagemstatus", DataGridViewColumnSortMode.NotSortable, True)

                    End If

                    ' Each row is read by column name, both the five image columns and the flag
                    ' columns; each image comes from RetornaImagemMonitoramento given the field
                    ' name, the cell text and gridImageList.
                    For Each row As DataGridViewRow In plogDataGridView.Rows
                        row.Cells("imagemconvertidoxml").Value = RetornaImagemMonitoramento("convertidoxml", row.Cells("convertidoxml").Value.ToString, gridImageList)
                        row.Cells("imagemassinado").Value = RetornaImagemMonitoramento("assinado", row.Cells("assinado").Value.ToString, gridImageList)
                        row.Cells("imagemenviadorfb").Value = RetornaImagemMonitoramento("enviadorfb", row.Cells("enviadorfb").Value.ToString, gridImageList)
                        row.Cells("imagemretornorfb").Value = RetornaImagemMonitoramento("retornorfb", row.Cells("retornorfb").Value.ToString, gridImageList)
                        row.Cells("imagemstatus").Value = RetornaImagemMonitoramento("status", row.Cells("status").Value.ToString, gridImageList)

                        ' Colors are applied in sequence, so when several flags are 1 the last
                        ' matching check wins; a row with cancelada and inutilizacao both 1 ends
                        ' up DarkGray.
                        If row.Cells("cancelada").Value.ToString = "1" Then

                            row.DefaultCellStyle.BackColor = Color.DarkRed

                        End If


                        If row.Cells("cartacorrecao").Value.ToString = "1" Then
                            row.DefaultCellStyle.BackColor = Color.DarkSalmon

                        End If


                        If row.Cells("consultanfedest").Value.ToString = "1" Then

                            row.DefaultCellStyle.BackColor = Color.DarkOliveGreen


                        End If


                        If row.Cells("eventomanifestadestinat").Value.ToString = "1" Then

                            row.DefaultCellStyle.BackColor = Color.DarkOrange

                        End If

                        If row.Cells("downloadnfe").Value.ToString = "1" Then

                            row.DefaultCellStyle.BackColor = Color.DarkKhaki

                        End If

                        If row.Cells("inutilizacao").Value.ToString = "1" Then

                            row.DefaultCellStyle.BackColor = Color.DarkGray

                        End If


                        If row.Cells("desacordocte").Value.ToString = "1" Then

                            row.DefaultCellStyle.BackColor = Color.RosyBrown

                        End If

                        If row.Cells("comprovanteentregacte").Value.ToString = "1" Then

                            row.DefaultCellStyle.BackColor = Color.SaddleBrown

                        End If
                    Next

                    SetRefresh(plogDataGridView)

                Else

                    plogDataGridView.DataSource = Nothing

                End If

            End If

        Catch ex As Exception
            Throw New Exception("Sub: VisualizarMonitoramento - " + ex.Message)
        End Try

    End Sub


    ''' <summary>
    ''' Event handler that refreshes the view on screen: on tab 1 of monitorTabControl it reruns
    ''' logsucessoDateTimePicker_ValueChanged or logerroDateTimePicker_ValueChanged for the open log
    ''' tab, otherwise it reloads monitoramento_nfe. Exceptions from those calls go to
    ''' LogSistemaBLL.Erro and are not rethrown.
    ''' </summary>
    Private Sub CarregaLog(ByVal psender As Object, ByVal pe As EventArgs)
        Try

            If monitorTabControl.SelectedIndex = 1 Then

                ' logTabControl indexes other than 0 and 1 cause no reload.
                If logTabControl.SelectedIndex = 0 Then
                    logsucessoDateTimePicker_ValueChanged(psender, pe)
                ElseIf (logTabControl.SelectedIndex = 1) Then
                    logerroDateTimePicker_ValueChanged(psender, pe)
                End If

            Else

                VisualizarMonitoramento("monitoramento_nfe", monitoramentoDataGridView)

            End If

        Catch ex As Exception
            ' Unlike the success entry in BuscaArquivos, no ID is set here before the entry is
            ' passed to Erro.
            Dim logSistema = New LogSistemaInfo

            logSistema.Hora = Date.Now.ToLongTimeString
            logSistema.Descricao = "Sub: CarregaLog - " + ex.Message

            Dim bllLogSistema = New LogSistemaBLL

            bllLogSistema.Erro(logSistema)
        End Try

    End Sub

#End Region


End Class
