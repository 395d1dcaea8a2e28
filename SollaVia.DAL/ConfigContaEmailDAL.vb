Imports SollaVia.Modelos
Imports System.IO
Imports System.Text
Imports System.Net.Mail

''' <summary>
''' Implements IConfigContaEmail on top of two stores. Account settings live in the "contaemail"
''' table of the config_nfe.xml DataSet, and a copy is kept in the shared RalvatraInfo members. NF-e
''' and event XML files supply the subject, body and recipients, and MySQL tables supply extra
''' addresses and flags. A typical send is BuscarDadosDanfeNFe or BuscarDadosDanfeCCe to fill an
''' EmailDanfeInfo, then EnviarEmail, then RegistrarEnvioEmail.
''' </summary>
Public Class ConfigContaEmailDAL
    Implements IConfigContaEmail

#Region "Variaveis globais"

    ''' <summary>
    ''' Not used as a key directly. It is passed through MD5Hash, and the 16-byte digest becomes the
    ''' TripleDES key, so changing this text makes every password already stored in the XML
    ''' undecryptable.
    ''' </summary>
    Private Const key As String = "CHAVE_CRIPTOGRAFIA"
    ''' <summary>
    ''' Shared by every instance of this class. Encrypt and Decrypt both set Key and Mode before
    ''' each use, so neither depends on what the other call left on the provider.
    ''' </summary>
    Private Shared TripleDES As New System.Security.Cryptography.TripleDESCryptoServiceProvider
    ''' <summary>
    ''' Used only by MD5Hash to turn the key text into 16 bytes, which TripleDES accepts as a
    ''' two-key triple DES key.
    ''' </summary>
    Private Shared MD5 As New System.Security.Cryptography.MD5CryptoServiceProvider

#End Region

#Region "Métodos Públicos"
    ''' <summary>
    ''' Registra ou Atualiza as configurações de email da conta do cliente
    ''' </summary>
    Public Sub Atualizar(ByVal pconfigcontaemail As ConfigContaEmailInfo) Implements IConfigContaEmail.Atualizar
        ' Any failure is rethrown as a plain Exception carrying only the original message, so
        ' callers cannot catch specific exception types from this method.
        Try
            'Atualiza os dados no XML de configuração
            Dim strXML As String
            Dim objDs As New DataSet

            ' The configuration DataSet may already hold other tables used by the NF-e process.
            ' Only the "contaemail" table is touched here, and the whole DataSet is written back
            ' at the end, so the other tables are preserved.
            objDs = DataBase.RetornaXMLConfiguracao("config_nfe", "config_nfe.xml")

            ' If the table is missing, it is created with all nine columns and a single row. If it
            ' exists, the code assumes it already has at least one row, because Rows(0) is
            ' accessed directly and an empty table would throw.
            If objDs.Tables.IndexOf("contaemail") < 0 Then

                'Monta tabela de email
                Dim TabelaEmail As New DataTable("contaemail")
                TabelaEmail.Columns.Add("contaemailvalidado")
                TabelaEmail.Columns.Add("email")
                TabelaEmail.Columns.Add("nomeexibicaoemail")
                TabelaEmail.Columns.Add("senha")
                TabelaEmail.Columns.Add("smtp")
                TabelaEmail.Columns.Add("porta")
                TabelaEmail.Columns.Add("ssl")
                TabelaEmail.Columns.Add("assinaturaimagem")
                TabelaEmail.Columns.Add("assinaturatexto")

                objDs.Tables.Add(TabelaEmail)
                Dim DR As DataRow
                DR = objDs.Tables("contaemail").NewRow
                DR.Item("contaemailvalidado") = pconfigcontaemail.contaemailvalidado
                DR.Item("email") = pconfigcontaemail.email
                DR.Item("nomeexibicaoemail") = pconfigcontaemail.nomeexibicaoemail
                ' The password is stored encrypted in the XML. BuscaConfigContaEmail reverses this
                ' with Decrypt, so both sides must keep using the same key and mode.
                DR.Item("senha") = Encrypt(pconfigcontaemail.senha)
                DR.Item("smtp") = pconfigcontaemail.smtp
                DR.Item("porta") = pconfigcontaemail.porta
                DR.Item("ssl") = pconfigcontaemail.ssl
                DR.Item("assinaturaimagem") = pconfigcontaemail.assinaturaimagem
                DR.Item("assinaturatexto") = pconfigcontaemail.assinaturatexto
                objDs.Tables("contaemail").Rows.Add(DR)

            Else

                ' Only the first row is ever read or written. Any extra rows in the table are left
                ' untouched and are ignored by BuscaConfigContaEmail too.
                objDs.Tables("contaemail").Rows(0).Item("contaemailvalidado") = pconfigcontaemail.contaemailvalidado
                objDs.Tables("contaemail").Rows(0).Item("email") = pconfigcontaemail.email
                objDs.Tables("contaemail").Rows(0).Item("nomeexibicaoemail") = pconfigcontaemail.nomeexibicaoemail
                objDs.Tables("contaemail").Rows(0).Item("senha") = Encrypt(pconfigcontaemail.senha)
                objDs.Tables("contaemail").Rows(0).Item("smtp") = pconfigcontaemail.smtp
                objDs.Tables("contaemail").Rows(0).Item("porta") = pconfigcontaemail.porta
                objDs.Tables("contaemail").Rows(0).Item("ssl") = pconfigcontaemail.ssl
                objDs.Tables("contaemail").Rows(0).Item("assinaturaimagem") = pconfigcontaemail.assinaturaimagem
                objDs.Tables("contaemail").Rows(0).Item("assinaturatexto") = pconfigcontaemail.assinaturatexto


            End If

            'Preencha RalvatraInfo.vb com as propriedades que estão sendo preenchidas no método acima
            RalvatraInfo.contaemailvalidado = pconfigcontaemail.contaemailvalidado
            RalvatraInfo.email = pconfigcontaemail.email
            RalvatraInfo.nomeexibicaoemail = pconfigcontaemail.nomeexibicaoemail
            ' Unlike the XML copy, RalvatraInfo keeps the password in plain text.
            ' BuscarDadosDanfeNFe and BuscarDadosDanfeCCe copy it from here into the email info
            ' that Enviar uses as the SMTP credential.
            RalvatraInfo.senha = pconfigcontaemail.senha
            RalvatraInfo.smtp = pconfigcontaemail.smtp
            RalvatraInfo.porta = pconfigcontaemail.porta
            RalvatraInfo.ssl = pconfigcontaemail.ssl
            RalvatraInfo.assinaturaimagem = pconfigcontaemail.assinaturaimagem
            RalvatraInfo.assinaturatexto = pconfigcontaemail.assinaturatexto

            ' Salva o arquivo XML
            strXML = String.Empty
            ' The RalvatraInfo values above are already set before this write. If saving fails,
            ' the in-memory settings and the file on disk will differ until the next successful
            ' call.
            DataBase.GravaXMLConfiguracao(objDs, "config_nfe.xml")
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Efetua a busca das propridades de configuração de email do client
    ''' </summary>
    Public Function BuscaConfigContaEmail(ByVal pconfigcontaemail As ConfigContaEmailInfo) As ConfigContaEmailInfo Implements IConfigContaEmail.BuscaConfigContaEmail

        Try

            ' Unlike Atualizar, this reads config_nfe.xml straight from the current working
            ' directory, without going through DataBase.
            Dim objDs As New DataSet
            objDs.DataSetName = "config_nfe"

            'Se o arquivo de configuração existir, realiza a leitura do mesmo
            If (File.Exists("config_nfe.xml")) Then
                ' If the file does not exist, the DataSet stays empty, the table check below
                ' fails, and the parameter object is returned with whatever values it already had.
                objDs.ReadXml("config_nfe.xml")
            End If


            If objDs.Tables.IndexOf("contaemail") >= 0 Then

                ' The XML stores everything as text, so CType parses values such as "True" or
                ' "False" back into Boolean. A missing row or a DBNull value in any column throws,
                ' and the error is reported with the message prefix below.
                pconfigcontaemail.contaemailvalidado = CType(objDs.Tables("contaemail").Rows(0).Item("contaemailvalidado"), Boolean)
                pconfigcontaemail.email = CType(objDs.Tables("contaemail").Rows(0).Item("email"), String)
                pconfigcontaemail.nomeexibicaoemail = CType(objDs.Tables("contaemail").Rows(0).Item("nomeexibicaoemail"), String)
                ' An empty stored password comes back as an empty string, because Decrypt returns
                ' early on empty input.
                pconfigcontaemail.senha = Decrypt(CType(objDs.Tables("contaemail").Rows(0).Item("senha"), String))
                pconfigcontaemail.smtp = CType(objDs.Tables("contaemail").Rows(0).Item("smtp"), String)
                pconfigcontaemail.porta = CType(objDs.Tables("contaemail").Rows(0).Item("porta"), String)
                pconfigcontaemail.ssl = CType(objDs.Tables("contaemail").Rows(0).Item("ssl"), Boolean)
                pconfigcontaemail.assinaturaimagem = CType(objDs.Tables("contaemail").Rows(0).Item("assinaturaimagem"), String)
                pconfigcontaemail.assinaturatexto = CType(objDs.Tables("contaemail").Rows(0).Item("assinaturatexto"), String)

            End If

            ' The same object that was passed in is filled and returned. RalvatraInfo is not
            ' updated here.
            Return pconfigcontaemail

        Catch ex As Exception
            Throw New Exception("Erro na busca da Configuração da Conta de Email. Descrição: " & ex.Message)

        End Try

    End Function


