' Shows a modal grid of electronic invoice records from a DataSet given to CarregaForm, and lets
' the user print or e-mail the document of a row. CarregaForm stores the DataSet and opens the
' form; Load binds its first table and reads whether the automatic e-mail service is on, and
' Activated then styles the grid and adds the type, print and e-mail columns. A click on the print
' or e-mail cell writes the row's returned XML to a per-invoice folder, builds a DevExpress report
' from that file for types "0" and "3", and then previews it or collects attachments and
' recipients and sends the mail. The e-mail flag read in Load decides both the e-mail icon and
' whether sending is allowed.
Imports SollaVia.Modelos
Imports SollaVia.BLL
Imports System.Xml.Serialization
Imports System.IO
Imports System.Xml
Imports System.Text
Imports System.Data.SqlClient
Imports System.Drawing.Color
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraSplashScreen
Imports System.Windows.Forms.DataGridView

Public Class ConsultaDanfePortal
    ''' <summary>
    ''' Set only by CarregaForm before ShowDialog; Load reads Tables(0), so the form must be opened
    ''' through CarregaForm or Load fails on Nothing.
    ''' </summary>
    Dim dsDanfe As DataSet
    ''' <summary>
    ''' Cached once in Load from the e-mail configuration; it picks the e-mail icon per row and
    ''' blocks the e-mail action when False.
    ''' </summary>
    Dim blnServicoEmailAutomatico As Boolean = False
    ''' <summary>
    ''' Shared by Load (service flag), the e-mail click path (fetching recipient data, sending,
    ''' recording the send) for the whole life of the form.
    ''' </summary>
    Dim objEmail As New ConfigContaEmailBLL

    Private Sub ConsultaNFePortal_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.nfeDataGridView.DataSource = Nothing
        ' Load runs inside ShowDialog, after CarregaForm has assigned dsDanfe, so the table is
        ' available here.
        Me.nfeDataGridView.DataSource = dsDanfe.Tables(0)
        ' Read before the first Activated, so ConfiguraDataGridView already sees the right flag
        ' when it chooses the e-mail icons.
        blnServicoEmailAutomatico = objEmail.ServicoEmailAutomatico
    End Sub

    Private Sub ConsultaNFePortal_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Me.Dispose()
    End Sub

    Private Sub ConsultaNFePortal_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Try
            ' Activated fires on every focus return, for example after the preview or e-mail
            ' dialogs close, so the grid layout and row formatting are re-applied each time;
            ' ConfiguraDataGridView is written to be repeatable.
            ConfiguraDataGridView()
        Catch ex As Exception
            MessageBox.Show(ex.Message, RalvatraInfo.Sistema, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub nfeDataGridView_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles nfeDataGridView.ColumnHeaderMouseClick
        ' A header click can reorder rows, so the layout and per-row values such as the type text
        ' and icons are applied again afterwards.
        ConfiguraDataGridView()
    End Sub

    Private Sub nfeDataGridView_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles nfeDataGridView.CellContentClick
        Try
            ' A negative row index means the header was clicked; nothing is done for it.
            If e.RowIndex < 0 Then
                Exit Sub
            End If
            ' Only the two action columns added by ConfiguraDataGridView react; clicks on data
            ' cells fall through and do nothing.
            If Convert.ToString(nfeDataGridView.Columns(e.ColumnIndex).Name).ToLower = "imprimedanfe" Or Convert.ToString(nfeDataGridView.Columns(e.ColumnIndex).Name).ToLower = "emaildanfe" Then
                If Convert.ToString(nfeDataGridView.Columns(e.ColumnIndex).Name).ToLower = "emaildanfe" Then
                    ' Both checks apply only to the e-mail column, so printing still works when
                    ' e-mail is not set up.
                    If blnServicoEmailAutomatico = False Then
                        MessageBox.Show("Não está ativado o serviço de e-mail." & vbCrLf & _
                                        "Para ativar, acessar o portal do SollaVia Service na opção [E-mail Automático]", RalvatraInfo.Sistema, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End If
                    If RalvatraInfo.contaemailvalidado = False Then
                        MessageBox.Show("Conta de e-mail não validada." & vbCrLf & _
                                       "Para validar, acessar a opção [Configurar conta de E-mail] no SollaVia Service", RalvatraInfo.Sistema, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End If
                End If

                ' Rows without a returned XML are ignored silently; everything below needs that
                ' XML to write the file and build the report.
                If String.IsNullOrEmpty(nfeDataGridView.Rows(e.RowIndex).Cells("nfe_retorno_xml").Value) = False Then
                    Dim strPathDanfe As String

                    strPathDanfe = System.IO.Directory.GetCurrentDirectory() & Path.DirectorySeparatorChar & "danfe" & Path.DirectorySeparatorChar
                    Dim strNomeArquivoXML As String = "NFe"

                    ' The folder is one per invoice, for example "...\danfe\Serie_1-Nota_123".
                    ' File paths below add the path separator and the file name to it.
                    strPathDanfe = strPathDanfe & "Serie_" & nfeDataGridView.Rows(e.RowIndex).Cells("nf_serie").Value.ToString & "-"
                    strPathDanfe = strPathDanfe & "Nota_" & nfeDataGridView.Rows(e.RowIndex).Cells("nota_fiscal").Value.ToString

                    ' The file name depends on the row type: "0" gives "NFe<key>-procNFe.xml", "1"
                    ' gives "-procCancNFe.xml", "3" gives "-procEventoNFe.xml". Spaces are
                    ' stripped from the key because ConfiguraDataGridView shows it in groups of
                    ' four. Any other type leaves the name as just "NFe".
                    If nfeDataGridView.Rows(e.RowIndex).Cells("tipo").Value.ToString = "0" Then
                        strNomeArquivoXML = strNomeArquivoXML & nfeDataGridView.Rows(e.RowIndex).Cells("chave_nfe").Value.ToString.Replace(" ", String.Empty) & "-procNFe.xml"
                    ElseIf nfeDataGridView.Rows(e.RowIndex).Cells("tipo").Value.ToString = "1" Then
                        strNomeArquivoXML = strNomeArquivoXML & nfeDataGridView.Rows(e.RowIndex).Cells("chave_nfe").Value.ToString.Replace(" ", String.Empty) & "-procCancNFe.xml"
                    ElseIf nfeDataGridView.Rows(e.RowIndex).Cells("tipo").Value.ToString = "3" Then
                        strNomeArquivoXML = strNomeArquivoXML & nfeDataGridView.Rows(e.RowIndex).Cells("chave_nfe").Value.ToString.Replace(" ", String.Empty) & "-procEventoNFe.xml"
                    End If

                    Dim xmlDadosXML As XmlDocument = New XmlDocument

                    'Como o servidor devolve o xml do cancelamento diferente
                    'não começa com <procEventoNFe>, e dá erro no Schema
                    If nfeDataGridView.Rows(e.RowIndex).Cells("tipo").Value.ToString = "1" Then
                        ' Only the root element of the returned cancellation XML is kept, via
                        ' OuterXml, so any declaration it had is dropped before it is placed
                        ' inside the new root.
                        Dim xmlTemp As XmlDocument = New XmlDocument

                        xmlTemp.LoadXml(nfeDataGridView.Rows(e.RowIndex).Cells("nfe_retorno_xml").Value)

                        xmlDadosXML.LoadXml("<?xml version=" + """1.0""" + " encoding=""UTF-8""?>" + "<procEventoNfe xmlns=" + """http://www.portalfiscal.inf.br/nfe""" + " versao=""1.00"">" + xmlTemp.DocumentElement.OuterXml + "</procEventoNfe>")
                    Else
                        xmlDadosXML.LoadXml(nfeDataGridView.Rows(e.RowIndex).Cells("nfe_retorno_xml").Value)
                    End If

                    ' CreateDirectory also creates the "danfe" parent folder when it does not
                    ' exist yet.
                    If Not System.IO.Directory.Exists(strPathDanfe) Then
                        System.IO.Directory.CreateDirectory(strPathDanfe)
                    End If
                    ' Any earlier copy is removed so the file always holds the XML from the
                    ' current row.
                    If System.IO.File.Exists(strPathDanfe & Path.DirectorySeparatorChar & strNomeArquivoXML) = True Then
                        System.IO.File.Delete(strPathDanfe & Path.DirectorySeparatorChar & strNomeArquivoXML)
                    End If

                    ' The parameterless UTF8Encoding writes no byte order mark, and
                    ' Formatting.None writes the XML without added indentation.
                    Dim xmlEscritor As XmlTextWriter = New XmlTextWriter(strPathDanfe & Path.DirectorySeparatorChar & strNomeArquivoXML, New UTF8Encoding())

                    xmlEscritor.Formatting = Formatting.None
                    xmlDadosXML.Save(xmlEscritor)
                    ' The writer must be closed before the report reads the same path below,
                    ' otherwise the file may be incomplete or locked.
                    xmlEscritor.Close()

                    ' A report is built for type "0" even when the e-mail column was clicked; then
                    ' it is only generated, not previewed.
                    If nfeDataGridView.Rows(e.RowIndex).Cells("tipo").Value.ToString = "0" Then
                        ' The wait form is shown while the report is filled; the Catch block
                        ' closes it if RetornaDanfeNFe throws.
                        SplashScreenManager.ShowForm(Me, GetType(aguardeWaitForm), True, True, False)
                        SplashScreenManager.Default.SetWaitFormCaption("Gerando")
                        SplashScreenManager.Default.SetWaitFormDescription("DANFE NF-e")

                        Dim objDanfe As DanfeNFeBLL = New DanfeNFeBLL
                        Dim rptDanfe As danfenfeXtraReport = New danfenfeXtraReport

                        ' RetornaDanfeNFe receives the saved XML path and fills rptDanfe, which is
                        ' then previewed when the print column was clicked.
                        objDanfe.RetornaDanfeNFe(strPathDanfe & Path.DirectorySeparatorChar & strNomeArquivoXML, rptDanfe)

                        SplashScreenManager.CloseForm()

                        If Convert.ToString(nfeDataGridView.Columns(e.ColumnIndex).Name).ToLower = "imprimedanfe" Then
                            Dim objPrintNFe As ReportPrintTool = New ReportPrintTool(rptDanfe)
                            Dim objPrintSystemBaseNFe As PrintingSystemBase = objPrintNFe.PrintingSystem

                            ' The File submenu is hidden in the preview, so the user keeps the
                            ' other preview commands but not the File menu entries.
                            If objPrintSystemBaseNFe.GetCommandVisibility(PrintingSystemCommand.SubmenuFile) <> CommandVisibility.None Then
                                objPrintSystemBaseNFe.SetCommandVisibility(PrintingSystemCommand.SubmenuFile, CommandVisibility.None)
                            End If
                            objPrintNFe.ShowPreview()
                        End If
                    ElseIf nfeDataGridView.Rows(e.RowIndex).Cells("tipo").Value.ToString = "3" Then
                        SplashScreenManager.ShowForm(Me, GetType(aguardeWaitForm), True, True, False)
                        SplashScreenManager.Default.SetWaitFormCaption("Gerando")
                        SplashScreenManager.Default.SetWaitFormDescription("DANFE CC-e")

                        Dim objDanfe As DanfeCCeBLL = New DanfeCCeBLL
                        Dim rptDanfe As danfecceXtraReport = New danfecceXtraReport

                        objDanfe.RetornaDanfeCCe(strPathDanfe & Path.DirectorySeparatorChar & strNomeArquivoXML, rptDanfe)

                        SplashScreenManager.CloseForm()

                        If Convert.ToString(nfeDataGridView.Columns(e.ColumnIndex).Name).ToLower = "imprimedanfe" Then
                            Dim objPrintCCe As ReportPrintTool = New ReportPrintTool(rptDanfe)
                            Dim objPrintSystemBaseCCe As PrintingSystemBase = objPrintCCe.PrintingSystem

                            If objPrintSystemBaseCCe.GetCommandVisibility(PrintingSystemCommand.SubmenuFile) <> CommandVisibility.None Then
                                objPrintSystemBaseCCe.SetCommandVisibility(PrintingSystemCommand.SubmenuFile, CommandVisibility.None)
                            End If
                            objPrintCCe.ShowPreview()
                        End If

                    Else
                        ' Types other than "0" and "3", such as the cancellation "1", have no
                        ' report; printing stops here with a message, while e-mail continues with
                        ' the XML alone.
                        If Convert.ToString(nfeDataGridView.Columns(e.ColumnIndex).Name).ToLower = "imprimedanfe" Then
                            MessageBox.Show("Não existe impressão para XML de Cancelamento.", RalvatraInfo.Sistema, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Exit Sub
                        End If
                    End If

                    If Convert.ToString(nfeDataGridView.Columns(e.ColumnIndex).Name).ToLower = "emaildanfe" Then
                        ' This repeats the earlier check; the e-mail path was already left when
                        ' the flag was False.
                        If blnServicoEmailAutomatico = True Then

                            Dim strPathArquivoEmailDanfe As String = strPathDanfe & Path.DirectorySeparatorChar & strNomeArquivoXML

                            ' Nothing is sent when the XML file is not on disk; no message is
                            ' shown in that case.
                            If File.Exists(strPathArquivoEmailDanfe) = True Then
                                Dim retEmail As EmailDanfeInfo = New EmailDanfeInfo
                                Dim lstEmailAnexo As List(Of EmailDanfeAnexo) = New List(Of EmailDanfeAnexo)
                                Dim itemAnexo As EmailDanfeAnexo = New EmailDanfeAnexo

                                itemAnexo.anexo = strPathArquivoEmailDanfe

                                lstEmailAnexo.Add(itemAnexo)

                                ' Every type except cancellation also gets a PDF attachment whose
                                ' path swaps ".xml" for ".pdf", for example "NFe<key>-procNFe.pdf"
                                ' in the same folder.
                                If nfeDataGridView.Rows(e.RowIndex).Cells("tipo").Value.ToString <> "1" Then
                                    itemAnexo = New EmailDanfeAnexo
                                    Dim strPathArquivoPDFEmailDanfe As String = strPathArquivoEmailDanfe.Replace(".xml", ".pdf")

                                    itemAnexo.anexo = strPathArquivoPDFEmailDanfe
                                    lstEmailAnexo.Add(itemAnexo)
                                End If

                                retEmail.AnexoEmail = lstEmailAnexo

                                ' NF-e rows load their mail data through BuscarDadosDanfeNFe;
                                ' cancellation and CC-e rows both use BuscarDadosDanfeCCe. Both
                                ' fill retEmail, including para_destinatario and
                                ' para_transportadora.
                                If nfeDataGridView.Rows(e.RowIndex).Cells("tipo").Value.ToString = "0" Then
                                    objEmail.BuscarDadosDanfeNFe(retEmail)
                                ElseIf nfeDataGridView.Rows(e.RowIndex).Cells("tipo").Value.ToString = "1" Or nfeDataGridView.Rows(e.RowIndex).Cells("tipo").Value.ToString = "3" Then
                                    objEmail.BuscarDadosDanfeCCe(retEmail)
                                End If

                                ' An empty recipient forces the edit dialog; otherwise the user is
                                ' asked whether to change the recipient shown.
                                Dim boolEditarEmails As Boolean = String.IsNullOrEmpty(retEmail.para_destinatario)


                                If boolEditarEmails = False Then
                                    If MessageBox.Show("O e-mail será enviado para:" & vbCrLf & _
                                                        retEmail.para_destinatario & vbCrLf & _
                                                        "Deseja alterar o destinatário?", RalvatraInfo.Sistema, MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
                                        boolEditarEmails = True
                                    End If
                                End If
                                If boolEditarEmails = True Then
                                    ' The dialog gets the same retEmail instance, so recipient
                                    ' changes and the abort flag it sets are seen by the code
                                    ' below.
                                    Dim email As EnviarEmailManualmente = New EnviarEmailManualmente(retEmail)
                                    email.ShowDialog()
                                End If

                                ' When abortarenvioemail stays False, the mail is sent to the
                                ' recipient and, only if a carrier address exists, sent again to
                                ' the carrier.
                                If retEmail.abortarenvioemail = False Then
                                    SplashScreenManager.ShowForm(Me, GetType(aguardeWaitForm), True, True, False)
                                    SplashScreenManager.Default.SetWaitFormCaption("Enviando")
                                    SplashScreenManager.Default.SetWaitFormDescription("E-mail para o(s) destinatário(s)")
                                    
                                    objEmail.EnviarEmail(enuTipoEnvioEmail.destinatario, retEmail)

                                    If String.IsNullOrEmpty(retEmail.para_transportadora) = False Then
                                        SplashScreenManager.Default.SetWaitFormDescription("E-mail para a transportadora")
                                        objEmail.EnviarEmail(enuTipoEnvioEmail.transportadora, retEmail)
                                    End If

                                    ' The success text lists the recipient, plus the carrier line
                                    ' when a carrier address was used.
                                    Dim strSucessoEmail = "Endereço de e-mail's do(s) Destinatário(s): " & retEmail.para_destinatario

                                    If String.IsNullOrEmpty(retEmail.para_transportadora) = False Then
                                        strSucessoEmail = strSucessoEmail & vbCrLf & _
                                                   "Endereço de e-mail da Transportadora: " & retEmail.para_transportadora
                                    End If

                                    ' The wait form is closed before the send is recorded, so a
                                    ' failure in RegistrarEnvioEmail is shown by the Catch block
                                    ' with no wait form left open.
                                    SplashScreenManager.CloseForm()

                                    If nfeDataGridView.Rows(e.RowIndex).Cells("tipo").Value.ToString = "0" Then
                                        ' The send is recorded with the document kind matching the
                                        ' row type and the path of the XML that was attached.
                                        objEmail.RegistrarEnvioEmail(enuDANFE.DanfeNFe, strPathDanfe & Path.DirectorySeparatorChar & strNomeArquivoXML)
                                    ElseIf nfeDataGridView.Rows(e.RowIndex).Cells("tipo").Value.ToString = "1" Then
                                        objEmail.RegistrarEnvioEmail(enuDANFE.DanfeCancelado, strPathDanfe & Path.DirectorySeparatorChar & strNomeArquivoXML)
                                    ElseIf nfeDataGridView.Rows(e.RowIndex).Cells("tipo").Value.ToString = "3" Then
                                        objEmail.RegistrarEnvioEmail(enuDANFE.DanfeCCe, strPathDanfe & Path.DirectorySeparatorChar & strNomeArquivoXML)
                                    End If

                                    MessageBox.Show("E-mail enviado com sucesso:" & vbCrLf & strSucessoEmail, RalvatraInfo.Sistema, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                End If
                            End If

                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ' The wait form may still be open when report generation or sending throws, so it is
            ' closed before the error message is shown.
            If Application.OpenForms.OfType(Of aguardeWaitForm).Count > 0 Then
                SplashScreenManager.CloseForm()
            End If
            MessageBox.Show(ex.Message, RalvatraInfo.Sistema, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the grid layout, adds the three extra columns once, and rewrites display values of
    ''' every row. It runs on each activation and header click, so every step must give the same
    ''' result when repeated.
    ''' </summary>
    Private Sub ConfiguraDataGridView()
        ' Adicione a propriedade somente-leitura ao true o DataGrid
        nfeDataGridView.ReadOnly = True

        ' Não crie automaticamente uma coluna para cada coluna de dados.
        nfeDataGridView.AutoGenerateColumns = False

        ' Não permite que o usuário adicione linhas no DataGrid.
        nfeDataGridView.AllowUserToAddRows = False

        ' Define um estilo de texto padrão para as células que contém os títulos.
        nfeDataGridView.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        ' Configura as colunas
        'numero
        nfeDataGridView.Columns(0).HeaderText = "Nota Fiscal"
        ' Columns 0 to 9 are styled by position, so the bound table must supply them in this
        ' order.
        nfeDataGridView.Columns(0).Width = 70
        nfeDataGridView.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        'serie
        nfeDataGridView.Columns(1).HeaderText = "Série"
        nfeDataGridView.Columns(1).Width = 40
        nfeDataGridView.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        'data do envio
        nfeDataGridView.Columns(2).HeaderText = "Data Emissão"
        nfeDataGridView.Columns(2).Width = 70

        'chave nfe
        nfeDataGridView.Columns(3).HeaderText = "Chave NF-e"
        nfeDataGridView.Columns(3).Width = 310

        'protocolo
        nfeDataGridView.Columns(4).HeaderText = "Número do Protocolo"
        nfeDataGridView.Columns(4).Width = 110

        'cnpj
        nfeDataGridView.Columns(5).HeaderText = "CNPJ/CPF do Cliente"
        nfeDataGridView.Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        nfeDataGridView.Columns(5).Width = 110

        'razao_social
        nfeDataGridView.Columns(6).HeaderText = "Razão Social do Cliente"
        nfeDataGridView.Columns(6).Width = 350

        'csosn
        nfeDataGridView.Columns(7).Visible = False

        'aliquota
        nfeDataGridView.Columns(8).Visible = False

        'cst
        nfeDataGridView.Columns(9).Visible = False

        ' The three extra columns are inserted only when the grid still has its ten bound columns;
        ' on later calls the count is 13 and only names, titles and widths are set again.
        If nfeDataGridView.Columns.Count = 10 Then
            Dim colunaTexto As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn
            nfeDataGridView.Columns.Insert(10, colunaTexto)
            Dim colunaImagem1 As DataGridViewImageColumn = New DataGridViewImageColumn
            nfeDataGridView.Columns.Insert(11, colunaImagem1)
            Dim colunaImagem2 As DataGridViewImageColumn = New DataGridViewImageColumn
            nfeDataGridView.Columns.Insert(12, colunaImagem2)
        End If

        'aux
        nfeDataGridView.Columns(10).Name = "tipoaux"
        nfeDataGridView.Columns(10).HeaderText = "Tipo"
        nfeDataGridView.Columns(10).Width = 40

        'Chama a Danfe
        nfeDataGridView.Columns(11).Name = "imprimedanfe"
        nfeDataGridView.Columns(11).HeaderText = String.Empty
        nfeDataGridView.Columns(11).Width = 30

        'Envia email danfe
        nfeDataGridView.Columns(12).Name = "emaildanfe"
        nfeDataGridView.Columns(12).HeaderText = String.Empty
        nfeDataGridView.Columns(12).Width = 30

        ' Configuração das Linhas
        For Each row As DataGridViewRow In nfeDataGridView.Rows
            ' Dots, dashes and slashes are removed first, so a value already formatted on an
            ' earlier call is formatted again in the same way.
            Dim documentoStr As String = row.Cells("cnpj").Value.ToString.Replace(".", String.Empty).Replace("-", String.Empty).Replace("/", String.Empty)
            ' Eleven digits get the CPF mask, e.g. "12345678901" becomes "123.456.789-01";
            ' fourteen digits get the CNPJ mask, e.g. "12345678000195" becomes
            ' "12.345.678/0001-95"; any other length is left as stored.
            If documentoStr.Length = "11" Then
                row.Cells("cnpj").Value = documentoStr.Substring(0, 3) & "." & documentoStr.Substring(3, 3) & "." & documentoStr.Substring(6, 3) & "-" & documentoStr.Substring(9, 2)
            ElseIf documentoStr.Length = "14" Then
                row.Cells("cnpj").Value = documentoStr.Substring(0, 2) & "." & documentoStr.Substring(2, 3) & "." & documentoStr.Substring(5, 3) & "/" & documentoStr.Substring(8, 4) & "-" & documentoStr.Substring(12, 2)
            End If

            ' Spaces are removed first so repeated calls do not pile up separators. The key needs
            ' at least 44 characters after that, or Substring throws; the result is eleven groups
            ' of four, each followed by a space, e.g. "1234 5678 ... 4344 ".
            Dim documentoNFe As String = row.Cells("chave_nfe").Value.ToString.Replace(" ", String.Empty)
            row.Cells("chave_nfe").Value = documentoNFe.Substring(0, 4) & " " & _
                                            documentoNFe.Substring(4, 4) & " " & _
                                            documentoNFe.Substring(8, 4) & " " & _
                                            documentoNFe.Substring(12, 4) & " " & _
                                            documentoNFe.Substring(16, 4) & " " & _
                                            documentoNFe.Substring(20, 4) & " " & _
                                            documentoNFe.Substring(24, 4) & " " & _
                                            documentoNFe.Substring(28, 4) & " " & _
                                            documentoNFe.Substring(32, 4) & " " & _
                                            documentoNFe.Substring(36, 4) & " " & _
                                            documentoNFe.Substring(40, 4) & " "

            ' The type code becomes a short label in the added column: "0" as "NF-e", "1" as
            ' "Canc", "3" as "CC-e"; other codes are shown as they are.
            Dim strTipo As String = row.Cells("tipo").Value.ToString
            If strTipo = "0" Then
                strTipo = "NF-e"
            ElseIf strTipo = "1" Then
                strTipo = "Canc"
            ElseIf strTipo = "3" Then
                strTipo = "CC-e"
            End If

            row.Cells("tipoaux").Value = strTipo

            ' Image 0 of gridImageList is always the print icon; the e-mail cell shows image 1
            ' when the automatic e-mail service is on and image 2 when it is off.
            row.Cells("imprimedanfe").Value = gridImageList.Images(0)
            If blnServicoEmailAutomatico = True Then
                row.Cells("emaildanfe").Value = gridImageList.Images(1)
            Else
                row.Cells("emaildanfe").Value = gridImageList.Images(2)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Entry point for callers: the DataSet must be assigned before ShowDialog, because ShowDialog
    ''' raises Load, which binds dsDanfe.Tables(0). The call blocks until the form closes.
    ''' </summary>
    Sub CarregaForm(ByVal pdsDanfe As DataSet)
        dsDanfe = pdsDanfe
        Me.ShowDialog()
    End Sub
End Class
