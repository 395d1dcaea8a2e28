' Loads settings from config_nfe.xml and the MySQL profile row into the shared RalvatraInfo, then
' turns each kind of pending fiscal request of the client profile into model objects and unsigned
' XML files. The configuration methods must run first: every query filters on id_perfil_cliente,
' most connect with the loaded usuario_db and senha_db, and every path starts at a loaded
' diretorio_* root. Each Busca query reads its rows and fills one object per row. A private
' builder writes that object's file before it is added to the list. Request XML comes from an
' XSD-shaped DataSet written to a string and patched as text. Suspende sets the values that drop a
' row from those queries.
Imports System.IO
Imports System.Text
Imports MySql.Data.MySqlClient
Imports SollaVia.Modelos

''' <summary>
''' Data access for the transmitter. Every method reads or fills the shared RalvatraInfo, and
''' every request-building method also writes its unsigned XML file to disk. Any failure is
''' rethrown as a plain Exception carrying only the message, and a failure while rows are being
''' read aborts the whole batch. Files already written for earlier rows stay on disk.
''' </summary>
Public Class RalvatraDAL : Implements ISollaVia

#Region "[ ENUM ]"
    ''' <summary>
    ''' Chooses which branch of the two-argument RetornaDadosNFe runs. The single-argument overload
    ''' picks Cancelamento for tipo 1 and CartaCorrecao for tipo 3, and both branches fetch the same
    ''' authorised NF-e row.
    ''' </summary>
    Private Enum TipoConsultaNFe
        Cancelamento 'Cancelamento de NFe
        CartaCorrecao 'Carta de Correção
    End Enum


    ''' <summary>
    ''' Tells AjustaCTeXML which root element to keep and whether to splice in the evPrestDesacordo
    ''' detail. ComprovanteEntrega keeps distDFeInt alone, while Desacordo keeps eventoCTe plus the
    ''' detail.
    ''' </summary>
    Private Enum enuTipoCTe
        ComprovanteEntrega
        Desacordo
    End Enum

    ''' <summary>
    ''' Passed to ManifestacaoDestinatarioXML to choose the root it keeps. The consultation and
    ''' download builders both pass ConsultaNFDest, because both produce a distDFeInt request, and
    ''' only EventoManifestaDestinat triggers the detEvento splice.
    ''' </summary>
    Private Enum enuTipoManifestacaoDestinatario
        ConsultaNFDest
        DownloadNFe
        EventoManifestaDestinat
    End Enum
#End Region

#Region "[ CONFIGURACAO ]"
    ''' <summary>
    ''' Loads every configuration section in a fixed order. BuscaConfigLicenca has to come before
    ''' BuscaConfigEnvioNFe, because the latter does nothing unless id_perfil_cliente is above zero
    ''' and it queries with the credentials the licence section supplies. A section that throws
    ''' stops the sequence, so the sections after it keep their previous values.
    ''' </summary>
    Public Sub BuscaConfigNFe() Implements ISollaVia.BuscaConfigNFe
        Try
            BuscaConfigServer()
            BuscaConfigLicenca()
            BuscaConfigDiretorio()
            BuscaConfigCertificado()
            BuscaConfigComunicacao()
            BuscaConfigEnvioNFe()
            BuscaConfigDanfe()
            BuscaConfigNotificacao()
            BuscaConfigContaEmail() 'Para enviar DANFE por e-mail
        Catch ex As Exception
            ' Only the message survives. The inner methods already prefix it with the section that
            ' failed, but the original exception type and stack trace are dropped here.
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Each BuscaConfig method reads config_nfe.xml on its own. If the file or the section is
    ''' missing, the RalvatraInfo fields keep whatever value they had before. Only the first row
    ''' of a section is read, so a section with no rows throws.
    ''' </summary>
    Public Sub BuscaConfigServer() Implements ISollaVia.BuscaConfigServer
        'Esta rotina pega as configurações do servidor
        Try
            ' ReadXml infers one table per section element of the file (servidor, licenca and so
            ' on), each row holding that section's child values as string columns.
            Dim objDataset As New DataSet
            objDataset.DataSetName = "config_nfe"
            ' The relative path resolves against the process's current directory. When the file is
            ' absent the DataSet stays empty and the IndexOf check below skips the section.
            If File.Exists("config_nfe.xml") = True Then
                objDataset.ReadXml("config_nfe.xml")
            End If
            ' IndexOf returns -1 for a table that ReadXml did not create, which is how a missing
            ' section is told apart from a present one.
            If objDataset.Tables.IndexOf("servidor") >= 0 Then
                ' Values arrive as strings from the inferred table. CStr on a DBNull cell throws
                ' and surfaces as the wrapped message below.
                RalvatraInfo.url_base = CStr(objDataset.Tables("servidor").Rows(0)("url_base"))
                RalvatraInfo.porta_base = CStr(objDataset.Tables("servidor").Rows(0)("porta_base"))
            End If
        Catch ex As Exception
            Throw New Exception("Erro na busca da Configuração do Servidor. Descrição: " & ex.Message)
        End Try
    End Sub

    Public Sub BuscaConfigLicenca() Implements ISollaVia.BuscaConfigLicenca
        Try
            Dim objDataset As New DataSet
            objDataset.DataSetName = "config_nfe"
            If File.Exists("config_nfe.xml") = True Then
                objDataset.ReadXml("config_nfe.xml")
            End If
            If objDataset.Tables.IndexOf("licenca") >= 0 Then
                ' The licence row supplies the profile id and database login used by most queries
                ' in this class. A failure part way through leaves the fields already assigned
                ' changed and the rest at their old values.
                RalvatraInfo.id_perfil_cliente = CInt(objDataset.Tables("licenca").Rows(0)("id_perfil_cliente"))
                RalvatraInfo.nome = CStr(objDataset.Tables("licenca").Rows(0)("nome"))
                RalvatraInfo.log_sequencia = CInt(objDataset.Tables("licenca").Rows(0)("log_sequencia"))
                RalvatraInfo.usuario_db = CStr(objDataset.Tables("licenca").Rows(0)("usuario_db"))
                RalvatraInfo.senha_db = CStr(objDataset.Tables("licenca").Rows(0)("senha_db"))
                RalvatraInfo.versao_cliente = CStr(objDataset.Tables("licenca").Rows(0)("versao_cliente"))
                ' CDate parses with the current culture, so the stored date text must match the
                ' machine's date order.
                RalvatraInfo.dataverificacao = CDate(objDataset.Tables("licenca").Rows(0)("dataverificacao"))
                ' The seven fields above fill positions zero to six, so an eighth column means the
                ' optional manifestacaoautomatica flag is present in the file. Files written
                ' without it keep whatever value the flag had before.
                If objDataset.Tables("licenca").Rows(0).ItemArray.Count > 7 Then
                    RalvatraInfo.manifestacaoautomatica = CBool(objDataset.Tables("licenca").Rows(0)("manifestacaoautomatica"))
                End If

                'Buscando CNPJ do cliente
                Dim objComando As New MySqlCommand
                Dim strComando As String = String.Empty
                ' coalesce turns a NULL cnpj into an empty string, so a profile without CNPJ
                ' yields an empty cnpj_perfil_cliente rather than a conversion error. The CT-e
                ' builders later copy this value into their requests.
                strComando = "select coalesce(p.cnpj,'') from perfil_cliente p " & _
                             "where p.id_perfil_cliente = " & RalvatraInfo.id_perfil_cliente.ToString
                ' This query connects with the credentials read a few lines above, so it depends
                ' on usuario_db and senha_db coming from the same licence row.
                objComando = DataBase.CriarCommand(strComando, RalvatraInfo.usuario_db, RalvatraInfo.senha_db)
                RalvatraInfo.cnpj_perfil_cliente = CStr(DataBase.ExecuteScalar(objComando))
            End If
        Catch ex As Exception
            Throw New Exception("Erro na busca da Configuração da Licença. Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' These folders are the roots for the files written here. diretorio_envio receives NF-e send
    ''' lots, diretorio_xmlsemassinado the unsigned event and request files, and
    ''' diretorio_xmlassinado the copies of authorised NF-e used by cancellations and correction
    ''' letters.
    ''' </summary>
    Public Sub BuscaConfigDiretorio() Implements ISollaVia.BuscaConfigDiretorio
        Try
            Dim objDataset As New DataSet
            objDataset.DataSetName = "config_nfe"
            If File.Exists("config_nfe.xml") = True Then
                objDataset.ReadXml("config_nfe.xml")
            End If
            If objDataset.Tables.IndexOf("diretorio") >= 0 Then
                RalvatraInfo.diretorio_saida = CStr(objDataset.Tables("diretorio").Rows(0)("diretorio_saida"))
                RalvatraInfo.diretorio_entrada = CStr(objDataset.Tables("diretorio").Rows(0)("diretorio_entrada"))
                RalvatraInfo.diretorio_xmlsemassinado = CStr(objDataset.Tables("diretorio").Rows(0)("diretorio_xmlsemassinado"))
                RalvatraInfo.diretorio_xmlassinado = CStr(objDataset.Tables("diretorio").Rows(0)("diretorio_xmlassinado"))
                RalvatraInfo.diretorio_validacao = CStr(objDataset.Tables("diretorio").Rows(0)("diretorio_validacao"))
                RalvatraInfo.diretorio_envio = CStr(objDataset.Tables("diretorio").Rows(0)("diretorio_envio"))
                RalvatraInfo.diretorio_comunicacao = CStr(objDataset.Tables("diretorio").Rows(0)("diretorio_comunicacao"))
            End If
        Catch ex As Exception
            Throw New Exception("Erro na busca da Configuração do Diretório. Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' A present certificado section resets semcertificado to False first, so the flag is True only
    ''' when the file says so. When the section is absent, both certificate fields keep their
    ''' earlier values.
    ''' </summary>
    Public Sub BuscaConfigCertificado() Implements ISollaVia.BuscaConfigCertificado
        Try
            Dim objDataset As New DataSet
            objDataset.DataSetName = "config_nfe"
            If File.Exists("config_nfe.xml") = True Then
                objDataset.ReadXml("config_nfe.xml")
            End If

            If objDataset.Tables.IndexOf("certificado") >= 0 Then
                RalvatraInfo.semcertificado = False
                'Esta verificação foi utilizada pq exitia essa coluna no banco de produção que já subiu e saiu desse sem essa
                If objDataset.Tables("certificado").Columns.Contains("semcertificado") = True Then
                    RalvatraInfo.semcertificado = CBool(objDataset.Tables("certificado").Rows(0)("semcertificado"))
                End If
                ' The subject is cleared before the optional read, so a file without
                ' subjectcertificado leaves no subject from an earlier load in place. When
                ' semcertificado is True this block is skipped and the old subject stays
                ' untouched.
                If RalvatraInfo.semcertificado = False Then
                    RalvatraInfo.subjectcertificado = String.Empty
                    If objDataset.Tables("certificado").Columns.Contains("subjectcertificado") = True Then
                        RalvatraInfo.subjectcertificado = CStr(objDataset.Tables("certificado").Rows(0)("subjectcertificado"))
                    End If
                End If
            End If
        Catch ex As Exception
            Throw New Exception("Erro na busca da Configuração do Certificado. Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the single danfe flag. CBool accepts the "true"/"false" text that the inferred table
    ''' holds and throws on other text.
    ''' </summary>
    Public Sub BuscaConfigDanfe() Implements ISollaVia.BuscaConfigDanfe
        'Esta rotina pega as configurações de emissao do DANFe
        Try
            Dim objDataset As New DataSet
            objDataset.DataSetName = "config_nfe"
            If File.Exists("config_nfe.xml") = True Then
                objDataset.ReadXml("config_nfe.xml")
            End If

            If objDataset.Tables.IndexOf("danfe") >= 0 Then
                RalvatraInfo.visualizardanfe_antes_enviorfb = CBool(objDataset.Tables("danfe").Rows(0)("visualizardanfe_antes_enviorfb"))
            End If
        Catch ex As Exception
            Throw New Exception("Erro na busca da Configuração de Visualização do DANFE. Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Each of the three flags is read from the first notificacao row. A missing column throws,
    ''' because the inferred table has no such column to index.
    ''' </summary>
    Public Sub BuscaConfigNotificacao() Implements ISollaVia.BuscaConfigNotificacao
        'Esta rotina pega as configurações de Notificações
        Try
            Dim objDataset As New DataSet
            objDataset.DataSetName = "config_nfe"
            If File.Exists("config_nfe.xml") = True Then
                objDataset.ReadXml("config_nfe.xml")
            End If

            If objDataset.Tables.IndexOf("notificacao") >= 0 Then
                RalvatraInfo.desabilitar_informacao = CBool(objDataset.Tables("notificacao").Rows(0)("desabilitar_informacao"))
                RalvatraInfo.desabilitar_aviso = CBool(objDataset.Tables("notificacao").Rows(0)("desabilitar_aviso"))
                RalvatraInfo.desabilitar_erro = CBool(objDataset.Tables("notificacao").Rows(0)("desabilitar_erro"))
            End If
        Catch ex As Exception
            Throw New Exception("Erro na busca da Configuração de Notificação do sistema. Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the other readers this one also calls ConfigContaEmailDAL, so a decryption failure is
    ''' reported under this method's message too.
    ''' </summary>
    Public Sub BuscaConfigContaEmail() Implements ISollaVia.BuscaConfigContaEmail
        'Esta rotina pega as configurações da Conta E-mail utilizado para enviar DANFe por e-mail
        Try
            Dim objDataset As New DataSet
            objDataset.DataSetName = "config_nfe"
            ' Same guard as the other readers, written on one line. An absent file still leaves an
            ' empty DataSet.
            If File.Exists("config_nfe.xml") = True Then objDataset.ReadXml("config_nfe.xml")

            If objDataset.Tables.IndexOf("contaemail") >= 0 Then
                RalvatraInfo.contaemailvalidado = CBool(objDataset.Tables("contaemail").Rows(0)("contaemailvalidado"))
                RalvatraInfo.email = CStr(objDataset.Tables("contaemail").Rows(0)("email"))
                RalvatraInfo.nomeexibicaoemail = CStr(objDataset.Tables("contaemail").Rows(0)("nomeexibicaoemail"))
                Dim objConfigContaEmailDAL As New ConfigContaEmailDAL
                ' The stored password is decrypted here, so the file holds the encrypted form
                ' and RalvatraInfo.senha the plain one.
                RalvatraInfo.senha = objConfigContaEmailDAL.Decrypt(CStr(objDataset.Tables("contaemail").Rows(0)("senha")))
                ' The port is kept as text. No numeric or range check is made here, so a bad port
                ' only fails where it is used.
                RalvatraInfo.smtp = CStr(objDataset.Tables("contaemail").Rows(0)("smtp"))
                RalvatraInfo.porta = CStr(objDataset.Tables("contaemail").Rows(0)("porta"))
                RalvatraInfo.ssl = CBool(objDataset.Tables("contaemail").Rows(0)("ssl"))
                RalvatraInfo.assinaturaimagem = CStr(objDataset.Tables("contaemail").Rows(0)("assinaturaimagem"))
                RalvatraInfo.assinaturatexto = CStr(objDataset.Tables("contaemail").Rows(0)("assinaturatexto"))
            End If
        Catch ex As Exception
            Throw New Exception("Erro na busca da Configuração de Visualização do DANFE. Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Copies ip_cliente and ping as plain text from the first comunicacao row.
    ''' </summary>
    Public Sub BuscaConfigComunicacao() Implements ISollaVia.BuscaConfigComunicacao
        Try
            Dim objDataset As New DataSet
            objDataset.DataSetName = "config_nfe"
            If File.Exists("config_nfe.xml") = True Then
                objDataset.ReadXml("config_nfe.xml")
            End If
            If objDataset.Tables.IndexOf("comunicacao") >= 0 Then
                RalvatraInfo.ip_cliente = CStr(objDataset.Tables("comunicacao").Rows(0)("ip_cliente"))
                RalvatraInfo.ping = CStr(objDataset.Tables("comunicacao").Rows(0)("ping"))
            End If
        Catch ex As Exception
            Throw New Exception("Erro na busca da Configuração do Certificado. Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the envionfe section through DataBase.RetornaXMLConfiguracao. When the section is
    ''' missing it is rebuilt from perfil_cliente and saved into config_nfe.xml. Every later run
    ''' then reads that cached copy and no longer sees changes made to the profile row, until the
    ''' section is removed from the file.
    ''' </summary>
    Public Sub BuscaConfigEnvioNFe() Implements ISollaVia.BuscaConfigEnvioNFe
        Try
            Dim objDatasetEnvioNFe As New DataSet

            objDatasetEnvioNFe = DataBase.RetornaXMLConfiguracao("config_nfe", "config_nfe.xml")

            ' A profile id of zero or less means no licence was loaded. The whole section is then
            ' skipped, leaving the previous values in RalvatraInfo.
            If RalvatraInfo.id_perfil_cliente > 0 Then
                If objDatasetEnvioNFe.Tables.IndexOf("envionfe") < 0 Then
                    ' Columns are added without a type, so each holds strings. The CInt and CBool
                    ' conversions further down parse them.
                    Dim objDataTableEnvioNFe As New DataTable("envionfe")
                    objDataTableEnvioNFe.Columns.Add("contador_lote")
                    objDataTableEnvioNFe.Columns.Add("nfe_serie_ambiente_4")
                    objDataTableEnvioNFe.Columns.Add("nfe_nro_ambiente_4")
                    objDataTableEnvioNFe.Columns.Add("svan_ativo")
                    objDataTableEnvioNFe.Columns.Add("svrs_ativo")
                    objDataTableEnvioNFe.Columns.Add("scan_ativo")
                    objDataTableEnvioNFe.Columns.Add("dpec_ativo")
                    objDataTableEnvioNFe.Columns.Add("uf")

                    objDatasetEnvioNFe.Tables.Add(objDataTableEnvioNFe)

                    Dim strInsertSQL As String
                    ' The where clause fixes the profile id, so the reader yields the rows of that
                    ' one profile. The order by only matters if more than one row matches.
                    strInsertSQL = "select contador_lote, nfe_serie_ambiente_4, nfe_nro_ambiente_4, svan_ativo, svrs_ativo, scan_ativo, dpec_ativo, uf " & _
                                   "from perfil_cliente " & _
                                   "where id_perfil_cliente = " & RalvatraInfo.id_perfil_cliente.ToString & " " & _
                                   "order by nome"

                    Dim objCMDSearch As MySqlCommand
                    objCMDSearch = DataBase.CriarCommand(strInsertSQL, RalvatraInfo.usuario_db, RalvatraInfo.senha_db)

                    Using objReader As MySqlDataReader = DataBase.ExecuteReader(objCMDSearch)
                        While objReader.Read
                            Dim nRow As DataRow = objDatasetEnvioNFe.Tables("envionfe").NewRow()
                            nRow("contador_lote") = objReader("contador_lote")
                            nRow("nfe_serie_ambiente_4") = objReader("nfe_serie_ambiente_4")
                            nRow("nfe_nro_ambiente_4") = objReader("nfe_nro_ambiente_4")
                            nRow("svan_ativo") = objReader("svan_ativo")
                            nRow("svrs_ativo") = objReader("svrs_ativo")
                            nRow("scan_ativo") = objReader("scan_ativo")
                            nRow("dpec_ativo") = objReader("dpec_ativo")
                            nRow("uf") = objReader("uf")
                            objDatasetEnvioNFe.Tables("envionfe").Rows.Add(nRow)
                            ' The file is rewritten after each row is added, so rows already
                            ' copied are persisted even if a later row fails.
                            DataBase.GravaXMLConfiguracao(objDatasetEnvioNFe, "config_nfe.xml")
                        End While
                    End Using
                End If

                ' Only the first row is used. If the query found no rows, the table stays empty
                ' and is never saved, Rows(0) throws, and the next run queries the database again.
                RalvatraInfo.contador_lote = CInt(objDatasetEnvioNFe.Tables("envionfe").Rows(0)("contador_lote"))
                RalvatraInfo.nfe_serie_ambiente_4 = CInt(objDatasetEnvioNFe.Tables("envionfe").Rows(0)("nfe_serie_ambiente_4"))
                RalvatraInfo.nfe_nro_ambiente_4 = CInt(objDatasetEnvioNFe.Tables("envionfe").Rows(0)("nfe_nro_ambiente_4"))
                RalvatraInfo.svan_ativo = CBool(objDatasetEnvioNFe.Tables("envionfe").Rows(0)("svan_ativo"))
                RalvatraInfo.svrs_ativo = CBool(objDatasetEnvioNFe.Tables("envionfe").Rows(0)("svrs_ativo"))
                RalvatraInfo.scan_ativo = CBool(objDatasetEnvioNFe.Tables("envionfe").Rows(0)("scan_ativo"))
                RalvatraInfo.dpec_ativo = CBool(objDatasetEnvioNFe.Tables("envionfe").Rows(0)("dpec_ativo"))
                RalvatraInfo.uf = CStr(objDatasetEnvioNFe.Tables("envionfe").Rows(0)("uf"))
            End If
        Catch ex As Exception
            Throw New Exception("Erro na busca da Configuração de Envio da NF-e. Descrição: " & ex.Message)
        End Try
    End Sub
#End Region

#Region "[SUSPENDE]"

    ''' <summary>
    ''' Marks one pending row as suspended so the matching Busca query stops returning it.
    ''' xml_receita gets suspensa = 1, while its queries require 0. The other tables get 4 in the
    ''' column their query tests: statussolicitacao, or pedidodownload for manifestacaodestinatario.
    ''' Both the profile id and the row id must match, so an id belonging to another profile changes
    ''' nothing.
    ''' </summary>
    Public Sub Suspende(ByVal penuTabelaSuspensao As enuTabelaSuspensao, ByVal pintId As Integer) Implements ISollaVia.Suspende
        Try
            Dim strComando As String = String.Empty
            If penuTabelaSuspensao = enuTabelaSuspensao.XMLReceita Then
                strComando = "update xml_receita set suspensa = 1 " & _
                             "where id_perfil_cliente = " & RalvatraInfo.id_perfil_cliente.ToString & " " & _
                             "and id_xml_receita = " & pintId.ToString()
            ElseIf penuTabelaSuspensao = enuTabelaSuspensao.NFeConsultaDest Then
                strComando = "update nfeconsultadest set statussolicitacao = 4 " & _
                             "where id_perfil_cliente = " & RalvatraInfo.id_perfil_cliente.ToString & " " & _
                             "and id_nfeconsultadest = " & pintId.ToString()
            ElseIf penuTabelaSuspensao = enuTabelaSuspensao.NFeRecepcaoEvento Then
                strComando = "update nferecepcaoevento set statussolicitacao = 4 " & _
                             "where id_perfil_cliente = " & RalvatraInfo.id_perfil_cliente.ToString & " " & _
                             "and id_nferecepcaoevento = " & pintId.ToString()
            ElseIf penuTabelaSuspensao = enuTabelaSuspensao.ManifestacaoDestinatario Then
                strComando = "update manifestacaodestinatario set pedidodownload = 4 " & _
                             "where id_perfil_cliente = " & RalvatraInfo.id_perfil_cliente.ToString & " " & _
                             "and id_manifestacaodestinatario = " & pintId.ToString()
            ElseIf penuTabelaSuspensao = enuTabelaSuspensao.CTeComprovanteEntrega Then
                strComando = "update ctecomprovanteentrega set statussolicitacao = 4 " & _
                             "where id_perfil_cliente = " & RalvatraInfo.id_perfil_cliente.ToString & " " & _
                             "and id_ctecomprovanteentrega = " & pintId.ToString()
            ElseIf penuTabelaSuspensao = enuTabelaSuspensao.CTeDesacordo Then
                strComando = "update ctedesacordo set statussolicitacao = 4 " & _
                             "where id_perfil_cliente = " & RalvatraInfo.id_perfil_cliente.ToString & " " & _
                             "and id_ctedesacordo = " & pintId.ToString()
            End If

            ' An enum value with no branch above leaves the command empty, and the method returns
            ' without touching the database.
            If Not String.IsNullOrEmpty(strComando) Then
                ' This update connects with the fixed "ralvatra" login instead of the usuario_db
                ' and senha_db loaded from the licence. The destinatário and CT-e queries below do
                ' the same.
                Dim objComando As MySqlCommand = DataBase.CriarCommand(strComando, "ralvatra", "DB_PASSWORD_PLACEHOLDER")
                DataBase.ExecuteNonQuery(objComando)
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

#End Region

#Region "[ ENVIO NF-e ]"
    ''' <summary>
    ''' Collects NF-e of tipo 0 that are not suspended, have no receipt yet, and have a send status
    ''' of 108, 109 or 1. For each one, RetornaDadosNFe writes the send lot to diretorio_envio and
    ''' reads versao, uf and modelo back out of that file before the object is added to the list.
    ''' </summary>
    Public Function BuscaEnvioNFe() As List(Of NFeInfo) Implements ISollaVia.BuscaEnvioNFe
        Try
            Dim strQuery As String = "select id_xml_receita, nota_fiscal, nf_serie, chave_nfe, recibo_envio, " & _
                                     "tipo_ambiente, nfe_envio_xml, contingencia " & _
                                     "from xml_receita " & _
                                     "where id_perfil_cliente = " & RalvatraInfo.id_perfil_cliente.ToString() & " " & _
                                     "And tipo = 0 And suspensa = 0 And recibo_envio Is null And nfe_envio_status in (108,109,1) "

            Dim objCMDSearch As MySqlCommand
            objCMDSearch = DataBase.CriarCommand(strQuery, RalvatraInfo.usuario_db, RalvatraInfo.senha_db)

            Dim lstNfeInfo As New List(Of NFeInfo)
            Dim nNFe As NFeInfo

            Using objReader As MySqlDataReader = DataBase.ExecuteReader(objCMDSearch)
                While objReader.Read()
                    nNFe = New NFeInfo()
                    ' CInt throws on a NULL id, nota or serie, and that aborts the whole batch.
                    nNFe.id_xml_receita = CInt(objReader("id_xml_receita"))
                    nNFe.nota_fiscal = CInt(objReader("nota_fiscal"))
                    nNFe.nf_serie = CInt(objReader("nf_serie"))
                    ' The "NFe" prefix becomes part of every file name built from chave_nfe.
                    ' RetornaDadosNFe strips it again before querying by key.
                    nNFe.chave_nfe = "NFe" & objReader("chave_nfe").ToString()
                    ' recibo_envio is always NULL in this query, and ToString on DBNull gives an
                    ' empty string, so the object carries "".
                    nNFe.recibo_envio = objReader("recibo_envio").ToString()
                    nNFe.tipo_ambiente = objReader("tipo_ambiente").ToString()
                    ' CStr on a NULL nfe_envio_xml throws. The column must hold a well-formed
                    ' document, because RetornaDadosNFe parses it as XML.
                    nNFe.nfe_envio_xml = CStr(objReader("nfe_envio_xml"))
                    ' The name comes from the current time in the machine's default format with
                    ' "/", spaces and ":" stripped. For a dd/MM/yyyy HH:mm:ss culture that gives
                    ' NOTASFISCAISddMMyyyy_HHmmss.txt, so two rows read within the same second get
                    ' the same name.
                    nNFe.arquivo = "NOTASFISCAIS" & DateTime.Now.ToString().Replace("/", "").Replace(" ", "_").Replace(":", "") & ".txt"
                    ' The per-note folder is shared by the send lot, the cancellation, the
                    ' correction letter and the signed copy of the same note. For example, serie 1
                    ' and nota 250 give Serie_1-Nota_250.
                    nNFe.diretorioserienota = "Serie_" & nNFe.nf_serie.ToString() & "-" & "Nota_" & nNFe.nota_fiscal.ToString()
                    nNFe.contingencia = objReader("contingencia").ToString()
                    nNFe.tipo = 0

                    ' The object is passed ByRef, so versao, uf and modelo set inside are visible
                    ' on the object added next.
                    Me.RetornaDadosNFe(nNFe)

                    lstNfeInfo.Add(nNFe)
                End While
            End Using

            Return lstNfeInfo
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
#End Region

#Region "[RETORNO NF-e]"

    ''' <summary>
    ''' Collects sent NF-e (tipo 0, receipt present) that still await a result: retorno status NULL
    ''' or '105'. The field mapping matches BuscaEnvioNFe. RetornaDadosNFe deletes and rewrites the
    ''' same -env-lot.xml file on each call.
    ''' </summary>
    Public Function BuscaRetornoNFe() As List(Of NFeInfo) Implements ISollaVia.BuscaRetornoNFe
        Try
            Dim strComando As String = "select id_xml_receita, nota_fiscal, nf_serie, chave_nfe, recibo_envio, " & _
                                       "tipo_ambiente, nfe_envio_xml, contingencia " & _
                                       "from xml_receita " & _
                                       "where id_perfil_cliente = " & RalvatraInfo.id_perfil_cliente.ToString() & " " & _
                                       "And tipo = 0 " & _
                                       "And suspensa = 0 " & _
                                       "And recibo_envio Is Not null " & _
                                       "And (nfe_retorno_status Is null Or nfe_retorno_status = '105')"

            Dim objCMDSearch As MySqlCommand
            objCMDSearch = DataBase.CriarCommand(strComando, RalvatraInfo.usuario_db, RalvatraInfo.senha_db)

            Dim lstNfeRetorno As New List(Of NFeInfo)
            Dim nNFeRetorno As NFeInfo

            Using objReader As MySqlDataReader = DataBase.ExecuteReader(objCMDSearch)
                While objReader.Read()
                    nNFeRetorno = New NFeInfo()

                    nNFeRetorno.id_xml_receita = CInt(objReader("id_xml_receita"))
                    nNFeRetorno.nota_fiscal = CInt(objReader("nota_fiscal"))
                    nNFeRetorno.nf_serie = CInt(objReader("nf_serie"))
                    nNFeRetorno.chave_nfe = "NFe" & objReader("chave_nfe").ToString()
                    nNFeRetorno.recibo_envio = objReader("recibo_envio").ToString()
                    nNFeRetorno.tipo_ambiente = objReader("tipo_ambiente").ToString()
                    nNFeRetorno.nfe_envio_xml = CStr(objReader("nfe_envio_xml"))
                    ' Same time-based name as in BuscaEnvioNFe. It is recomputed here, so it
                    ' differs from the one produced when the note was sent.
                    nNFeRetorno.arquivo = "NOTASFISCAIS" & DateTime.Now.ToString().Replace("/", "").Replace(" ", "_").Replace(":", "") & ".txt"
                    nNFeRetorno.diretorioserienota = "Serie_" & nNFeRetorno.nf_serie.ToString() & "-" & "Nota_" & nNFeRetorno.nota_fiscal.ToString()
                    nNFeRetorno.contingencia = objReader("contingencia").ToString()
                    nNFeRetorno.tipo = 0

                    Me.RetornaDadosNFe(nNFeRetorno)

                    lstNfeRetorno.Add(nNFeRetorno)
                End While
            End Using
            Return lstNfeRetorno
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

#End Region

#Region "[INUTILIZACAO NF-E]"

    ''' <summary>
    ''' Collects inutilização requests (tipo 2) that are not suspended, have no envio_fim, and have
    ''' a retorno status of NULL, 108 or 109. This method does not go through RetornaDadosNFe. It
    ''' parses the stored request text, fills in the Id attribute and the version, and writes the
    ''' file itself under diretorio_xmlsemassinado, in one folder per row id.
    ''' </summary>
    Public Function BuscaInutilizacaoNFe() As List(Of NFeInutilizacao) Implements ISollaVia.BuscaInutilizacaoNFe
        Try
            Dim strQuery As String = "select id_xml_receita, nota_fiscal, nf_serie, recibo_envio, tipo_ambiente, nfe_envio_xml, contingencia " & _
                                     "from xml_receita " & _
                                     "where id_perfil_cliente = " & RalvatraInfo.id_perfil_cliente.ToString() & " " & _
                                     "and tipo = 2 " & _
                                     "and suspensa = 0 " & _
                                     "and envio_fim is null " & _
                                     "and (nfe_retorno_status is null or nfe_retorno_status in (108,109))"

            Dim objCMDSearch As MySqlCommand
            objCMDSearch = DataBase.CriarCommand(strQuery, RalvatraInfo.usuario_db, RalvatraInfo.senha_db)

            Dim lstNfeInutilizacao As New List(Of NFeInutilizacao)

            Using objReader As MySqlDataReader = DataBase.ExecuteReader(objCMDSearch)
                While objReader.Read()
                    Dim nNfeInutilizacao As New NFeInutilizacao

                    nNfeInutilizacao.id_xml_receita = CInt(objReader("id_xml_receita"))
                    nNfeInutilizacao.recibo_envio = objReader("recibo_envio").ToString()
                    nNfeInutilizacao.tipo_ambiente = objReader("tipo_ambiente").ToString()

                    ' A leading "?" marks a stored template. Substring(0, 1) throws on an empty
                    ' column, so a NULL or empty nfe_envio_xml aborts the batch.
                    If Convert.ToString(objReader("nfe_envio_xml")).Substring(0, 1) = "?" Then
                        ' Drops the "?" marker. Text without the marker is used exactly as stored.
                        nNfeInutilizacao.nfe_envio_xml = Convert.ToString(objReader("nfe_envio_xml")).Remove(0, 1).ToString()
                        ' Remove cuts "<cUF>" plus the two characters after it, but the Insert
                        ' position is computed on the text before that cut. With "<cUF>XX</cUF>"
                        ' at position p, "</cUF>" sits at p + 7, so the insert lands at p and
                        ' yields "<cUF>35</cUF>". This lines up only when the stored value is
                        ' exactly two characters long.
                        nNfeInutilizacao.nfe_envio_xml = Convert.ToString(nNfeInutilizacao.nfe_envio_xml).Remove(Convert.ToString(nNfeInutilizacao.nfe_envio_xml).IndexOf("<cUF>"), 7).Insert(Convert.ToString(nNfeInutilizacao.nfe_envio_xml).IndexOf("</cUF>") - 7, "<cUF>35")
                    Else
                        nNfeInutilizacao.nfe_envio_xml = Convert.ToString(objReader("nfe_envio_xml"))
                    End If

                    'Procurando elementos dentro do campo nfe_envio_xml
                    nNfeInutilizacao.serie = CInt(nNfeInutilizacao.nfe_envio_xml.Substring(nNfeInutilizacao.nfe_envio_xml.IndexOf("<serie>") + 7, nNfeInutilizacao.nfe_envio_xml.IndexOf("</serie>") - (nNfeInutilizacao.nfe_envio_xml.IndexOf("<serie>") + 7)))
                    ' Each field is the text between the first opening tag and the first closing
                    ' tag: start = IndexOf("<cUF>") + 5, length = IndexOf("</cUF>") - start. A
                    ' missing tag makes IndexOf return -1, and the Substring call then throws or
                    ' cuts the wrong text.
                    nNfeInutilizacao.uf = CInt(nNfeInutilizacao.nfe_envio_xml.Substring(nNfeInutilizacao.nfe_envio_xml.IndexOf("<cUF>") + 5, nNfeInutilizacao.nfe_envio_xml.IndexOf("</cUF>") - (nNfeInutilizacao.nfe_envio_xml.IndexOf("<cUF>") + 5)))
                    nNfeInutilizacao.ano = CInt(nNfeInutilizacao.nfe_envio_xml.Substring(nNfeInutilizacao.nfe_envio_xml.IndexOf("<ano>") + 5, nNfeInutilizacao.nfe_envio_xml.IndexOf("</ano>") - (nNfeInutilizacao.nfe_envio_xml.IndexOf("<ano>") + 5)))
                    nNfeInutilizacao.modelo = CInt(nNfeInutilizacao.nfe_envio_xml.Substring(nNfeInutilizacao.nfe_envio_xml.IndexOf("<mod>") + 5, nNfeInutilizacao.nfe_envio_xml.IndexOf("</mod>") - (nNfeInutilizacao.nfe_envio_xml.IndexOf("<mod>") + 5)))
                    ' The +8 skips the eight characters of "<nNFIni>". The +7 and +5 in the lines
                    ' around it match their shorter tags in the same way.
                    nNfeInutilizacao.notainicial = CInt(nNfeInutilizacao.nfe_envio_xml.Substring(nNfeInutilizacao.nfe_envio_xml.IndexOf("<nNFIni>") + 8, nNfeInutilizacao.nfe_envio_xml.IndexOf("</nNFIni>") - (nNfeInutilizacao.nfe_envio_xml.IndexOf("<nNFIni>") + 8)))
                    nNfeInutilizacao.notafinal = CInt(nNfeInutilizacao.nfe_envio_xml.Substring(nNfeInutilizacao.nfe_envio_xml.IndexOf("<nNFFin>") + 8, nNfeInutilizacao.nfe_envio_xml.IndexOf("</nNFFin>") - (nNfeInutilizacao.nfe_envio_xml.IndexOf("<nNFFin>") + 8)))
                    'Preparando nome do diretório que será utilizado para gravação dos arquivos de inutilização de NF-e
                    nNfeInutilizacao.arquivo = "INUTILIZACAO_ID" & nNfeInutilizacao.id_xml_receita.ToString() & "_" & DateTime.Now.ToString().Replace("/", "").Replace(" ", "_").Replace(":", "")
                    ' One folder per xml_receita id keeps all files of a request together. The
                    ' time-stamped file name means each run adds a new file rather than replacing
                    ' the previous one.
                    nNfeInutilizacao.diretorioinutilizacao = "nfeinutilizacao_ID" & nNfeInutilizacao.id_xml_receita.ToString()
                    nNfeInutilizacao.contingencia = objReader("contingencia").ToString()
                    nNfeInutilizacao.tipo = 2
                    ' justificativa and cnpj are cut from the text the same way, taking the first
                    ' <xJust> and <CNPJ> elements.
                    nNfeInutilizacao.justificativa = nNfeInutilizacao.nfe_envio_xml.Substring(nNfeInutilizacao.nfe_envio_xml.IndexOf("<xJust>") + 7, nNfeInutilizacao.nfe_envio_xml.IndexOf("</xJust>") - (nNfeInutilizacao.nfe_envio_xml.IndexOf("<xJust>") + 7))
                    nNfeInutilizacao.cnpj = nNfeInutilizacao.nfe_envio_xml.Substring(nNfeInutilizacao.nfe_envio_xml.IndexOf("<CNPJ>") + 6, nNfeInutilizacao.nfe_envio_xml.IndexOf("</CNPJ>") - (nNfeInutilizacao.nfe_envio_xml.IndexOf("<CNPJ>") + 6))
                    ' The fixed Id text in the template becomes "ID" + uf + ano + cnpj padded to
                    ' 14 + modelo + serie padded to 3 + first and last numbers padded to 9 each.
                    ' For uf 41, ano 23, cnpj 123, modelo 55, serie 1 and notes 10 to 12 this
                    ' gives ID41230000000000012355001000000010000000012. uf, ano and modelo went
                    ' through CInt and are not padded, so any leading zero in them is lost. If the
                    ' template lacks that exact Id text, nothing is replaced.
                    nNfeInutilizacao.nfe_envio_xml = Convert.ToString(nNfeInutilizacao.nfe_envio_xml).Replace("Id=""ID7893274983""", "Id=""ID" & nNfeInutilizacao.uf.ToString() & nNfeInutilizacao.ano.ToString() & Right(Convert.ToString("00000000000000" & nNfeInutilizacao.cnpj.ToString()), 14) & nNfeInutilizacao.modelo.ToString() & Right(Convert.ToString("000" & nNfeInutilizacao.serie.ToString()), 3) & Right(Convert.ToString("000000000" & nNfeInutilizacao.notainicial.ToString()), 9) & Right(Convert.ToString("000000000" & nNfeInutilizacao.notafinal.ToString()), 9) & """")
                    ' A template carrying versao="1.07" is raised to versao="4.00". Any other
                    ' version attribute is left as it is.
                    nNfeInutilizacao.nfe_envio_xml = nNfeInutilizacao.nfe_envio_xml.Replace("versao=""1.07""", "versao=""4.00""")

                    Dim doc1 As New System.Xml.XmlDocument
                    ' LoadXml checks that the patched text is well-formed and lets Save rewrite it
                    ' without indentation. Malformed text throws here and aborts the batch.
                    doc1.LoadXml(nNfeInutilizacao.nfe_envio_xml.ToString)

                    Dim strDiretorio As String = String.Empty
                    Dim strArquivo As String = String.Empty
                    strDiretorio = RalvatraInfo.diretorio_xmlsemassinado & Path.DirectorySeparatorChar & nNfeInutilizacao.diretorioinutilizacao
                    strArquivo = nNfeInutilizacao.arquivo & ".xml"

                    ' CreateDirectory also creates missing parent folders along the path.
                    If Not IO.Directory.Exists(strDiretorio) Then
                        IO.Directory.CreateDirectory(strDiretorio)
                    End If

                    ' The name carries a timestamp, so this delete only matters when the same row
                    ' is processed twice within one second.
                    If IO.File.Exists(strDiretorio & Path.DirectorySeparatorChar & strArquivo) Then
                        IO.File.Delete(strDiretorio & Path.DirectorySeparatorChar & strArquivo)
                    End If

                    Dim strNomeArquivoInutilizacao As String = strDiretorio & Path.DirectorySeparatorChar & strArquivo
                    ' A UTF8Encoding built without arguments writes no byte-order mark, and
                    ' Formatting.None adds no indentation or line breaks.
                    Dim objXmlTW As New System.Xml.XmlTextWriter(strNomeArquivoInutilizacao, New UTF8Encoding())
                    objXmlTW.Formatting = System.Xml.Formatting.None
                    doc1.Save(objXmlTW)
                    objXmlTW.Close()

                    lstNfeInutilizacao.Add(nNfeInutilizacao)
                End While
            End Using

            Return lstNfeInutilizacao
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

#End Region

#Region "[CANCELAMENTO NF-E]"

    ''' <summary>
    ''' Collects cancellation events (tipo 1) that are not suspended, have no envio_fim, and have a
    ''' retorno status of NULL, 108 or 109. For each one, RetornaDadosNFe first saves a copy of the
    ''' authorised NF-e being cancelled under diretorio_xmlassinado and takes versao, uf and modelo
    ''' from it. It then writes the event as -can.xml under diretorio_xmlsemassinado.
    ''' </summary>
    Public Function BuscaCancelamentoNFe() As List(Of NFeInfo) Implements ISollaVia.BuscaCancelamentoNFe
        Try
            Dim strQuery As String = "select id_xml_receita, nota_fiscal, nf_serie, chave_nfe, recibo_envio, tipo_ambiente, nfe_envio_xml, contingencia " & _
                                     "from xml_receita " & _
                                     "where id_perfil_cliente = " & RalvatraInfo.id_perfil_cliente.ToString() & " " & _
                                     "and tipo = 1 " & _
                                     "and suspensa = 0 " & _
                                     "and envio_fim is null " & _
                                     "and (nfe_retorno_status is null or nfe_retorno_status in (108,109))"

            Dim objCMDSearch As MySqlCommand
            objCMDSearch = DataBase.CriarCommand(strQuery, RalvatraInfo.usuario_db, RalvatraInfo.senha_db)

            Dim lstNfeInfo As New List(Of NFeInfo)

            Using objReader As MySqlDataReader = DataBase.ExecuteReader(objCMDSearch)
                While objReader.Read()
                    Dim nNfe As New NFeInfo

                    nNfe.id_xml_receita = CInt(objReader("id_xml_receita"))
                    nNfe.nota_fiscal = CInt(objReader("nota_fiscal"))
                    nNfe.nf_serie = CInt(objReader("nf_serie"))
                    nNfe.chave_nfe = "NFe" & objReader("chave_nfe").ToString()
                    nNfe.recibo_envio = objReader("recibo_envio").ToString()
                    nNfe.tipo_ambiente = objReader("tipo_ambiente").ToString()

                    ' The offset defaults to -03:00 and becomes -02:00 when the local zone is in
                    ' daylight saving time at this moment. It is not read from the zone's actual
                    ' UTC offset.
                    Dim strDhEvento As String = "-03:00"
                    If Convert.ToString(objReader("nfe_envio_xml")).Substring(0, 1) = "?" Then
                        ' The current time in the machine's default format has its "/" turned into
                        ' spaces and is then split on spaces. For dd/MM/yyyy HH:mm:ss the parts
                        ' are day, month, year and time, reordered below into
                        ' yyyy-MM-ddTHH:mm:ss-03:00. The result therefore depends on the current
                        ' culture's date order and time format.
                        Dim strDataHoraAtual() As String = Split(Convert.ToString(DateTime.Now).Replace("/", " "), " ", -1)
                        If TimeZoneInfo.Local.IsDaylightSavingTime(DateTime.Now) = True Then
                            strDhEvento = "-02:00"
                        End If

                        Dim strDataHoraAtualFormatada As String = strDataHoraAtual(2) & "-" & strDataHoraAtual(1) & "-" & strDataHoraAtual(0) & "T" & strDataHoraAtual(3) & strDhEvento
                        ' Only templates marked with "?" lose the marker and have every %dhEvento%
                        ' replaced. Unmarked text is stored as is, with no timestamp inserted.
                        nNfe.nfe_envio_xml = Convert.ToString(objReader("nfe_envio_xml")).Remove(0, 1).ToString().Replace("%dhEvento%", strDataHoraAtualFormatada)
                    Else
                        nNfe.nfe_envio_xml = Convert.ToString(objReader("nfe_envio_xml"))
                    End If
                    nNfe.arquivo = "NOTASFISCAIS" & DateTime.Now.ToString().Replace("/", "").Replace(" ", "_").Replace(":", "") & ".txt"
                    nNfe.diretorioserienota = "Serie_" & nNfe.nf_serie.ToString() & "-" & "Nota_" & nNfe.nota_fiscal.ToString()
                    nNfe.contingencia = objReader("contingencia").ToString()
                    nNfe.tipo = 1 'Cancelamento

                    ' tipo is set before this call because RetornaDadosNFe uses it to pick both
                    ' the source lookup and the output file name.
                    Me.RetornaDadosNFe(nNfe)

                    lstNfeInfo.Add(nNfe)
                End While
            End Using

            Return lstNfeInfo
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

#End Region

#Region "[CARTA CORRECAO]"

    ''' <summary>
    ''' Same flow as BuscaCancelamentoNFe, but for correction letters (tipo 3). The authorised NF-e
    ''' is copied to diretorio_xmlassinado and the letter is written as -car.xml.
    ''' </summary>
    Public Function BuscaCartaCorrecao() As List(Of NFeInfo) Implements ISollaVia.BuscaCartaCorrecao
        Try
            Dim strQuery As String = "select id_xml_receita, nota_fiscal, nf_serie, chave_nfe, recibo_envio, tipo_ambiente, nfe_envio_xml, contingencia " & _
                                     "from xml_receita " & _
                                     "where id_perfil_cliente = " & RalvatraInfo.id_perfil_cliente.ToString() & " " & _
                                     "and tipo = 3 " & _
                                     "and suspensa = 0 " & _
                                     "and envio_fim is null " & _
                                     "and (nfe_retorno_status is null or nfe_retorno_status in (108,109))"

            Dim objCMDSearch As MySqlCommand
            objCMDSearch = DataBase.CriarCommand(strQuery, RalvatraInfo.usuario_db, RalvatraInfo.senha_db)

            Dim lstNfeInfo As New List(Of NFeInfo)

            Using objReader As MySqlDataReader = DataBase.ExecuteReader(objCMDSearch)
                While objReader.Read()
                    Dim nNfe As New NFeInfo

                    nNfe.id_xml_receita = CInt(objReader("id_xml_receita"))
                    nNfe.nota_fiscal = CInt(objReader("nota_fiscal"))
                    nNfe.nf_serie = CInt(objReader("nf_serie"))
                    nNfe.chave_nfe = "NFe" & objReader("chave_nfe").ToString()
                    nNfe.recibo_envio = objReader("recibo_envio").ToString()
                    nNfe.tipo_ambiente = objReader("tipo_ambiente").ToString()

                    Dim strDhEvento As String = "-03:00"
                    If Convert.ToString(objReader("nfe_envio_xml")).Substring(0, 1) = "?" Then
                        Dim strDataHoraAtual() As String = Split(Convert.ToString(DateTime.Now).Replace("/", " "), " ", -1)
                        If TimeZoneInfo.Local.IsDaylightSavingTime(DateTime.Now) = True Then
                            strDhEvento = "-02:00"
                        End If

                        Dim strDataHoraAtualFormatada As String = strDataHoraAtual(2) & "-" & strDataHoraAtual(1) & "-" & strDataHoraAtual(0) & "T" & strDataHoraAtual(3) & strDhEvento
                        nNfe.nfe_envio_xml = Convert.ToString(objReader("nfe_envio_xml")).Remove(0, 1).ToString().Replace("%dhEvento%", strDataHoraAtualFormatada)

                    Else
                        nNfe.nfe_envio_xml = Convert.ToString(objReader("nfe_envio_xml"))
                    End If

                    nNfe.arquivo = "NOTASFISCAIS" & DateTime.Now.ToString().Replace("/", "").Replace(" ", "_").Replace(":", "") & ".txt"
                    nNfe.diretorioserienota = "Serie_" & nNfe.nf_serie.ToString() & "-" & "Nota_" & nNfe.nota_fiscal.ToString()
                    nNfe.contingencia = objReader("contingencia").ToString()
                    ' tipo 3 sends RetornaDadosNFe into its CartaCorrecao branch and gives the
                    ' output file the -car.xml name.
                    nNfe.tipo = 3 'Carta de Correção

                    Me.RetornaDadosNFe(nNfe)

                    lstNfeInfo.Add(nNfe)
                End While
            End Using

            Return lstNfeInfo
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

#End Region

#Region "[ MANIFESTACAO DESTINATARIO ]"

    ''' <summary>
    ''' Collects pending consultations (statussolicitacao 0) and writes one distDFeInt request per
    ''' row, built from the schema folder passed in, under a folder named after the row id. Suspende
    ''' moves such a row to status 4, which removes it from this query.
    ''' </summary>
    Public Function BuscaConsultaNFeManifestacaoDestinatario(ByVal pstrDiretorioSchemas As String) As System.Collections.Generic.List(Of NFeConsultaDest) Implements ISollaVia.BuscaConsultaNFeManifestacaoDestinatario
        Try
            Dim strQuery As String = "select id_nfeconsultadest, tipoambiente, indicadornfe, indicadoremitente, nsu, " & _
                                     "cnpjdestinatario, contingencia " & _
                                     "from nfeconsultadest " & _
                                     "where id_perfil_cliente = " & RalvatraInfo.id_perfil_cliente.ToString() & " " & _
                                     "and statussolicitacao = 0"

            Dim objCMDSearch As MySqlCommand
            ' Connects with the fixed "ralvatra" login, like Suspende, rather than the licence
            ' credentials.
            objCMDSearch = DataBase.CriarCommand(strQuery, "ralvatra", "DB_PASSWORD_PLACEHOLDER")

            Dim lstNfeConsultaDest As New List(Of NFeConsultaDest)
            Dim nNfeConsultaDest As NFeConsultaDest

            Using objReader As MySqlDataReader = DataBase.ExecuteReader(objCMDSearch)
                While objReader.Read()
                    nNfeConsultaDest = New NFeConsultaDest
                    ' A NULL id becomes "" through ToString, and CInt("") throws.
                    nNfeConsultaDest.id_nfeconsultadest = CInt(objReader("id_nfeconsultadest").ToString)
                    nNfeConsultaDest.tipoambiente = objReader("tipoambiente").ToString()
                    nNfeConsultaDest.indicadornfe = objReader("indicadornfe").ToString()
                    nNfeConsultaDest.indicadoremitente = objReader("indicadoremitente").ToString()
                    ' nsu is kept as text. It is padded to 15 digits only when the request is
                    ' built.
                    nNfeConsultaDest.nsu = objReader("nsu").ToString()
                    nNfeConsultaDest.cnpjdestinatario = objReader("cnpjdestinatario").ToString()
                    nNfeConsultaDest.contingencia = objReader("contingencia").ToString()
                    nNfeConsultaDest.arquivo = "NFeConsultaDest_ID" & nNfeConsultaDest.id_nfeconsultadest.ToString() & "_" & DateTime.Now.ToString().Replace("/", "").Replace(" ", "_").Replace(":", "")
                    nNfeConsultaDest.diretoriomanifestacao = "nfeconsultadest_ID" & nNfeConsultaDest.id_nfeconsultadest.ToString()

                    CriaXMLManifestacaoDestinatario(pstrDiretorioSchemas, nNfeConsultaDest)

                    lstNfeConsultaDest.Add(nNfeConsultaDest)
                End While
            End Using

            Return lstNfeConsultaDest
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Collects pending manifestation events (statussolicitacao 0, non-empty tipoevento). Grouping
    ''' by every request field collapses duplicate pending rows into one, represented by the highest
    ''' id, so only that id appears in the file name and folder. Rows whose return status is "135"
    ''' are flagged jamanifestada, but their event file is still written.
    ''' </summary>
    Public Function BuscaRecepcaoEventoNFeManifestacaoDestinatario(ByVal pstrDiretorioSchemas As String) As System.Collections.Generic.List(Of RecepcaoEvento) Implements ISollaVia.BuscaRecepcaoEventoNFeManifestacaoDestinatario
        Try
            Dim strQuery As String = "select max(id_nferecepcaoevento) as id_nferecepcaoevento, lote, chavenfe, tipoambiente, tipoevento, justificativa, " & _
                                     "cnpjdestinatario, contingencia, statusretorno " & _
                                     "from nferecepcaoevento " & _
                                     "where id_perfil_cliente = " & RalvatraInfo.id_perfil_cliente.ToString() & " " & _
                                     "and statussolicitacao = 0 " & _
                                     "and coalesce(tipoevento,'') <> '' " & _
                                     "group by lote, chavenfe, tipoambiente, tipoevento, justificativa, cnpjdestinatario, contingencia"

            Dim objCMDSearch As MySqlCommand
            objCMDSearch = DataBase.CriarCommand(strQuery, "ralvatra", "DB_PASSWORD_PLACEHOLDER")

            Dim lstRecepcaoEvento As New List(Of RecepcaoEvento)
            Dim nRecepcaoEvento As RecepcaoEvento

            Using objReader As MySqlDataReader = DataBase.ExecuteReader(objCMDSearch)
                While objReader.Read()
                    nRecepcaoEvento = New RecepcaoEvento
                    nRecepcaoEvento.id_nferecepcaoevento = CInt(objReader("id_nferecepcaoevento").ToString)
                    ' lote must be numeric. A NULL or non-numeric lote makes CInt throw and aborts
                    ' the batch.
                    nRecepcaoEvento.lote = CInt(objReader("lote").ToString)
                    nRecepcaoEvento.chavenfe = objReader("chavenfe").ToString
                    nRecepcaoEvento.tipoambiente = objReader("tipoambiente").ToString
                    nRecepcaoEvento.tipoevento = objReader("tipoevento").ToString
                    nRecepcaoEvento.justificativa = objReader("justificativa").ToString
                    nRecepcaoEvento.cnpjdestinatario = objReader("cnpjdestinatario").ToString
                    nRecepcaoEvento.contingencia = objReader("contingencia").ToString
                    nRecepcaoEvento.arquivo = "RecepcaoEvento_ID" & nRecepcaoEvento.id_nferecepcaoevento.ToString() & "_" & DateTime.Now.ToString().Replace("/", "").Replace(" ", "_").Replace(":", "")
                    nRecepcaoEvento.diretoriomanifestacao = "recepcaoevento_ID" & nRecepcaoEvento.id_nferecepcaoevento.ToString()

                    ' Convert.ToString turns DBNull into an empty string, so a NULL statusretorno
                    ' leaves jamanifestada False.
                    If Convert.ToString(objReader("statusretorno")) = "135" Then
                        nRecepcaoEvento.jamanifestada = True
                    End If

                    CriaXMLManifestacaoDestinatario(pstrDiretorioSchemas, nRecepcaoEvento)

                    lstRecepcaoEvento.Add(nRecepcaoEvento)
                End While
            End Using

            Return lstRecepcaoEvento
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Collects rows that ask for a download (pedidodownload 1) and writes a distDFeInt request by
    ''' access key for each. A row that already holds xmldownload is flagged jamanifestada but still
    ''' gets its request file.
    ''' </summary>
    Public Function BuscaDownloadNFeManifestacaoDestinatario(ByVal pstrDiretorioSchemas As String) As System.Collections.Generic.List(Of DownloadNF) Implements ISollaVia.BuscaDownloadNFeManifestacaoDestinatario
        Try
            Dim strQuery As String = "select id_manifestacaodestinatario, tipoambiente, chavenfe, cnpjdestinatario, contingencia, xmldownload " & _
                                     "from manifestacaodestinatario " & _
                                     "where id_perfil_cliente = " & RalvatraInfo.id_perfil_cliente.ToString() & " " & _
                                     "and pedidodownload = 1"

            Dim objCMDSearch As MySqlCommand
            objCMDSearch = DataBase.CriarCommand(strQuery, "ralvatra", "DB_PASSWORD_PLACEHOLDER")

            Dim lstDownloadNF As New List(Of DownloadNF)
            Dim nDownloadNF As DownloadNF

            Using objReader As MySqlDataReader = DataBase.ExecuteReader(objCMDSearch)
                While objReader.Read()
                    nDownloadNF = New DownloadNF
                    nDownloadNF.id_manifestacaodestinario = CInt(objReader("id_manifestacaodestinatario").ToString)
                    nDownloadNF.tipoambiente = objReader("tipoambiente").ToString
                    nDownloadNF.chavenfe = objReader("chavenfe").ToString
                    nDownloadNF.cnpjdestinatario = objReader("cnpjdestinatario").ToString
                    nDownloadNF.contingencia = objReader("contingencia").ToString
                    ' This file name has no timestamp, so each run deletes and rewrites the same
                    ' file for a given row.
                    nDownloadNF.arquivo = "NfeDownloadNF_ID" & nDownloadNF.id_manifestacaodestinario.ToString()
                    nDownloadNF.diretoriomanifestacao = "nfedownloadnf_ID" & nDownloadNF.id_manifestacaodestinario.ToString()

                    If Not String.IsNullOrEmpty(Convert.ToString(objReader("xmldownload"))) Then
                        nDownloadNF.jamanifestada = True
                    End If

                    CriaXMLManifestacaoDestinatario(pstrDiretorioSchemas, nDownloadNF)

                    lstDownloadNF.Add(nDownloadNF)
                End While
            End Using

            Return lstDownloadNF
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

#Region "[ COMPROVANTE ENTREGA CTE ]"

    ''' <summary>
    ''' Collects pending CT-e delivery-receipt queries (statussolicitacao 0) and writes a CT-e
    ''' distDFeInt request for each. The interested CNPJ comes from
    ''' RalvatraInfo.cnpj_perfil_cliente, so BuscaConfigLicenca must have run first or the value is
    ''' empty or stale.
    ''' </summary>
    Public Function BuscaComprovanteEntregaCTe(ByVal pstrDiretorioSchemas As String) As System.Collections.Generic.List(Of CTeComprovanteEntrega) Implements ISollaVia.BuscaComprovanteEntregaCTe
        Try
            Dim objCMDSearch As MySqlCommand
            Dim strComando As String

            strComando = "select id_ctecomprovanteentrega, id_perfil_cliente, tipoambiente, nsu from ctecomprovanteentrega " & _
                         "where id_perfil_cliente = " & Convert.ToString(RalvatraInfo.id_perfil_cliente) & " " & _
                         "and statussolicitacao = 0 "

            objCMDSearch = DataBase.CriarCommand(strComando, "ralvatra", "DB_PASSWORD_PLACEHOLDER")

            Dim lstCteComprovanteEntrega As New List(Of CTeComprovanteEntrega)
            Dim objCTeComprovanteEntrega As CTeComprovanteEntrega

            Using objReader As MySqlDataReader = DataBase.ExecuteReader(objCMDSearch)
                While objReader.Read()
                    objCTeComprovanteEntrega = New CTeComprovanteEntrega
                    objCTeComprovanteEntrega.Id_CTeComprovanteEntrega = CInt(Convert.ToString(objReader("id_ctecomprovanteentrega")))
                    objCTeComprovanteEntrega.Id_Perfil_Cliente = CInt(Convert.ToString(objReader("id_perfil_cliente")))
                    objCTeComprovanteEntrega.Ambiente = CInt(Convert.ToString(objReader("tipoambiente")))
                    objCTeComprovanteEntrega.CnpjInteressado = RalvatraInfo.cnpj_perfil_cliente
                    ' The NSU is copied as stored. Unlike the NF-e consultation, it is not padded
                    ' to 15 digits before it goes into ultNSU.
                    objCTeComprovanteEntrega.NSU = Convert.ToString(objReader("nsu"))
                    objCTeComprovanteEntrega.Arquivo = "ComprovanteEntregaCTe_ID" & Convert.ToString(objReader("id_ctecomprovanteentrega")) & "_" & DateTime.Now.ToString().Replace("/", "").Replace(" ", "_").Replace(":", "")
                    objCTeComprovanteEntrega.DiretorioComprovante = "comprovanteentregacte_ID" & Convert.ToString(objReader("id_ctecomprovanteentrega"))

                    CriaXMLComprovanteEntregaCTe(pstrDiretorioSchemas, objCTeComprovanteEntrega)

                    lstCteComprovanteEntrega.Add(objCTeComprovanteEntrega)
                End While
            End Using

            Return lstCteComprovanteEntrega
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

#End Region

#Region "[ DESACORDO OPERACAO CTE ]"

    ''' <summary>
    ''' Collects pending CT-e disagreement events (statussolicitacao 0) and writes one eventoCTe
    ''' file per row, with the evPrestDesacordo detail spliced in. The version is fixed at 3.00 and
    ''' the CNPJ comes from RalvatraInfo.cnpj_perfil_cliente.
    ''' </summary>
    Public Function BuscaDesacordoCTe(ByVal pstrDiretorioSchemas As String) As System.Collections.Generic.List(Of CTeDesacordo) Implements ISollaVia.BuscaDesacordoCTe
        Try
            Dim objCMDSearch As MySqlCommand
            Dim strComando As String

            strComando = "select id_ctedesacordo, id_perfil_cliente, tipoambiente, chaveeletronica, datahoraenvio, tipoevento, descricao, indicativo, observacao from ctedesacordo " & _
                         "where id_perfil_cliente = " & Convert.ToString(RalvatraInfo.id_perfil_cliente) & " " & _
                         "and statussolicitacao = 0 "
            objCMDSearch = DataBase.CriarCommand(strComando, "ralvatra", "DB_PASSWORD_PLACEHOLDER")

            Dim lstCTeDesacordo As New List(Of CTeDesacordo)
            Dim objCTeDesacordo As CTeDesacordo

            Using objReader As MySqlDataReader = DataBase.ExecuteReader(objCMDSearch)
                While objReader.Read()
                    Dim strDTZulu As String = String.Empty
                    Dim strFusoHorario As String = "-03:00"

                    ' A stored datahoraenvio is used when present, otherwise the current time.
                    ' Both are split the same way, so both depend on the culture's
                    ' day/month/year order. The daylight saving check looks at the same
                    ' time that is formatted.
                    If Not String.IsNullOrEmpty(Convert.ToString(objReader("datahoraenvio"))) Then
                        ' The stored value is split as text and also parsed with CDate. It must
                        ' therefore be convertible to a date and have its time as the fourth
                        ' space-separated part.
                        Dim strDataHoraAtual() As String = Split(Convert.ToString(objReader("datahoraenvio")).Replace("/", " "), " ", -1)
                        If TimeZoneInfo.Local.IsDaylightSavingTime(CDate(objReader("datahoraenvio"))) = True Then
                            strFusoHorario = "-02:00"
                        End If

                        strDTZulu = strDataHoraAtual(2) & "-" & strDataHoraAtual(1) & "-" & strDataHoraAtual(0) & "T" & strDataHoraAtual(3) & strFusoHorario
                    Else
                        Dim strDataHoraAtual() As String = Split(Convert.ToString(DateTime.Now).Replace("/", " "), " ", -1)

                        If TimeZoneInfo.Local.IsDaylightSavingTime(DateTime.Now) = True Then
                            strFusoHorario = "-02:00"
                        End If
                        strDTZulu = strDataHoraAtual(2) & "-" & strDataHoraAtual(1) & "-" & strDataHoraAtual(0) & "T" & strDataHoraAtual(3) & strFusoHorario
                    End If

                    objCTeDesacordo = New CTeDesacordo

                    objCTeDesacordo.Id_CTeDesacordo = CInt(Convert.ToString(objReader("id_ctedesacordo")))
                    ' Versao is used both as the eventoCTe version and as versaoEvento in
                    ' detEvento.
                    objCTeDesacordo.Versao = "3.00"
                    objCTeDesacordo.Id_Perfil_Cliente = CInt(Convert.ToString(objReader("id_perfil_cliente")))
                    objCTeDesacordo.Ambiente = CInt(Convert.ToString(objReader("tipoambiente")))
                    objCTeDesacordo.Cnpj = RalvatraInfo.cnpj_perfil_cliente
                    objCTeDesacordo.DataHoraEvento = strDTZulu
                    objCTeDesacordo.ChaveEletronica = Convert.ToString(objReader("chaveeletronica"))
                    objCTeDesacordo.TipoEvento = Convert.ToString(objReader("tipoevento"))
                    objCTeDesacordo.Descricao = Convert.ToString(objReader("descricao"))
                    objCTeDesacordo.IndicativoDesacordo = Convert.ToString(objReader("indicativo"))
                    objCTeDesacordo.Observacao = Convert.ToString(objReader("observacao"))
                    ' The name is time-stamped, so each run writes a new file in the row's folder
                    ' instead of replacing the last one.
                    objCTeDesacordo.Arquivo = "DesacordoCTe_ID" & Convert.ToString(objReader("id_ctedesacordo")) & "_" & DateTime.Now.ToString().Replace("/", "").Replace(" ", "_").Replace(":", "")
                    objCTeDesacordo.DiretorioDesacordo = "desacordocte_ID" & objReader("id_ctedesacordo").ToString

                    CriaXMLDesacordoCTe(pstrDiretorioSchemas, objCTeDesacordo)

                    lstCTeDesacordo.Add(objCTeDesacordo)
                End While
            End Using

            Return lstCTeDesacordo
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

#End Region

#End Region

#Region "[ AUXILIARES NF-E ]"

    ''' <summary>
    ''' Writes the request XML held in pNFe.nfe_envio_xml to a folder and name chosen by tipo. Tipo
    ''' 0 goes to diretorio_envio as &lt;chave&gt;-env-lot.xml, and tipos 1 and 3 go to
    ''' diretorio_xmlsemassinado as -can.xml and -car.xml. Cancellations and correction letters
    ''' first run the two-argument overload, which sets versao, uf and modelo from the authorised
    ''' note. For tipo 0 those fields are read back from the file just written.
    ''' </summary>
    Private Sub RetornaDadosNFe(ByRef pNFe As NFeInfo)
        Try
            ' This runs before the file is written, so if the authorised note is missing the
            ' exception fires here and no event file is produced for that row.
            If pNFe.tipo = 1 Then
                RetornaDadosNFe(pNFe, TipoConsultaNFe.Cancelamento)
            ElseIf pNFe.tipo = 3 Then
                RetornaDadosNFe(pNFe, TipoConsultaNFe.CartaCorrecao)
            End If

            Dim doc1 As New System.Xml.XmlDocument
            ' LoadXml throws on malformed text. Parsing and saving again also strip any
            ' indentation from the stored text.
            doc1.LoadXml(pNFe.nfe_envio_xml.ToString)

            Dim strDiretorio As String = String.Empty
            Dim strArquivo As String = String.Empty
            If pNFe.tipo = 0 Then '0-envio, 1-cancelamento, 2-inutilização,3-Carta Correção
                strDiretorio = RalvatraInfo.diretorio_envio & Path.DirectorySeparatorChar & pNFe.diretorioserienota
                strArquivo = pNFe.chave_nfe & "-env-lot.xml"
            ElseIf pNFe.tipo = 1 Then
                strDiretorio = RalvatraInfo.diretorio_xmlsemassinado & Path.DirectorySeparatorChar & pNFe.diretorioserienota
                strArquivo = pNFe.chave_nfe & "-can.xml"
            ElseIf pNFe.tipo = 2 Then 'Não é necessário, pois a rotina de inutilização possui sua própria pasta
                strDiretorio = RalvatraInfo.diretorio_xmlsemassinado & Path.DirectorySeparatorChar & pNFe.diretorioserienota
                strArquivo = pNFe.chave_nfe & "-inu.xml"
            ElseIf pNFe.tipo = 3 Then 'Carta Correção
                strDiretorio = RalvatraInfo.diretorio_xmlsemassinado & Path.DirectorySeparatorChar & pNFe.diretorioserienota
                strArquivo = pNFe.chave_nfe & "-car.xml"
            End If

            ' The folder is Serie_<serie>-Nota_<nota> under the chosen root. CreateDirectory
            ' builds any missing parent folders.
            If Not IO.Directory.Exists(strDiretorio) Then
                IO.Directory.CreateDirectory(strDiretorio)
            End If
            ' The name depends only on the key, so a note processed again replaces its previous
            ' file.
            If IO.File.Exists(strDiretorio & Path.DirectorySeparatorChar & strArquivo) Then
                IO.File.Delete(strDiretorio & Path.DirectorySeparatorChar & strArquivo)
            End If

            Dim strNomeArquivoEnv As String = strDiretorio & Path.DirectorySeparatorChar & strArquivo
            Dim objXmlTW As New System.Xml.XmlTextWriter(strNomeArquivoEnv, New UTF8Encoding())
            objXmlTW.Formatting = System.Xml.Formatting.None
            doc1.Save(objXmlTW)
            objXmlTW.Close()

            ' Reading the written file into a DataSet turns each element into a table and each
            ' attribute into a column. infNFe.versao, ide.cUF and ide.mod are then taken from the
            ' first row of those tables. A document without an infNFe or ide element makes
            ' Tables(...) return Nothing, and the column check then throws.
            If pNFe.tipo = 0 Then
                Dim dataset As New System.Data.DataSet
                If IO.File.Exists(strDiretorio & Path.DirectorySeparatorChar & strArquivo) = True Then
                    dataset.ReadXml(strDiretorio & Path.DirectorySeparatorChar & strArquivo)
                End If
                ' Columns.Item returns Nothing for an unknown column name, so a missing attribute
                ' or element leaves the earlier value on pNFe.
                If dataset.Tables("infNFe").Columns.Item("versao") Is Nothing = False Then
                    pNFe.versao = dataset.Tables("infNFe").Rows(0).Item("versao").ToString
                End If
                If dataset.Tables("ide").Columns.Item("cUF") Is Nothing = False Then
                    pNFe.uf = CInt(dataset.Tables("ide").Rows(0).Item("cUF"))
                End If
                If dataset.Tables("ide").Columns.Item("mod") Is Nothing = False Then
                    pNFe.modelo = CStr(dataset.Tables("ide").Rows(0).Item("mod"))
                End If
            End If

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Finds the authorised original of the note: tipo 0, not suspended, status 100, and the same
    ''' key, nota and serie. It saves that document as &lt;chave&gt;-nfe.xml under
    ''' diretorio_xmlassinado in the note's folder, and the copy supplies versao, uf and modelo to
    ''' the event being built. The cancellation and correction-letter branches run the same steps.
    ''' </summary>
    Private Sub RetornaDadosNFe(ByRef pNFe As NFeInfo, ByVal penuTipoConsultaNFe As TipoConsultaNFe)
        Try
            If penuTipoConsultaNFe = TipoConsultaNFe.Cancelamento Then
                Dim strSQL As String = String.Empty
                Dim strComando As String = "select nfe_envio_xml from xml_receita " & _
                              "where id_perfil_cliente = " & RalvatraInfo.id_perfil_cliente.ToString() & " " & _
                              "and tipo = 0 " & _
                              "and suspensa = 0 " & _
                              "and chave_nfe = @chave_nfe " & _
                              "and nfe_retorno_status = 100 " & _
                              "and nota_fiscal = " & pNFe.nota_fiscal.ToString() & " " & _
                              "and nf_serie = " & pNFe.nf_serie.ToString()

                Dim objCMDSearch As MySqlCommand
                objCMDSearch = DataBase.CriarCommand(strComando, RalvatraInfo.usuario_db, RalvatraInfo.senha_db)
                ' The key is passed as a parameter after the "NFe" prefix added on reading is
                ' removed. Replace removes every occurrence, which for an all-digit key is just
                ' the prefix.
                objCMDSearch.Parameters.AddWithValue("@chave_nfe", pNFe.chave_nfe.Replace("NFe", String.Empty))

                Using objReader As MySqlDataReader = DataBase.ExecuteReader(objCMDSearch)
                    ' If several rows match, the last one read wins. If none match, strSQL stays
                    ' empty, LoadXml below throws, and the whole batch aborts.
                    While objReader.Read()
                        strSQL = Convert.ToString(objReader("nfe_envio_xml"))
                    End While
                End Using

                Dim doc1 As New System.Xml.XmlDocument
                doc1.LoadXml(strSQL.ToString)

                'Pode clonar esse xml assinado para compor a pasta nfecancelamento se o mesmo existir

                If Not IO.Directory.Exists(RalvatraInfo.diretorio_xmlassinado & Path.DirectorySeparatorChar & pNFe.diretorioserienota) Then
                    IO.Directory.CreateDirectory(RalvatraInfo.diretorio_xmlassinado & Path.DirectorySeparatorChar & pNFe.diretorioserienota)
                End If
                ' Any earlier copy is deleted first, so the signed folder holds the version last
                ' read from the database.
                If IO.File.Exists(RalvatraInfo.diretorio_xmlassinado & Path.DirectorySeparatorChar & pNFe.diretorioserienota & Path.DirectorySeparatorChar & pNFe.chave_nfe & "-nfe.xml") = True Then
                    IO.File.Delete(RalvatraInfo.diretorio_xmlassinado & Path.DirectorySeparatorChar & pNFe.diretorioserienota & Path.DirectorySeparatorChar & pNFe.chave_nfe & "-nfe.xml")
                End If

                Dim strNomeArquivoValidado As String = RalvatraInfo.diretorio_xmlassinado & Path.DirectorySeparatorChar & pNFe.diretorioserienota & Path.DirectorySeparatorChar & pNFe.chave_nfe & "-nfe.xml"
                Dim xmlTW As New System.Xml.XmlTextWriter(strNomeArquivoValidado, New UTF8Encoding())
                xmlTW.Formatting = System.Xml.Formatting.None
                doc1.Save(xmlTW)
                xmlTW.Close()

                Dim dataset As New System.Data.DataSet
                If IO.File.Exists(RalvatraInfo.diretorio_xmlassinado & Path.DirectorySeparatorChar & pNFe.diretorioserienota & Path.DirectorySeparatorChar & pNFe.chave_nfe & "-nfe.xml") = True Then
                    dataset.ReadXml(RalvatraInfo.diretorio_xmlassinado & Path.DirectorySeparatorChar & pNFe.diretorioserienota & Path.DirectorySeparatorChar & pNFe.chave_nfe & "-nfe.xml")
                End If

                ' Versions 2.00 and 3.10 are reported as 4.00, so events for those notes go out at
                ' 4.00. Any other value is passed through unchanged.
                If dataset.Tables("infNFe").Columns.Item("versao") Is Nothing = False Then
                    If dataset.Tables("infNFe").Rows(0).Item("versao").ToString = "2.00" Or _
                        dataset.Tables("infNFe").Rows(0).Item("versao").ToString = "3.10" Then
                        pNFe.versao = "4.00"
                    Else
                        pNFe.versao = dataset.Tables("infNFe").Rows(0).Item("versao").ToString
                    End If
                End If
                If dataset.Tables("ide").Columns.Item("cUF") Is Nothing = False Then
                    pNFe.uf = CInt(dataset.Tables("ide").Rows(0).Item("cUF"))
                End If
                If dataset.Tables("ide").Columns.Item("mod") Is Nothing = False Then
                    pNFe.modelo = CStr(dataset.Tables("ide").Rows(0).Item("mod"))
                End If
            ElseIf penuTipoConsultaNFe = TipoConsultaNFe.CartaCorrecao Then
                Dim strSQL As String = String.Empty
                Dim strComando As String = "select nfe_envio_xml from xml_receita " & _
                              "where id_perfil_cliente = " & RalvatraInfo.id_perfil_cliente.ToString() & " " & _
                              "and tipo = 0 " & _
                              "and suspensa = 0 " & _
                              "and chave_nfe = @chave_nfe " & _
                              "and nfe_retorno_status = 100 " & _
                              "and nota_fiscal = " & pNFe.nota_fiscal.ToString() & " " & _
                              "and nf_serie = " & pNFe.nf_serie.ToString()

                Dim objCMDSearch As MySqlCommand
                objCMDSearch = DataBase.CriarCommand(strComando, RalvatraInfo.usuario_db, RalvatraInfo.senha_db)
                objCMDSearch.Parameters.AddWithValue("@chave_nfe", pNFe.chave_nfe.Replace("NFe", String.Empty))

                Using objReader As MySqlDataReader = DataBase.ExecuteReader(objCMDSearch)
                    While objReader.Read()
                        strSQL = Convert.ToString(objReader("nfe_envio_xml"))
                    End While
                End Using

                Dim doc1 As New System.Xml.XmlDocument
                doc1.LoadXml(strSQL.ToString)

                If Not IO.Directory.Exists(RalvatraInfo.diretorio_xmlassinado & Path.DirectorySeparatorChar & pNFe.diretorioserienota) Then
                    IO.Directory.CreateDirectory(RalvatraInfo.diretorio_xmlassinado & Path.DirectorySeparatorChar & pNFe.diretorioserienota)
                End If
                If IO.File.Exists(RalvatraInfo.diretorio_xmlassinado & Path.DirectorySeparatorChar & pNFe.diretorioserienota & Path.DirectorySeparatorChar & pNFe.chave_nfe & "-nfe.xml") = True Then
                    IO.File.Delete(RalvatraInfo.diretorio_xmlassinado & Path.DirectorySeparatorChar & pNFe.diretorioserienota & Path.DirectorySeparatorChar & pNFe.chave_nfe & "-nfe.xml")
                End If

                Dim strNomeArquivoValidado As String = RalvatraInfo.diretorio_xmlassinado & Path.DirectorySeparatorChar & pNFe.diretorioserienota & Path.DirectorySeparatorChar & pNFe.chave_nfe & "-nfe.xml"
                Dim xmlTW As New System.Xml.XmlTextWriter(strNomeArquivoValidado, New UTF8Encoding())
                xmlTW.Formatting = System.Xml.Formatting.None
                doc1.Save(xmlTW)
                xmlTW.Close()

                Dim dataset As New System.Data.DataSet
                If IO.File.Exists(RalvatraInfo.diretorio_xmlassinado & Path.DirectorySeparatorChar & pNFe.diretorioserienota & Path.DirectorySeparatorChar & pNFe.chave_nfe & "-nfe.xml") = True Then
                    dataset.ReadXml(RalvatraInfo.diretorio_xmlassinado & Path.DirectorySeparatorChar & pNFe.diretorioserienota & Path.DirectorySeparatorChar & pNFe.chave_nfe & "-nfe.xml")
                End If

                If dataset.Tables("infNFe").Columns.Item("versao") Is Nothing = False Then
                    If dataset.Tables("infNFe").Rows(0).Item("versao").ToString = "2.00" Or _
                        dataset.Tables("infNFe").Rows(0).Item("versao").ToString = "3.10" Then
                        pNFe.versao = "4.00"
                    Else
                        pNFe.versao = dataset.Tables("infNFe").Rows(0).Item("versao").ToString
                    End If
                End If
                If dataset.Tables("ide").Columns.Item("cUF") Is Nothing = False Then
                    pNFe.uf = CInt(dataset.Tables("ide").Rows(0).Item("cUF"))
                End If
                If dataset.Tables("ide").Columns.Item("mod") Is Nothing = False Then
                    pNFe.modelo = CStr(dataset.Tables("ide").Rows(0).Item("mod"))
                End If
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

#End Region

#Region "[ AUXILIARES MANIFESTACAO DESTINATARIO ]"

    ''' <summary>
    ''' Builds a distDFeInt consultation by last NSU. The XSD gives the DataSet its tables and the
    ''' generated distDFeInt_id key columns, and every row uses id 1 so that distNSU is written
    ''' under its single distDFeInt parent. EnforceConstraints is turned off so rows can be added
    ''' without filling every column the schema requires.
    ''' </summary>
    Private Sub CriaXMLManifestacaoDestinatario(ByVal pstrDiretorioSchemas As String, ByRef pNfeConsultaDest As NFeConsultaDest)
        Try
            Dim strTexto As String = String.Empty
            Dim XMLDataset As New System.Data.DataSet

            XMLDataset.ReadXmlSchema(pstrDiretorioSchemas & Path.DirectorySeparatorChar & "distDFeInt_v1.01.xsd")
            XMLDataset.EnforceConstraints = False

            strTexto = pNfeConsultaDest.arquivo

            ' The DataSet name becomes the wrapping root element in WriteXml.
            ' ManifestacaoDestinatarioXML cuts that wrapper away so only distDFeInt remains.
            XMLDataset.DataSetName = "consultadfe"

            Dim nRow As DataRow = XMLDataset.Tables("distDFeInt").NewRow()
            nRow("versao") = "1.01"
            nRow("tpAmb") = pNfeConsultaDest.tipoambiente.ToString
            ' cUFAutor is a fixed value. It is not taken from the row or from RalvatraInfo.uf.
            nRow("cUFAutor") = "35"

            nRow("CNPJ") = pNfeConsultaDest.cnpjdestinatario.ToString
            nRow("distDFeInt_id") = 1
            XMLDataset.Tables("distDFeInt").Rows.Add(nRow)

            nRow = XMLDataset.Tables("distNSU").NewRow()
            ' Fifteen zeros are prepended and 15 characters are taken from position len(nsu),
            ' which are always the last 15. For example, nsu "123" gives "000000000000123". An nsu
            ' longer than 15 characters loses its leading digits.
            nRow("ultNSU") = Convert.ToString("000000000000000" & pNfeConsultaDest.nsu.ToString).Substring(pNfeConsultaDest.nsu.ToString.Length, 15)
            nRow("distDFeInt_id") = 1
            XMLDataset.Tables("distNSU").Rows.Add(nRow)

            Dim StrWriterXML As New System.IO.StringWriter
            ' With NewLine empty, the line breaks of the indented DataSet output are written as
            ' nothing. Only the indentation spaces remain, and ManifestacaoDestinatarioXML strips
            ' them.
            StrWriterXML.NewLine = ""
            XMLDataset.WriteXml(StrWriterXML)

            Dim strTextoXML As String = Me.ManifestacaoDestinatarioXML(StrWriterXML.ToString, enuTipoManifestacaoDestinatario.ConsultaNFDest)
            ' The StringWriter's buffer is emptied and refilled with the patched text, which is
            ' then read back for parsing.
            StrWriterXML.GetStringBuilder.Remove(0, StrWriterXML.ToString.Length)
            StrWriterXML.GetStringBuilder.Append(strTextoXML)

            Dim doc1 As New System.Xml.XmlDocument
            ' Parsing the patched text confirms it is well-formed. A cut that missed its tags
            ' throws inside the helper or here.
            doc1.LoadXml(StrWriterXML.ToString)

            If Not IO.Directory.Exists(RalvatraInfo.diretorio_xmlsemassinado & Path.DirectorySeparatorChar & pNfeConsultaDest.diretoriomanifestacao) Then
                IO.Directory.CreateDirectory(RalvatraInfo.diretorio_xmlsemassinado & Path.DirectorySeparatorChar & pNfeConsultaDest.diretoriomanifestacao)
            End If
            ' Because the name is time-stamped, a rerun usually writes a new file next to earlier
            ' ones in the same row folder.
            If IO.File.Exists(RalvatraInfo.diretorio_xmlsemassinado & Path.DirectorySeparatorChar & pNfeConsultaDest.diretoriomanifestacao & Path.DirectorySeparatorChar & strTexto & ".xml") = True Then
                IO.File.Delete(RalvatraInfo.diretorio_xmlsemassinado & Path.DirectorySeparatorChar & pNfeConsultaDest.diretoriomanifestacao & Path.DirectorySeparatorChar & strTexto & ".xml")
            End If

            Dim strNomeArquivoEnv As String = RalvatraInfo.diretorio_xmlsemassinado & Path.DirectorySeparatorChar & pNfeConsultaDest.diretoriomanifestacao & Path.DirectorySeparatorChar & strTexto & ".xml"
            Dim xmlTW As New System.Xml.XmlTextWriter(strNomeArquivoEnv, New UTF8Encoding())
            xmlTW.Formatting = System.Xml.Formatting.None
            doc1.Save(xmlTW)
            xmlTW.Close()
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the manifestation event envelope, envEvento &gt; evento &gt; infEvento with its
    ''' detEvento, from envConfRecebto_v1.00.xsd. The _id columns, all set to 1, link each child row
    ''' to its parent. ManifestacaoDestinatarioXML then adds the namespaces and moves detEvento
    ''' inside infEvento.
    ''' </summary>
    Private Sub CriaXMLManifestacaoDestinatario(ByVal pstrDiretorioSchemas As String, ByRef pRecepcaoEvento As RecepcaoEvento)
        Try
            Dim strTexto As String = String.Empty
            Dim XMLDataset As New System.Data.DataSet

            XMLDataset.ReadXmlSchema(pstrDiretorioSchemas & Path.DirectorySeparatorChar & "envConfRecebto_v1.00.xsd")
            XMLDataset.EnforceConstraints = False

            strTexto = pRecepcaoEvento.arquivo

            XMLDataset.DataSetName = "recepcaoevento"

            Dim nRow As DataRow = XMLDataset.Tables("envEvento").NewRow()
            nRow("versao") = "1.00"
            ' Uses the same last-15 padding as the NSU, so lote 42 gives "000000000000042".
            nRow("idLote") = Convert.ToString("000000000000000" & pRecepcaoEvento.lote.ToString).Substring(pRecepcaoEvento.lote.ToString.Length, 15)
            nRow("envEvento_id") = 1
            XMLDataset.Tables("envEvento").Rows.Add(nRow)

            nRow = XMLDataset.Tables("evento").NewRow
            nRow("versao") = "1.00"
            nRow("evento_id") = 1
            nRow("envEvento_id") = 1
            XMLDataset.Tables("evento").Rows.Add(nRow)

            nRow = XMLDataset.Tables("infEvento").NewRow
            ' The Id is "ID" + event type + key + "01", and nSeqEvento below is fixed at "1". Each
            ' row therefore produces the first event in the sequence for its key and type.
            nRow("id") = "ID" & pRecepcaoEvento.tipoevento.ToString & pRecepcaoEvento.chavenfe.ToString & "01"
            ' cOrgao is a fixed value, not taken from the row.
            nRow("cOrgao") = "91"
            nRow("tpAmb") = pRecepcaoEvento.tipoambiente.ToString
            nRow("CNPJ") = pRecepcaoEvento.cnpjdestinatario.ToString
            nRow("chNFe") = pRecepcaoEvento.chavenfe.ToString

            Dim strDhEvento As String = "-03:00"
            If TimeZoneInfo.Local.IsDaylightSavingTime(DateTime.Now) = True Then
                strDhEvento = "-02:00"
            End If
            ' Unlike the cancellation and correction builders, this uses explicit format strings,
            ' so the date part does not depend on the machine's date order. The offset follows the
            ' same daylight-saving rule.
            nRow("dhEvento") = Format(System.DateTime.Now, "yyyy-MM-dd") & "T" & Format(System.DateTime.Now, "HH:mm:ss") & strDhEvento

            nRow("tpEvento") = pRecepcaoEvento.tipoevento.ToString
            nRow("nSeqEvento") = "1"
            nRow("verEvento") = "1.00"
            nRow("evento_Id") = 1
            XMLDataset.Tables("infEvento").Rows.Add(nRow)

            nRow = XMLDataset.Tables("detEvento").NewRow
            nRow("versao") = "1.00"

            ' Each handled event type gets its own fixed description. Any other tipoevento leaves
            ' descEvento unset.
            If pRecepcaoEvento.tipoevento.ToString = "210200" Then
                nRow("descEvento") = "Confirmacao da Operacao"
            ElseIf pRecepcaoEvento.tipoevento.ToString = "210210" Then
                nRow("descEvento") = "Ciencia da Operacao"
            ElseIf pRecepcaoEvento.tipoevento.ToString = "210220" Then
                nRow("descEvento") = "Desconhecimento da Operacao"
            ElseIf pRecepcaoEvento.tipoevento.ToString = "210240" Then
                nRow("descEvento") = "Operacao nao Realizada"
            End If
            ' xJust is written only when a justification exists, so otherwise the element is
            ' absent.
            If pRecepcaoEvento.justificativa.ToString <> String.Empty Then
                nRow("xJust") = pRecepcaoEvento.justificativa.ToString
            End If
            nRow("infEvento_Id") = 1
            XMLDataset.Tables("detEvento").Rows.Add(nRow)

            Dim StrWriterXML As New System.IO.StringWriter
            StrWriterXML.NewLine = ""
            XMLDataset.WriteXml(StrWriterXML)

            Dim strTextoXML As String = Me.ManifestacaoDestinatarioXML(StrWriterXML.ToString, enuTipoManifestacaoDestinatario.EventoManifestaDestinat)
            StrWriterXML.GetStringBuilder.Remove(0, StrWriterXML.ToString.Length)
            StrWriterXML.GetStringBuilder.Append(strTextoXML)

            Dim doc1 As New System.Xml.XmlDocument
            doc1.LoadXml(StrWriterXML.ToString)

            If Not IO.Directory.Exists(RalvatraInfo.diretorio_xmlsemassinado & Path.DirectorySeparatorChar & pRecepcaoEvento.diretoriomanifestacao) Then
                IO.Directory.CreateDirectory(RalvatraInfo.diretorio_xmlsemassinado & Path.DirectorySeparatorChar & pRecepcaoEvento.diretoriomanifestacao)
            End If

            If IO.File.Exists(RalvatraInfo.diretorio_xmlsemassinado & Path.DirectorySeparatorChar & pRecepcaoEvento.diretoriomanifestacao & Path.DirectorySeparatorChar & strTexto & ".xml") = True Then
                IO.File.Delete(RalvatraInfo.diretorio_xmlsemassinado & Path.DirectorySeparatorChar & pRecepcaoEvento.diretoriomanifestacao & Path.DirectorySeparatorChar & strTexto & ".xml")
            End If

            Dim strNomeArquivoEnv As String = RalvatraInfo.diretorio_xmlsemassinado & Path.DirectorySeparatorChar & pRecepcaoEvento.diretoriomanifestacao & Path.DirectorySeparatorChar & strTexto & ".xml"
            Dim xmlTW As New System.Xml.XmlTextWriter(strNomeArquivoEnv, New UTF8Encoding())
            xmlTW.Formatting = System.Xml.Formatting.None
            doc1.Save(xmlTW)
            xmlTW.Close()
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a distDFeInt request by access key (consChNFe) instead of by NSU, using the same
    ''' schema and the same fixed cUFAutor. It is trimmed through the ConsultaNFDest path because
    ''' its root element is the same.
    ''' </summary>
    Private Sub CriaXMLManifestacaoDestinatario(ByVal pstrDiretorioSchemas As String, ByRef pDownloadNF As DownloadNF)
        Try
            Dim strTexto As String = String.Empty
            Dim xmlDataset As New System.Data.DataSet

            xmlDataset.ReadXmlSchema(pstrDiretorioSchemas & Path.DirectorySeparatorChar & "distDFeInt_v1.01.xsd")
            xmlDataset.EnforceConstraints = False

            strTexto = pDownloadNF.arquivo

            xmlDataset.DataSetName = "nfedownloadnf"

            Dim nRow As DataRow = xmlDataset.Tables("distDFeInt").NewRow()
            nRow("versao") = "1.01"
            nRow("tpAmb") = pDownloadNF.tipoambiente.ToString
            nRow("cUFAutor") = "35"

            nRow("CNPJ") = pDownloadNF.cnpjdestinatario.ToString
            nRow("distDFeInt_id") = 1
            xmlDataset.Tables("distDFeInt").Rows.Add(nRow)

            nRow = xmlDataset.Tables("consChNFe").NewRow()
            nRow("chNFe") = pDownloadNF.chavenfe.ToString
            nRow("distDFeInt_id") = 1
            xmlDataset.Tables("consChNFe").Rows.Add(nRow)

            Dim StrWriterXML As New System.IO.StringWriter
            StrWriterXML.NewLine = ""
            xmlDataset.WriteXml(StrWriterXML)

            Dim strTextoXML As String = Me.ManifestacaoDestinatarioXML(StrWriterXML.ToString, enuTipoManifestacaoDestinatario.ConsultaNFDest)
            StrWriterXML.GetStringBuilder.Remove(0, StrWriterXML.ToString.Length)
            StrWriterXML.GetStringBuilder.Append(strTextoXML)

            Dim doc1 As New System.Xml.XmlDocument
            doc1.LoadXml(StrWriterXML.ToString)

            If Not IO.Directory.Exists(RalvatraInfo.diretorio_xmlsemassinado & Path.DirectorySeparatorChar & pDownloadNF.diretoriomanifestacao) Then
                IO.Directory.CreateDirectory(RalvatraInfo.diretorio_xmlsemassinado & Path.DirectorySeparatorChar & pDownloadNF.diretoriomanifestacao)
            End If
            If IO.File.Exists(RalvatraInfo.diretorio_xmlsemassinado & Path.DirectorySeparatorChar & pDownloadNF.diretoriomanifestacao & Path.DirectorySeparatorChar & strTexto & ".xml") = True Then
                IO.File.Delete(RalvatraInfo.diretorio_xmlsemassinado & Path.DirectorySeparatorChar & pDownloadNF.diretoriomanifestacao & Path.DirectorySeparatorChar & strTexto & ".xml")
            End If

            Dim strNomeArquivoEnv As String = RalvatraInfo.diretorio_xmlsemassinado & Path.DirectorySeparatorChar & pDownloadNF.diretoriomanifestacao & Path.DirectorySeparatorChar & strTexto & ".xml"
            Dim xmlTW As New System.Xml.XmlTextWriter(strNomeArquivoEnv, New UTF8Encoding())
            xmlTW.Formatting = System.Xml.Formatting.None
            doc1.Save(xmlTW)
            xmlTW.Close()
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a CT-e distDFeInt request by NSU from distDFeInt_v1.00.xsd and passes it through
    ''' AjustaCTeXML, which keeps the distDFeInt element and declares the CT-e namespace. The file
    ''' goes under diretorio_xmlsemassinado in the row's comprovante folder.
    ''' </summary>
    Private Sub CriaXMLComprovanteEntregaCTe(ByVal pstrDiretorioSchemas As String, ByRef pComprovante As CTeComprovanteEntrega)
        Try

            Dim xmlDataset As New System.Data.DataSet

            xmlDataset.ReadXmlSchema(pstrDiretorioSchemas & Path.DirectorySeparatorChar & "distDFeInt_v1.00.xsd")
            xmlDataset.EnforceConstraints = False

            xmlDataset.DataSetName = "comprovanteentregacte"

            Dim nRow As DataRow = xmlDataset.Tables("distDFeInt").NewRow()
            nRow("versao") = "1.00"
            nRow("tpAmb") = Convert.ToString(pComprovante.Ambiente)
            nRow("cUFAutor") = "35"

            nRow("CNPJ") = Convert.ToString(pComprovante.CnpjInteressado)
            nRow("distDFeInt_id") = 1
            xmlDataset.Tables("distDFeInt").Rows.Add(nRow)

            nRow = xmlDataset.Tables("distNSU").NewRow()
            nRow("ultNSU") = Convert.ToString(pComprovante.NSU)
            nRow("distDFeInt_id") = 1
            xmlDataset.Tables("distNSU").Rows.Add(nRow)

            Dim StrWriterXML As New System.IO.StringWriter
            StrWriterXML.NewLine = ""
            xmlDataset.WriteXml(StrWriterXML)

            ' The second text is empty because only the desacordo case splices in a detail
            ' document.
            Dim strTextoXML As String = Me.AjustaCTeXML(StrWriterXML.ToString, String.Empty, enuTipoCTe.ComprovanteEntrega)
            StrWriterXML.GetStringBuilder.Remove(0, StrWriterXML.ToString.Length)
            StrWriterXML.GetStringBuilder.Append(strTextoXML)

            Dim doc1 As New System.Xml.XmlDocument
            doc1.LoadXml(StrWriterXML.ToString)

            If Not IO.Directory.Exists(RalvatraInfo.diretorio_xmlsemassinado & Path.DirectorySeparatorChar & pComprovante.DiretorioComprovante) Then
                IO.Directory.CreateDirectory(RalvatraInfo.diretorio_xmlsemassinado & Path.DirectorySeparatorChar & pComprovante.DiretorioComprovante)
            End If
            If IO.File.Exists(RalvatraInfo.diretorio_xmlsemassinado & Path.DirectorySeparatorChar & pComprovante.DiretorioComprovante & Path.DirectorySeparatorChar & pComprovante.Arquivo & ".xml") = True Then
                IO.File.Delete(RalvatraInfo.diretorio_xmlsemassinado & Path.DirectorySeparatorChar & pComprovante.DiretorioComprovante & Path.DirectorySeparatorChar & pComprovante.Arquivo & ".xml")
            End If

            Dim strNomeArquivoEnv As String = RalvatraInfo.diretorio_xmlsemassinado & Path.DirectorySeparatorChar & pComprovante.DiretorioComprovante & Path.DirectorySeparatorChar & pComprovante.Arquivo & ".xml"
            Dim xmlTW As New System.Xml.XmlTextWriter(strNomeArquivoEnv, New UTF8Encoding())
            xmlTW.Formatting = System.Xml.Formatting.None
            doc1.Save(xmlTW)
            xmlTW.Close()
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the disagreement event in two parts. eventoCTe &gt; infEvento &gt; detEvento comes
    ''' from eventoCTe_v3.00.xsd, and evPrestDesacordo comes from its own schema. AjustaCTeXML then
    ''' opens the empty detEvento and inserts the evPrestDesacordo text inside it, before the result
    ''' is parsed and saved.
    ''' </summary>
    Private Sub CriaXMLDesacordoCTe(ByVal pstrDiretorioSchemas As String, ByRef pDesacordo As CTeDesacordo)
        Try

            Dim xmlDataset As New System.Data.DataSet

            xmlDataset.ReadXmlSchema(pstrDiretorioSchemas & Path.DirectorySeparatorChar & "eventoCTe_v3.00.xsd")
            xmlDataset.EnforceConstraints = False

            xmlDataset.DataSetName = "desacordocte"

            Dim nRow As DataRow

            nRow = xmlDataset.Tables("eventoCTe").NewRow()
            nRow("versao") = Convert.ToString(pDesacordo.Versao)
            nRow("eventoCTe_Id") = 1
            xmlDataset.Tables("eventoCTe").Rows.Add(nRow)

            nRow = xmlDataset.Tables("infEvento").NewRow()
            ' The Id is "ID" + event type + key + "01", with nSeqEvento fixed at "1", the same
            ' pattern as the NF-e manifestation.
            nRow("ID") = "ID" & Convert.ToString(pDesacordo.TipoEvento) & Convert.ToString(pDesacordo.ChaveEletronica) & "01"
            ' cOrgao here is a fixed value, not read from the row.
            nRow("cOrgao") = "35"
            nRow("tpAmb") = Convert.ToString(pDesacordo.Ambiente)
            nRow("CNPJ") = Convert.ToString(pDesacordo.Cnpj)
            nRow("chCTe") = Convert.ToString(pDesacordo.ChaveEletronica)
            nRow("dhEvento") = Convert.ToString(pDesacordo.DataHoraEvento)
            nRow("tpEvento") = Convert.ToString(pDesacordo.TipoEvento)
            nRow("nSeqEvento") = "1"
            nRow("eventoCTe_Id") = 1
            nRow("infEvento_Id") = 1
            xmlDataset.Tables("infEvento").Rows.Add(nRow)

            nRow = xmlDataset.Tables("detEvento").NewRow()
            ' detEvento gets only its version attribute, so it is written empty and self-closing.
            ' AjustaCTeXML relies on that shape.
            nRow("infEvento_Id") = 1
            nRow("versaoEvento") = Convert.ToString(pDesacordo.Versao)
            xmlDataset.Tables("detEvento").Rows.Add(nRow)

            Dim StrWriterXmlRecepcao As New IO.StringWriter
            StrWriterXmlRecepcao.NewLine = ""
            xmlDataset.WriteXml(StrWriterXmlRecepcao)

            Dim xmlDataset1 As New System.Data.DataSet
            ' A second DataSet is needed because evPrestDesacordo has its own schema. Its text is
            ' spliced in as a string, not joined through a relation.
            xmlDataset1.ReadXmlSchema(pstrDiretorioSchemas & Path.DirectorySeparatorChar & "evPrestDesacordo_v3.00.xsd")
            xmlDataset1.EnforceConstraints = False

            nRow = xmlDataset1.Tables("evPrestDesacordo").NewRow()
            nRow("descEvento") = Convert.ToString(pDesacordo.Descricao)
            nRow("indDesacordoOper") = Convert.ToString(pDesacordo.IndicativoDesacordo)
            nRow("xObs") = Convert.ToString(pDesacordo.Observacao)
            xmlDataset1.Tables("evPrestDesacordo").Rows.Add(nRow)

            Dim StrWriterXmlDesacordo As New IO.StringWriter
            StrWriterXmlDesacordo.NewLine = ""
            xmlDataset1.WriteXml(StrWriterXmlDesacordo)

            Dim strTextoXML1 As String = Me.AjustaCTeXML(StrWriterXmlRecepcao.ToString, StrWriterXmlDesacordo.ToString, enuTipoCTe.Desacordo)
            StrWriterXmlRecepcao.GetStringBuilder.Remove(0, StrWriterXmlRecepcao.ToString.Length)
            StrWriterXmlRecepcao.GetStringBuilder.Append(strTextoXML1)

            Dim doc1 As New System.Xml.XmlDocument
            doc1.LoadXml(StrWriterXmlRecepcao.ToString)

            If Not IO.Directory.Exists(RalvatraInfo.diretorio_xmlsemassinado & Path.DirectorySeparatorChar & pDesacordo.DiretorioDesacordo) Then
                IO.Directory.CreateDirectory(RalvatraInfo.diretorio_xmlsemassinado & Path.DirectorySeparatorChar & pDesacordo.DiretorioDesacordo)
            End If
            If IO.File.Exists(RalvatraInfo.diretorio_xmlsemassinado & Path.DirectorySeparatorChar & pDesacordo.DiretorioDesacordo & Path.DirectorySeparatorChar & pDesacordo.Arquivo & ".xml") = True Then
                IO.File.Delete(RalvatraInfo.diretorio_xmlsemassinado & Path.DirectorySeparatorChar & pDesacordo.DiretorioDesacordo & Path.DirectorySeparatorChar & pDesacordo.Arquivo & ".xml")
            End If

            Dim strNomeArquivoEnv As String = RalvatraInfo.diretorio_xmlsemassinado & Path.DirectorySeparatorChar & pDesacordo.DiretorioDesacordo & Path.DirectorySeparatorChar & pDesacordo.Arquivo & ".xml"
            Dim xmlTW As New System.Xml.XmlTextWriter(strNomeArquivoEnv, New UTF8Encoding())
            xmlTW.Formatting = System.Xml.Formatting.None
            doc1.Save(xmlTW)
            xmlTW.Close()
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Cleans up DataSet output as text and keeps only the request element. Repeating the replace
    ''' until no "&gt; " remains collapses any run of spaces after a tag, which also removes leading
    ''' spaces from element text such as a justification. " /&gt;" is shortened so that self-closing
    ''' tags match the patterns used later.
    ''' </summary>
    Private Function ManifestacaoDestinatarioXML(ByVal pstrTexto As String, ByVal penuManidestacaoDestinatario As enuTipoManifestacaoDestinatario) As String
        Dim strTextoRetorno As String = pstrTexto

        'XML
        While strTextoRetorno.IndexOf("> ") > -1
            strTextoRetorno = strTextoRetorno.Replace("> ", ">")
        End While
        strTextoRetorno = strTextoRetorno.Replace(" />", "/>")

        If penuManidestacaoDestinatario = enuTipoManifestacaoDestinatario.ConsultaNFDest Then
            ' Cuts from the first "<distDFeInt" to the end of "</distDFeInt>" (13 characters),
            ' dropping the DataSet wrapper. It then adds the NF-e namespace to the root.
            strTextoRetorno = strTextoRetorno.Substring(strTextoRetorno.IndexOf("<distDFeInt"), (strTextoRetorno.IndexOf("</distDFeInt>") - strTextoRetorno.IndexOf("<distDFeInt")) + 13)
            strTextoRetorno = strTextoRetorno.Replace("<distDFeInt", "<distDFeInt xmlns=""http://www.portalfiscal.inf.br/nfe""")
        ElseIf penuManidestacaoDestinatario = enuTipoManifestacaoDestinatario.EventoManifestaDestinat Then
            ' detEvento is captured from the whole text before the cut, which assumes the DataSet
            ' wrote it outside envEvento. The cut below then drops that original copy.
            Dim strTextoDetEvento As String = strTextoRetorno.Substring(strTextoRetorno.IndexOf("<detEvento"), (strTextoRetorno.IndexOf("</detEvento>") - strTextoRetorno.IndexOf("<detEvento")) + 12)
            strTextoRetorno = strTextoRetorno.Substring(strTextoRetorno.IndexOf("<envEvento"), (strTextoRetorno.IndexOf("</envEvento>") - strTextoRetorno.IndexOf("<envEvento")) + 12)
            strTextoRetorno = strTextoRetorno.Replace("<envEvento", "<envEvento xmlns=""http://www.portalfiscal.inf.br/nfe""")
            ' Both envEvento and evento receive the namespace declaration. The Replace touches
            ' every "<evento" start tag, and each request here has one.
            strTextoRetorno = strTextoRetorno.Replace("<evento", "<evento xmlns=""http://www.portalfiscal.inf.br/nfe""")
            ' The saved detEvento is inserted just before the closing infEvento, evento and
            ' envEvento tags. This only matches when those three tags are adjacent in the trimmed
            ' text.
            strTextoRetorno = strTextoRetorno.Replace("</infEvento></evento></envEvento>", strTextoDetEvento & "</infEvento></evento></envEvento>")
        End If

        Return strTextoRetorno
    End Function

    ''' <summary>
    ''' Applies the same whitespace clean-up as ManifestacaoDestinatarioXML, but declares the CT-e
    ''' namespace. pstrTexto02 is only used for Desacordo.
    ''' </summary>
    Private Function AjustaCTeXML(ByVal pstrTexto01 As String, ByVal pstrTexto02 As String, ByVal penuTipo As enuTipoCTe) As String
        Dim strTextoRetorno As String = pstrTexto01

        'XML
        While strTextoRetorno.IndexOf("> ") > -1
            strTextoRetorno = strTextoRetorno.Replace("> ", ">")
        End While
        strTextoRetorno = strTextoRetorno.Replace(" />", "/>")

        If penuTipo = enuTipoCTe.ComprovanteEntrega Then
            strTextoRetorno = strTextoRetorno.Substring(strTextoRetorno.IndexOf("<distDFeInt"), (strTextoRetorno.IndexOf("</distDFeInt>") - strTextoRetorno.IndexOf("<distDFeInt")) + 13)
            strTextoRetorno = strTextoRetorno.Replace("<distDFeInt", "<distDFeInt xmlns=""http://www.portalfiscal.inf.br/cte""")
        ElseIf penuTipo = enuTipoCTe.Desacordo Then
            strTextoRetorno = strTextoRetorno.Substring(strTextoRetorno.IndexOf("<eventoCTe"), (strTextoRetorno.IndexOf("</eventoCTe>") - strTextoRetorno.IndexOf("<eventoCTe")) + 12)
            strTextoRetorno = strTextoRetorno.Replace("<eventoCTe", "<eventoCTe xmlns=""http://www.portalfiscal.inf.br/cte""")
            ' The self-closing detEvento at the end of infEvento is turned into an open tag and a
            ' close tag. This gives the detail a "</detEvento>" to be inserted before.
            strTextoRetorno = strTextoRetorno.Replace("/></infEvento>", "></detEvento></infEvento>")

            Dim strTextoRetorno2 As String = pstrTexto02

            While strTextoRetorno2.IndexOf("> ") > -1
                strTextoRetorno2 = strTextoRetorno2.Replace("> ", ">")
            End While
            strTextoRetorno2 = strTextoRetorno2.Replace(" />", "/>")

            ' The detail is cut to its own element, whose closing tag "</evPrestDesacordo>" is 19
            ' characters long. It is written without a namespace, so once parsed it inherits the
            ' CT-e default namespace declared on eventoCTe.
            strTextoRetorno2 = strTextoRetorno2.Substring(strTextoRetorno2.IndexOf("<evPrestDesacordo"), (strTextoRetorno2.IndexOf("</evPrestDesacordo>") - strTextoRetorno2.IndexOf("<evPrestDesacordo")) + 19)
            ' Replace acts on every "</detEvento>", and the event has exactly one.
            strTextoRetorno = strTextoRetorno.Replace("</detEvento>", strTextoRetorno2 & "</detEvento>")
        End If

        Return strTextoRetorno
    End Function

#End Region

    ''' <summary>
    ''' Returns the profile's logotipo bytes, or Nothing when the row is missing or the column is
    ''' NULL. If several rows match, the last non-null value wins.
    ''' </summary>
    Public Function BuscaLogotipo() As Byte() Implements ISollaVia.BuscaLogotipo
        Try
            Dim strQuery As String = "select p.logotipo from perfil_cliente p where p.id_perfil_cliente = " & RalvatraInfo.id_perfil_cliente.ToString()
            Dim oDataBase As New DataBase
            Dim objCMDSearch As MySqlCommand
            objCMDSearch = DataBase.CriarCommand(strQuery, RalvatraInfo.usuario_db, RalvatraInfo.senha_db)

            Dim bLogotipo As Byte() = Nothing
            Using objReader As MySqlDataReader = DataBase.ExecuteReader(objCMDSearch)
                While objReader.Read()
                    ' The DBNull test comes before the cast, because CType of DBNull to Byte()
                    ' would throw.
                    If Not TypeOf objReader("logotipo") Is DBNull Then
                        bLogotipo = CType(objReader("logotipo"), Byte())
                    End If
                End While
            End Using

            Return bLogotipo
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Fills both ByRef arguments from the profile row. NULL columns become empty strings through
    ''' DBNull.ToString. If no row exists, both arguments keep the values the caller passed in.
    ''' </summary>
    Public Sub BuscaDadosHomePageEmail(ByRef pstrHomePage As String, ByRef pstrEmail As String) Implements ISollaVia.BuscaDadosHomePageEmail
        Try
            Dim strComando As String = String.Empty
            strComando = "select p.homepage, p.email from perfil_cliente p where p.id_perfil_cliente = " & RalvatraInfo.id_perfil_cliente.ToString()
            Dim oDataBase As New DataBase
            Dim objComando As MySqlCommand = DataBase.CriarCommand(strComando, RalvatraInfo.usuario_db, RalvatraInfo.senha_db)
            Using objReader As MySqlDataReader = DataBase.ExecuteReader(objComando)
                While objReader.Read()
                    pstrHomePage = objReader("homepage").ToString()
                    pstrEmail = objReader("email").ToString()
                End While
            End Using

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

End Class
