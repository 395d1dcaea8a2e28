Imports System.Data.SqlClient
Imports SollaVia.Modelos


Public Class ConfigNotificacaoDAL
    Implements IConfigNotificacao

    ''' <summary>
    ''' Upserts the single notificacao row in config_nfe.xml with the three disable flags, mirrors
    ''' them into RalvatraInfo and saves the file. Other tables in the same dataset are written back
    ''' untouched.
    ''' </summary>
    Public Sub Atualizar(ByVal pconfignotificacao As Modelos.ConfigNotificacaoInfo) Implements IConfigNotificacao.Atualizar
        Dim lxmltabela As New DataSet
        Try

            lxmltabela = DataBase.RetornaXMLConfiguracao("config_nfe", "config_nfe.xml")

            ' The table is created with three columns and one row when absent. Otherwise row 0,
            ' which must exist, is overwritten.
            If lxmltabela.Tables.IndexOf("notificacao") < 0 Then
                Dim ldtnotificacao As New DataTable("notificacao")
                ldtnotificacao.Columns.Add("desabilitar_informacao")
                ldtnotificacao.Columns.Add("desabilitar_aviso")
                ldtnotificacao.Columns.Add("desabilitar_erro")
                lxmltabela.Tables.Add(ldtnotificacao)

                Dim ldrnotificacao As DataRow
                ldrnotificacao = lxmltabela.Tables("notificacao").NewRow()
                ldrnotificacao("desabilitar_informacao") = pconfignotificacao.desabilitar_informacao
                ldrnotificacao("desabilitar_aviso") = pconfignotificacao.desabilitar_aviso
                ldrnotificacao("desabilitar_erro") = pconfignotificacao.desabilitar_erro
                lxmltabela.Tables("notificacao").Rows.Add(ldrnotificacao)
            Else
                lxmltabela.Tables("notificacao").Rows(0)("desabilitar_informacao") = pconfignotificacao.desabilitar_informacao
                lxmltabela.Tables("notificacao").Rows(0)("desabilitar_aviso") = pconfignotificacao.desabilitar_aviso
                lxmltabela.Tables("notificacao").Rows(0)("desabilitar_erro") = pconfignotificacao.desabilitar_erro
            End If

            ' RalvatraInfo is updated before the file is saved, so a failed save still leaves the
            ' new flags in memory.
            RalvatraInfo.desabilitar_informacao = pconfignotificacao.desabilitar_informacao
            RalvatraInfo.desabilitar_aviso = pconfignotificacao.desabilitar_aviso
            RalvatraInfo.desabilitar_erro = pconfignotificacao.desabilitar_erro

            DataBase.GravaXMLConfiguracao(lxmltabela, "config_nfe.xml")

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Copies the three flags from row 0 of notificacao onto the given object and returns that same
    ''' instance. If the file or the table is missing, the object comes back unchanged. Values read
    ''' from the XML arrive as strings and are converted on assignment to the object's properties.
    ''' </summary>
    Public Function BuscaConfigNotificacao(ByVal pconfignotificacao As Modelos.ConfigNotificacaoInfo) As Modelos.ConfigNotificacaoInfo Implements IConfigNotificacao.BuscaConfigNotificacao
        Dim ldataset As DataSet

        Try

            ldataset = New DataSet
            ldataset.DataSetName = "config_nfe"
            If System.IO.File.Exists("config_nfe.xml") Then
                ldataset.ReadXml("config_nfe.xml")
            End If

            If ldataset.Tables.IndexOf("notificacao") >= 0 Then
                pconfignotificacao.desabilitar_informacao = ldataset.Tables("notificacao").Rows(0)("desabilitar_informacao")
                pconfignotificacao.desabilitar_aviso = ldataset.Tables("notificacao").Rows(0)("desabilitar_aviso")
                pconfignotificacao.desabilitar_erro = ldataset.Tables("notificacao").Rows(0)("desabilitar_erro")
            End If

            Return pconfignotificacao

        Catch ex As Exception
            ' Any read or conversion error is rethrown with only its message appended to this
            ' text.
            Throw New Exception("Erro na busca da Configuração de DANFE. Descrição: " + ex.Message)
        End Try

    End Function
End Class
