' Keeps the digital certificate choice in the local config_nfe.xml file and uses it to sign fiscal
' XML documents. Atualizar writes a single-row certificado table and also copies the values into
' RalvatraInfo, and BuscaConfigCertificado reads that table back. SelecionarCertificado reads the
' saved subject through BuscaConfigCertificado to pick a certificate from the current user's
' personal store, or lets the user choose one. Assinatura copies an unsigned file into the
' signed-files folder and hands it to Assinar. Assinar selects the certificate again, computes an
' enveloped XML signature over one element and rewrites the copy with the signature appended.
Imports System.Xml
Imports System.IO
Imports SollaVia.Modelos
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography
Imports System.Security.Cryptography.Xml
Imports System.Text

Public Class ConfigCertificadoDAL
    Implements IConfigCerficado
    ''' <summary>
    ''' Creates the certificado table with one row on first save. Afterwards it edits row 0, so an
    ''' existing table must hold at least one row. Missing columns are added before writing, which
    ''' lets a file saved without one of them be extended in place.
    ''' </summary>
    Public Sub Atualizar(ByVal pconfigcertificado As SollaVia.Modelos.ConfigCertificadoInfo) Implements SollaVia.DAL.IConfigCerficado.Atualizar
        Try
            Dim dstXMLConfiguracao As New DataSet
            dstXMLConfiguracao = DataBase.RetornaXMLConfiguracao("config_nfe", "config_nfe.xml")

            If dstXMLConfiguracao.Tables.IndexOf("certificado") < 0 Then
                Dim tblCertificado As New DataTable("certificado")
                tblCertificado.Columns.Add("subjectcertificado")
                tblCertificado.Columns.Add("semcertificado")
                dstXMLConfiguracao.Tables.Add(tblCertificado)

                Dim drowCertificado As DataRow = dstXMLConfiguracao.Tables("certificado").NewRow
                drowCertificado("subjectcertificado") = pconfigcertificado.SubjectCertificado
                drowCertificado("semcertificado") = pconfigcertificado.SemCertificado
                dstXMLConfiguracao.Tables("certificado").Rows.Add(drowCertificado)
            Else
                If Not dstXMLConfiguracao.Tables("certificado").Columns.Contains("semcertificado") Then
                    dstXMLConfiguracao.Tables("certificado").Columns.Add("semcertificado")
                End If
                dstXMLConfiguracao.Tables("certificado").Rows(0)("semcertificado") = pconfigcertificado.SemCertificado

                ' The subject is only overwritten when a certificate is in use, so switching to no
                ' certificate keeps the previously saved subject in the file. On first save the
                ' subject is written either way.
                If pconfigcertificado.SemCertificado = False Then
                    If Not dstXMLConfiguracao.Tables("certificado").Columns.Contains("subjectcertificado") Then
                        dstXMLConfiguracao.Tables("certificado").Columns.Add("subjectcertificado")
                    End If
                    dstXMLConfiguracao.Tables("certificado").Rows(0)("subjectcertificado") = pconfigcertificado.SubjectCertificado
                End If
            End If

            ' The in-memory RalvatraInfo values are set before the file is written, so they
            ' already hold the new settings even if GravaXMLConfiguracao then throws.
            RalvatraInfo.subjectcertificado = pconfigcertificado.SubjectCertificado
            RalvatraInfo.semcertificado = pconfigcertificado.SemCertificado
            DataBase.GravaXMLConfiguracao(dstXMLConfiguracao, "config_nfe.xml")

        Catch ex As Exception
            ' Only the message is carried into the new exception; the original exception type and
            ' stack trace are not kept.
            Throw New System.Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reports only whether the file has a certificado table, not whether its values are filled. A
    ''' missing config_nfe.xml, looked up relative to the current working directory, gives False.
    ''' </summary>
    Public Function ValidaConfigCertificado() As Boolean Implements SollaVia.DAL.IConfigCerficado.ValidaConfigCertificado
        Try
            Dim dstXMLConfiguracao As New DataSet

            dstXMLConfiguracao.DataSetName = "config_nfe"
            If (System.IO.File.Exists("config_nfe.xml")) Then
                dstXMLConfiguracao.ReadXml("config_nfe.xml")
            End If

            If dstXMLConfiguracao.Tables.IndexOf("certificado") >= 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Throw New System.Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Fills the caller's object in place and returns that same object. A field whose column is
    ''' absent from the file keeps the value the caller passed in.
    ''' </summary>
    Public Function BuscaConfigCertificado(ByVal pconfigcertificado As SollaVia.Modelos.ConfigCertificadoInfo) As SollaVia.Modelos.ConfigCertificadoInfo Implements SollaVia.DAL.IConfigCerficado.BuscaConfigCertificado
        Try
            Dim dstXMLConfiguracao As New DataSet

            dstXMLConfiguracao.DataSetName = "config_nfe"
            If (System.IO.File.Exists("config_nfe.xml")) Then
                dstXMLConfiguracao.ReadXml("config_nfe.xml")
            End If

            If dstXMLConfiguracao.Tables.IndexOf("certificado") >= 0 Then
                If dstXMLConfiguracao.Tables("certificado").Columns.Contains("semcertificado") Then
                    ' Columns loaded from XML without a schema hold text, so CBool turns a stored
                    ' True or False back into a Boolean.
                    pconfigcertificado.SemCertificado = CBool(dstXMLConfiguracao.Tables("certificado").Rows(0)("semcertificado"))
                End If
                ' The subject is read only when a certificate is in use, mirroring the way
                ' Atualizar writes it.
                If pconfigcertificado.SemCertificado = False Then
                    If dstXMLConfiguracao.Tables("certificado").Columns.Contains("subjectcertificado") Then
                        pconfigcertificado.SubjectCertificado = CStr(dstXMLConfiguracao.Tables("certificado").Rows(0)("subjectcertificado"))
                    End If
                End If
            End If
        Catch ex As Exception
            Throw New System.Exception("Erro na busca da Configuração do Certificado. Descrição: " & ex.Message)
        End Try

        Return pconfigcertificado
    End Function

    ''' <summary>
    ''' Sets pinfoCertificado to the first matching certificate and returns True. When nothing
    ''' matches or the user picks nothing, it returns False and leaves pinfoCertificado untouched.
    ''' With pblnSelecionar False and a saved subject the choice is made without asking; otherwise
    ''' the user is asked.
    ''' </summary>
    Public Function SelecionarCertificado(ByRef pinfoCertificado As System.Security.Cryptography.X509Certificates.X509Certificate2, ByVal pblnSelecionar As Boolean) As Boolean Implements SollaVia.DAL.IConfigCerficado.SelecionarCertificado
        Try
            Dim objX509Collection As X509Certificate2Collection 'Armazena a coleçao de certificados

            Dim objX509store As X509Store 'Armazena as informações do repositorio onde está instalado o certificado

            objX509store = New X509Store("MY", StoreLocation.CurrentUser) 'Localiza o reposítorio
            objX509store.Open(OpenFlags.OpenExistingOnly)  'Abre o reposítorio
            ' A copy, because Mono empties the store's own collection when the store is closed.
            objX509Collection = New X509Certificate2Collection(objX509store.Certificates) 'Adiciona os certificados encontrados na coleção
            objX509store.Close()

            'DataVigencia
            Dim colValidos As X509Certificate2Collection
            colValidos = objX509Collection.Find(X509FindType.FindByTimeValid, DateTime.Now, False)

            'EKU
            Dim col2 As X509Certificate2Collection
            ' Only certificates whose key usage includes digital signature are offered for manual
            ' selection. The False argument keeps certificates whose chain does not validate.
            col2 = objX509Collection.Find(X509FindType.FindByKeyUsage, X509KeyUsageFlags.DigitalSignature, False) 'Valido para assinatura

            Dim objX509Resultados As X509Certificate2Collection
            objX509Resultados = New X509Certificate2Collection

            Dim configcertificado As Modelos.ConfigCertificadoInfo
            configcertificado = New Modelos.ConfigCertificadoInfo
            Me.BuscaConfigCertificado(configcertificado)
            ' VB compares Nothing as equal to an empty string, so a subject that was never saved
            ' also leads to the dialog. A saved subject is matched by exact distinguished name
            ' against the whole store, without the key-usage filter used for the dialog list.
            If configcertificado.SubjectCertificado <> String.Empty And pblnSelecionar = False Then
                objX509Resultados = objX509Collection.Find(X509FindType.FindBySubjectDistinguishedName, configcertificado.SubjectCertificado, False)
            Else
                Try
                    objX509Resultados = X509Certificate2UI.SelectFromCollection(col2, "Certificado(s) Digital(is) disponível(is)", "Selecione o certificado digital para uso no aplicativo", X509SelectionFlag.SingleSelection)
                Catch ex As NotImplementedException
                    ' Mono has no certificate dialog; a plain list offers the same certificates.
                    objX509Resultados = SelecionaDaColecao(col2, "Certificado(s) Digital(is) disponível(is)")
                End Try
            End If

            If objX509Resultados.Count = 0 Then
                Return False
            Else
                ' If several installed certificates share the saved subject, the first one found
                ' is used.
                pinfoCertificado = objX509Resultados.Item(0) 'Armazena o certificado escolhido na var_ Certificado

                Return True
            End If
        Catch ex As Exception
            Throw New System.Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Shows the certificates in a list labelled by their Subject and returns a collection holding
    ''' at most the one chosen. Closing the window, or pressing OK with nothing selected, returns an
    ''' empty collection, which SelecionarCertificado turns into False.
    ''' </summary>
    Private Function SelecionaDaColecao(pcolCertificados As X509Certificate2Collection, pstrTitulo As String) As X509Certificate2Collection
        Dim objResultado As New X509Certificate2Collection
        Using frmLista As New System.Windows.Forms.Form With {.Text = pstrTitulo, .Width = 600, .Height = 300, .StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen}
            Dim lstCertificados As New System.Windows.Forms.ListBox With {.Dock = System.Windows.Forms.DockStyle.Fill, .DisplayMember = "Subject"}
            Dim btnConfirma As New System.Windows.Forms.Button With {.Text = "OK", .Dock = System.Windows.Forms.DockStyle.Bottom, .DialogResult = System.Windows.Forms.DialogResult.OK}
            For Each objCertificado As X509Certificate2 In pcolCertificados
                lstCertificados.Items.Add(objCertificado)
            Next
            frmLista.Controls.Add(lstCertificados)
            frmLista.Controls.Add(btnConfirma)
            frmLista.AcceptButton = btnConfirma
            If frmLista.ShowDialog() = System.Windows.Forms.DialogResult.OK And lstCertificados.SelectedItem IsNot Nothing Then objResultado.Add(CType(lstCertificados.SelectedItem, X509Certificate2))
        End Using
        Return objResultado
    End Function

    ''' <summary>
    ''' Maps pintTipoNFe to a file name: 0 gives key-nfe.xml, 1 gives key-can.xml, 3 gives
    ''' key-car.xml, and 2 or 4 to 8 give key.xml. Types 4, 6 and 7 are copied to the signed folder
    ''' but not signed, because no branch below handles them.
    ''' </summary>
    Public Sub Assinatura(ByVal pintTipoNFe As Integer, ByVal pstrIdChaveNFe As String, ByVal pdiretorio As Modelos.ConfigDiretorioInfo, ByVal pstrDiretorioSerieNota As String) Implements SollaVia.DAL.IConfigCerficado.Assinatura
        Try
            Dim xmlDocNFe As New XmlDocument
            Dim strDiretorio As String = String.Empty
            Dim strArquivo As String = String.Empty

            If pintTipoNFe = 0 Then
                strArquivo = pstrIdChaveNFe & "-nfe.xml"
            ElseIf pintTipoNFe = 1 Then
                strArquivo = pstrIdChaveNFe & "-can.xml"
            ElseIf pintTipoNFe = 3 Then
                strArquivo = pstrIdChaveNFe & "-car.xml"
            ElseIf (pintTipoNFe >= 4 And pintTipoNFe <= 8) Or pintTipoNFe = 2 Then
                strArquivo = pstrIdChaveNFe & ".xml"
            End If

            ' The name is used as a search pattern without wildcards, so this finds at most the
            ' one exact file in the series subfolder of the unsigned directory.
            Dim filePaths As String() = Directory.GetFiles(pdiretorio.diretorio_xmlsemassinado & Path.DirectorySeparatorChar & pstrDiretorioSerieNota, strArquivo, SearchOption.TopDirectoryOnly)

            If Not Directory.Exists(pdiretorio.diretorio_xmlassinado & Path.DirectorySeparatorChar & pstrDiretorioSerieNota) Then
                Directory.CreateDirectory(pdiretorio.diretorio_xmlassinado & Path.DirectorySeparatorChar & pstrDiretorioSerieNota)
            End If

            ' When the unsigned file exists, the copy overwrites any earlier signed file of the
            ' same name. Signing then starts from the unsigned original, so a rerun does not add a
            ' second signature.
            For Each t As String In filePaths
                File.Copy(t, pdiretorio.diretorio_xmlassinado & Path.DirectorySeparatorChar & pstrDiretorioSerieNota & Path.DirectorySeparatorChar & strArquivo, True)
            Next

            ' The document is loaded from the signed folder, so the signature is written into the
            ' copy and the unsigned original stays as it was.
            xmlDocNFe.Load(pdiretorio.diretorio_xmlassinado & Path.DirectorySeparatorChar & pstrDiretorioSerieNota & Path.DirectorySeparatorChar & strArquivo)

            If pintTipoNFe = 0 Then 'NFe
                Me.Assinar(xmlDocNFe, pstrIdChaveNFe, pdiretorio.diretorio_xmlassinado & Path.DirectorySeparatorChar & pstrDiretorioSerieNota & Path.DirectorySeparatorChar & strArquivo, "NFe")
            ElseIf pintTipoNFe = 1 Then 'Cancelamento
                ' For cancellations and correction letters every NFe in the key becomes ID, so
                ' NFe123 becomes ID123, which Assinar then expands into the event Id.
                Me.Assinar(xmlDocNFe, pstrIdChaveNFe.Replace("NFe", "ID"), pdiretorio.diretorio_xmlassinado & Path.DirectorySeparatorChar & pstrDiretorioSerieNota & Path.DirectorySeparatorChar & strArquivo, "cancNFe")
            ElseIf pintTipoNFe = 2 Then 'Inutilização
                Me.Assinar(xmlDocNFe, pstrIdChaveNFe, pdiretorio.diretorio_xmlassinado & Path.DirectorySeparatorChar & pstrDiretorioSerieNota & Path.DirectorySeparatorChar & strArquivo, "infInut")
            ElseIf pintTipoNFe = 3 Then 'Carta de Correção
                Me.Assinar(xmlDocNFe, pstrIdChaveNFe.Replace("NFe", "ID"), pdiretorio.diretorio_xmlassinado & Path.DirectorySeparatorChar & pstrDiretorioSerieNota & Path.DirectorySeparatorChar & strArquivo, "infEvento")
            ElseIf pintTipoNFe = 5 Then 'Cancelamento 
                ' Type 5 passes the key unchanged, so the ID110110 replacement in Assinar only
                ' alters it if the key already contains ID.
                Me.Assinar(xmlDocNFe, pstrIdChaveNFe, pdiretorio.diretorio_xmlassinado & Path.DirectorySeparatorChar & pstrDiretorioSerieNota & Path.DirectorySeparatorChar & strArquivo, "infEvento")
            ElseIf pintTipoNFe = 8 Then 'Desacordo de CTe
                Me.Assinar(xmlDocNFe, pstrIdChaveNFe, pdiretorio.diretorio_xmlassinado & Path.DirectorySeparatorChar & pstrDiretorioSerieNota & Path.DirectorySeparatorChar & strArquivo, "DesacordoCTe")
            End If
        Catch ex As Exception
            Throw New System.Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Signs a separate copy of one part of pxmlDocNFe, then imports the resulting Signature
    ''' element back into pxmlDocNFe and saves it to pstrNomeArquivo. The certificate is chosen with
    ''' pblnSelecionar False, so a saved subject is used without prompting.
    ''' </summary>
    Private Sub Assinar(ByRef pxmlDocNFe As XmlDocument, ByVal pstrIdChaveNFe As String, ByVal pstrNomeArquivo As String, ByVal pstrElementoAssinatura As String)
        Try
            'Seleciona o certificado digital
            Dim objCertificado As X509Certificate2 = New X509Certificate2()

            If (Me.SelecionarCertificado(objCertificado, False)) Then
                If (objCertificado.HasPrivateKey) Then
                    Dim docNFe As New XmlDocument()
                    If pstrElementoAssinatura = "NFe" Then
                        ' For an NFe the signed part is the third child of the root element. For
                        ' the other types it is the document's second top-level node, which is the
                        ' root when the file starts with an XML declaration. Any other
                        ' pstrElementoAssinatura leaves docNFe empty.
                        docNFe.LoadXml(pxmlDocNFe.DocumentElement.ChildNodes(2).OuterXml)
                    ElseIf pstrElementoAssinatura = "cancNFe" OrElse pstrElementoAssinatura = "infInut" OrElse pstrElementoAssinatura = "infEvento" OrElse pstrElementoAssinatura = "DesacordoCTe" Then
                        docNFe.LoadXml(pxmlDocNFe.ChildNodes(1).OuterXml)
                    End If

                    'Cria ao Reference
                    Dim Reference As New Reference
                    ' cancNFe and DesacordoCTe also read their Id parts from the first infEvento
                    ' element, so their files are expected to contain one.
                    If pstrElementoAssinatura = "infEvento" OrElse pstrElementoAssinatura = "cancNFe" OrElse pstrElementoAssinatura = "infInut" OrElse pstrElementoAssinatura = "DesacordoCTe" Then
                        If pstrElementoAssinatura = "infInut" Then
                            Dim nodeBase As XmlNodeList = docNFe.GetElementsByTagName("infInut")
                            Dim node As XmlNode = nodeBase(0)
                            Dim childNodes As XmlNodeList = node.ChildNodes
                            ' The Id is built from the 3rd to 9th children of infInut, left-padded
                            ' with zeros: the 5th to 14 digits, the 7th to 3, and the 8th and 9th
                            ' to 9. For example a 7th child of 1 becomes 001, and a 5th child of
                            ' 123 becomes 00000000000123.
                            Reference.Uri = "#ID" & childNodes(2).InnerText & childNodes(3).InnerText & Right(Convert.ToString("00000000000000" & childNodes(4).InnerText), 14) & childNodes(5).InnerText & Right(Convert.ToString("000" & childNodes(6).InnerText), 3) & Right(Convert.ToString("000000000" & childNodes(7).InnerText), 9) & Right(Convert.ToString("000000000" & childNodes(8).InnerText), 9)
                        Else
                            Dim nodeBase As XmlNodeList = docNFe.GetElementsByTagName("infEvento")
                            Dim node As XmlNode = nodeBase(0)
                            Dim childNodes As XmlNodeList = node.ChildNodes
                            ' The sequence number is the 7th child of infEvento padded to two
                            ' digits, so 1 becomes 01 and 12 stays 12.
                            Dim intNumeroSequencial As String = childNodes(6).InnerText
                            ' A key containing RecepcaoEvento takes its Id from the 6th and 4th
                            ' children instead of from the key itself.
                            If pstrIdChaveNFe.IndexOf("RecepcaoEvento") >= 0 Then
                                Reference.Uri = "#ID" & childNodes(5).InnerText & childNodes(3).InnerText & Right(Convert.ToString("00" & intNumeroSequencial), 2)
                            Else
                                If pstrElementoAssinatura = "infEvento" Then
                                    ' The key's ID prefix is expanded here, so ID123 with sequence
                                    ' 1 gives #ID11011012301. Replace changes every ID in the key,
                                    ' not only the first one.
                                    Reference.Uri = "#" & pstrIdChaveNFe.Replace("ID", "ID110110") & Right(Convert.ToString("00" & intNumeroSequencial), 2)
                                ElseIf pstrElementoAssinatura = "cancNFe" Then
                                    Reference.Uri = "#" & pstrIdChaveNFe.Replace("ID", "ID110111") & Right(Convert.ToString("00" & intNumeroSequencial), 2)
                                ElseIf pstrElementoAssinatura = "DesacordoCTe" Then
                                    Reference.Uri = "#ID" & childNodes(5).InnerText & childNodes(3).InnerText & Right(Convert.ToString("00" & intNumeroSequencial), 2)
                                End If
                            End If
                        End If
                    Else
                        Reference.Uri = "#" & pstrIdChaveNFe
                    End If

                    ' The reference is digested with SHA-1 after the enveloped transform removes
                    ' the signature itself and the document is canonicalised, and SignedInfo is
                    ' signed with RSA-SHA1. A verifier has to use the same algorithms.
                    Reference.DigestMethod = "http://www.w3.org/2000/09/xmldsig#sha1"
                    Reference.AddTransform(New XmlDsigEnvelopedSignatureTransform)
                    Reference.AddTransform(New XmlDsigC14NTransform)

                    'Cria o SignedXml
                    Dim SignedXml As New SignedXml(docNFe)
                    SignedXml.SigningKey = objCertificado.PrivateKey
                    SignedXml.SignedInfo.SignatureMethod = "http://www.w3.org/2000/09/xmldsig#rsa-sha1"
                    SignedXml.AddReference(Reference)
                    ' KeyInfo is not covered by SignedInfo, so attaching the certificate after
                    ' ComputeSignature still puts it in the XML returned by GetXml without
                    ' changing the signature value.
                    SignedXml.ComputeSignature()

                    Dim KeyInfo As New KeyInfo
                    KeyInfo.AddClause(New KeyInfoX509Data(objCertificado))

                    SignedXml.KeyInfo = KeyInfo

                    Dim xmldsig As XmlElement
                    xmldsig = SignedXml.GetXml()

                    'Appenda a tag de assinatura
                    If pstrElementoAssinatura = "NFe" Then
                        pxmlDocNFe.DocumentElement.ChildNodes(2).AppendChild(pxmlDocNFe.ImportNode(xmldsig, True))
                    ElseIf pstrElementoAssinatura = "cancNFe" OrElse pstrElementoAssinatura = "infEvento" Then
                        pxmlDocNFe.DocumentElement.ChildNodes(1).AppendChild(pxmlDocNFe.ImportNode(xmldsig, True))
                    ElseIf pstrElementoAssinatura = "infInut" Then
                        pxmlDocNFe.ChildNodes(1).AppendChild(pxmlDocNFe.ImportNode(xmldsig, True))
                    ElseIf pstrElementoAssinatura = "DesacordoCTe" Then
                        pxmlDocNFe.ChildNodes(1).AppendChild(pxmlDocNFe.ImportNode(xmldsig, True))
                    End If

                    ' Writes UTF-8 without a byte order mark over the copied file. WriteTo emits
                    ' the document's existing nodes, including any XML declaration it already has.
                    Dim tw As XmlTextWriter = New XmlTextWriter(pstrNomeArquivo, New System.Text.UTF8Encoding(False))
                    pxmlDocNFe.WriteTo(tw)
                    tw.Close()
                Else
                    Throw New System.Exception("O certificado deve possuir chave privada.")
                End If
            Else
                ' Reached when SelecionarCertificado returns False, because no saved subject
                ' matched or the user chose nothing.
                Throw New System.Exception("O certificado não está conectado! Verifique.")
            End If
        Catch ex As Exception
            Throw New System.Exception(ex.Message)
        End Try
    End Sub
End Class
