' Stores the client's communication settings both in the perfil_cliente database row and in the
' comunicacao table of config_nfe.xml, and reads them back from the file. Atualizar updates the
' database, then the file and RalvatraInfo. BuscaConfigComunicacao and ValidaConfigComunicacao
' read only the file, and IPCliente fetches the client's address as text from a web service.
Imports SollaVia.Modelos
Imports System.Net
Public Class ConfigComunicacaoDAL
    Implements IConfigComunicacao
    Public Sub Atualizar(ByVal pconfigcomunicacao As ConfigComunicacaoInfo) Implements IConfigComunicacao.Atualizar
        Try
            ' Here ping comes from the database server clock, while the XML copy below stores the
            ' ping value taken from the model, so the two can differ.
            Dim strSQL As String = "update perfil_cliente set ip_cliente = @ip_cliente, ping = now() where id_perfil_cliente = @id_perfil_cliente"

            Dim command As MySql.Data.MySqlClient.MySqlCommand = DataBase.CriarCommand(strSQL, RalvatraInfo.usuario_db, RalvatraInfo.senha_db)
            ' A Nothing IP is sent as an empty string rather than as a null parameter.
            command.Parameters.AddWithValue("@ip_cliente", If(pconfigcomunicacao.ip_cliente, String.Empty))
            command.Parameters.AddWithValue("@id_perfil_cliente", RalvatraInfo.id_perfil_cliente)

            ' The database update runs first, so if it throws, the XML file and RalvatraInfo keep
            ' their old values.
            DataBase.ExecuteNonQuery(command)

            Dim dstXMLConfiguracao As New DataSet
            dstXMLConfiguracao = DataBase.RetornaXMLConfiguracao("config_nfe", "config_nfe.xml")

            If dstXMLConfiguracao.Tables.IndexOf("comunicacao") < 0 Then
                Dim tblComunicacao As New DataTable("comunicacao")
                tblComunicacao.Columns.Add("ip_cliente")
                tblComunicacao.Columns.Add("ping")

                dstXMLConfiguracao.Tables.Add(tblComunicacao)

                Dim drowComunicacao As DataRow = dstXMLConfiguracao.Tables("comunicacao").NewRow
                drowComunicacao("ip_cliente") = pconfigcomunicacao.ip_cliente
                drowComunicacao("ping") = pconfigcomunicacao.ping

                dstXMLConfiguracao.Tables("comunicacao").Rows.Add(drowComunicacao)
            Else
                ' An existing comunicacao table must already have a row 0.
                dstXMLConfiguracao.Tables("comunicacao").Rows(0)("ip_cliente") = pconfigcomunicacao.ip_cliente
                dstXMLConfiguracao.Tables("comunicacao").Rows(0)("ping") = pconfigcomunicacao.ping
            End If

            RalvatraInfo.ip_cliente = pconfigcomunicacao.ip_cliente
            RalvatraInfo.ping = pconfigcomunicacao.ping
            DataBase.GravaXMLConfiguracao(dstXMLConfiguracao, "config_nfe.xml")

        Catch ex As Exception
            Throw New System.Exception(ex.Message)
        End Try
    End Sub

    Public Function BuscaConfigComunicacao(ByVal pconfigcomunicacao As ConfigComunicacaoInfo) As ConfigComunicacaoInfo Implements IConfigComunicacao.BuscaConfigComunicacao
        Try
            Dim dstXMLConfiguracao As New DataSet

            dstXMLConfiguracao.DataSetName = "config_nfe"
            If (System.IO.File.Exists("config_nfe.xml")) Then
                dstXMLConfiguracao.ReadXml("config_nfe.xml")
            End If

            If dstXMLConfiguracao.Tables.IndexOf("comunicacao") >= 0 Then
                ' Both values are read as text from row 0. A missing value (DBNull) makes CStr
                ' throw, and that is reported through the message below.
                pconfigcomunicacao.ip_cliente = CStr(dstXMLConfiguracao.Tables("comunicacao").Rows(0)("ip_cliente"))
                pconfigcomunicacao.ping = CStr(dstXMLConfiguracao.Tables("comunicacao").Rows(0)("ping"))
            End If
        Catch ex As Exception
            Throw New System.Exception("Erro na busca da Configuração da Comunicação. Descrição: " & ex.Message)
        End Try

        Return pconfigcomunicacao
    End Function

    ''' <summary>
    ''' Only checks for the comunicacao table in config_nfe.xml, looked up in the working directory;
    ''' a missing file gives False.
    ''' </summary>
    Public Function ValidaConfigComunicacao() As Boolean Implements IConfigComunicacao.ValidaConfigComunicacao
        Try
            Dim dstXMLConfiguracao As New DataSet

            dstXMLConfiguracao.DataSetName = "config_nfe"
            If (System.IO.File.Exists("config_nfe.xml")) Then
                dstXMLConfiguracao.ReadXml("config_nfe.xml")
            End If

            If dstXMLConfiguracao.Tables.IndexOf("comunicacao") >= 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Throw New System.Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Sends a GET to the address in the url_ip_cliente app setting, or to a built-in default when
    ''' the setting is absent. It returns the whole response body, decoded as UTF-8 and untrimmed.
    ''' </summary>
    Public Function IPCliente() As String Implements SollaVia.DAL.IConfigComunicacao.IPCliente
        Try
            Dim response As HttpWebResponse = DirectCast(WebRequest.Create(If(System.Configuration.ConfigurationManager.AppSettings("url_ip_cliente"), "https://www.servidor.example/ralvatranfe/request/handler.ashx")).GetResponse(), HttpWebResponse)

            Dim responseStream As IO.Stream = response.GetResponseStream()
            Dim reader As New IO.StreamReader(responseStream, System.Text.Encoding.UTF8)

            Return reader.ReadToEnd()
        Catch ex As Exception
            Throw New System.Exception(ex.Message)
        End Try
    End Function
End Class
