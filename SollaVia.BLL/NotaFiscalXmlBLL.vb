Imports SollaVia.Modelos
Imports SollaVia.DAL
Imports System.Text
Imports System.IO
Imports System.Xml
Imports System.Security
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports DevExpress.XtraReports.UI
Imports System.Security.AccessControl

Partial Public Class NotaFiscalXmlBLL

    ''' <summary>
    ''' Converte os dados da nota fiscal para o XML da NF-e
    ''' </summary>
    ''' <param name="pNotaFiscal">Objeto que será convertido</param>
    ''' <param name="pDiretorio">Objeto com os diretórios recebidos via parâmetro</param>
    ''' <param name="pstrArquivoSchemas">Local onde o Schema da NF-e está armazenado</param>
    ''' <param name="pstrIdChaveNFe">Chave da Nota Fiscal Eletrônica</param>
    ''' <param name="pstrDiretorioSerieNota">Diretório de armazenamento do XML</param>
    Public Sub ConverteTXTtoXML(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pDiretorio As ConfigDiretorioInfo, _
                                ByVal pstrArquivoSchemas As String, _
                                ByRef pstrIdChaveNFe As String, ByRef pstrDiretorioSerieNota As String)
        Try


            ' O DataSet utiliza como mapeamento o arquivo de Schema, que define os nomes dos campos
            ' que pertencerão a nota fiscal eletrônica
            Dim pdsNFe As DataSet = New DataSet()
            ' ReadXmlSchema only creates the tables, columns and relations; the group methods
            ' below add the rows.
            pdsNFe.ReadXmlSchema(pstrArquivoSchemas)
            ' With constraints off, rows can be added table by table even while keys or
            ' related rows are still missing.
            pdsNFe.EnforceConstraints = False

            ' O objeto pdsNFe é passado como referência para os dados que serão obtidos
            ' de NotaFiscalInfo(), pois na mesma está sendo setado o valor de cada rota, e será
            ' neste método que serão criados "datarows" do tipo de cada tabela existente no schema
            ' Assim todas as rotinas conseguirão utilizar a mesma instância para preencher o "datarows"
            GrupoNotaFiscal(pNotaFiscal, pdsNFe)
            GrupoItemFiscal(pNotaFiscal, pdsNFe)

            ' RalvatraInfo.contador_lote is also the lote passed to Gera_XML, where it becomes
            ' the 15-digit idLote.
            Gera_cNF(pdsNFe, RalvatraInfo.contador_lote)
            Gera_cDV(pdsNFe)
            Gera_Chave(pdsNFe)

            ' Cria o sub-diretório com a série e nota fiscal
            pstrDiretorioSerieNota = "Serie_" & pdsNFe.Tables("ide").Rows(0)("serie").ToString & "-Nota_" & pdsNFe.Tables("ide").Rows(0)("nNF").ToString

            ' Limpa os arquivos já criados neste processo para poder gerar novos arquivos
            DeletarArquivos(pDiretorio, pstrDiretorioSerieNota)

            ' This Id is returned through ByRef and is also used for the file name and the log
            ' line.
            pstrIdChaveNFe = pdsNFe.Tables("infNFe").Rows(0)("Id")

            ' GERAÇÃO DO XML
            ' Transforma o DataSet em XML
            ' O diretório de XML gerado neste método é sem assinatura, pois este é intermediário
            WireTotalsHierarchyAndHideTechCols(pdsNFe)
            ' The output goes under the unsigned directory. The folder name uses the first ide
            ' row, so serie 1 and nNF 123 give "Serie_1-Nota_123".
            Gera_XML(pdsNFe, RalvatraInfo.contador_lote, pstrDiretorioSerieNota, pDiretorio.diretorio_xmlsemassinado)

            Dim oLog As New LogSistemaInfo
            Dim oLogBLL As New LogSistemaBLL

            ' Only the time of day is stored in Hora.
            oLog.Hora = DateTime.Now.ToLongTimeString
            oLog.Descricao = "Série [" + pdsNFe.Tables("ide").Rows(0).Item("serie") + "] " + _
                             "Nota Fiscal [" + pdsNFe.Tables("ide").Rows(0).Item("nNF") + "] " + _
                             "Chave da NF-e [" + pdsNFe.Tables("infNFe").Rows(0).Item("Id") + "] convertida para XML com sucesso."
            oLogBLL.Sucesso(oLog)
        Catch ex As Exception
            ' Only the message survives; callers get a plain Exception without the original
            ' type or stack trace.
            Throw New Exception(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Remover todos os arquivos relacionados a nota fiscal
    ''' </summary>
    ''' <param name="pDiretorio">Objeto com os diretórios de manipulação dos arquivos</param>
    ''' <param name="pstrDiretorioSerieNota">do diretório de cada nota fiscal criada como subpasta</param>
    Private Sub DeletarArquivos(ByVal pDiretorio As ConfigDiretorioInfo, ByVal pstrDiretorioSerieNota As String)
        ' Clears the top-level files of the note's subfolder in six directories. Folders that
        ' do not exist are skipped and subfolders are left in place. A failed delete stops the
        ' remaining directories and is rethrown with only its message.
        Try
            Dim strVetorArquivos() As String
            Dim strArquivo As String


            ' Diretório de XML sem assinar
            If (Directory.Exists(pDiretorio.diretorio_xmlsemassinado + Path.DirectorySeparatorChar + pstrDiretorioSerieNota)) Then
                strVetorArquivos = Directory.GetFiles(pDiretorio.diretorio_xmlsemassinado + Path.DirectorySeparatorChar + pstrDiretorioSerieNota, "*.*", SearchOption.TopDirectoryOnly)

                For Each strArquivo In strVetorArquivos
                    File.Delete(strArquivo)
                Next

            End If

            ' Diretório de XML assinados
            If (Directory.Exists(pDiretorio.diretorio_xmlassinado + Path.DirectorySeparatorChar + pstrDiretorioSerieNota)) Then
                strVetorArquivos = Directory.GetFiles(pDiretorio.diretorio_xmlassinado + Path.DirectorySeparatorChar + pstrDiretorioSerieNota, "*.*", SearchOption.TopDirectoryOnly)

                For Each strArquivo In strVetorArquivos
                    File.Delete(strArquivo)
                Next

            End If

            ' Diretório de Validação
            If (Directory.Exists(pDiretorio.diretorio_validacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota)) Then
                strVetorArquivos = Directory.GetFiles(pDiretorio.diretorio_validacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota, "*.*", SearchOption.TopDirectoryOnly)

                For Each strArquivo In strVetorArquivos
                    File.Delete(strArquivo)
                Next

            End If

            ' Diretório de Comunicação
            If (Directory.Exists(pDiretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota)) Then
                strVetorArquivos = Directory.GetFiles(pDiretorio.diretorio_comunicacao + Path.DirectorySeparatorChar + pstrDiretorioSerieNota, "*.*", SearchOption.TopDirectoryOnly)

                For Each strArquivo In strVetorArquivos
                    File.Delete(strArquivo)
                Next

            End If

            ' Diretório de Envio
            If (Directory.Exists(pDiretorio.diretorio_envio + Path.DirectorySeparatorChar + pstrDiretorioSerieNota)) Then
                strVetorArquivos = Directory.GetFiles(pDiretorio.diretorio_envio + Path.DirectorySeparatorChar + pstrDiretorioSerieNota, "*.*", SearchOption.TopDirectoryOnly)

                For Each strArquivo In strVetorArquivos
                    File.Delete(strArquivo)
                Next

            End If

            ' Diretório de Entrada
            If (Directory.Exists(pDiretorio.diretorio_entrada + Path.DirectorySeparatorChar + pstrDiretorioSerieNota)) Then
                strVetorArquivos = Directory.GetFiles(pDiretorio.diretorio_entrada + Path.DirectorySeparatorChar + pstrDiretorioSerieNota, "*.*", SearchOption.TopDirectoryOnly)

                For Each strArquivo In strVetorArquivos
                    File.Delete(strArquivo)
                Next

            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Método de gerar o XML
    ''' </summary>
    ''' <param name="pdsNFe">Estrutura dos dados em um DataSet/Tables</param>
    ''' <param name="pstrLote">Número do Lote de envio dos dados</param>
    ''' <param name="pstrDiretorioSerieNota">Diretório de armazenamento</param>
    Private Sub Gera_XML(ByVal pdsNFe As DataSet, ByVal pstrLote As String, ByVal pstrDiretorioSerieNota As String, ByVal pstrDiretorio As String)
        ' Builds the XML as text, fixes element order first with string edits and then with
        ' DOM moves, and saves the result. Exceptions propagate to the caller.
        Dim strTag As String
        Dim oSW As New StringWriter()
        ' The writer sends its line breaks through NewLine, so none are written. The literal
        ' searches below, such as "</infAdProd><prod>", only match when no line break
        ' separates the tags.
        oSW.NewLine = ""

        ' Transforma o conteúdo da DataSet pdsNFe em formato XML e gera para o objeto StringWriter
        ' Neste momento não é utilizado tratamento exception pois o método ConverteTXTtoXML já possui controller
        pdsNFe.DataSetName = "enviNFe"
        ' The root element takes its name from DataSetName, and the header replacement below
        ' looks for "<enviNFe" literally.
        pdsNFe.WriteXml(oSW)

        ' Limpa a tag que contém com o "|" delimitador e adicionada pela view
        strTag = Limpa_EspacoTag(oSW.ToString)

        ' Limpa a String contendo o XML
        oSW.GetStringBuilder().Remove(0, oSW.ToString.Length)
        ' Adiciona a "Tag" limpa a String sem caracteres indesejáveis
        oSW.GetStringBuilder().Append(strTag)

        ' Remove a tag <NFref> existente no XML, e coloca abaixo da <verProc>
        If (oSW.ToString.IndexOf("<NFref>") > -1) AndAlso (oSW.ToString.LastIndexOf("</NFref>") > -1) Then
            ' The block runs from the first <NFref> to the end of the last </NFref>, so all
            ' references move together; 8 is the length of "</NFref>". Replace acts on every
            ' occurrence of the closing tag used as the anchor.
            strTag = oSW.ToString.Substring(oSW.ToString.IndexOf("<NFref>"), (oSW.ToString.LastIndexOf("</NFref>") - oSW.ToString.IndexOf("<NFref>") + 8))
            oSW.GetStringBuilder().Remove(oSW.ToString.IndexOf("<NFref>"), oSW.ToString.LastIndexOf("</NFref>") - oSW.ToString.IndexOf("<NFref>") + 8)
            If (oSW.ToString.IndexOf("<xJust>") > -1) AndAlso (oSW.ToString.LastIndexOf("</xJust>") > -1) Then
                oSW.GetStringBuilder().Replace("</xJust>", "</xJust>" & strTag)
            Else
                oSW.GetStringBuilder().Replace("</verProc>", "</verProc>" & strTag)
            End If

            ' Only the first empty <NFref/> is removed; its 8 characters are the whole tag.
            If (oSW.ToString.IndexOf("<NFref/>") > -1) AndAlso (oSW.ToString.LastIndexOf("<NFref/>") > -1) Then
                oSW.GetStringBuilder().Remove(oSW.ToString.IndexOf("<NFref/>"), 8)
            End If
        End If
        strTag = ""
        ' Varre o arquivo procurando há itens a serem ajustados devido ao layout
        ' O layout para o DI deve possuir as informações após o <indTot> e TAGs <DI> das <di>

        Dim intPos1 As Integer
        Dim intPos2 As Integer
        Dim strParte1 As String

        ' Monta cada linha de Nota Fiscal
        intPos1 = oSW.ToString.IndexOf("</infAdProd><prod>")
        ' Each pass moves the first <infAdProd> that follows an attribute-closing quote and
        ' bracket (the item tag). The substring starts 2 characters into that match and adds
        ' 10 to the length, which is the 12 characters of "</infAdProd>" minus the 2 skipped.
        ' The loop ends once no </infAdProd> is directly followed by <prod>.
        While (intPos1 > -1)
            ' Obtém as posições iniciais e finais da localização do texto
            strTag = oSW.ToString.Substring(CInt(oSW.ToString.IndexOf("""><infAdProd>")) + 2, CInt(oSW.ToString.IndexOf("</infAdProd><prod>") - _
            oSW.ToString.IndexOf("""><infAdProd>")) + 10)

            ' Remove e insere posterior a </imposto></det> o novo registro
            oSW.GetStringBuilder().Remove(oSW.ToString.IndexOf("""><infAdProd>") + 2, strTag.Length)
            ' Adding 10, the length of "</imposto>", places the block between </imposto> and
            ' </det>, not after </det>.
            oSW.GetStringBuilder().Insert(oSW.ToString.IndexOf("</imposto></det>", intPos1) + 10, strTag)

            intPos1 = CInt(oSW.ToString.IndexOf("</infAdProd><prod>"))
        End While

        strTag = ""
        intPos1 = 0
        intPos2 = 0

        ' Monta a tag para o(s) DI
        While (oSW.ToString.IndexOf("<DI>", intPos1) > -1)
            ' Obtém as posições iniciais e finais da localização do texto
            intPos2 = oSW.ToString.IndexOf("<DI>", intPos1)
            strTag = oSW.ToString.Substring(intPos2, oSW.ToString.IndexOf("</DI>", intPos2) - intPos2 + 5)

            ' 5 and 9 are the lengths of "</DI>" and "</indTot>". Each <DI> block is
            ' reinserted after the last </indTot> before it, following any block already
            ' moved there, so the declarations of an item keep their order.
            intPos1 = Math.Max(oSW.ToString.LastIndexOf("</indTot>", intPos2) + 9, intPos1)

            ' Remove e insere posterior a </indTot> o novo registro
            oSW.GetStringBuilder().Remove(intPos2, strTag.Length)
            oSW.GetStringBuilder().Insert(intPos1, strTag)

            intPos1 = intPos1 + strTag.Length
        End While

        strTag = ""
        ' Monta a tag para a <retirada>
        While (oSW.ToString.IndexOf("</retirada></enviNFe>") > -1)
            ' Obtém as posições iniciais e finais da localização do texto
            strTag = oSW.ToString.Substring(CInt(oSW.ToString.IndexOf("<retirada>")), CInt(oSW.ToString.IndexOf("</retirada>") - _
            oSW.ToString.IndexOf("<retirada>") + 11))

            ' Remove e insere posterior a </dest> o novo registro
            oSW.GetStringBuilder().Remove(oSW.ToString.IndexOf("<retirada>"), strTag.Length)
            ' This loop runs only while <retirada> is the last element before </enviNFe>. 11
            ' and 7 are the lengths of "</retirada>" and "</dest>", so the block ends up
            ' directly after </dest>.
            oSW.GetStringBuilder().Insert(oSW.ToString.IndexOf("</dest>") + 7, strTag)
        End While

        strTag = ""
        ' Monta a tag para a <retirada>
        While (oSW.ToString.IndexOf("</retirada><entrega>") > -1) AndAlso (oSW.ToString.IndexOf("</dest><retirada>") = -1)
            ' Obtém as posições iniciais e finais da localização do texto
            strTag = oSW.ToString.Substring(CInt(oSW.ToString.IndexOf("<retirada>")), CInt(oSW.ToString.IndexOf("</retirada>") - _
            oSW.ToString.IndexOf("<retirada>") + 11))

            ' Remove e insere posterior a </dest> o novo registro
            oSW.GetStringBuilder().Remove(oSW.ToString.IndexOf("<retirada>"), strTag.Length)
            ' Same move for a <retirada> written just before <entrega>. It always takes the
            ' first <retirada> in the text.
            oSW.GetStringBuilder().Insert(oSW.ToString.IndexOf("</dest>") + 7, strTag)
        End While

        strTag = ""
        ' Monta a tag para a <entrega>
        While (oSW.ToString.IndexOf("</entrega></enviNFe>") > -1)
            ' Obtém as posições iniciais e finais da localização do texto
            strTag = oSW.ToString.Substring(CInt(oSW.ToString.IndexOf("<entrega>")), CInt(oSW.ToString.IndexOf("</entrega>") - _
            oSW.ToString.IndexOf("<entrega>") + 10))

            ' Remove e insere posterior a </retirada> ou </dest> o novo registro
            oSW.GetStringBuilder().Remove(oSW.ToString.IndexOf("<entrega>"), strTag.Length)
            ' 10 is the length of "</entrega>". When a <retirada> exists, the delivery block
            ' follows it, giving the order dest, retirada, entrega.
            If oSW.ToString.IndexOf("</retirada>") > -1 Then
                oSW.GetStringBuilder().Insert(oSW.ToString.IndexOf("</retirada>") + 11, strTag)
            Else
                oSW.GetStringBuilder().Insert(oSW.ToString.IndexOf("</dest>") + 7, strTag)
            End If
        End While

        Dim strEndereco As String
        ' Obtém o endereço do emitente
        strEndereco = oSW.ToString.Substring(oSW.ToString.IndexOf("<enderEmit>"), oSW.ToString.IndexOf("</enderEmit>") - _
                        oSW.ToString.IndexOf("<enderEmit>") + 12)
        ' 12 is the length of "</enderEmit>". Replace removes every identical copy of the
        ' address text, not just the first.
        oSW.GetStringBuilder().Replace(strEndereco, "")

        strTag = oSW.ToString.Substring(oSW.ToString.IndexOf("<emit>"), oSW.ToString.IndexOf("</emit>") - _
                        oSW.ToString.IndexOf("<emit>") + 7)
        If (strTag.IndexOf("<IE>")) = -1 Then
            ' The address goes right before <IE>, or before the empty <IE/>, inside <emit>. If
            ' <emit> has neither, IndexOf returns -1 and Insert throws.
            oSW.GetStringBuilder().Insert(CInt(oSW.ToString.IndexOf("<IE/>", CInt(oSW.ToString.IndexOf("<emit>")))), strEndereco)
        Else
            oSW.GetStringBuilder().Insert(CInt(oSW.ToString.IndexOf("<IE>", CInt(oSW.ToString.IndexOf("<emit>")))), strEndereco)
        End If

        ' Obtém o endereço do destino
        strTag = oSW.ToString.Substring(oSW.ToString.IndexOf("<dest>"), oSW.ToString.IndexOf("</dest>") - _
                       oSW.ToString.IndexOf("<dest>") + 7)
        ' When <dest> has <IE>, enderDest is moved before it. The step below moves it again
        ' unconditionally, so its final place is before indIEDest.
        If (strTag.IndexOf("<IE>")) <> -1 Then
            strEndereco = oSW.ToString.Substring(oSW.ToString.IndexOf("<enderDest>"), oSW.ToString.IndexOf("</enderDest>") - _
                            oSW.ToString.IndexOf("<enderDest>") + 12)
            oSW.GetStringBuilder().Replace(strEndereco, "")

            strTag = oSW.ToString.Substring(oSW.ToString.IndexOf("<dest>"), oSW.ToString.IndexOf("</dest>") - _
                            oSW.ToString.IndexOf("<dest>") + 7)
            oSW.GetStringBuilder().Insert(CInt(oSW.ToString.IndexOf("<IE>", CInt(oSW.ToString.IndexOf("<dest>")))), strEndereco)
        End If

        ' <enderDest> must be present; otherwise IndexOf returns -1 and Substring throws.
        strEndereco = oSW.ToString.Substring(oSW.ToString.IndexOf("<enderDest>"), oSW.ToString.IndexOf("</enderDest>") - _
                        oSW.ToString.IndexOf("<enderDest>") + 12)
        oSW.GetStringBuilder().Replace(strEndereco, "")

        strTag = oSW.ToString.Substring(oSW.ToString.IndexOf("<dest>"), oSW.ToString.IndexOf("</dest>") - _
                        oSW.ToString.IndexOf("<dest>") + 7)
        ' Inserts before <indIEDest> or the empty <indIEDest/> inside <dest>. With neither,
        ' Insert receives -1 and throws.
        If (strTag.IndexOf("<indIEDest>")) = -1 Then
            oSW.GetStringBuilder().Insert(CInt(oSW.ToString.IndexOf("<indIEDest/>", CInt(oSW.ToString.IndexOf("<dest>")))), strEndereco)
        Else
            oSW.GetStringBuilder().Insert(CInt(oSW.ToString.IndexOf("<indIEDest>", CInt(oSW.ToString.IndexOf("<dest>")))), strEndereco)
        End If

        ' Colocar o número do Lote na estrutura do XML a ser montado.
        ' Adiciona os dados iniciais do "cabeçalho" do XML
        strTag = "<enviNFe xmlns=""http://www.portalfiscal.inf.br/nfe"""
        ' This header replaces the root tag only when WriteXml produced exactly the xmlns:xsi
        ' then xmlns form searched for below. Otherwise the root stays as written, without
        ' versao, idLote or indSinc. versao comes from the first infNFe row.
        strTag += " versao=""" & pdsNFe.Tables("infNFe").Rows(0)("versao").ToString() & """>"
        ' Left-pads the lote to 15 digits by taking the last 15 characters of fifteen zeros
        ' followed by the lote, so "42" becomes "000000000000042". A lote longer than 15
        ' characters makes Substring throw.
        strTag += "<idLote>" + Convert.ToString("000000000000000" + pstrLote).Substring(pstrLote.Length, 15) + "</idLote>"
        strTag += "<indSinc>1</indSinc>"

        ' Remove o cabeçalho gerado automaticamente para inserir o cabeçalho
        oSW.GetStringBuilder().Replace("<enviNFe xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xmlns=""http://www.portalfiscal.inf.br/nfe"">", strTag)
        ' Adiciona o XMLNameSpace a rota que contém as informações que serão assinadas
        oSW.GetStringBuilder().Replace("<NFe>", "<NFe xmlns=""http://www.portalfiscal.inf.br/nfe"">")
        ' Caso exista algum atributo Space, o mesmo será removido com esta limpeza
        oSW.GetStringBuilder().Replace(" xml:space=""preserve""", "")

        ' Reordena as tags do grupo IBSCBS conforme o XSD
        Dim xmlDocPreDsCb As New XmlDocument()
        ' The string edits end here, and the remaining reordering works on the DOM.
        ' PreserveWhitespace is set after LoadXml, so it only affects Save.
        xmlDocPreDsCb.LoadXml(oSW.ToString())
        xmlDocPreDsCb.PreserveWhitespace = True

        ' XPath 1.0 cannot match an element in a default namespace without a prefix. When the
        ' root has a namespace, every path uses the "nfe" prefix mapped to it.
        Dim namespaceUri As String = If(xmlDocPreDsCb.DocumentElement IsNot Nothing, xmlDocPreDsCb.DocumentElement.NamespaceURI, Nothing)
        Dim nsManagerPreDsCb As New XmlNamespaceManager(xmlDocPreDsCb.NameTable)

        Dim ibscbsNodeXpath As String
        Dim gIBSCBSXpath As String
        Dim vIBSXpath As String
        Dim gCBSXpath As String

        If String.IsNullOrEmpty(namespaceUri) Then
            ibscbsNodeXpath = "//IBSCBS"
            gIBSCBSXpath = "./gIBSCBS"
            vIBSXpath = "./vIBS"
            gCBSXpath = "./gCBS"
        Else
            nsManagerPreDsCb.AddNamespace("nfe", namespaceUri)
            ibscbsNodeXpath = "//nfe:IBSCBS"
            gIBSCBSXpath = "./nfe:gIBSCBS"
            vIBSXpath = "./nfe:vIBS"
            gCBSXpath = "./nfe:gCBS"
        End If

        Dim ibscbsNodeList As XmlNodeList = xmlDocPreDsCb.SelectNodes(ibscbsNodeXpath, nsManagerPreDsCb)
        If ibscbsNodeList IsNot Nothing AndAlso ibscbsNodeList.Count > 0 Then
            For Each ibscbsNode As XmlNode In ibscbsNodeList
                Dim gIBSCBSNodeList As XmlNodeList = ibscbsNode.SelectNodes(gIBSCBSXpath, nsManagerPreDsCb)
                If gIBSCBSNodeList Is Nothing OrElse gIBSCBSNodeList.Count = 0 Then
                    Continue For
                End If

                For Each gIBSCBSNode As XmlNode In gIBSCBSNodeList
                    Dim vIBSNodeList As XmlNodeList = gIBSCBSNode.SelectNodes(vIBSXpath, nsManagerPreDsCb)
                    If vIBSNodeList Is Nothing OrElse vIBSNodeList.Count = 0 Then
                        Continue For
                    End If

                    ' The nodes are copied to a list before removal so the node list is not
                    ' changed while it is being enumerated.
                    Dim vIBSOutList As New List(Of XmlNode)()
                    For Each vIBSNode As XmlNode In vIBSNodeList
                        vIBSOutList.Add(vIBSNode)
                    Next

                    For Each vIBSOut As XmlNode In vIBSOutList
                        gIBSCBSNode.RemoveChild(vIBSOut)
                    Next

                    Dim gCBSNode As XmlNode = Nothing
                    Dim gCBSNodeList As XmlNodeList = gIBSCBSNode.SelectNodes(gCBSXpath, nsManagerPreDsCb)
                    If gCBSNodeList IsNot Nothing AndAlso gCBSNodeList.Count > 0 Then
                        gCBSNode = gCBSNodeList(0)
                    End If

                    ' Each gIBSCBS gets its vIBS children back in their original order, placed
                    ' just before the first gCBS, or at the end when there is no gCBS.
                    For Each vIBSOut As XmlNode In vIBSOutList
                        If gCBSNode IsNot Nothing Then
                            gIBSCBSNode.InsertBefore(vIBSOut, gCBSNode)
                        Else
                            gIBSCBSNode.AppendChild(vIBSOut)
                        End If
                    Next
                Next
            Next
        End If

        Dim namespaceUriDsCb As String = If(xmlDocPreDsCb.DocumentElement IsNot Nothing, xmlDocPreDsCb.DocumentElement.NamespaceURI, Nothing)
        Dim nsManagerDsCb As New XmlNamespaceManager(xmlDocPreDsCb.NameTable)

        Dim ibscbsNodeXpathDsCb As String
        Dim gIBSCBSXpathDsCb As String
        Dim gIBSUFXpath As String
        Dim gIBSMunXpath As String
        Dim gCBSXpathDsCb As String
        Dim vIBSUFXpath As String
        Dim vIBSMunXpath As String
        Dim vCBSXpathDsCb As String
        Dim gRedXpath As String

        If String.IsNullOrEmpty(namespaceUriDsCb) Then
            ibscbsNodeXpathDsCb = "//IBSCBS"
            gIBSCBSXpathDsCb = "./gIBSCBS"
            gIBSUFXpath = "./gIBSUF"
            gIBSMunXpath = "./gIBSMun"
            gCBSXpathDsCb = "./gCBS"
            vIBSUFXpath = "./vIBSUF"
            vIBSMunXpath = "./vIBSMun"
            vCBSXpathDsCb = "./vCBS"
            gRedXpath = "./gRed"
        Else
            nsManagerDsCb.AddNamespace("nfe", namespaceUriDsCb)
            ibscbsNodeXpathDsCb = "//nfe:IBSCBS"
            gIBSCBSXpathDsCb = "./nfe:gIBSCBS"
            gIBSUFXpath = "./nfe:gIBSUF"
            gIBSMunXpath = "./nfe:gIBSMun"
            gCBSXpathDsCb = "./nfe:gCBS"
            vIBSUFXpath = "./nfe:vIBSUF"
            vIBSMunXpath = "./nfe:vIBSMun"
            vCBSXpathDsCb = "./nfe:vCBS"
            gRedXpath = "./nfe:gRed"
        End If

        Dim ibscbsNodeListDsCb As XmlNodeList = xmlDocPreDsCb.SelectNodes(ibscbsNodeXpathDsCb, nsManagerDsCb)
        If ibscbsNodeListDsCb IsNot Nothing AndAlso ibscbsNodeListDsCb.Count > 0 Then
            For Each ibscbsNodeDsCb As XmlNode In ibscbsNodeListDsCb
                Dim gIBSCBSNodeListDsCb As XmlNodeList = ibscbsNodeDsCb.SelectNodes(gIBSCBSXpathDsCb, nsManagerDsCb)
                If gIBSCBSNodeListDsCb Is Nothing OrElse gIBSCBSNodeListDsCb.Count = 0 Then
                    Continue For
                End If

                For Each gIBSCBSNodeDsCb As XmlNode In gIBSCBSNodeListDsCb
                    Dim gIBSUFNodeList As XmlNodeList = gIBSCBSNodeDsCb.SelectNodes(gIBSUFXpath, nsManagerDsCb)
                    If gIBSUFNodeList IsNot Nothing AndAlso gIBSUFNodeList.Count > 0 Then
                        For Each gIBSUFNode As XmlNode In gIBSUFNodeList
                            Dim vIBSUFNodeList As XmlNodeList = gIBSUFNode.SelectNodes(vIBSUFXpath, nsManagerDsCb)
                            If vIBSUFNodeList Is Nothing OrElse vIBSUFNodeList.Count = 0 Then
                                Continue For
                            End If

                            Dim vIBSUFOutList As New List(Of XmlNode)()
                            For Each vIBSUFNode As XmlNode In vIBSUFNodeList
                                vIBSUFOutList.Add(vIBSUFNode)
                            Next

                            For Each vIBSUFOut As XmlNode In vIBSUFOutList
                                gIBSUFNode.RemoveChild(vIBSUFOut)
                            Next

                            Dim gRedNodeList As XmlNodeList = gIBSUFNode.SelectNodes(gRedXpath, nsManagerDsCb)
                            If gRedNodeList IsNot Nothing AndAlso gRedNodeList.Count > 0 Then
                                ' Values go after the last gRed, each inserted after the
                                ' previous one so several keep their order. Without gRed they
                                ' go to the end of gIBSUF. The same rule is applied to gIBSMun
                                ' and gCBS below.
                                Dim gRedNode As XmlNode = gRedNodeList(gRedNodeList.Count - 1)
                                Dim insertAfter As XmlNode = gRedNode
                                For Each vIBSUFOut As XmlNode In vIBSUFOutList
                                    gIBSUFNode.InsertAfter(vIBSUFOut, insertAfter)
                                    insertAfter = vIBSUFOut
                                Next
                            Else
                                For Each vIBSUFOut As XmlNode In vIBSUFOutList
                                    gIBSUFNode.AppendChild(vIBSUFOut)
                                Next
                            End If
                        Next
                    End If

                    Dim gIBSMunNodeList As XmlNodeList = gIBSCBSNodeDsCb.SelectNodes(gIBSMunXpath, nsManagerDsCb)
                    If gIBSMunNodeList IsNot Nothing AndAlso gIBSMunNodeList.Count > 0 Then
                        For Each gIBSMunNode As XmlNode In gIBSMunNodeList
                            Dim vIBSMunNodeList As XmlNodeList = gIBSMunNode.SelectNodes(vIBSMunXpath, nsManagerDsCb)
                            If vIBSMunNodeList Is Nothing OrElse vIBSMunNodeList.Count = 0 Then
                                Continue For
                            End If

                            Dim vIBSMunOutList As New List(Of XmlNode)()
                            For Each vIBSMunNode As XmlNode In vIBSMunNodeList
                                vIBSMunOutList.Add(vIBSMunNode)
                            Next

                            For Each vIBSMunOut As XmlNode In vIBSMunOutList
                                gIBSMunNode.RemoveChild(vIBSMunOut)
                            Next

                            Dim gRedNodeList As XmlNodeList = gIBSMunNode.SelectNodes(gRedXpath, nsManagerDsCb)
                            If gRedNodeList IsNot Nothing AndAlso gRedNodeList.Count > 0 Then
                                Dim gRedNode As XmlNode = gRedNodeList(gRedNodeList.Count - 1)
                                Dim insertAfter As XmlNode = gRedNode
                                For Each vIBSMunOut As XmlNode In vIBSMunOutList
                                    gIBSMunNode.InsertAfter(vIBSMunOut, insertAfter)
                                    insertAfter = vIBSMunOut
                                Next
                            Else
                                For Each vIBSMunOut As XmlNode In vIBSMunOutList
                                    gIBSMunNode.AppendChild(vIBSMunOut)
                                Next
                            End If
                        Next
                    End If

                    Dim cbsDsCbNodeList As XmlNodeList = gIBSCBSNodeDsCb.SelectNodes(gCBSXpathDsCb, nsManagerDsCb)
                    If cbsDsCbNodeList IsNot Nothing AndAlso cbsDsCbNodeList.Count > 0 Then
                        For Each cbsDsCbNode As XmlNode In cbsDsCbNodeList
                            Dim vCBSNodeList As XmlNodeList = cbsDsCbNode.SelectNodes(vCBSXpathDsCb, nsManagerDsCb)
                            If vCBSNodeList Is Nothing OrElse vCBSNodeList.Count = 0 Then
                                Continue For
                            End If

                            Dim vCBSOutList As New List(Of XmlNode)()
                            For Each vCBSNode As XmlNode In vCBSNodeList
                                vCBSOutList.Add(vCBSNode)
                            Next

                            For Each vCBSOut As XmlNode In vCBSOutList
                                cbsDsCbNode.RemoveChild(vCBSOut)
                            Next

                            Dim gRedNodeList As XmlNodeList = cbsDsCbNode.SelectNodes(gRedXpath, nsManagerDsCb)
                            If gRedNodeList IsNot Nothing AndAlso gRedNodeList.Count > 0 Then
                                Dim gRedNode As XmlNode = gRedNodeList(gRedNodeList.Count - 1)
                                Dim insertAfter As XmlNode = gRedNode
                                For Each vCBSOut As XmlNode In vCBSOutList
                                    cbsDsCbNode.InsertAfter(vCBSOut, insertAfter)
                                    insertAfter = vCBSOut
                                Next
                            Else
                                For Each vCBSOut As XmlNode In vCBSOutList
                                    cbsDsCbNode.AppendChild(vCBSOut)
                                Next
                            End If
                        Next
                    End If
                Next
            Next
        End If

        RenameTotalsNodesToXsd(xmlDocPreDsCb)
        ReorderTotals(xmlDocPreDsCb)

        Dim ibsTotXpath As String
        Dim vIBSPathTotIbsCb As String
        Dim vCredPresXpathTotIbsCb As String
        Dim vCredPresSusXpathTotIbsCb As String
        Dim gIBSMunXpathTotIbsCb As String
        Dim gIBSUFXpathTotIbsCb As String

        If String.IsNullOrEmpty(namespaceUri) Then
            ibsTotXpath = "//IBSCBSTot/gIBS"
            vIBSPathTotIbsCb = "./vIBS"
            vCredPresXpathTotIbsCb = "./vCredPres"
            vCredPresSusXpathTotIbsCb = "./vCredPresCondSus"
            gIBSMunXpathTotIbsCb = "./gIBSMun"
            gIBSUFXpathTotIbsCb = "./gIBSUF"
        Else
            nsManagerPreDsCb.AddNamespace("nfe", namespaceUri)
            ibsTotXpath = "//nfe:IBSCBSTot/nfe:gIBS"
            vIBSPathTotIbsCb = "./nfe:vIBS"
            vCredPresXpathTotIbsCb = "./nfe:vCredPres"
            vCredPresSusXpathTotIbsCb = "./nfe:vCredPresCondSus"
            gIBSMunXpathTotIbsCb = "./nfe:gIBSMun"
            gIBSUFXpathTotIbsCb = "./nfe:gIBSUF"
        End If

        ' An empty result simply skips the loop, so no count check is needed here.
        Dim ibscbsTotNodeList As XmlNodeList = xmlDocPreDsCb.SelectNodes(ibsTotXpath, nsManagerPreDsCb)
        If ibscbsTotNodeList IsNot Nothing Then
            For Each ibscbsTotNode As XmlNode In ibscbsTotNodeList
                ' Only the first vIBS, vCredPres and vCredPresCondSus of each gIBS are taken,
                ' and they are reinserted in that fixed order whatever order they had before.
                Dim vIBSTotList As New List(Of XmlNode)()
                Dim vIBSNode As XmlNode = ibscbsTotNode.SelectSingleNode(vIBSPathTotIbsCb, nsManagerPreDsCb)
                If vIBSNode IsNot Nothing Then
                    vIBSTotList.Add(vIBSNode)
                End If

                Dim vCredPresNode As XmlNode = ibscbsTotNode.SelectSingleNode(vCredPresXpathTotIbsCb, nsManagerPreDsCb)
                If vCredPresNode IsNot Nothing Then
                    vIBSTotList.Add(vCredPresNode)
                End If

                Dim vCredPresSusNode As XmlNode = ibscbsTotNode.SelectSingleNode(vCredPresSusXpathTotIbsCb, nsManagerPreDsCb)
                If vCredPresSusNode IsNot Nothing Then
                    vIBSTotList.Add(vCredPresSusNode)
                End If

                If vIBSTotList.Count = 0 Then
                    Continue For
                End If

                For Each vIBSTotNode As XmlNode In vIBSTotList
                    ibscbsTotNode.RemoveChild(vIBSTotNode)
                Next

                Dim insertAfterTotIbsCb As XmlNode = Nothing
                Dim gIBSMunNodeList As XmlNodeList = ibscbsTotNode.SelectNodes(gIBSMunXpathTotIbsCb, nsManagerPreDsCb)
                If gIBSMunNodeList IsNot Nothing AndAlso gIBSMunNodeList.Count > 0 Then
                    insertAfterTotIbsCb = gIBSMunNodeList(gIBSMunNodeList.Count - 1)
                Else
                    Dim gIBSUFNodeList As XmlNodeList = ibscbsTotNode.SelectNodes(gIBSUFXpathTotIbsCb, nsManagerPreDsCb)
                    If gIBSUFNodeList IsNot Nothing AndAlso gIBSUFNodeList.Count > 0 Then
                        insertAfterTotIbsCb = gIBSUFNodeList(gIBSUFNodeList.Count - 1)
                    End If
                End If

                ' The anchor is the last gIBSMun, else the last gIBSUF, else none, in which
                ' case the values go to the end of gIBS.
                If insertAfterTotIbsCb IsNot Nothing Then
                    Dim current As XmlNode = insertAfterTotIbsCb
                    For Each vIBSTotNode As XmlNode In vIBSTotList
                        ibscbsTotNode.InsertAfter(vIBSTotNode, current)
                        current = vIBSTotNode
                    Next
                Else
                    For Each vIBSTotNode As XmlNode In vIBSTotList
                        ibscbsTotNode.AppendChild(vIBSTotNode)
                    Next
                End If
            Next
        End If

        ' Verifica se o diretório para a série e nota fiscal existe e monta o arquivo no
        ' formato padrão da SEFAZ
        If Not Directory.Exists(pstrDiretorio + Path.DirectorySeparatorChar + pstrDiretorioSerieNota) Then
            Directory.CreateDirectory(pstrDiretorio + Path.DirectorySeparatorChar + pstrDiretorioSerieNota)
        End If
        ' The file name is the infNFe Id plus "-nfe.xml", inside the series and note folder
        ' under the directory passed in.
        Dim strNomeArquivoXML As String = pstrDiretorio + Path.DirectorySeparatorChar + pstrDiretorioSerieNota + Path.DirectorySeparatorChar + pdsNFe.Tables("infNFe").Rows(0)("Id") + "-nfe.xml"
        ' new UTF8Encoding() writes no byte order mark. Formatting.None adds no indentation,
        ' so the file keeps only the whitespace already in the document.
        Dim xmlTexto As New XmlTextWriter(strNomeArquivoXML, New UTF8Encoding())

        ' a identação acrescenta de varios espaços em branco para a devida organizaçao do codigo
        xmlTexto.Formatting = Formatting.None
        ' salvando o XmlNode recebido pelo parametro...
        xmlDocPreDsCb.Save(xmlTexto)
        ' fechando a classe XmlTextWriter
        xmlTexto.Close()

    End Sub

End Class
