Imports System.Data.SqlClient
Imports System.Xml
Imports System.Security
Imports SollaVia.Modelos
Public Class ConfigLicencaDAL
    Implements IConfigLicenca

    ''' <summary>
    ''' Looks up the installer in two steps and returns the client profiles that can be activated.
    ''' First it finds an active user whose name and password both match. Then it lists the profiles
    ''' assigned to that user's id that have not expired, ordered by name. If no user matches, it
    ''' returns an empty list and does not run the second query. If more than one user matches, only
    ''' the first row read is used.
    ''' </summary>
    Public Function ProcurarPorInstalacao(ByVal pstrinstalador As String, ByVal pstrsenha As String) As List(Of Modelos.ConfigLicencaInfo) Implements IConfigLicenca.ProcurarPorInstalacao
        Dim lconfiglicenca As Modelos.ConfigLicencaInfo
        Dim lstrsql As String = ""
        Dim cmd As MySql.Data.MySqlClient.MySqlCommand

        lstrsql = "select id_usuarios_bririlix from usuarios_bririlix " + _
                 "where ativo = 1 and nome = @nome and password = @password"


        ' The installer's own name and password are passed to CriarCommand, and the profile query
        ' below is built the same way.
        cmd = DataBase.CriarCommand(lstrsql, pstrinstalador, pstrsenha)
        cmd.Parameters.AddWithValue("@nome", pstrinstalador)
        cmd.Parameters.AddWithValue("@password", pstrsenha)

        Dim listconfiglicenca As New List(Of Modelos.ConfigLicencaInfo)

        Try

            Using dr As MySql.Data.MySqlClient.MySqlDataReader = DataBase.ExecuteReader(cmd)
                If dr.Read() Then
                    With dr

                        ' A profile qualifies when id_expira is NULL or still in the future. Its
                        ' id_tecnico must also equal the installer's id. AtivarInstalacao sets
                        ' id_tecnico to NULL, and NULL never equals a parameter in SQL, so an
                        ' activated profile no longer appears in this list for any installer.
                        lstrsql = "select id_perfil_cliente,nome from perfil_cliente where (id_expira >= now() or id_expira is null)and id_tecnico = @id_tecnico order by nome"

                        cmd = DataBase.CriarCommand(lstrsql, pstrinstalador, pstrsenha)
                        ' The technician id comes from the outer reader, which is still open at
                        ' this point.
                        cmd.Parameters.AddWithValue("@id_tecnico", .Item("id_usuarios_bririlix"))

                        Using dts As MySql.Data.MySqlClient.MySqlDataReader = DataBase.ExecuteReader(cmd)
                            While dts.Read

                                lconfiglicenca = New Modelos.ConfigLicencaInfo
                                lconfiglicenca.id_perfil_cliente = dts.Item("id_perfil_cliente")
                                lconfiglicenca.nome = dts.Item("nome")
                                listconfiglicenca.Add(lconfiglicenca)

                            End While
                        End Using
                    End With
                End If
            End Using
        Catch ex As Exception
            ' Callers receive a plain Exception that carries only the original message; the
            ' original type and stack trace are not passed on.
            Throw New Exception(ex.Message)
        End Try

        ' The list holds one ConfigLicencaInfo per profile row, with only id_perfil_cliente and
        ' nome filled.
        Return listconfiglicenca
    End Function

    ''' <summary>
    ''' Activates one profile. It reads the profile's stored sequence, database credentials,
    ''' version, automatic manifestation flag and cnpj using the installer's credentials. It then
    ''' clears the profile's expiry and technician on the server, stores the values as the single
    ''' licenca row in config_nfe.xml, copies them into RalvatraInfo and logs the event. If the
    ''' profile id is not found, none of this happens and no error is raised.
    ''' </summary>
    Public Sub AtivarInstalacao(ByVal pconfiglicenca As Modelos.ConfigLicencaInfo, ByVal pstrinstalador As String, ByVal pstrsenha As String) Implements IConfigLicenca.AtivarInstalacao
        Dim lstrsql As String = ""
        Dim cmd As MySql.Data.MySqlClient.MySqlCommand

        lstrsql = "select log_sequencia, usuario_db, senha_db, versao_cliente, manifestautomatica, cnpj from perfil_cliente where id_perfil_cliente = @id_perfil_cliente"

        cmd = DataBase.CriarCommand(lstrsql, pstrinstalador, pstrsenha)
        cmd.Parameters.AddWithValue("@id_perfil_cliente", pconfiglicenca.id_perfil_cliente)

        Try

            Using dr As MySql.Data.MySqlClient.MySqlDataReader = DataBase.ExecuteReader(cmd)
                If dr.Read() Then
                    With dr


                        ' Setting id_tecnico to NULL detaches the profile from the installer.
                        ' Setting id_expira to NULL makes the profile pass the expiry test from
                        ' then on.
                        lstrsql = "update perfil_cliente set id_expira = null, id_tecnico = null where id_perfil_cliente = @id_perfil_cliente"

                        ' From this point the profile's own usuario_db and senha_db, just read,
                        ' are used instead of the installer's credentials. LicencaLiberada later
                        ' connects with these same stored credentials.
                        cmd = DataBase.CriarCommand(lstrsql, .Item("usuario_db"), .Item("senha_db"))
                        cmd.Parameters.AddWithValue("@id_perfil_cliente", pconfiglicenca.id_perfil_cliente)

                        DataBase.ExecuteNonQuery(cmd)

                        Dim lxmltabela As New DataSet
                        ' The whole configuration dataset is loaded and written back. Tables kept
                        ' by other classes, such as notificacao and servidor, are carried through
                        ' unchanged.
                        lxmltabela = DataBase.RetornaXMLConfiguracao("config_nfe", "config_nfe.xml")

                        ' The licenca table always holds exactly one row. It is created with eight
                        ' columns when absent; otherwise row 0 is overwritten in place.
                        If lxmltabela.Tables.IndexOf("licenca") < 0 Then
                            Dim ldtlicenca As New DataTable("licenca")
                            ldtlicenca.Columns.Add("id_perfil_cliente")
                            ldtlicenca.Columns.Add("nome")
                            ldtlicenca.Columns.Add("log_sequencia")
                            ldtlicenca.Columns.Add("usuario_db")
                            ldtlicenca.Columns.Add("senha_db")
                            ldtlicenca.Columns.Add("versao_cliente")
                            ldtlicenca.Columns.Add("dataverificacao")
                            ldtlicenca.Columns.Add("manifestacaoautomatica")
                            lxmltabela.Tables.Add(ldtlicenca)

                            Dim ldrlicenca As DataRow
                            ldrlicenca = lxmltabela.Tables("licenca").NewRow()
                            ldrlicenca("id_perfil_cliente") = pconfiglicenca.id_perfil_cliente
                            ldrlicenca("nome") = pconfiglicenca.nome
                            ldrlicenca("log_sequencia") = .Item("log_sequencia")
                            ldrlicenca("usuario_db") = .Item("usuario_db")
                            ldrlicenca("senha_db") = .Item("senha_db")
                            ldrlicenca("versao_cliente") = .Item("versao_cliente")
                            ' LicencaLiberada only queries the server when today is later than
                            ' dataverificacao. Stamping today here therefore defers the next full
                            ' check to the following day.
                            ldrlicenca("dataverificacao") = Date.Today
                            ldrlicenca("manifestacaoautomatica") = .Item("manifestautomatica")
                            lxmltabela.Tables("licenca").Rows.Add(ldrlicenca)
                        Else
                            ' This branch requires the existing licenca table to already have a
                            ' row 0.
                            lxmltabela.Tables("licenca").Rows(0)("id_perfil_cliente") = pconfiglicenca.id_perfil_cliente
                            lxmltabela.Tables("licenca").Rows(0)("nome") = pconfiglicenca.nome
                            lxmltabela.Tables("licenca").Rows(0)("log_sequencia") = .Item("log_sequencia")
                            lxmltabela.Tables("licenca").Rows(0)("usuario_db") = .Item("usuario_db")
                            lxmltabela.Tables("licenca").Rows(0)("senha_db") = .Item("senha_db")
                            lxmltabela.Tables("licenca").Rows(0)("versao_cliente") = .Item("versao_cliente")
                            lxmltabela.Tables("licenca").Rows(0)("dataverificacao") = Date.Today
                            lxmltabela.Tables("licenca").Rows(0)("manifestacaoautomatica") = .Item("manifestautomatica")
                        End If

                        ' RalvatraInfo receives the same values as the XML row plus
                        ' cnpj_perfil_cliente. That field is kept only in memory and is not
                        ' written to the file.
                        RalvatraInfo.id_perfil_cliente = pconfiglicenca.id_perfil_cliente
                        RalvatraInfo.nome = pconfiglicenca.nome
                        RalvatraInfo.log_sequencia = .Item("log_sequencia")
                        RalvatraInfo.usuario_db = .Item("usuario_db")
                        RalvatraInfo.senha_db = .Item("senha_db")
                        RalvatraInfo.versao_cliente = .Item("versao_cliente")
                        RalvatraInfo.dataverificacao = Date.Today
                        RalvatraInfo.manifestacaoautomatica = .Item("manifestautomatica")
                        RalvatraInfo.cnpj_perfil_cliente = .Item("cnpj")

                        ' RalvatraInfo is already updated before this write, so if saving the file
                        ' throws, the in-memory state and the file disagree.
                        DataBase.GravaXMLConfiguracao(lxmltabela, "config_nfe.xml")

                        Dim loglicenca As New LogSistemaInfo
                        Dim logsDAL As New LogSistemaDAL

                        ' The log entry uses ID 1011 with the installer's name and is recorded
                        ' through LogSistemaDAL.BancoDados.
                        loglicenca.ID = 1011
                        loglicenca.Descricao = "Instalador: " + pstrinstalador
                        logsDAL.BancoDados(loglicenca)

                    End With
                End If
            End Using
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True only when config_nfe.xml exists and contains a licenca table. A missing file
    ''' leaves the dataset empty, so the result is False. The path is relative, so it resolves
    ''' against the process's current directory.
    ''' </summary>
    Public Function ValidaConfigLicenca() As Boolean Implements IConfigLicenca.ValidaConfigLicenca
        Dim ldataset As DataSet

        Try

            ldataset = New DataSet
            ldataset.DataSetName = "config_nfe"
            If System.IO.File.Exists("config_nfe.xml") Then
                ldataset.ReadXml("config_nfe.xml")
            End If

            Return ldataset.Tables.IndexOf("licenca") >= 0


        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Fills only id_perfil_cliente and nome from row 0 of licenca and returns the same object it
    ''' was given. If the file or the table is missing, the object comes back unchanged.
    ''' </summary>
    Public Function BuscaConfigLicenca(ByVal pconfiglicenca As Modelos.ConfigLicencaInfo) As Modelos.ConfigLicencaInfo Implements IConfigLicenca.BuscaConfigLicenca
        Dim ldataset As DataSet

        Try

            ldataset = New DataSet
            ldataset.DataSetName = "config_nfe"
            If System.IO.File.Exists("config_nfe.xml") Then
                ldataset.ReadXml("config_nfe.xml")
            End If

            If ldataset.Tables.IndexOf("licenca") >= 0 Then
                pconfiglicenca.id_perfil_cliente = ldataset.Tables("licenca").Rows(0)("id_perfil_cliente")
                pconfiglicenca.nome = ldataset.Tables("licenca").Rows(0)("nome")
            End If

        Catch ex As Exception
            Throw New Exception("Erro na busca da Configuração da Licença. Descrição: " + ex.Message)
        End Try

        Return pconfiglicenca
    End Function

    ''' <summary>
    ''' Decides whether the system may keep running and keeps a sequence counter in step with the
    ''' server. At most once per day it rereads the profile, checks the sequence, refreshes
    ''' RalvatraInfo and rewrites config_nfe.xml. On every call that is not rejected, it then
    ''' records a ping with the current sequence and refreshes the manifestation flag. It returns
    ''' False only when the profile is blocked or the sequence does not match.
    ''' </summary>
    Public Function LicencaLiberada() As Boolean Implements IConfigLicenca.LicencaLiberada
        Dim lstrsql As String = ""
        Dim cmd As MySql.Data.MySqlClient.MySqlCommand
        Dim lblnlicenca_liberada As Boolean = True

        Try
            ' The check runs when today is later than the stored date. For example, if
            ' dataverificacao is yesterday, CompareTo is positive and the server is queried. If it
            ' is today, the whole block is skipped, the flag stays True and only the ping below
            ' runs.
            If Today.CompareTo(RalvatraInfo.dataverificacao) > 0 Then

                lstrsql = "select liberado,log_sequencia,usuario_db,senha_db,versao_cliente,manifestautomatica from perfil_cliente where id_perfil_cliente = @id_perfil_cliente"

                cmd = DataBase.CriarCommand(lstrsql, RalvatraInfo.usuario_db, RalvatraInfo.senha_db)
                cmd.Parameters.AddWithValue("@id_perfil_cliente", RalvatraInfo.id_perfil_cliente)

                Using dr As MySql.Data.MySqlClient.MySqlDataReader = DataBase.ExecuteReader(cmd)
                    ' If no profile row is found, the flag stays True and the XML is still
                    ' rewritten with the current RalvatraInfo values.
                    If dr.Read() Then
                        ' This is a sequence handshake. For example, local 41 and server 41 match,
                        ' so the local value becomes 42 and the ping below writes 42 to the
                        ' server, and both sides then expect 42. If the server already holds 42
                        ' while the local value is 41, the check fails and the method returns
                        ' False.
                        If RalvatraInfo.log_sequencia = dr.Item("log_sequencia") Then

                            ' The liberado column is converted to Boolean by implicit conversion.
                            lblnlicenca_liberada = dr.Item("liberado")

                            If lblnlicenca_liberada = True Then
                                ' The counter is advanced only after a successful match.
                                ' Credentials, version and flag are refreshed from the server at
                                ' the same time.
                                RalvatraInfo.log_sequencia = RalvatraInfo.log_sequencia + 1
                                RalvatraInfo.usuario_db = dr.Item("usuario_db")
                                RalvatraInfo.senha_db = dr.Item("senha_db")
                                RalvatraInfo.versao_cliente = dr.Item("versao_cliente")
                                RalvatraInfo.dataverificacao = Date.Today
                                RalvatraInfo.manifestacaoautomatica = dr.Item("manifestautomatica")
                            Else

                                ' A blocked profile logs an error with the time and client name.
                                ' It returns before the XML write and the ping, so the sequence is
                                ' not advanced.
                                Dim loglicenca As New LogSistemaInfo
                                Dim logsDAL As New LogSistemaDAL
                                loglicenca.Hora = Date.Now.ToLongTimeString
                                loglicenca.Descricao = "Cliente: " + RalvatraInfo.nome + " bloqueado! Verifique."
                                logsDAL.Erro(loglicenca)

                                Return False

                            End If

                        Else
                            Dim loglicenca As New LogSistemaInfo
                            Dim logsDAL As New LogSistemaDAL
                            loglicenca.Hora = Date.Now.ToLongTimeString
                            loglicenca.Descricao = "Falha de sequência de comunicação entre o SollaVia Service e o Banco de Dados"
                            logsDAL.Erro(loglicenca)

                            Return False
                        End If
                    End If
                End Using

                ' Reached only when the profile was found and released, or when no row was found;
                ' the refreshed values are persisted here.
                Dim lxmltabela As New DataSet
                lxmltabela = DataBase.RetornaXMLConfiguracao("config_nfe", "config_nfe.xml")

                If lxmltabela.Tables.IndexOf("licenca") < 0 Then
                    Dim ldtlicenca As New DataTable("licenca")
                    ldtlicenca.Columns.Add("id_perfil_cliente")
                    ldtlicenca.Columns.Add("nome")
                    ldtlicenca.Columns.Add("log_sequencia")
                    ldtlicenca.Columns.Add("usuario_db")
                    ldtlicenca.Columns.Add("senha_db")
                    ldtlicenca.Columns.Add("versao_cliente")
                    ldtlicenca.Columns.Add("dataverificacao")
                    ldtlicenca.Columns.Add("manifestacaoautomatica")
                    lxmltabela.Tables.Add(ldtlicenca)

                    Dim ldrlicenca As DataRow
                    ldrlicenca = lxmltabela.Tables("licenca").NewRow()
                    ldrlicenca("id_perfil_cliente") = RalvatraInfo.id_perfil_cliente
                    ldrlicenca("nome") = RalvatraInfo.nome
                    ldrlicenca("log_sequencia") = RalvatraInfo.log_sequencia
                    ldrlicenca("usuario_db") = RalvatraInfo.usuario_db
                    ldrlicenca("senha_db") = RalvatraInfo.senha_db
                    ldrlicenca("versao_cliente") = RalvatraInfo.versao_cliente
                    ldrlicenca("dataverificacao") = Date.Today
                    ldrlicenca("manifestacaoautomatica") = RalvatraInfo.manifestacaoautomatica
                    lxmltabela.Tables("licenca").Rows.Add(ldrlicenca)
                Else
                    ' A licenca row with seven values has no manifestacaoautomatica column. The
                    ' column is added before row 0 is written, because assigning to a missing
                    ' column would throw.
                    If lxmltabela.Tables("licenca").Rows(0).ItemArray.Count = 7 Then
                        lxmltabela.Tables("licenca").Columns.Add("manifestacaoautomatica")
                    End If

                    lxmltabela.Tables("licenca").Rows(0)("id_perfil_cliente") = RalvatraInfo.id_perfil_cliente
                    lxmltabela.Tables("licenca").Rows(0)("nome") = RalvatraInfo.nome
                    lxmltabela.Tables("licenca").Rows(0)("log_sequencia") = RalvatraInfo.log_sequencia
                    lxmltabela.Tables("licenca").Rows(0)("usuario_db") = RalvatraInfo.usuario_db
                    lxmltabela.Tables("licenca").Rows(0)("senha_db") = RalvatraInfo.senha_db
                    lxmltabela.Tables("licenca").Rows(0)("versao_cliente") = RalvatraInfo.versao_cliente
                    lxmltabela.Tables("licenca").Rows(0)("dataverificacao") = Date.Today
                    lxmltabela.Tables("licenca").Rows(0)("manifestacaoautomatica") = RalvatraInfo.manifestacaoautomatica
                End If

                DataBase.GravaXMLConfiguracao(lxmltabela, "config_nfe.xml")

            End If


            ' The ping runs on every released call, including days when the check above was
            ' skipped. It writes the current local log_sequencia so that the server matches it at
            ' the next comparison.
            If lblnlicenca_liberada Then

                lstrsql = "update perfil_cliente set ping = now(), log_sequencia = @log_sequencia where id_perfil_cliente = @id_perfil_cliente"

                cmd = DataBase.CriarCommand(lstrsql, RalvatraInfo.usuario_db, RalvatraInfo.senha_db)
                cmd.Parameters.AddWithValue("@log_sequencia", RalvatraInfo.log_sequencia)
                cmd.Parameters.AddWithValue("@id_perfil_cliente", RalvatraInfo.id_perfil_cliente)

                DataBase.ExecuteNonQuery(cmd)

                ' Runs after each successful ping, so a change to the flag on the server reaches
                ' the local state without waiting for the daily check.
                ReprocessaManifestacaoAutomatica()

            End If

            Return lblnlicenca_liberada

        Catch ex As Exception
            Throw New Exception("Erro na verificação da licença de uso do sistema. Descrição: " + ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Syncs the automatic manifestation flag from the server. If several rows are returned, the
    ''' last one wins. If none is returned, the value is False. Only when the value differs from
    ''' RalvatraInfo are the memory and row 0 of licenca updated and the file rewritten. This
    ''' requires the licenca table to exist in config_nfe.xml.
    ''' </summary>
    Private Sub ReprocessaManifestacaoAutomatica()
        Dim lstrsql As String = ""
        Dim cmd As MySql.Data.MySqlClient.MySqlCommand
        Dim lblnmanifestacaoautomatica As Boolean = False

        Try

            lstrsql = "select manifestautomatica from perfil_cliente where id_perfil_cliente = @id_perfil_cliente"

            cmd = DataBase.CriarCommand(lstrsql, RalvatraInfo.usuario_db, RalvatraInfo.senha_db)
            cmd.Parameters.AddWithValue("@id_perfil_cliente", RalvatraInfo.id_perfil_cliente)

            Using dts As MySql.Data.MySqlClient.MySqlDataReader = DataBase.ExecuteReader(cmd)
                While dts.Read
                    lblnmanifestacaoautomatica = Convert.ToBoolean(dts.Item("manifestautomatica"))

                End While
            End Using

            ' When the value is unchanged, nothing is written, so the file is not rewritten on
            ' every ping.
            If RalvatraInfo.manifestacaoautomatica <> lblnmanifestacaoautomatica Then

                RalvatraInfo.manifestacaoautomatica = lblnmanifestacaoautomatica

                Dim lxmltabela As New DataSet
                lxmltabela = DataBase.RetornaXMLConfiguracao("config_nfe", "config_nfe.xml")

                ' Only the one column is changed; the other licenca values in the file are left as
                ' they were.
                lxmltabela.Tables("licenca").Rows(0)("manifestacaoautomatica") = RalvatraInfo.manifestacaoautomatica
                DataBase.GravaXMLConfiguracao(lxmltabela, "config_nfe.xml")

            End If


        Catch ex As Exception
            ' The original error message is appended to a context message; the original exception
            ' type is not kept.
            Throw New Exception("Erro no reprocessamento da manifestação automática. Descrição: " + ex.Message)
        End Try
    End Sub
End Class
