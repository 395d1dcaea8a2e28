Imports MySql.Data.MySqlClient
Imports SollaVia.Modelos
Imports System.Xml

Public Class DataBase

    ''' <summary>
    ''' Cria objeto para acesso ao banco de dados
    ''' </summary>
    ''' <param name="pSql">Comando Sql</param>
    ''' <returns>MySqlCommand</returns>
    Public Shared Function CriarCommand(ByVal pSql As String, ByVal pUid As String, ByVal pPassword As String) As MySqlCommand
        Try
            ' The connection is only created here; the Execute methods below open it and close it
            ' or hand it to the reader.
            Dim strCon = "SERVER=<ip>;DATABASE=ralvatra;UID=<uid>;PASSWORD=<password>;PORT=<porta>;"
            strCon = strCon.Replace("<ip>", RalvatraInfo.url_base)
            strCon = strCon.Replace("<porta>", RalvatraInfo.porta_base)
            ' An empty or Nothing pUid selects the configured user, since VB compares Nothing as
            ' equal to String.Empty.
            If pUid = String.Empty Then
                strCon = strCon.Replace("<uid>", RalvatraInfo.usuario_db)
            Else
                strCon = strCon.Replace("<uid>", pUid)
            End If

            ' The password choice follows pUid, not pPassword, so the user and password always
            ' come from the same source.
            If pUid = String.Empty Then
                strCon = strCon.Replace("<password>", RalvatraInfo.senha_db)
            Else
                strCon = strCon.Replace("<password>", pPassword)
            End If

            Dim cnxRalvatra As New MySqlConnection(strCon)
            Dim cmdRalvatra As New MySqlCommand(pSql, cnxRalvatra)
            ' CommandTimeout is in seconds, so 50000 lets one statement run for almost 14 hours.
            cmdRalvatra.CommandTimeout = 50000

            Return cmdRalvatra
        Catch ex As MySqlException
            Throw New Exception("Erro: " & ex.Message & ". Número: " & ex.Number)
        End Try
    End Function


    ''' <summary>
    ''' Executa um comando escalar
    ''' </summary>
    ''' <param name="pCmd">Objeto Command</param>
    ''' <returns>O valor retornado pelo comando</returns>
    Public Shared Function ExecuteScalar(ByVal pCmd As MySqlCommand) As Object
        Try
            ' The Finally closes the connection even when the command fails; the scalar is already
            ' read by then.
            pCmd.Connection.Open()
            'Executa o comando e recupera o valor escalar do resultado
            Return pCmd.ExecuteScalar()
        Catch ex As MySqlException
            Throw New Exception("Erro: " & ex.Message & ". Número: " & ex.Number)
        Finally
            pCmd.Connection.Close()
        End Try
    End Function

    ''' <summary>
    ''' Executa um comando não consulta
    ''' </summary>
    ''' <param name="pCmd">Objeto Command</param>
    Public Shared Sub ExecuteNonQuery(ByVal pCmd As MySqlCommand)
        Try
            pCmd.Connection.Open()

            'Executa o comando
            pCmd.ExecuteNonQuery()
        Catch ex As MySqlException
            Throw New Exception("Erro: " & ex.Message & ". Número: " & ex.Number)
        Finally
            pCmd.Connection.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Executa um comando select
    ''' </summary>
    ''' <param name="pCmd">Objeto Command</param>
    ''' <returns>Um objeto do tipo data_reader</returns>
    Public Shared Function ExecuteReader(ByVal pCmd As MySqlCommand) As MySqlDataReader
        Try
            ' There is no Finally here: CommandBehavior.CloseConnection keeps the connection open
            ' until the caller closes or disposes the returned reader.
            pCmd.Connection.Open()
            'Executa o comando e recupera um data_reader com o resultado
            Return pCmd.ExecuteReader(CommandBehavior.CloseConnection)
        Catch ex As MySqlException
            pCmd.Connection.Close()
            Throw New Exception("Erro: " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Executa um comando select e retorna um dataset
    ''' </summary>
    ''' <param name="pCmd">Objeto Command</param>
    ''' <returns>Um objeto do tipo DataSet</returns>
    Public Shared Function ExecuteReaderDataSet(ByVal pCmd As MySqlCommand) As DataSet
        Try
            'Executa o comando e preenche um dataset com o resultado
            Dim dtbAdapter As New MySqlDataAdapter(pCmd)
            Dim dstRetorno As New DataSet

            ' The adapter leaves a connection open if it was already open before Fill, so the
            ' Finally must close it.
            pCmd.Connection.Open()
            dtbAdapter.Fill(dstRetorno)

            Return dstRetorno
        Catch ex As MySqlException
            Throw New Exception("Erro: " & ex.Message & ". Número: " & ex.Number)
        Finally
            pCmd.Connection.Close()
        End Try
    End Function

    ''' <summary>
    ''' Carrega o arquivo XML com os parâmetros de conexão
    ''' </summary>
    ''' <param name="pstrDataSetName">Nome do Dataset</param>
    ''' <param name="pstrArquivoXml">Arquivo XML</param>
    ''' <returns>Dataset com os dados de configuração</returns>
    Public Shared Function RetornaXMLConfiguracao(ByVal pstrDataSetName As String, ByVal pstrArquivoXml As String) As DataSet
        Dim dtsConfiguracao As New DataSet

        dtsConfiguracao.DataSetName = pstrDataSetName

        ' A missing file is not an error; the caller gets an empty DataSet carrying only the given
        ' name.
        If System.IO.File.Exists(pstrArquivoXml) = True Then
            dtsConfiguracao.ReadXml(pstrArquivoXml)
        End If

        Return dtsConfiguracao
    End Function

    ''' <summary>
    ''' Não mude essa função, ela já faz uma conversão para litle endian
    ''' </summary>
    ''' <param name="pdsXML">Dataset a ser salvo em XML</param>
    ''' <param name="pstrArquivoXml">Nome do arquivo XML a ser salvo</param>
    Public Shared Sub GravaXMLConfiguracao(ByVal pdsXML As DataSet, ByVal pstrArquivoXml As String)
        Try
            ' FileMode.Create truncates any existing file on opening, so the old content is gone
            ' even if writing then fails.
            Dim fil As New System.IO.FileStream(pstrArquivoXml, System.IO.FileMode.Create)

            ' Encoding.Unicode is UTF-16 little-endian; closing the writer also closes the file
            ' stream.
            Dim wrtDocumentoXML As New XmlTextWriter(fil, System.Text.Encoding.Unicode)
            pdsXML.WriteXml(wrtDocumentoXML)

            wrtDocumentoXML.Close()
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Grava um texto XML em arquivo com codificação UTF-8
    ''' </summary>
    ''' <param name="pstrXML">Texto XML a ser salvo</param>
    ''' <param name="pstrDiretorio">Diretório onde será salvo o arquivo XML</param>
    ''' <param name="pstrArquivoXml">Nome do arquivo XML a ser salvo</param>
    Public Shared Sub GravaXMLConfiguracao(ByVal pstrXML As String, ByVal pstrDiretorio As String, ByVal pstrArquivoXml As String)
        Try
            Dim xmlDocument As New XmlDocument
            ' Parsing first means malformed text throws before the target file is created or
            ' overwritten.
            xmlDocument.LoadXml(pstrXML)

            ' The directory is expected without a trailing separator; one separator is added here.
            Dim strArquivoXml As String = pstrDiretorio & IO.Path.DirectorySeparatorChar & pstrArquivoXml
            Dim wrtDocumentoXML As New XmlTextWriter(strArquivoXml, System.Text.Encoding.UTF8)
            ' Formatting.None writes the document without added indentation or line breaks.
            wrtDocumentoXML.Formatting = Formatting.None

            xmlDocument.Save(wrtDocumentoXML)

            wrtDocumentoXML.Close()
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub
End Class
