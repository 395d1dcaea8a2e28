' Writes application log entries in two ways. Erro and Sucesso append a row with hora and
' descricao to a per-day XML file under a log_erro or log_sucesso folder in the current directory.
' BancoDados inserts a row into the MySQL table log_svc_cliente. Each file append reads the whole
' day's file, adds one row and rewrites the file, so the read in RetornaLogXMLConfiguracao must
' come before the write in GravaLogXMLConfiguracao.
Imports System.IO
Imports System.Xml
Imports MySql.Data.MySqlClient
Imports SollaVia.Modelos

Public Class LogSistemaDAL : Implements ILogSistema

    ''' <summary>
    ''' The erro table is created when the loaded set lacks it, as on the first entry of a day;
    ''' later calls add to the loaded table.
    ''' </summary>
    Public Sub Erro(plogsistema As Modelos.LogSistemaInfo) Implements ILogSistema.Erro
        Try
            Dim ds As DataSet

            ds = RetornaLogXMLConfiguracao("erro")
            'Cria nova tabela
            If ds.Tables.IndexOf("erro") < 0 Then
                Dim dt As New DataTable("erro")
                dt.Columns.Add("hora")
                dt.Columns.Add("descricao")
                ds.Tables.Add(dt)
            End If
            'Cria novo registro de erro
            Dim dr = ds.Tables("erro").NewRow
            dr.Item("hora") = plogsistema.Hora
            dr.Item("descricao") = plogsistema.Descricao
            ds.Tables("erro").Rows.Add(dr)
            GravaLogXMLConfiguracao(ds, "erro")
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as Erro, with the table, folder and file all named sucesso.
    ''' </summary>
    Public Sub Sucesso(plogsistema As Modelos.LogSistemaInfo) Implements ILogSistema.Sucesso
        Try
            Dim ds As DataSet

            ds = RetornaLogXMLConfiguracao("sucesso")
            'Cria nova tabela
            If ds.Tables.IndexOf("sucesso") < 0 Then
                Dim dt As New DataTable("sucesso")
                dt.Columns.Add("hora")
                dt.Columns.Add("descricao")
                ds.Tables.Add(dt)
            End If
            'Cria novo registro de sucesso
            Dim dr = ds.Tables("sucesso").NewRow
            dr.Item("hora") = plogsistema.Hora
            dr.Item("descricao") = plogsistema.Descricao
            ds.Tables("sucesso").Rows.Add(dr)
            GravaLogXMLConfiguracao(ds, "sucesso")
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Creates the folder when it is missing, and returns an empty set named log_&lt;tipo&gt; if
    ''' today's file does not exist yet. The file name is Today.ToShortDateString with '/' replaced
    ''' by '-', so it follows the current culture; a short date in the form dd/MM/yyyy gives
    ''' dd-MM-yyyy_erro.xml.
    ''' </summary>
    Private Function RetornaLogXMLConfiguracao(ByVal pstrTipo As String) As DataSet
        If Not Directory.Exists(Directory.GetCurrentDirectory & Path.DirectorySeparatorChar & "log_" & pstrTipo) Then Directory.CreateDirectory(Directory.GetCurrentDirectory & Path.DirectorySeparatorChar & "log_" & pstrTipo)
        Dim ds As New DataSet
        ds.DataSetName = "log_" & pstrTipo
        'Carrega arquivo XML
        If System.IO.File.Exists(Directory.GetCurrentDirectory & Path.DirectorySeparatorChar & "log_" & pstrTipo & Path.DirectorySeparatorChar & Today.ToShortDateString.Replace("/", "-") & "_" & pstrTipo & ".xml") = True Then
            ds.ReadXml(Directory.GetCurrentDirectory & Path.DirectorySeparatorChar & "log_" & pstrTipo & Path.DirectorySeparatorChar & Today.ToShortDateString.Replace("/", "-") & "_" & pstrTipo & ".xml")
        End If
        Return ds
    End Function

    Private Sub GravaLogXMLConfiguracao(ByVal pdslog As DataSet, ByVal pstrTipo As String)
        Try
            ' FileMode.Create truncates any existing file, so the set passed in must already hold
            ' every earlier row of the day. The text is written as UTF-16, and closing the writer
            ' also closes the file stream.
            Dim cst As New FileStream(Directory.GetCurrentDirectory & Path.DirectorySeparatorChar & "log_" & pstrTipo & Path.DirectorySeparatorChar & Today.ToShortDateString.Replace("/", "-") & "_" & pstrTipo & ".xml", FileMode.Create)
            Dim xtw As New XmlTextWriter(cst, System.Text.Encoding.Unicode)
            pdslog.WriteXml(xtw)
            xtw.Close()
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    Public Sub BancoDados(plogsistema As Modelos.LogSistemaInfo) Implements ILogSistema.BancoDados
        Try
            Dim strSQL As String

            ' processada is filled by the server's now(), not by a value from the caller.
            strSQL = "insert into log_svc_cliente (id_perfil_cliente, id_log_mensagens, processada, ip, info) values (@id_perfil_cliente, @id_log_mensagens, now(), @ip, @info)"
            Dim cmd As MySqlCommand = DataBase.CriarCommand(strSQL, RalvatraInfo.usuario_db, RalvatraInfo.senha_db)
            ' The profile id is passed as a string. The other values come from RalvatraInfo
            ' and the message, not from this table.
            cmd.Parameters.AddWithValue("@id_perfil_cliente", CStr(RalvatraInfo.id_perfil_cliente))
            cmd.Parameters.AddWithValue("@id_log_mensagens", plogsistema.ID)
            cmd.Parameters.AddWithValue("@ip", RalvatraInfo.ip_cliente)
            cmd.Parameters.AddWithValue("@info", plogsistema.Descricao)
            DataBase.ExecuteNonQuery(cmd)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub
End Class
