' Shows, in a modal dialog, the results stored in XML files for one kind of log: either validation
' warnings or the status returned for a submission, cancellation, correction letter or other
' return. CarregaForm must be called first, because it stores the monitoring data, the folder
' settings and the series subfolder before opening the dialog, and the Load handler reads those
' fields. The Load handler picks the base folder, title and icon from the log type. When matching
' files exist it calls ConfiguraDataGridView to lay out the columns, then reads each file into a
' DataSet and adds grid rows. Any exception stops loading and is shown in a message box, and rows
' already added stay in the grid.
Imports SollaVia.Modelos
Imports System.IO
Imports System.Runtime.InteropServices

Public Class MonitorLog
    ''' <summary>
    ''' Starts as a default instance, so the field is not Nothing before CarregaForm replaces it.
    ''' Its tipolog drives the folder, title, icon, columns and parsing, arquivo chooses among the
    ''' titles for "-ret", and status chooses the icon.
    ''' </summary>
    Private monitoramento As New MonitoramentoInfo
    Private diretorio As New ConfigDiretorioInfo
    ''' <summary>
    ''' Subfolder appended to the base folder. It stays empty until CarregaForm sets it, and then
    ''' the search path is just the base folder followed by a trailing separator.
    ''' </summary>
    Private strDiretorioSerieNota As String = String.Empty

    ''' <summary>
    ''' Used to release the unmanaged icon handle that GetHicon creates, once the form holds its own
    ''' copy of the icon.
    ''' </summary>
    <DllImport("user32.dll")>
    Private Shared Function DestroyIcon(hIcon As IntPtr) As Boolean
    End Function

    Sub New()
        ' This call is required by the designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Runs inside ShowDialog, so it sees the fields that CarregaForm set just before.
    ''' </summary>
    Private Sub MonitorLog_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try

            Dim arquivo As String = String.Empty
            ' If tipolog is a communication type that none of the branches below lists, icone
            ' stays Nothing. The GetHicon call then throws, and the Catch reports it before any
            ' file is read.
            Dim icone As Bitmap = Nothing

            ' Verifica o estatus da Validação
            If monitoramento.tipolog = "-val" Then
                ' Validation logs are read from the validation folder, and every other type from
                ' the communication folder.
                arquivo = diretorio.diretorio_validacao
                Me.Text = "Resultado da Validação do arquivo XML da NF-e"
                icone = iconeImageList.Images(0)
            Else
                arquivo = diretorio.diretorio_comunicacao

                ' Image list slots: 0 is validation, 1 and 2 are reception, 3 and 4 are the other
                ' returns. In each pair a status of "1" selects the first image and any other
                ' value the second.
                If monitoramento.tipolog = "-env-lot-ret" Then
                    Me.Text = "Recepção - "
                    If monitoramento.status = "1" Then
                        icone = iconeImageList.Images(1)
                    Else
                        icone = iconeImageList.Images(2)
                    End If

                ElseIf monitoramento.tipolog = "-pro-rec-ret" Or
                       monitoramento.tipolog = "-can-ret" Or
                       monitoramento.tipolog = "-car-ret" Or
                       monitoramento.tipolog = "-ret" Then

                    If monitoramento.tipolog = "-can-ret" Then
                        Me.Text = "Retorno do Cancelamento - "
                    ElseIf monitoramento.tipolog = "-car-ret" Then
                        Me.Text = "Retorno da Carta de Correcao - "
                    ElseIf monitoramento.tipolog = "-ret" Then
                        ' The "inut-" prefix is compared against the name as it is, so it is
                        ' case-sensitive. The CT-e prefixes are compared after lowercasing. For
                        ' example, a name starting "INUT-" falls through to the Manifestação
                        ' title.
                        If monitoramento.arquivo.StartsWith("inut-", StringComparison.Ordinal) Then
                            Me.Text = "Retorno da Inutilização da NFe - "
                        ElseIf monitoramento.arquivo.ToLower.StartsWith("desacordocte_", StringComparison.Ordinal) Then
                            Me.Text = "Retorno do Desacordo de CT-e - "

                        ElseIf monitoramento.arquivo.ToLower.StartsWith("comprovanteentregacte_", StringComparison.Ordinal) Then
                            Me.Text = "Retorno do Comprovante de Entrega de CT-e - "
                        Else
                            Me.Text = "Manifestação de Destinatário - "
                        End If
                    Else
                        Me.Text = "Retorno da Recepção - "
                    End If

                    If monitoramento.status = "1" Then
                        icone = iconeImageList.Images(3)
                    Else
                        icone = iconeImageList.Images(4)
                    End If

                End If

                ' Appended to every communication title. For example, "-env-lot-ret" gives
                ' "Recepção - Mensagem de Retorno…". An unlisted type gets only this text as its
                ' title.
                Me.Text &= "Mensagem de Retorno da Receita Federal do Brasil do arquivo XML da NF-e"

            End If

            'set the new title bar icon
            Dim hIcone As IntPtr = icone.GetHicon()
            ' The clone gives the form an icon that does not depend on hIcone, so the handle can
            ' be destroyed on the next line.
            Me.Icon = Icon.FromHandle(hIcone).Clone()
            ' user32 exists only on Windows; Mono has no DestroyIcon.
            If Environment.OSVersion.Platform = PlatformID.Win32NT Then DestroyIcon(hIcone)

            ' The series subfolder is joined to the base folder with the path separator. If the folder
            ' does not exist, no file is read and the grid stays empty.
            Dim diretorioNotas As String = arquivo & Path.DirectorySeparatorChar & strDiretorioSerieNota

            ' Carrega o log de validação do XML da Nota Fiscal Eletrônica
            If System.IO.Directory.Exists(diretorioNotas) Then
                ' The pattern is "*" plus tipolog plus ".xml", so "-val" searches for "*-val.xml".
                ' Only the top folder is searched, not its subfolders.
                Dim arquivos() As String = System.IO.Directory.GetFiles(diretorioNotas, "*" & monitoramento.tipolog & ".xml", System.IO.SearchOption.TopDirectoryOnly)

                ' Columns are set only when at least one file matched. With no files, the grid
                ' keeps its designer layout and gets no rows.
                If arquivos.Length > 0 Then
                    ConfiguraDataGridView()
                End If

                For Each arquivoXML In arquivos

                    Dim ds As New DataSet
                    ' Skips a file that was removed between GetFiles and this read.
                    If File.Exists(arquivoXML) Then
                        ' ReadXml infers one DataTable per nested element. The code below reaches
                        ' tables both by position and by element name, so it depends on the
                        ' element order of each return file.
                        ds.ReadXml(arquivoXML)

                        If monitoramento.tipolog = "-val" Then

                            ' Adds one row per row of the first table, taking the aviso and
                            ' descricao values as the two columns.
                            For iAviso As Integer = 0 To ds.Tables(0).Rows.Count - 1
                                Dim aviso() As String = {ds.Tables(0).Rows(iAviso)("aviso").ToString, ds.Tables(0).Rows(iAviso)("descricao").ToString}
                                Me.validacaoDataGridView.Rows.Add(aviso)
                            Next

                            ' Monta matriz dependendo da camada
                        ElseIf monitoramento.tipolog = "-env-lot-ret" Then
                            Dim recibo As String = String.Empty
                            ' A cStat of "656" in the first table leaves recibo empty. Otherwise
                            ' recibo is nProt from infProt when that table exists and has the
                            ' column, or else nRec from the second table.
                            If ds.Tables(0).Rows(0)("cStat").ToString <> "656" Then
                                If ds.Tables("infProt") IsNot Nothing Then
                                    If ds.Tables("infProt").Columns.Contains("nProt") Then
                                        recibo = ds.Tables("infProt").Rows(0)("nProt").ToString
                                    End If
                                Else
                                    recibo = ds.Tables(1).Rows(0)("nRec").ToString
                                End If
                            End If

                            Dim lote() As String
                            ' With a recibo, environment, status and reason come from the first
                            ' table. Without one, they come from the third table and the recibo
                            ' cell is blank. A tpAmb of "2" shows as Homologação and any other
                            ' value as Produção.
                            If Not String.IsNullOrEmpty(recibo) Then
                                lote = {IIf(ds.Tables(0).Rows(0)("tpAmb").ToString = "2", "Homologação", "Produção"), recibo, ds.Tables(0).Rows(0)("cStat").ToString, ds.Tables(0).Rows(0)("xMotivo").ToString}

                            Else
                                lote = {IIf(ds.Tables(2).Rows(0)("tpAmb").ToString = "2", "Homologação", "Produção"), recibo, ds.Tables(2).Rows(0)("cStat").ToString, ds.Tables(2).Rows(0)("xMotivo").ToString}
                            End If

                            Me.validacaoDataGridView.Rows.Add(lote)

                        ElseIf monitoramento.tipolog = "-pro-rec-ret" Then
                            ' Starts as four empty cells, so a blank row is still added when
                            ' infProt exists but the first table's cStat is not "104".
                            Dim protocolo() As String = {String.Empty, String.Empty, String.Empty, String.Empty}
                            If ds.Tables("infProt") IsNot Nothing Then
                                ' With infProt present and cStat "104", the row shows infProt's
                                ' nProt, cStat and xMotivo. Without infProt, "104" pairs nRec from
                                ' the first table with status and reason from the third table. Any
                                ' other status takes all values from the first table.
                                If ds.Tables(0).Rows(0)("cStat").ToString = "104" Then
                                    protocolo = {IIf(ds.Tables(0).Rows(0)("tpAmb").ToString = "2", "Homologação", "Produção"), ds.Tables("infProt").Rows(0)("nProt").ToString, ds.Tables("infProt").Rows(0)("cStat").ToString, ds.Tables("infProt").Rows(0)("xMotivo").ToString}
                                End If
                            Else
                                If ds.Tables(0).Rows(0)("cStat").ToString = "104" Then
                                    protocolo = {IIf(ds.Tables(0).Rows(0)("tpAmb").ToString = "2", "Homologação", "Produção"), ds.Tables(0).Rows(0)("nRec").ToString, ds.Tables(2).Rows(0)("cStat").ToString, ds.Tables(2).Rows(0)("xMotivo").ToString}
                                Else
                                    protocolo = {IIf(ds.Tables(0).Rows(0)("tpAmb").ToString = "2", "Homologação", "Produção"), ds.Tables(0).Rows(0)("nRec").ToString, ds.Tables(0).Rows(0)("cStat").ToString, ds.Tables(0).Rows(0)("xMotivo").ToString}
                                End If
                            End If
                            Me.validacaoDataGridView.Rows.Add(protocolo)

                        ElseIf monitoramento.tipolog = "-can-ret" Then
                            Dim cancelamento() As String
                            ' 0 means neither infCanc nor infEvento exists, and then no row is
                            ' added. infCanc is read at index 1 and infEvento at index 2 by
                            ' position, not by name.
                            Dim tableInfo As Integer = 0
                            If ds.Tables("infCanc") IsNot Nothing Then
                                tableInfo = 1
                            Else
                                If ds.Tables("infEvento") IsNot Nothing Then
                                    tableInfo = 2
                                End If
                            End If
                            If tableInfo = 1 OrElse tableInfo = 2 Then
                                ' The protocol number is shown only for cStat "135" or "155". Any
                                ' other status leaves that cell empty.
                                If ds.Tables(tableInfo).Rows(0)("cStat").ToString = "135" Or ds.Tables(tableInfo).Rows(0)("cStat").ToString = "155" Then
                                    cancelamento = {IIf(ds.Tables(tableInfo).Rows(0)("tpAmb").ToString = "2", "Homologação", "Produção"), ds.Tables(tableInfo).Rows(0)("nProt").ToString, ds.Tables(tableInfo).Rows(0)("cStat").ToString, ds.Tables(tableInfo).Rows(0)("xMotivo").ToString}
                                Else
                                    cancelamento = {IIf(ds.Tables(tableInfo).Rows(0)("tpAmb").ToString = "2", "Homologação", "Produção"), String.Empty, ds.Tables(tableInfo).Rows(0)("cStat").ToString, ds.Tables(tableInfo).Rows(0)("xMotivo").ToString}
                                End If
                                Me.validacaoDataGridView.Rows.Add(cancelamento)
                            End If

                        ElseIf monitoramento.tipolog = "-car-ret" Then
                            Dim cartacorrecao() As String
                            ' Always reads the third table, and shows the protocol number only
                            ' when cStat is "135".
                            If ds.Tables(2).Rows(0)("cStat").ToString = "135" Then
                                cartacorrecao = {IIf(ds.Tables(2).Rows(0)("tpAmb").ToString = "2", "Homologação", "Produção"), ds.Tables(2).Rows(0)("nProt").ToString, ds.Tables(2).Rows(0)("cStat").ToString, ds.Tables(2).Rows(0)("xMotivo").ToString}
                            Else
                                cartacorrecao = {IIf(ds.Tables(2).Rows(0)("tpAmb").ToString = "2", "Homologação", "Produção"), String.Empty, ds.Tables(2).Rows(0)("cStat").ToString, ds.Tables(2).Rows(0)("xMotivo").ToString}
                            End If
                            Me.validacaoDataGridView.Rows.Add(cartacorrecao)

                        ElseIf monitoramento.tipolog = "-ret" Then
                            ' Nenhum retorno Assincronos
                            If ds.Tables(0).TableName = "retConsNFeDest" Then
                                Dim ret() As String
                                ' ultNSU fills the NSU column only when cStat is "137". Otherwise
                                ' that cell is empty.
                                If ds.Tables(0).Rows(0)("cStat").ToString = "137" Then
                                    ret = {IIf(ds.Tables(0).Rows(0)("tpAmb").ToString = "2", "Homologação", "Produção"), ds.Tables(0).Rows(0)("ultNSU").ToString, ds.Tables(0).Rows(0)("cStat").ToString, ds.Tables(0).Rows(0)("xMotivo").ToString}
                                Else
                                    ret = {IIf(ds.Tables(0).Rows(0)("tpAmb").ToString = "2", "Homologação", "Produção"), String.Empty, ds.Tables(0).Rows(0)("cStat").ToString, ds.Tables(0).Rows(0)("xMotivo").ToString}
                                End If
                                Me.validacaoDataGridView.Rows.Add(ret)

                            ElseIf ds.Tables(0).TableName = "retEnvEvento" Then
                                ' The environment comes from the first table, and status and
                                ' reason from the third.
                                Dim itemBanco() As String = {IIf(ds.Tables(0).Rows(0)("tpAmb").ToString = "2", "Homologação", "Produção"), String.Empty, ds.Tables(2).Rows(0)("cStat").ToString, ds.Tables(2).Rows(0)("xMotivo").ToString}
                                Me.validacaoDataGridView.Rows.Add(itemBanco)

                            ElseIf ds.Tables(0).TableName = "retDownloadNFe" Then
                                Dim itemBanco() As String = {IIf(ds.Tables(0).Rows(0)("tpAmb").ToString = "2", "Homologação", "Produção"), String.Empty, ds.Tables(1).Rows(0)("cStat").ToString, ds.Tables(1).Rows(0)("xMotivo").ToString}
                                Me.validacaoDataGridView.Rows.Add(itemBanco)

                            ElseIf ds.Tables(0).TableName = "retInutNFe" Then
                                ' A row is added only when the second table carries the expected
                                ' name. Otherwise the file contributes nothing.
                                If ds.Tables(1).TableName = "infInut" Then
                                    Dim itemBanco() As String = {IIf(ds.Tables(1).Rows(0)("tpAmb").ToString = "2", "Homologação", "Produção"), String.Empty, ds.Tables(1).Rows(0)("cStat").ToString, ds.Tables(1).Rows(0)("xMotivo").ToString}
                                    Me.validacaoDataGridView.Rows.Add(itemBanco)
                                End If

                            ElseIf ds.Tables(0).TableName = "retEventoCTe" Then
                                ' Same rule as above: the row is read from the second table only
                                ' when that table is named infEvento.
                                If ds.Tables(1).TableName = "infEvento" Then
                                    Dim itemBanco() As String = {IIf(ds.Tables(1).Rows(0)("tpAmb").ToString = "2", "Homologação", "Produção"), String.Empty, ds.Tables(1).Rows(0)("cStat").ToString, ds.Tables(1).Rows(0)("xMotivo").ToString}
                                    Me.validacaoDataGridView.Rows.Add(itemBanco)
                                End If
                            ElseIf ds.Tables(0).TableName = "retDistDFeInt" Then
                                Dim itemBanco() As String = {IIf(ds.Tables(0).Rows(0)("tpAmb").ToString = "2", "Homologação", "Produção"), String.Empty, ds.Tables(0).Rows(0)("cStat").ToString, ds.Tables(0).Rows(0)("xMotivo").ToString}
                                Me.validacaoDataGridView.Rows.Add(itemBanco)
                            End If
                        End If

                        ' Repaints the grid after each file's rows are added.
                        Me.validacaoDataGridView.Refresh()

                    End If
                Next
            End If

        Catch ex As Exception
            ' Missing tables, rows or columns in any file raise here and end the whole load at
            ' that file.
            MessageBox.Show(ex.Message, RalvatraInfo.Sistema, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Must run before any Rows.Add, because each array built in the Load handler fills the columns
    ''' by position. Validation rows have two cells and all other types have four, in the order
    ''' environment, number, status, reason.
    ''' </summary>
    Private Sub ConfiguraDataGridView()
        If monitoramento.tipolog = "-val" Then

            ' For validation, only the description column stretches, while the warning column
            ' keeps its 50-pixel width.
            Me.validacaoDataGridView.ColumnCount = 2
            Me.validacaoDataGridView.ReadOnly = True
            Me.validacaoDataGridView.AutoGenerateColumns = False
            Me.validacaoDataGridView.AllowUserToAddRows = False
            Me.validacaoDataGridView.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None

            Me.validacaoDataGridView.Columns(0).Name = "Aviso"
            Me.validacaoDataGridView.Columns(0).Width = 50

            Me.validacaoDataGridView.Columns(1).Name = "Descrição"
            Me.validacaoDataGridView.Columns(1).Width = 700
            Me.validacaoDataGridView.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Else

            Me.validacaoDataGridView.ColumnCount = 4
            Me.validacaoDataGridView.ReadOnly = True
            Me.validacaoDataGridView.AutoGenerateColumns = False
            Me.validacaoDataGridView.AllowUserToAddRows = False
            Me.validacaoDataGridView.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill

            Me.validacaoDataGridView.Columns(0).Name = "Tipo Ambiente"
            Me.validacaoDataGridView.Columns(0).Width = 40

            ' Uses the same prefix tests as the title logic, so the title and the second column
            ' agree. The inutilização and CT-e returns hide that column, since their rows leave it
            ' blank. Other "-ret" files label it NSU, and all remaining types label it Número
            ' Recibo.
            If monitoramento.tipolog = "-ret" Then
                If monitoramento.arquivo.StartsWith("inut-", StringComparison.Ordinal) OrElse monitoramento.arquivo.ToLower.StartsWith("desacordocte_", StringComparison.Ordinal) OrElse monitoramento.arquivo.ToLower.StartsWith("comprovanteentregacte_", StringComparison.Ordinal) Then
                    Me.validacaoDataGridView.Columns(1).Visible = False
                Else
                    Me.validacaoDataGridView.Columns(1).Name = "NSU"
                End If
            Else
                Me.validacaoDataGridView.Columns(1).Name = "Número Recibo"
            End If
            ' The width is set even when the column is hidden.
            Me.validacaoDataGridView.Columns(1).Width = 50

            Me.validacaoDataGridView.Columns(2).Name = "Status"
            Me.validacaoDataGridView.Columns(2).Width = 20

            Me.validacaoDataGridView.Columns(3).Name = "Motivo"
            Me.validacaoDataGridView.Columns(3).Width = 610
        End If
    End Sub

    ''' <summary>
    ''' The form's entry point. It stores the three values before ShowDialog so the Load handler can
    ''' use them, and it blocks until the dialog closes.
    ''' </summary>
    Public Sub CarregaForm(pMonitoramento As MonitoramentoInfo, pDiretorio As ConfigDiretorioInfo, pstrDiretorioSerieNota As String)
        monitoramento = pMonitoramento
        diretorio = pDiretorio
        strDiretorioSerieNota = pstrDiretorioSerieNota
        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' Disposes the form as it closes, so the instance is not meant to be shown again after
    ''' CarregaForm returns.
    ''' </summary>
    Private Sub ValidacaoXML_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        MyBase.Dispose()
    End Sub
End Class
