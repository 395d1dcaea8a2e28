' Validates XML against a schema file and generates schema-validation XML through one shared
' LogXMLDAL. Neither method wraps exceptions, so DAL errors propagate unchanged.
Imports SollaVia.DAL
Imports SollaVia.Modelos

Public Class LogXMLBLL
    Implements ILogXML

    Private obj As LogXMLDAL = New LogXMLDAL

    Public Function GeraXMLValidacaoSchema(pstrDiretorioValidacao As String, plogxml As LogXMLInfo, pstrIdChaveNFe As String, pstrDiretorioSerieNota As String) As Boolean Implements ILogXML.GeraXMLValidacaoSchema
        Return obj.GeraXMLValidacaoSchema(pstrDiretorioValidacao, plogxml, pstrIdChaveNFe, pstrDiretorioSerieNota)
    End Function

    Public Function ValidarXML(pstrArquivoXMLNFe As String, pstrschema As String, penuModelo As EnumModeloDocumento) As List(Of LogValidacao) Implements ILogXML.ValidarXML
        ' Only the schema path is checked; the XML path goes to the DAL unchecked, and a missing
        ' schema throws before any DAL call.
        ArquivoExiste(pstrschema)
        Return obj.ValidarXML(pstrArquivoXMLNFe, pstrschema, penuModelo)
    End Function

    Private Sub ArquivoExiste(pstrschema As String)
        If Not System.IO.File.Exists(pstrschema) Then
            Throw New Exception("Arquivo Schema do XML não existe. Favor verificar")
        End If
    End Sub
End Class
