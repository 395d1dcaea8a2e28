Imports System.Data.SqlClient
Imports SollaVia.Modelos


Public Class ConfigServerDAL
    Implements IConfigServer

    ''' <summary>
    ''' Upserts the single servidor row holding url_base and porta_base in config_nfe.xml, mirrors
    ''' both values into RalvatraInfo and saves the file. The rest of the dataset is carried through
    ''' unchanged.
    ''' </summary>
    Public Sub AtualizaConfigServer(ByVal pconfigserver As Modelos.ConfigServerInfo) Implements IConfigServer.AtualizaConfigServer
        Dim lxmltabela As New DataSet
        Try

            lxmltabela = DataBase.RetornaXMLConfiguracao("config_nfe", "config_nfe.xml")

            ' The table is created with two columns and one row when absent; otherwise row 0,
            ' which must exist, is overwritten.
            If lxmltabela.Tables.IndexOf("servidor") < 0 Then
                Dim ldtservidor As New DataTable("servidor")
                ldtservidor.Columns.Add("url_base")
                ldtservidor.Columns.Add("porta_base")
                lxmltabela.Tables.Add(ldtservidor)

                Dim ldrservidor As DataRow
                ldrservidor = lxmltabela.Tables("servidor").NewRow()
                ldrservidor("url_base") = pconfigserver.url_base
                ldrservidor("porta_base") = pconfigserver.porta_base
                lxmltabela.Tables("servidor").Rows.Add(ldrservidor)
            Else
                lxmltabela.Tables("servidor").Rows(0)("url_base") = pconfigserver.url_base
                lxmltabela.Tables("servidor").Rows(0)("porta_base") = pconfigserver.porta_base
            End If

            ' Memory is updated before the write, so if saving fails RalvatraInfo still holds the
            ' new address and port.
            RalvatraInfo.url_base = pconfigserver.url_base
            RalvatraInfo.porta_base = pconfigserver.porta_base

            DataBase.GravaXMLConfiguracao(lxmltabela, "config_nfe.xml")

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True only when config_nfe.xml exists and has a servidor table. A missing file yields
    ''' an empty dataset and therefore False.
    ''' </summary>
    Public Function ValidaConfigServer() As Boolean Implements IConfigServer.ValidaConfigServer
        Dim ldataset As DataSet

        Try

            ldataset = New DataSet
            ldataset.DataSetName = "config_nfe"
            If System.IO.File.Exists("config_nfe.xml") Then
                ldataset.ReadXml("config_nfe.xml")
            End If

            Return ldataset.Tables.IndexOf("servidor") >= 0

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Copies url_base and porta_base from row 0 of servidor onto the given object and returns that
    ''' same instance. If the file or the table is missing, the object comes back unchanged. A table
    ''' with no rows raises the wrapped error.
    ''' </summary>
    Public Function BuscaConfigServer(ByVal pconfigservidor As Modelos.ConfigServerInfo) As Modelos.ConfigServerInfo Implements IConfigServer.BuscaConfigServer
        Dim ldataset As DataSet

        Try

            ldataset = New DataSet
            ldataset.DataSetName = "config_nfe"
            If System.IO.File.Exists("config_nfe.xml") Then
                ldataset.ReadXml("config_nfe.xml")
            End If

            If ldataset.Tables.IndexOf("servidor") >= 0 Then
                pconfigservidor.url_base = ldataset.Tables("servidor").Rows(0)("url_base")
                pconfigservidor.porta_base = ldataset.Tables("servidor").Rows(0)("porta_base")
            End If

        Catch ex As Exception
            Throw New Exception("Erro na busca da Configuração do Servidor. Descrição: " + ex.Message)
        End Try

        Return pconfigservidor
    End Function

End Class