#End Region

#Region "Métodos privados"
    ''' <summary>
    ''' Retorna o hash de um valor em MD5
    ''' </summary>
    Private Shared Function MD5Hash(ByVal pstrKey As String) As Byte()
        ' UTF-8 bytes of the text are hashed into the 16-byte digest that Encrypt and Decrypt
        ' assign as the TripleDES key.
        Dim bytesKey As Byte()
        bytesKey = System.Text.Encoding.UTF8.GetBytes(pstrKey)
        Return MD5.ComputeHash(bytesKey)
    End Function

    ''' <summary>
    ''' Efetua a encriptacao do texto
    ''' </summary>
    Private Function Encrypt(ByVal pstrTexto As String) As String
        Dim strRetorno As String
        Dim bytesTexto As Byte()
        Dim encryptor As System.Security.Cryptography.ICryptoTransform

        ' The text is turned into UTF-8 bytes, encrypted in a single TransformFinalBlock call, and
        ' returned as Base64 text, which is what Decrypt expects.
        Try
            ' Ajusta os parâmetros do Triple DES
            TripleDES.Key = MD5Hash(key)
            ' In ECB mode each 8-byte block is encrypted on its own and no IV is used. That is why
            ' Decrypt only has to restore Key and Mode to read back the same value.
            TripleDES.Mode = System.Security.Cryptography.CipherMode.ECB

            ' Converte o texto em array de bytes (UTF-8)
            bytesTexto = System.Text.Encoding.UTF8.GetBytes(pstrTexto)

            ' Encripta
            encryptor = TripleDES.CreateEncryptor
            ' The provider's default padding always adds at least one block. For example, an
            ' 8-byte password becomes 16 encrypted bytes, or 24 Base64 characters, and even an
            ' empty password yields 12 Base64 characters, so the stored value is never empty.
            strRetorno = Convert.ToBase64String(encryptor.TransformFinalBlock(bytesTexto, 0, bytesTexto.Length))

        Catch ex As Exception
            Throw New Exception(ex.Message)

        End Try

        Return strRetorno
    End Function

    ''' <summary>
    '''  Decripta um texto
    ''' </summary>
    Public Function Decrypt(ByVal pstrTextoEncrypt As String) As String
        Dim strRetorno As String
        Dim bytesTexto As Byte()
        Dim decryptor As System.Security.Cryptography.ICryptoTransform

        Try

            ' Empty input is returned as is, without decrypting. This covers a "senha" column
            ' saved as empty text.
            If pstrTextoEncrypt = String.Empty Then
                Return String.Empty
            End If

            ' Ajusta os parâmetros do Triple DES
            TripleDES.Key = MD5Hash(key)
            TripleDES.Mode = System.Security.Cryptography.CipherMode.ECB

            ' Converte o texto em array de bytes (Base64)
            bytesTexto = Convert.FromBase64String(pstrTextoEncrypt)

            ' Decripta
            decryptor = TripleDES.CreateDecryptor
            ' Steps are reversed from Encrypt: Base64 to bytes, decrypt and strip the padding,
            ' then read the bytes as UTF-8. Text that is not valid Base64, or was encrypted with
            ' another key, throws here.
            strRetorno = System.Text.Encoding.UTF8.GetString(decryptor.TransformFinalBlock(bytesTexto, 0, bytesTexto.Length))

        Catch ex As Exception
            Throw New Exception(ex.Message)

        End Try

        Return strRetorno
    End Function

    ''' <summary>
    ''' Envia o email para o servidor smtp
    ''' </summary>
    Private Sub Enviar(ByVal pemaildanfe As EmailDanfeInfo, ByVal pMailMessage As MailMessage)

        ' Host, port, credentials and SSL are all taken from the EmailDanfeInfo, which the
        ' BuscarDadosDanfe methods fill from RalvatraInfo.
        Dim SmtpClientTmp As New SmtpClient
        SmtpClientTmp.Host = pemaildanfe.smtp
        ' The port is kept as a string in the settings. CType throws if it is not a whole number,
        ' and that happens before anything is sent.
        SmtpClientTmp.Port = CType(pemaildanfe.porta, Integer)
        SmtpClientTmp.DeliveryMethod = Net.Mail.SmtpDeliveryMethod.Network

        ' The host name is lower-cased and searched for "office365". A match at any index greater
        ' than 0, such as index 5 in smtp.office365.com, restricts the process to TLS 1.2. Every
        ' other host allows TLS 1.2, 1.1 and 1.0.
        If SmtpClientTmp.Host.ToLower.IndexOf("office365", 0) > 0 Then
            ' ServicePointManager.SecurityProtocol is process-wide, so this choice also applies to
            ' every later connection the process opens, not just this SMTP client.
            Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12
        Else
            Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12 Or System.Net.SecurityProtocolType.Tls11 Or System.Net.SecurityProtocolType.Tls
        End If

        ' The sender address doubles as the SMTP login name, and the password here is the
        ' decrypted one held in RalvatraInfo.
        SmtpClientTmp.Credentials = New Net.NetworkCredential(pemaildanfe.email, pemaildanfe.senha)
        SmtpClientTmp.EnableSsl = pemaildanfe.ssl

        Try
            'Envia o email
            SmtpClientTmp.Send(pMailMessage)

        Catch ex As Exception
            Throw New Exception(ex.Message)

        Finally
            ' No Mono o Dispose da mensagem não fecha os anexos; sem isto o XML anexado fica preso.
            pMailMessage.Attachments.Dispose()
            pMailMessage.Dispose()
            SmtpClientTmp.Dispose()

        End Try
    End Sub


    ''' <summary>
    ''' Retorna se o envio de email está configurado para envio automático
    ''' </summary>
    Public Function ServicoEmailAutomatico() As Boolean Implements IConfigContaEmail.ServicoEmailAutomatico
        ' Looks up the client profile given by RalvatraInfo.id_perfil_cliente. The id is
        ' concatenated into the SQL text rather than passed as a parameter.
        Try
            Dim email_automatico As Boolean = False
            Dim strSql As String = "select email_automatico from perfil_cliente where id_perfil_cliente = " & RalvatraInfo.id_perfil_cliente.ToString

            Dim strcommand As MySql.Data.MySqlClient.MySqlCommand
            strcommand = DataBase.CriarCommand(strSql, RalvatraInfo.usuario_db, RalvatraInfo.senha_db)

            Using dr As MySql.Data.MySqlClient.MySqlDataReader = DataBase.ExecuteReader(strcommand)
                'Verifica se o Registro foi encontrado
                If dr.Read Then
                    ' True only when the column value equals 1. Any other value gives False.
                    email_automatico = (dr("email_automatico") = 1)

                End If

            End Using

            ' If no profile row was found, dr.Read returns False and the result stays False.
            Return email_automatico

        Catch ex As Exception
            Throw New Exception(ex.Message)

        End Try

    End Function
#End Region

#Region "Métodos públicos DANFE - NFe"

    ''' <summary>
    ''' Procura os dados da DANFE no XML da nota
    ''' </summary>
    ''' <param name="pemaildanfe">Parameters EmailDanfeInfo </param>
    Public Sub BuscarDadosDanfeNFe(ByRef pemaildanfe As EmailDanfeInfo) Implements IConfigContaEmail.BuscarDadosDanfeNFe

        Try

            Dim objDs As New DataSet
            ' The first attachment must be the file path of the authorized NF-e XML. ReadXml
            ' infers one DataTable per element name, such as emit, dest, ide, transporta and
            ' infProt, and every lookup below reads row 0 of those tables.
            objDs.ReadXml(pemaildanfe.AnexoEmail(0).anexo.ToString)

            'Monta o titulo do email
            Dim title_temp As String = String.Empty
            ' The subject is built only from the parts that exist. Each part is checked first for
            ' its table and then for its column, so an XML without "emit" still gets a subject
            ' starting at " - Nota Fiscal: ".
            If Not objDs.Tables("emit") Is Nothing Then
                If Not objDs.Tables("emit").Columns("xNome") Is Nothing Then
                    title_temp &= "NF-e do Emitente: " & objDs.Tables("emit").Rows(0).Item("xNome").ToString
                End If
            End If
            If Not objDs.Tables("ide") Is Nothing Then
                If Not objDs.Tables("ide").Columns("nNF") Is Nothing Then
                    title_temp &= " - Nota Fiscal: " & objDs.Tables("ide").Rows(0).Item("nNF").ToString
                End If
            End If
            If Not objDs.Tables("ide") Is Nothing Then
                If Not objDs.Tables("ide").Columns("dhEmi") Is Nothing Then
                    ' dhEmi is parsed by Convert.ToDateTime and shown as dd/MM/yyyy, so the time
                    ' and offset are dropped from the subject.
                    title_temp &= " - Data de Emissão: " & String.Format("{0:dd/MM/yyyy}", Convert.ToDateTime(objDs.Tables("ide").Rows(0).Item("dhEmi")))
                End If
            End If

            ' If none of the three values exist, the subject the caller put in titulo is kept.
            If Not String.IsNullOrEmpty(title_temp) Then
                pemaildanfe.titulo = title_temp
            End If

            'Monta o corpo do email do destinatario
            Dim corpoemail As String = String.Empty
            Dim cumprimento As String = String.Empty
            ' The greeting depends on the local hour. Hour 11 gives "Bom Dia ", hour 12 gives "Boa
            ' Tarde ", and hour 18 gives "Boa Noite ".
            If Date.Now.Hour >= 0 And Date.Now.Hour < 12 Then
                cumprimento = "Bom Dia "

            ElseIf Date.Now.Hour >= 12 And Date.Now.Hour < 18 Then
                cumprimento = "Boa Tarde "

            Else
                cumprimento = "Boa Noite "
            End If
            corpoemail &= cumprimento
            If Not objDs.Tables("dest") Is Nothing Then
                If Not objDs.Tables("dest").Columns("xNome") Is Nothing Then
                    corpoemail &= "<b>" & objDs.Tables("dest").Rows(0).Item("xNome").ToString & "</b>,<br/> <br/>"
                End If
            End If

            ' The greeting is always appended first, so corpoemail is never empty at this point
            ' and the recipient body is always built.
            If Not String.IsNullOrEmpty(corpoemail) Then
                corpoemail &= "Você esta recebendo uma nota fiscal eletrônica de "
                If Not objDs.Tables("emit") Is Nothing Then
                    If Not objDs.Tables("emit").Columns("xNome") Is Nothing Then
                        corpoemail &= "<b>" & objDs.Tables("emit").Rows(0).Item("xNome").ToString & "</b>, com os seguintes dados:<br/>"
                    End If
                End If
                If Not objDs.Tables("ide") Is Nothing Then
                    If Not objDs.Tables("ide").Columns("nNF") Is Nothing Then
                        corpoemail &= "Nota Fiscal: <b>" & objDs.Tables("ide").Rows(0).Item("nNF").ToString & "</b><br/>"
                    End If
                End If
                If Not objDs.Tables("ide") Is Nothing Then
                    If Not objDs.Tables("ide").Columns("dhEmi") Is Nothing Then
                        corpoemail &= "Data de Emissão: <b>" & String.Format("{0:dd/MM/yyyy}", Convert.ToDateTime(objDs.Tables("ide").Rows(0).Item("dhEmi"))) & "</b><br/>"
                    End If
                End If
                If Not objDs.Tables("infProt") Is Nothing Then
                    If Not objDs.Tables("infProt").Columns("chNFe") Is Nothing Then
                        corpoemail &= "Chave da NF-e: <b>" & objDs.Tables("infProt").Rows(0).Item("chNFe").ToString & "</b><br/><br/>"
                    End If
                End If
                corpoemail &= "Não responda este email."

                pemaildanfe.mensagem_destinatario = corpoemail

            End If

            'Busca o cnpj do destinatario
            Dim cnpj_dest As String = String.Empty
            Dim email_dest As String = String.Empty
            ' The recipient document is CNPJ when that column exists, otherwise CPF. The recipient
            ' address from the XML is read separately, so it can be added after the lookup.
            If Not objDs.Tables("dest") Is Nothing Then
                If Not objDs.Tables("dest").Columns("CNPJ") Is Nothing Then
                    cnpj_dest = objDs.Tables("dest").Rows(0).Item("CNPJ").ToString
                ElseIf Not objDs.Tables("dest").Columns("CPF") Is Nothing Then
                    cnpj_dest = objDs.Tables("dest").Rows(0).Item("CPF").ToString
                End If
                If Not objDs.Tables("dest").Columns("email") Is Nothing Then
                    email_dest = objDs.Tables("dest").Rows(0).Item("email").ToString
                End If
            End If

            'Busca o cnpj do transportador
            Dim cnpj_transp As String = String.Empty
            ' The carrier document follows the same CNPJ-then-CPF rule. It stays empty when the
            ' XML has no transporta table, and that also skips the carrier body further down.
            If Not objDs.Tables("transporta") Is Nothing Then
                If Not objDs.Tables("transporta").Columns("CNPJ") Is Nothing Then
                    cnpj_transp = objDs.Tables("transporta").Rows(0).Item("CNPJ").ToString
                ElseIf Not objDs.Tables("transporta").Columns("CPF") Is Nothing Then
                    cnpj_transp = objDs.Tables("transporta").Rows(0).Item("CPF").ToString
                End If
            End If

            'Cria o email do destinatario
            Dim strSql As String = "select c.email, c.transportadora from cnpj_email c where c.id_perfil_cliente = " & RalvatraInfo.id_perfil_cliente.ToString
            ' One query finds addresses registered for either the recipient or the carrier, both
            ' under the current client profile. The transportadora flag on each row tells which
            ' list the address belongs to.
            strSql &= " and c.cnpj in (@cnpj_dest,@cnpj_transp)"
            ' Addresses equal to the one already in the XML are excluded here, because that
            ' address is appended once after the loop.
            strSql &= " and c.email <> @email_dest"

            Dim strcommand As MySql.Data.MySqlClient.MySqlCommand
            strcommand = DataBase.CriarCommand(strSql, "ralvatra", "SENHA_BANCO")
            strcommand.Parameters.AddWithValue("@cnpj_dest", cnpj_dest)
            strcommand.Parameters.AddWithValue("@cnpj_transp", cnpj_transp)
            strcommand.Parameters.AddWithValue("@email_dest", email_dest)

            Using dr As MySql.Data.MySqlClient.MySqlDataReader = DataBase.ExecuteReader(strcommand)
                'Verifica se o Registro foi encontrado
                While dr.Read

                    ' The flag is read with late binding and treated as Boolean. Each row
                    ' therefore goes to exactly one of the two lists.
                    If Not dr("transportadora") Then

                        ' A semicolon is added only when the list already has text, so the list
                        ' never starts with one. Existing values in para_destinatario and
                        ' para_transportadora are appended to, not replaced.
                        If Not String.IsNullOrEmpty(pemaildanfe.para_destinatario) Then
                            pemaildanfe.para_destinatario &= ";"
                        End If

                        pemaildanfe.para_destinatario += dr("email")

                    ElseIf dr("transportadora") Then

                        If Not String.IsNullOrEmpty(pemaildanfe.para_transportadora) Then
                            pemaildanfe.para_transportadora &= ";"
                        End If

                        pemaildanfe.para_transportadora += dr("email")

                    End If

                End While

            End Using

            ' The XML address is added last. For example, DB rows a@x and b@x plus XML address c@x
            ' give "a@x;b@x;c@x". With no XML address, the result is "a@x;b@x;", and EnviarEmail
            ' skips the empty entry after the last semicolon.
            If Not String.IsNullOrEmpty(pemaildanfe.mensagem_destinatario) Then

                If Not String.IsNullOrEmpty(pemaildanfe.para_destinatario) Then
                    pemaildanfe.para_destinatario &= ";"
                End If

                pemaildanfe.para_destinatario &= email_dest

            End If


            'Define os dados do email da transportadora
            If Not String.IsNullOrEmpty(cnpj_transp) Then

                'Monta o corpo do email do transportador
                corpoemail = cumprimento
                ' The carrier body reuses the greeting chosen above and names the carrier, the
                ' issuer and the recipient. It is only built when a carrier CNPJ or CPF was found.
                If Not objDs.Tables("transporta") Is Nothing Then
                    If Not objDs.Tables("transporta").Columns("xNome") Is Nothing Then
                        corpoemail &= "<b>" & objDs.Tables("transporta").Rows(0).Item("xNome").ToString & "</b>,<br/> <br/>"
                    End If
                End If

                If Not String.IsNullOrEmpty(corpoemail) Then
                    corpoemail &= "Você esta recebendo uma nota fiscal eletrônica do Emitente "
                    If Not objDs.Tables("emit") Is Nothing Then
                        If Not objDs.Tables("emit").Columns("xNome") Is Nothing Then
                            corpoemail &= "<b>" & objDs.Tables("emit").Rows(0).Item("xNome").ToString & "</b> para o Destinatário "
                        End If
                    End If
                    If Not objDs.Tables("dest") Is Nothing Then
                        If Not objDs.Tables("dest").Columns("xNome") Is Nothing Then
                            corpoemail &= "<b>" & objDs.Tables("dest").Rows(0).Item("xNome").ToString & "</b>, com os seguintes dados:<br/>"
                        End If
                    End If
                    If Not objDs.Tables("ide") Is Nothing Then
                        If Not objDs.Tables("ide").Columns("nNF") Is Nothing Then
                            corpoemail &= "Nota Fiscal: <b>" & objDs.Tables("ide").Rows(0).Item("nNF").ToString & "</b><br/>"
                        End If
                    End If
                    If Not objDs.Tables("ide") Is Nothing Then
                        If Not objDs.Tables("ide").Columns("dhEmi") Is Nothing Then
                            corpoemail &= "Data de Emissão: <b>" & String.Format("{0:dd/MM/yyyy}", Convert.ToDateTime(objDs.Tables("ide").Rows(0).Item("dhEmi"))) & "</b><br/>"
                        End If
                    End If
                    If Not objDs.Tables("infProt") Is Nothing Then
                        If Not objDs.Tables("infProt").Columns("chNFe") Is Nothing Then
                            corpoemail &= "Chave da NF-e: <b>" & objDs.Tables("infProt").Rows(0).Item("chNFe").ToString & "</b><br/><br/>"
                        End If
                    End If
                    corpoemail &= "Não responda este email."

                    pemaildanfe.mensagem_transportadora = corpoemail

                End If

            End If

            'Configuração do servidor de email
            pemaildanfe.email = RalvatraInfo.email
            ' The SMTP settings come from RalvatraInfo, so Atualizar (or whatever else fills
            ' RalvatraInfo) must have run in this process before this method is called.
            pemaildanfe.nomeexibicaoemail = RalvatraInfo.nomeexibicaoemail
            pemaildanfe.senha = RalvatraInfo.senha
            pemaildanfe.smtp = RalvatraInfo.smtp
            pemaildanfe.porta = RalvatraInfo.porta
            pemaildanfe.ssl = RalvatraInfo.ssl
            pemaildanfe.assinaturaimagem = RalvatraInfo.assinaturaimagem
            pemaildanfe.assinaturatexto = RalvatraInfo.assinaturatexto

        Catch ex As Exception
            Throw New Exception(ex.Message)

        End Try

    End Sub
#End Region

#Region "Métodos públicos DANFE - CC-e"

    ''' <summary>
    ''' Procura os dados da DANFE no XML da nota
    ''' </summary>
    ''' <param name="pemaildanfe">Parameters EmailDanfeInfo </param>
    Public Sub BuscarDadosDanfeCCe(ByRef pemaildanfe As EmailDanfeInfo) Implements IConfigContaEmail.BuscarDadosDanfeCCe
        Try
            Dim tipocorrecao As Short = 0
            Dim objDs As New DataSet
            ' The first attachment is the event XML file, either a correction letter or a
            ' cancellation. Its infEvento table must exist, because nProt and chNFe are read from
            ' it without a null check.
            objDs.ReadXml(pemaildanfe.AnexoEmail(0).anexo.ToString)
            ' Without a protocol, only the original authorized NF-e row matches (status 100, tipo
            ' 0). With nProt, the filter becomes "((status 100 and tipo 0) or (status 135 and tipo
            ' in (1,3) and nro_protocolo = @nro_protocolo))", so the event row is fetched too.
            Dim strSql As String = "(x.nfe_retorno_status = 100 and x.tipo = 0)"

            If Not objDs.Tables("infEvento").Columns("nProt") Is Nothing Then
                strSql &= " or (x.nfe_retorno_status = 135 And x.tipo in (1,3) And x.nro_protocolo = @nro_protocolo)"
                strSql = "(" & strSql & ")"
            End If

            ' Suspended rows are excluded, and every row must match the NF-e key taken from the
            ' event.
            Dim strSql_cce As String = "select x.tipo, x.nfe_envio_xml, x.nfe_retorno_xml from xml_receita x where x.id_perfil_cliente = " & RalvatraInfo.id_perfil_cliente.ToString & _
                                       " and " & strSql & " and x.suspensa = 0 and chave_nfe = @chave_nfe "

            Dim objDsCce As New DataSet
            Dim strcommand As MySql.Data.MySqlClient.MySqlCommand
            strcommand = DataBase.CriarCommand(strSql_cce, RalvatraInfo.usuario_db, RalvatraInfo.senha_db)
            If Not objDs.Tables("infEvento").Columns("nProt") Is Nothing Then
                strcommand.Parameters.AddWithValue("@nro_protocolo", objDs.Tables("infEvento").Rows(0).Item("nProt").ToString)
            End If
            strcommand.Parameters.AddWithValue("@chave_nfe", objDs.Tables("infEvento").Rows(0).Item("chNFe").ToString)

            Using dr As MySql.Data.MySqlClient.MySqlDataReader = DataBase.ExecuteReader(strcommand)
                'Verifica se o Registro foi encontrado
                While dr.Read
                    ' tipo 0 is the original NF-e. Its stored response XML is loaded into
                    ' objDsCce, which supplies all the issuer, recipient and carrier data for the
                    ' email.
                    If dr("tipo") = 0 Then
                        If Not TypeOf dr("nfe_retorno_xml") Is DBNull Then
                            objDsCce.ReadXml(New IO.StringReader(Convert.ToString(dr("nfe_retorno_xml"))))
                        End If

                    ElseIf dr("tipo") = 3 Then 'Carta de Correção Eletrônica
                        If Not TypeOf dr("nfe_envio_xml") Is DBNull Then

                            ' For a correction letter, the attachment file is overwritten with the
                            ' full event document built by MontarXmlCartaCorrecao, so the email
                            ' carries the assembled version. The file must not be held open
                            ' elsewhere at this point.
                            Dim str As New IO.StreamWriter(pemaildanfe.AnexoEmail(0).anexo.ToString)

                            str.Write(MontarXmlCartaCorrecao(dr("nfe_retorno_xml").ToString, dr("nfe_envio_xml").ToString))

                            str.Flush()
                            str.Close()

                            ' ReadXml into a DataSet that already has tables merges the new rows
                            ' into it. objDs is not used to build the email afterwards.
                            objDs.ReadXml(pemaildanfe.AnexoEmail(0).anexo.ToString)

                        End If
                    ElseIf dr("tipo") = 1 Then 'Cancelamento
                        If Not TypeOf dr("nfe_retorno_xml") Is DBNull Then
                            objDs.ReadXml(pemaildanfe.AnexoEmail(0).anexo.ToString)
                        End If
                    End If

                    ' The last non-zero tipo read wins and sets the wording: 1 means cancellation
                    ' and 3 means correction letter. If only the tipo 0 row matched, tipocorrecao
                    ' stays 0.
                    If dr("tipo") <> 0 Then tipocorrecao = dr("tipo")

                End While

            End Using

            ' Without a tipo 0 row that has response XML, there is no NF-e data to describe, so
            ' the method stops here with an error.
            If objDsCce.Tables("infNfe") Is Nothing Then
                Throw New Exception("Não foi encontrado uma referencia da NF-e com CC-e selecionada")
            End If

            'Monta o titulo do email
            Dim title_temp As String = String.Empty
            If Not objDsCce.Tables("emit") Is Nothing Then
                If Not objDsCce.Tables("emit").Columns("xNome") Is Nothing Then
                    title_temp &= "NF-e do Emitente: " & objDsCce.Tables("emit").Rows(0).Item("xNome").ToString
                End If
            End If
            If Not objDsCce.Tables("ide") Is Nothing Then
                If Not objDsCce.Tables("ide").Columns("nNF") Is Nothing Then
                    title_temp &= " - Nota Fiscal: " & objDsCce.Tables("ide").Rows(0).Item("nNF").ToString
                End If
            End If
            If Not objDsCce.Tables("ide") Is Nothing Then
                If Not objDsCce.Tables("ide").Columns("dhEmi") Is Nothing Then
                    title_temp &= " - Data de Emissão: " & String.Format("{0:dd/MM/yyyy}", Convert.ToDateTime(objDsCce.Tables("ide").Rows(0).Item("dhEmi")))
                End If
            End If

            ' The subject is only replaced for tipo 1 or 3. For tipocorrecao 0, the caller's
            ' titulo is kept.
            If Not String.IsNullOrEmpty(title_temp) Then
                If tipocorrecao = 1 Then
                    pemaildanfe.titulo = "Cancelamento da " & title_temp
                ElseIf tipocorrecao = 3 Then
                    pemaildanfe.titulo = "Carta de Correção Eletrônica da " & title_temp
                End If
            End If

            'Monta o corpo do email do destinatario
            Dim corpoemail As String = String.Empty
            Dim cumprimento As String = String.Empty
            If Date.Now.Hour >= 0 And Date.Now.Hour < 12 Then
                cumprimento = "Bom Dia "

            ElseIf Date.Now.Hour >= 12 And Date.Now.Hour < 18 Then
                cumprimento = "Boa Tarde "

            Else
                cumprimento = "Boa Noite "
            End If
            corpoemail &= cumprimento
            If Not objDsCce.Tables("dest") Is Nothing Then
                If Not objDsCce.Tables("dest").Columns("xNome") Is Nothing Then
                    corpoemail &= "<b>" & objDsCce.Tables("dest").Rows(0).Item("xNome").ToString & "</b>,<br/> <br/>"
                End If
            End If

            ' The greeting is always present, so this block always runs. Only the intro sentence
            ' changes with tipocorrecao, and for 0 it is omitted entirely.
            If Not String.IsNullOrEmpty(corpoemail) Then
                If tipocorrecao = 1 Then
                    corpoemail &= "Você esta recebendo um xml de cancelamento eletrônico de "
                ElseIf tipocorrecao = 3 Then
                    corpoemail &= "Você esta recebendo uma carta de correção eletrônica de "
                End If

                If Not objDsCce.Tables("emit") Is Nothing Then
                    If Not objDsCce.Tables("emit").Columns("xNome") Is Nothing Then
                        corpoemail &= "<b>" & objDsCce.Tables("emit").Rows(0).Item("xNome").ToString & "</b>, com os seguintes dados:<br/>"
                    End If
                End If
                If Not objDsCce.Tables("ide") Is Nothing Then
                    If Not objDsCce.Tables("ide").Columns("nNF") Is Nothing Then
                        corpoemail &= "Nota Fiscal: <b>" & objDsCce.Tables("ide").Rows(0).Item("nNF").ToString & "</b><br/>"
                    End If
                End If
                If Not objDsCce.Tables("ide") Is Nothing Then
                    If Not objDsCce.Tables("ide").Columns("dhEmi") Is Nothing Then
                        corpoemail &= "Data de Emissão: <b>" & String.Format("{0:dd/MM/yyyy}", Convert.ToDateTime(objDsCce.Tables("ide").Rows(0).Item("dhEmi"))) & "</b><br/>"
                    End If
                End If
                If Not objDsCce.Tables("infProt") Is Nothing Then
                    If Not objDsCce.Tables("infProt").Columns("chNFe") Is Nothing Then
                        corpoemail &= "Chave da NF-e: <b>" & objDsCce.Tables("infProt").Rows(0).Item("chNFe").ToString & "</b><br/><br/>"
                    End If
                End If
                corpoemail &= "Não responda este email."

                pemaildanfe.mensagem_destinatario = corpoemail

            End If

            'Busca o cnpj do destinatario
            Dim cnpj_dest As String = String.Empty
            Dim email_dest As String = String.Empty
            ' Recipient, carrier and address lookups match BuscarDadosDanfeNFe but read from the
            ' original NF-e in objDsCce, not from the event XML.
            If Not objDsCce.Tables("dest") Is Nothing Then
                If Not objDsCce.Tables("dest").Columns("CNPJ") Is Nothing Then
                    cnpj_dest = objDsCce.Tables("dest").Rows(0).Item("CNPJ").ToString
                ElseIf Not objDsCce.Tables("dest").Columns("CPF") Is Nothing Then
                    cnpj_dest = objDsCce.Tables("dest").Rows(0).Item("CPF").ToString
                End If
                If Not objDsCce.Tables("dest").Columns("email") Is Nothing Then
                    email_dest = objDsCce.Tables("dest").Rows(0).Item("email").ToString
                End If
            End If

            'Busca o cnpj do transportador
            Dim cnpj_transp As String = String.Empty
            If Not objDsCce.Tables("transporta") Is Nothing Then
                If Not objDsCce.Tables("transporta").Columns("CNPJ") Is Nothing Then
                    cnpj_transp = objDsCce.Tables("transporta").Rows(0).Item("CNPJ").ToString
                ElseIf Not objDsCce.Tables("transporta").Columns("CPF") Is Nothing Then
                    cnpj_transp = objDsCce.Tables("transporta").Rows(0).Item("CPF").ToString
                End If
            End If

            'Cria o email do destinatario
            strSql_cce = "select c.email, c.transportadora from cnpj_email c where c.id_perfil_cliente = " & RalvatraInfo.id_perfil_cliente.ToString
            ' This is the same recipient and carrier query as in the NF-e flow. The command
            ' variable is reassigned, so the first command is no longer referenced.
            strSql_cce &= " and c.cnpj in (@cnpj_dest,@cnpj_transp)"
            strSql_cce &= " and c.email <> @email_dest"

            strcommand = DataBase.CriarCommand(strSql_cce, "ralvatra", "SENHA_BANCO")
            strcommand.Parameters.AddWithValue("@cnpj_dest", cnpj_dest)
            strcommand.Parameters.AddWithValue("@cnpj_transp", cnpj_transp)
            strcommand.Parameters.AddWithValue("@email_dest", email_dest)

            Using dr As MySql.Data.MySqlClient.MySqlDataReader = DataBase.ExecuteReader(strcommand)
                'Verifica se o Registro foi encontrado
                While dr.Read

                    If Not dr("transportadora") Then

                        If Not String.IsNullOrEmpty(pemaildanfe.para_destinatario) Then
                            pemaildanfe.para_destinatario &= ";"
                        End If

                        pemaildanfe.para_destinatario += dr("email")

                    ElseIf dr("transportadora") Then

                        If Not String.IsNullOrEmpty(pemaildanfe.para_transportadora) Then
                            pemaildanfe.para_transportadora &= ";"
                        End If

                        pemaildanfe.para_transportadora += dr("email")

                    End If

                End While

            End Using

            ' As in the NF-e flow, the XML recipient address is appended last. When it is empty,
            ' the list ends with a semicolon that EnviarEmail ignores.
            If Not String.IsNullOrEmpty(pemaildanfe.mensagem_destinatario) Then

                If Not String.IsNullOrEmpty(pemaildanfe.para_destinatario) Then
                    pemaildanfe.para_destinatario &= ";"
                End If

                pemaildanfe.para_destinatario &= email_dest

            End If

            ' The carrier body is built only when the original NF-e names a carrier.
            If Not String.IsNullOrEmpty(cnpj_transp) Then

                'Monta o corpo do email do transportador
                corpoemail = cumprimento
                If Not objDsCce.Tables("transporta") Is Nothing Then
                    If Not objDsCce.Tables("transporta").Columns("xNome") Is Nothing Then
                        corpoemail &= "<b>" & objDsCce.Tables("transporta").Rows(0).Item("xNome").ToString & "</b>,<br/> <br/>"
                    End If
                End If

                If Not String.IsNullOrEmpty(corpoemail) Then
                    corpoemail &= "Você esta recebendo uma carta de correção eletrônica do Emitente "
                    If Not objDsCce.Tables("emit") Is Nothing Then
                        If Not objDsCce.Tables("emit").Columns("xNome") Is Nothing Then
                            corpoemail &= "<b>" & objDsCce.Tables("emit").Rows(0).Item("xNome").ToString & "</b> para o Destinatário "
                        End If
                    End If
                    If Not objDsCce.Tables("dest") Is Nothing Then
                        If Not objDsCce.Tables("dest").Columns("xNome") Is Nothing Then
                            corpoemail &= "<b>" & objDsCce.Tables("dest").Rows(0).Item("xNome").ToString & "</b>, com os seguintes dados:<br/>"
                        End If
                    End If
                    If Not objDsCce.Tables("ide") Is Nothing Then
                        If Not objDsCce.Tables("ide").Columns("nNF") Is Nothing Then
                            corpoemail &= "Nota Fiscal: <b>" & objDsCce.Tables("ide").Rows(0).Item("nNF").ToString & "</b><br/>"
                        End If
                    End If
                    If Not objDsCce.Tables("ide") Is Nothing Then
                        If Not objDsCce.Tables("ide").Columns("dhEmi") Is Nothing Then
                            corpoemail &= "Data de Emissão: <b>" & String.Format("{0:dd/MM/yyyy}", Convert.ToDateTime(objDsCce.Tables("ide").Rows(0).Item("dhEmi"))) & "</b><br/>"
                        End If
                    End If
                    If Not objDsCce.Tables("infProt") Is Nothing Then
                        If Not objDsCce.Tables("infProt").Columns("chNFe") Is Nothing Then
                            corpoemail &= "Chave da NF-e: <b>" & objDsCce.Tables("infProt").Rows(0).Item("chNFe").ToString & "</b><br/><br/>"
                        End If
                    End If
                    corpoemail &= "Não responda este email."

                    pemaildanfe.mensagem_transportadora = corpoemail

                End If

            End If

            'Configuração do servidor de email
            pemaildanfe.email = RalvatraInfo.email
            ' The same RalvatraInfo values as in BuscarDadosDanfeNFe are copied, so the send uses
            ' the account saved most recently in this process.
            pemaildanfe.nomeexibicaoemail = RalvatraInfo.nomeexibicaoemail
            pemaildanfe.senha = RalvatraInfo.senha
            pemaildanfe.smtp = RalvatraInfo.smtp
            pemaildanfe.porta = RalvatraInfo.porta
            pemaildanfe.ssl = RalvatraInfo.ssl
            pemaildanfe.assinaturaimagem = RalvatraInfo.assinaturaimagem
            pemaildanfe.assinaturatexto = RalvatraInfo.assinaturatexto

        Catch ex As Exception
            Throw New Exception(ex.Message)

        End Try

    End Sub
#End Region

#Region "Métodos publicos Envio Email"
    ''' <summary>
    ''' Faz a montagem do email com anexo da NF-e ou CC-e
    ''' </summary>
    Public Sub EnviarEmail(ByVal penuTipoEnvioEmail As enuTipoEnvioEmail, ByVal pemaildanfe As EmailDanfeInfo) Implements IConfigContaEmail.EnviarEmail
        ' Builds a UTF-8 HTML message from an EmailDanfeInfo that a BuscarDadosDanfe method has
        ' filled. The enum value picks which address list and body are used, and the message is
        ' then handed to Enviar, which sends it and disposes it.
        Try

            Dim Email As New MailMessage
            Dim mensagem As String = String.Empty
            Dim AViewHtml As AlternateView
            Dim LoadImagemResource As LinkedResource

            'Define o remetente do email
            Email.From = New System.Net.Mail.MailAddress(pemaildanfe.email, pemaildanfe.nomeexibicaoemail, Encoding.UTF8)

            'Define a prioridade do email
            Email.Priority = MailPriority.Normal

            'Define o titulo do email
            Email.Subject = pemaildanfe.titulo
            Email.SubjectEncoding = Encoding.UTF8

            'Define o destinátario do email
            If penuTipoEnvioEmail = enuTipoEnvioEmail.Cliente Or penuTipoEnvioEmail = enuTipoEnvioEmail.Destinatario Then

                ' Cliente and Destinatario share the recipient list. Entries are split on ";" and
                ' empty ones are skipped, so a trailing semicolon does no harm. A list with no
                ' semicolon is passed to MailAddress whole.
                If pemaildanfe.para_destinatario.Contains(";") Then
                    Dim emails() As String = Split(Trim(pemaildanfe.para_destinatario), ";")
                    For gcont As Integer = 0 To emails.Length - 1
                        If Not String.IsNullOrEmpty(emails(gcont)) Then
                            Email.To.Add(New MailAddress(emails(gcont)))
                        End If
                    Next
                Else
                    Email.To.Add(New MailAddress(pemaildanfe.para_destinatario))
                End If

                mensagem = pemaildanfe.mensagem_destinatario

            ElseIf penuTipoEnvioEmail = enuTipoEnvioEmail.Transportadora Then
                ' The carrier list is always split. Any enum value other than the three handled
                ' here leaves To empty and the body blank.
                For Each emailtransp As String In Split(Trim(pemaildanfe.para_transportadora), ";")
                    If Not String.IsNullOrEmpty(emailtransp) Then Email.To.Add(New MailAddress(emailtransp))
                Next
                mensagem = pemaildanfe.mensagem_transportadora

            End If

            'Define o corpo da mensagem
            If String.IsNullOrEmpty(pemaildanfe.assinaturaimagem) Then
                ' Without a signature image, the text signature is appended, with each CRLF turned
                ' into "<br/>" so its line breaks survive in HTML.
                Email.Body = mensagem & "<br/><br/>" & pemaildanfe.assinaturatexto.Replace(vbCrLf, "<br/>")
            Else
                ' In this branch the image path is already known to be non-empty, so the cid
                ' reference is always added. The text signature is not included here.
                If Not pemaildanfe.assinaturaimagem = "" Then
                    mensagem &= "<br/><br/>" & "<img src=""cid:assinatura"" />"
                End If
                ' The HTML view embeds the image file as a linked resource whose ContentId
                ' "assinatura" matches the cid in the img tag. assinaturaimagem must be a readable
                ' file path, or LinkedResource throws.
                AViewHtml = AlternateView.CreateAlternateViewFromString(mensagem, Nothing, System.Net.Mime.MediaTypeNames.Text.Html)
                LoadImagemResource = New LinkedResource(pemaildanfe.assinaturaimagem)
                LoadImagemResource.ContentId = "assinatura"
                AViewHtml.LinkedResources.Add(LoadImagemResource)
                Email.AlternateViews.Add(AViewHtml)
            End If

            Email.BodyEncoding = System.Text.Encoding.UTF8

            'Mensagem em html
            Email.IsBodyHtml = True

            'Adiciona o anexo
            If Not pemaildanfe.AnexoEmail Is Nothing Then
                ' Each attachment path is opened as a file attachment. The files stay open until
                ' Enviar disposes the attachments.
                For gcont As Integer = 0 To pemaildanfe.AnexoEmail.Count - 1
                    Email.Attachments.Add(New System.Net.Mail.Attachment(pemaildanfe.AnexoEmail(gcont).anexo.ToString))
                Next
            End If

            'Envia de forma sincrona para tratamento da msg retornada
            Me.Enviar(pemaildanfe, Email)

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Registra que o cliente já enviou a DANFE
    ''' </summary>
    ''' <param name="pstrArquivo">Path do Arquivo de XML da NFe</param>
    ''' <remarks></remarks>
    Public Sub RegistrarEnvioEmail(ByVal penuDANFE As enuDANFE, ByVal pstrArquivo As String) Implements IConfigContaEmail.RegistrarEnvioEmail
        ' Marks a sent email in xml_receita, identified by the NF-e key and protocol read from the
        ' XML at pstrArquivo. Both values are passed as parameters, while the profile id, number
        ' and series are concatenated into the SQL text.
        Try
            Dim objDs As New DataSet
            objDs.ReadXml(pstrArquivo)

            Dim cnpjdanfe As String = String.Empty
            Dim cprotocolodanfe As String = String.Empty
            Dim nnotafiscaldanfe As Integer = 0
            Dim nserie As Integer = 0
            Dim SqlUpdate As String = String.Empty

            'Atualização do registro do email como enviado, sem exceção
            If penuDANFE = enuDANFE.NFe Then

                If Not objDs.Tables("ide") Is Nothing Then
                    If Not objDs.Tables("ide").Columns("nNF") Is Nothing Then
                        ' nNF and serie are converted to Integer and concatenated into the update.
                        ' When a value is missing, it stays 0, and the update then matches no real
                        ' invoice.
                        nnotafiscaldanfe = CType(objDs.Tables("ide").Rows(0).Item("nNF"), Integer)
                    End If
                End If

                If Not objDs.Tables("ide") Is Nothing Then
                    If Not objDs.Tables("ide").Columns("serie") Is Nothing Then
                        nserie = CType(objDs.Tables("ide").Rows(0).Item("serie"), Integer)
                    End If
                End If

                If Not objDs.Tables("infProt") Is Nothing Then
                    If Not objDs.Tables("infProt").Columns("chNFe") Is Nothing Then
                        cnpjdanfe = objDs.Tables("infProt").Rows(0).Item("chNFe").ToString
                    End If
                    If Not objDs.Tables("infProt").Columns("nProt") Is Nothing Then
                        cprotocolodanfe = objDs.Tables("infProt").Rows(0).Item("nProt").ToString
                    End If
                End If

                ' Only the authorized original NF-e row (status 100, tipo 0) with the matching
                ' key, protocol, number and series is flagged.
                SqlUpdate = "update xml_receita set email_enviado = 1 where id_perfil_cliente = " & RalvatraInfo.id_perfil_cliente.ToString & " and chave_nfe = @chave_nfe and nro_protocolo = @nro_protocolo " & _
                            "and nota_fiscal = " & nnotafiscaldanfe.ToString & " and nf_serie = " & nserie.ToString & " and nfe_retorno_status = 100 and tipo = 0"

            ElseIf penuDANFE = enuDANFE.CCe Or penuDANFE = enuDANFE.CANCELAMENTO Then

                'Pega a chave da nota e o protocolo do evento

                If Not objDs.Tables("infEvento") Is Nothing Then

                    If Not objDs.Tables("infEvento").Columns("chNFe") Is Nothing Then
                        cnpjdanfe = objDs.Tables("infEvento").Rows(0).Item("chNFe").ToString
                    End If

                    ' ReadXml links nested elements through generated "<parent>_Id" columns
                    ' numbered from 0. This picks the infEvento rows nested under the first
                    ' retEvento, which is the response part rather than the request.
                    Dim rows() As DataRow = objDs.Tables("infEvento").Select("retEvento_Id = 0")

                    ' The first of those rows with a non-empty nProt gives the protocol. With no
                    ' matching rows, the protocol stays empty.
                    For gcont As Integer = 0 To rows.GetUpperBound(0)
                        cprotocolodanfe = rows(gcont).Item("nProt").ToString
                        If Not String.IsNullOrEmpty(cprotocolodanfe) Then
                            Exit For
                        End If
                    Next

                End If

                ' Event rows use status 135 and tipo 1 (cancellation) or 3 (correction letter).
                ' This is the same filter BuscarDadosDanfeCCe uses to find the event.
                SqlUpdate = "update xml_receita set email_enviado = 1 where id_perfil_cliente = " & RalvatraInfo.id_perfil_cliente.ToString & " and chave_nfe = @chave_nfe and nro_protocolo = @nro_protocolo and nfe_retorno_status = 135 and tipo in (1,3)"

            End If


            Dim strcommand As MySql.Data.MySqlClient.MySqlCommand
            ' Zero matched rows do not raise an error, so a key or protocol mismatch passes
            ' silently.
            strcommand = DataBase.CriarCommand(SqlUpdate, RalvatraInfo.usuario_db, RalvatraInfo.senha_db)
            strcommand.Parameters.AddWithValue("@chave_nfe", cnpjdanfe)
            strcommand.Parameters.AddWithValue("@nro_protocolo", cprotocolodanfe)
            DataBase.ExecuteNonQuery(strcommand)

        Catch ex As Exception
            Throw New Exception(ex.Message)

        End Try

    End Sub
#End Region

#Region "Funções privadas DANFE CCe - Cancelamento"
    ''' <summary>
    ''' Combines the stored request and response XML of a correction-letter event into a single
    ''' procEventoNfe document, used as the email attachment.
    ''' </summary>
    Private Function MontarXmlCartaCorrecao(ByVal pstrXmlRetorno As String, ByVal pstrXmlEnvio As String) As String

        Try
            Dim XmlCCe As String = String.Empty

            'Retira elementos do XML necessário para o processo de montagem
            pstrXmlEnvio = pstrXmlEnvio.Replace("?<?xml version=""1.0"" encoding=""UTF-8""?>", "")
            ' Each XML declaration is removed so that none ends up inside the combined document.
            ' Next, the text between dhRegEvento tags is extracted, where 13 is the length of
            ' "<dhRegEvento>". For example, if the opening tag is at index 100 and the closing tag
            ' at 138, the substring starts at 113 and is 138 - 13 - 100 = 25 characters long. A
            ' missing tag makes Substring throw.
            pstrXmlRetorno = pstrXmlRetorno.Replace("<?xml version=""1.0"" encoding=""UTF-8""?>", "")

            'Coleta dados necessários para montagem do XML da CC-e
            Dim dh_nf_e As String = pstrXmlRetorno.Substring(pstrXmlRetorno.IndexOf("<dhRegEvento>") + 13, pstrXmlRetorno.IndexOf("</dhRegEvento>") - 13 - pstrXmlRetorno.IndexOf("<dhRegEvento>"))

            'Adiciona a TAG de data e hora no XML inicial
            pstrXmlEnvio = pstrXmlEnvio.Replace("%dhEvento%", dh_nf_e)

            'Monta o XML da carta de correção eletronica
            XmlCCe = "<?xml version=""1.0"" encoding=""UTF-8""?><procEventoNfe versao=""1.00"" xmlns=""http://www.portalfiscal.inf.br/nfe"">" & _
                     pstrXmlEnvio & pstrXmlRetorno & "</procEventoNfe>"

            ' The request XML, now carrying the registration time in place of %dhEvento%, is
            ' followed by the response XML inside the procEventoNfe root. Whitespace is then
            ' squeezed out.
            Return Limpa_EspacoTag(XmlCCe)

        Catch ex As Exception
            Throw New Exception(ex.Message)

        End Try

    End Function

    ''' <summary>
    ''' Compacts the XML text. CRLF pairs are removed, every run of spaces after '&gt;' is dropped,
    ''' and " /&gt;" becomes "/&gt;".
    ''' </summary>
    Private Function Limpa_EspacoTag(ByVal pstrTexto As String) As String

        Dim strTexto As String = pstrTexto

        ' Only CRLF pairs are removed. A lone LF or CR stays in the text.
        strTexto = strTexto.Replace(vbCrLf, "")

        ' Chr(62) is '>' and Chr(32) is a space. Each Replace removes one space after every '>',
        ' so the loop repeats until none remain. For example, ">   <" becomes "><" after three
        ' passes. Leading spaces in element text are removed the same way.
        While strTexto.IndexOf(Chr(62) + Chr(32)) > -1
            strTexto = strTexto.Replace(Chr(62) + Chr(32), Chr(62))
        End While

        ' Chr(47) is '/'. This removes the space before self-closing tags, so "<tag />" becomes
        ' "<tag/>".
        strTexto = strTexto.Replace(Chr(32) + Chr(47) + Chr(62), Chr(47) + Chr(62))

        Return strTexto

    End Function

#End Region

End Class
