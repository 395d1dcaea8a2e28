' Keeps the client profile's directory settings in two places: the perfil_cliente table in MySQL
' and a "diretorio" table inside the config_nfe.xml dataset. Atualizar writes the entry and exit
' directories to the database, logs the change, then creates or overwrites the single XML row and
' copies the values into the shared RalvatraInfo state before saving the file.
' ValidaConfigDiretorio and BuscaConfigDiretorio only read config_nfe.xml from the working
' directory. They treat row 0 of "diretorio" as the one stored configuration.
Imports MySql.Data.MySqlClient
Imports SollaVia.Modelos

Public Class ConfigDiretorioDAL
    Implements IConfigDiretorio

    ''' <summary>
    ''' Steps run in a fixed order: database update, log entry, XML dataset change, RalvatraInfo
    ''' update, file write. If a later step throws, the earlier ones stay done; for example, the
    ''' database may hold new paths while the XML file does not.
    ''' </summary>
    Public Sub Atualizar(pconfigdiretorio As ConfigDiretorioInfo) Implements IConfigDiretorio.Atualizar
        Try
            Dim sql As String

            ' Only the entry and exit directories go to the database. The row is chosen by the
            ' current profile id held in RalvatraInfo, and the command uses the database user and
            ' password stored there too.
            sql = "update perfil_cliente set diretorio_saida = @diretorio_saida, diretorio_entrada = @diretorio_entrada where id_perfil_cliente = " & RalvatraInfo.id_perfil_cliente.ToString
            Dim comando As MySqlCommand
            comando = DataBase.CriarCommand(sql, RalvatraInfo.usuario_db, RalvatraInfo.senha_db)
            comando.Parameters.AddWithValue("@diretorio_saida", pconfigdiretorio.diretorio_saida)
            comando.Parameters.AddWithValue("@diretorio_entrada", pconfigdiretorio.diretorio_entrada)
            DataBase.ExecuteNonQuery(comando)

            Dim evento As LogSistemaInfo = New LogSistemaInfo
            Dim gravalog = New LogSistemaDAL()
            evento.ID = 1010
            ' Each backslash is doubled in the log text, so "C:\nfe" is written as "C:\\nfe".
            evento.Descricao = "diretorio_saida = " & Replace(pconfigdiretorio.diretorio_saida, "\", "\\") & ", diretorio_entrada = " & Replace(pconfigdiretorio.diretorio_entrada, "\", "\\") & " "
            gravalog.BancoDados(evento)


            Dim lDataSet As DataSet = New DataSet
            lDataSet = DataBase.RetornaXMLConfiguracao("config_nfe", "config_nfe.xml")
            ' IndexOf returns -1 when the dataset has no "diretorio" table. In that case the table
            ' is built with all eight columns and one row.
            If lDataSet.Tables.IndexOf("diretorio") < 0 Then

                'criar tabela diretorio
                Dim ltable As DataTable = New DataTable("diretorio")
                ltable.Columns.Add("diretorio_saida")
                ltable.Columns.Add("diretorio_entrada")
                ltable.Columns.Add("diretorio_xmlsemassinado")
                ltable.Columns.Add("diretorio_xmlassinado")
                ltable.Columns.Add("diretorio_validacao")
                ltable.Columns.Add("diretorio_envio")
                ltable.Columns.Add("diretorio_comunicacao")
                ltable.Columns.Add("criapasta_entrada")

                'adicionando tabela diretorio ao dataset config_nfe
                lDataSet.Tables.Add(ltable)
                Dim ldatarow As DataRow = lDataSet.Tables("diretorio").NewRow
                ldatarow("diretorio_saida") = pconfigdiretorio.diretorio_saida
                ldatarow("diretorio_entrada") = pconfigdiretorio.diretorio_entrada
                ldatarow("diretorio_xmlsemassinado") = pconfigdiretorio.diretorio_xmlsemassinado
                ldatarow("diretorio_xmlassinado") = pconfigdiretorio.diretorio_xmlassinado
                ldatarow("diretorio_validacao") = pconfigdiretorio.diretorio_validacao
                ldatarow("diretorio_envio") = pconfigdiretorio.diretorio_envio
                ldatarow("diretorio_comunicacao") = pconfigdiretorio.diretorio_comunicacao
                ldatarow("criapasta_entrada") = pconfigdiretorio.criapasta_entrada

                'adicionando configurações à tabela diretorio
                lDataSet.Tables("diretorio").Rows.Add(ldatarow)


            Else
                ' An existing table is expected to already have row 0 and these columns. Only that
                ' first row is overwritten, and any further rows are left as they are.
                lDataSet.Tables("diretorio").Rows(0)("diretorio_saida") = pconfigdiretorio.diretorio_saida
                lDataSet.Tables("diretorio").Rows(0)("diretorio_entrada") = pconfigdiretorio.diretorio_entrada
                lDataSet.Tables("diretorio").Rows(0)("diretorio_xmlsemassinado") = pconfigdiretorio.diretorio_xmlsemassinado
                lDataSet.Tables("diretorio").Rows(0)("diretorio_xmlassinado") = pconfigdiretorio.diretorio_xmlassinado
                lDataSet.Tables("diretorio").Rows(0)("diretorio_validacao") = pconfigdiretorio.diretorio_validacao
                lDataSet.Tables("diretorio").Rows(0)("diretorio_envio") = pconfigdiretorio.diretorio_envio
                lDataSet.Tables("diretorio").Rows(0)("diretorio_comunicacao") = pconfigdiretorio.diretorio_comunicacao
                lDataSet.Tables("diretorio").Rows(0)("criapasta_entrada") = pconfigdiretorio.criapasta_entrada
            End If


            ' The shared settings change before the file is saved, so they hold the new paths even
            ' if GravaXMLConfiguracao fails.
            RalvatraInfo.diretorio_saida = pconfigdiretorio.diretorio_saida
            RalvatraInfo.diretorio_entrada = pconfigdiretorio.diretorio_entrada
            RalvatraInfo.diretorio_xmlsemassinado = pconfigdiretorio.diretorio_xmlsemassinado
            RalvatraInfo.diretorio_xmlassinado = pconfigdiretorio.diretorio_xmlassinado
            RalvatraInfo.diretorio_validacao = pconfigdiretorio.diretorio_validacao
            RalvatraInfo.diretorio_envio = pconfigdiretorio.diretorio_envio
            RalvatraInfo.diretorio_comunicacao = pconfigdiretorio.diretorio_comunicacao

            DataBase.GravaXMLConfiguracao(lDataSet, "config_nfe.xml")

        Catch ex As Exception
            ' Only the message is kept. The original exception type and stack trace are lost to
            ' callers.
            Throw New Exception(ex.Message)
        End Try
    End Sub

    Public Function ValidaConfigDiretorio() As Boolean Implements IConfigDiretorio.ValidaConfigDiretorio
        Dim lDataSet As DataSet

        Try
            lDataSet = New DataSet
            lDataSet.DataSetName = "config_nfe"

            Dim path As String = "config_nfe.xml"

            ' With no file present the dataset stays empty, so the method returns False rather
            ' than throwing.
            If System.IO.File.Exists(path) Then lDataSet.ReadXml(path)

            ' Only the presence of the table is checked; a table with no rows still counts as
            ' configured.
            Return (lDataSet.Tables.IndexOf("diretorio") >= 0)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Fills the caller's own object and returns it. When the table is absent, the object comes
    ''' back unchanged.
    ''' </summary>
    Public Function BuscaConfigDiretorio(pconfigdiretorio As ConfigDiretorioInfo) As ConfigDiretorioInfo Implements IConfigDiretorio.BuscaConfigDiretorio

        Dim lDataSet As DataSet

        Try
            lDataSet = New DataSet
            lDataSet.DataSetName = "config_nfe"

            Dim path As String = "config_nfe.xml"

            If System.IO.File.Exists(path) Then lDataSet.ReadXml(path)

            If lDataSet.Tables.IndexOf("diretorio") >= 0 Then
                ' The values are converted implicitly from the row's Object fields. If the table
                ' exists but has no rows, Rows(0) throws, and the error reaches the caller with
                ' the prefixed message.
                pconfigdiretorio.diretorio_saida = lDataSet.Tables("diretorio").Rows(0)("diretorio_saida")
                pconfigdiretorio.diretorio_entrada = lDataSet.Tables("diretorio").Rows(0)("diretorio_entrada")
                pconfigdiretorio.diretorio_xmlsemassinado = lDataSet.Tables("diretorio").Rows(0)("diretorio_xmlsemassinado")
                pconfigdiretorio.diretorio_xmlassinado = lDataSet.Tables("diretorio").Rows(0)("diretorio_xmlassinado")
                pconfigdiretorio.diretorio_validacao = lDataSet.Tables("diretorio").Rows(0)("diretorio_validacao")
                pconfigdiretorio.diretorio_envio = lDataSet.Tables("diretorio").Rows(0)("diretorio_envio")
                pconfigdiretorio.diretorio_comunicacao = lDataSet.Tables("diretorio").Rows(0)("diretorio_comunicacao")
                pconfigdiretorio.criapasta_entrada = lDataSet.Tables("diretorio").Rows(0)("criapasta_entrada")
            End If

        Catch ex As Exception
            Throw New Exception("Erro na busca da Configuração do Diretório. Descrição: " & ex.Message)
        End Try

        Return pconfigdiretorio

    End Function

End Class
