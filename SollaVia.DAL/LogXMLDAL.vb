' Validates an NF-e or CT-e XML file against a schema and stores each reported error or warning as
' a log entry, then saves those entries as a per-key "-val.xml" file under a series subfolder.
' ValidarXML resets the shared list field, and XmlDocument.Validate calls ValidationEventHandler
' once per problem, which adds an entry to that list. GeraXMLValidacaoSchema then takes the
' entries, puts them in a DataSet table named after the key and writes it to disk. When there are
' no entries, it deletes any existing log file instead.
Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.Xml.Schema
Imports SollaVia.Modelos
Imports System.Runtime.Serialization
Imports SollaVia.WS.TradutorWS

Public Class LogXMLDAL
    Implements ILogXML

    ''' <summary>
    ''' Filled only by ValidationEventHandler and replaced with a new list at the start of each
    ''' ValidarXML call, so entries from earlier files are not carried over.
    ''' </summary>
    Dim listaLogsValidacao As List(Of LogValidacao) = New List(Of LogValidacao)

    ''' <summary>
    ''' Returns True when there are no entries, meaning the file is valid, and False when a log was
    ''' written.
    ''' </summary>
    Function GeraXMLValidacaoSchema(ByVal pstrDiretorioValidacao As String, ByVal plogxml As LogXMLInfo, ByVal pstrIdChaveNFe As String, ByVal pstrDiretorioSerieNota As String) As Boolean Implements ILogXML.GeraXMLValidacaoSchema
        Try
            If plogxml.LogsValidacao.Count > 0 Then

                Dim dslog As New DataSet
                ' This call deletes any existing log file and returns a new empty DataSet, so the
                ' table check below always adds a fresh table and the old log is replaced, not
                ' appended to.
                dslog = RetornaLogXMLConfiguracao(pstrDiretorioValidacao, pstrIdChaveNFe, pstrDiretorioSerieNota)

                If dslog.Tables.IndexOf(pstrIdChaveNFe) < 0 Then
                    Dim dt As New DataTable(pstrIdChaveNFe)
                    dt.Columns.Add("aviso")
                    dt.Columns.Add("hora")
                    dt.Columns.Add("descricao")
                    dslog.Tables.Add(dt)
                End If

                For i = 0 To plogxml.LogsValidacao.Count - 1
                    Dim dr As DataRow
                    dr = dslog.Tables(pstrIdChaveNFe).NewRow
                    dr("aviso") = plogxml.LogsValidacao(i).Aviso
                    dr("hora") = plogxml.LogsValidacao(i).Hora
                    dr("descricao") = plogxml.LogsValidacao(i).Descricao
                    dslog.Tables(pstrIdChaveNFe).Rows.Add(dr)
                Next

                GravaLogXMLConfiguracao(pstrDiretorioValidacao, dslog, pstrIdChaveNFe, pstrDiretorioSerieNota)
            Else
                ' With no entries, any earlier log for this key is removed, so a valid document
                ' leaves no "-val.xml" behind.
                If File.Exists(pstrDiretorioValidacao & Path.DirectorySeparatorChar & pstrDiretorioSerieNota & Path.DirectorySeparatorChar & pstrIdChaveNFe & "-val.xml") Then
                    File.Delete(pstrDiretorioValidacao & Path.DirectorySeparatorChar & pstrDiretorioSerieNota & Path.DirectorySeparatorChar & pstrIdChaveNFe & "-val.xml")
                End If
            End If

            If plogxml.LogsValidacao.Count = 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    Function ValidarXML(ByVal pstrArquivoXMLNFe As String, pstrschema As String, penuModelo As EnumModeloDocumento) As List(Of LogValidacao) Implements ILogXML.ValidarXML
        Try
            Dim xmlDoc As New XmlDocument
            listaLogsValidacao = New List(Of LogValidacao)
            xmlDoc.Load(pstrArquivoXMLNFe)
            If penuModelo = EnumModeloDocumento.TipoNFe Then
                ' The schema's target namespace depends on the document model; for any other model
                ' no schema is added here.
                xmlDoc.Schemas.Add("http://www.portalfiscal.inf.br/nfe", pstrschema)
            ElseIf penuModelo = EnumModeloDocumento.TipoCTe Then
                xmlDoc.Schemas.Add("http://www.portalfiscal.inf.br/cte", pstrschema)
            End If
            Dim eventos As ValidationEventHandler = New ValidationEventHandler(AddressOf ValidationEventHandler)
            ' Because a handler is supplied, schema problems are reported to it one by one rather
            ' than thrown, so every problem ends up in the list.
            xmlDoc.Validate(eventos)
            Return listaLogsValidacao
        Catch ex As XmlSchemaValidationException
            Throw New Exception(ex.Message)
        End Try
    End Function

    Private Function RetornaLogXMLConfiguracao(ByVal pstrDiretorioValidacao As String, ByVal pstrIdChaveNFe As String, ByVal pstrDiretorioSerieNota As String) As DataSet

        ' The series folder must exist before GravaLogXMLConfiguracao opens its FileStream in it.
        If (Not Directory.Exists(pstrDiretorioValidacao & Path.DirectorySeparatorChar & pstrDiretorioSerieNota)) Then
            Directory.CreateDirectory(pstrDiretorioValidacao & Path.DirectorySeparatorChar & pstrDiretorioSerieNota)
        End If
        Dim dslog As New DataSet
        ' The DataSet name becomes the root element of the written XML, for example "log_"
        ' followed by the series folder name.
        dslog.DataSetName = "log_" & pstrDiretorioSerieNota

        If File.Exists(pstrDiretorioValidacao & Path.DirectorySeparatorChar & pstrDiretorioSerieNota & Path.DirectorySeparatorChar & pstrIdChaveNFe & "-val.xml") Then
            File.Delete(pstrDiretorioValidacao & Path.DirectorySeparatorChar & pstrDiretorioSerieNota & Path.DirectorySeparatorChar & pstrIdChaveNFe & "-val.xml")
        End If

        Return dslog
    End Function

    Private Sub GravaLogXMLConfiguracao(ByVal pstrDiretorioValidacao As String, ByVal pdslog As DataSet, ByVal pstrIdChaveNFe As String, ByVal pstrDiretorioSerieNota As String)

        Try

            ' FileMode.Create overwrites any file with the same name, and the writer encodes the
            ' output as UTF-16.
            Dim fs As New FileStream(pstrDiretorioValidacao & Path.DirectorySeparatorChar & pstrDiretorioSerieNota & Path.DirectorySeparatorChar & pstrIdChaveNFe & "-val.xml", FileMode.Create)
            Dim tw As New XmlTextWriter(fs, Encoding.Unicode)

            pdslog.WriteXml(tw)
            ' Closing the writer flushes the XML and also closes the underlying FileStream.
            tw.Close()


        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Sub

    Private Sub ValidationEventHandler(ByVal sender As Object, ByVal e As ValidationEventArgs)
        Dim logValidacao As New LogValidacao

        ' Reads the exception's serialized "args" array, which holds the message arguments behind
        ' the validation error.
        Dim sInfo As New SerializationInfo(e.Exception.GetType, New FormatterConverter())
        e.Exception.GetObjectData(sInfo, New StreamingContext(StreamingContextStates.All))
        Dim arg As String()
        arg = CType(sInfo.GetValue("args", System.Type.GetType("System.String[]")), String())


        Select Case e.Severity

            Case XmlSeverityType.Error
                logValidacao.Aviso = "Erro"
            Case XmlSeverityType.Warning
                logValidacao.Aviso = "Advertência"
        End Select
        logValidacao.Hora = DateTime.Now.ToLongTimeString
        Dim obj As New SollaVia.WS.TradutorWS
        ' With four arguments, they are read as field, value, data type and message text, and only
        ' the message text is translated from English to Portuguese. With any other count, the
        ' whole exception message is translated instead. In both branches only the nfe namespace
        ' text is stripped.
        If (arg.Length = 4) Then
            logValidacao.Descricao = "Campo: [" + arg(0).Replace("http://www.portalfiscal.inf.br/nfe:", String.Empty) + "] Conteudo: ['" + arg(1) + "'] Tipo de Dados: [" + arg(2).Replace("http://www.portalfiscal.inf.br/nfe:", String.Empty) + "] Descrição: [" + obj.TraduzTexto(arg(3), "en", "pt") + "]"
        Else
            logValidacao.Descricao = obj.TraduzTexto(e.Exception.Message.Replace("http://www.portalfiscal.inf.br/nfe", String.Empty), "en", "pt")
        End If

        listaLogsValidacao.Add(logValidacao)
    End Sub
End Class
