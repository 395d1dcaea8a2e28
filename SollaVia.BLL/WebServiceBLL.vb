' Business-layer front for the electronic fiscal-document web-service operations: each public
' method builds the full path of the XML file it expects on disk, checks that the file exists
' through Validar, and then hands the same arguments unchanged to a single WebServiceDAL instance.
' The path is always the configured directory, then the series or subfolder name, then the key or
' file name plus a suffix for the operation, joined with the platform separator. Nothing is cached
' between calls; the only shared state is the DAL object created in the constructor. Any failure,
' including a missing file, reaches the caller as a plain Exception carrying only the original
' message.
Imports System.IO
Imports SollaVia.DAL
Imports SollaVia.Modelos
Public Class WebServiceBLL
    Implements DAL.IWebService
    ''' <summary>
    ''' Single DAL instance created per BLL instance and reused by every call; all work beyond the
    ''' file-existence check happens there.
    ''' </summary>
    Dim obj As WebServiceDAL
    Sub New()
        obj = New WebServiceDAL
    End Sub
    ''' <summary>
    ''' Expects the signed document in the signed-XML folder, for example diretorio_xmlassinado
    ''' "C:\xml", series folder "001" and key "K" give "C:\xml\001\K-nfe.xml" on Windows. pstrnRec
    ''' is ByRef and is passed straight through, so a value the DAL assigns to it reaches this
    ''' method's caller.
    ''' </summary>
    Public Function EnvioXMLWebService(pdiretorio As ConfigDiretorioInfo, pstrDiretorioSerieNota As String, pstrIdChaveNFe As String, pstrVersao As String, pstrtpAmb As String, pintUF As Integer, pstrWebService As String, ByRef pstrnRec As String, pintIdXmlReceita As Integer, pstrModeloNF As String) As String Implements IWebService.EnvioXMLWebService
        Try
            Validar(pdiretorio.diretorio_xmlassinado & Path.DirectorySeparatorChar & pstrDiretorioSerieNota & Path.DirectorySeparatorChar & pstrIdChaveNFe & "-nfe.xml")
            Return obj.EnvioXMLWebService(pdiretorio, pstrDiretorioSerieNota, pstrIdChaveNFe, pstrVersao, pstrtpAmb, pintUF, pstrWebService, pstrnRec, pintIdXmlReceita, pstrModeloNF)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Unlike sending, this checks the communication folder rather than the signed-XML folder, for
    ''' the "-env-lot-ret.xml" file. That file must already exist before the result is fetched, so
    ''' this call only succeeds after a send has produced it. Here pstrnRec is taken by value.
    ''' </summary>
    Public Function RetornoEnvioXMLWebService(pdiretorio As ConfigDiretorioInfo, pstrDiretorioSerieNota As String, pstrIdChaveNFe As String, pstrVersao As String, pstrtpAmb As String, pintUF As Integer, pstrWebService As String, pstrnRec As String, pintIdXmlReceita As Integer, pstrModeloNF As String) As String Implements IWebService.RetornoEnvioXMLWebService
        Try
            Validar(pdiretorio.diretorio_comunicacao & Path.DirectorySeparatorChar & pstrDiretorioSerieNota & Path.DirectorySeparatorChar & pstrIdChaveNFe & "-env-lot-ret.xml")
            Return obj.RetornoEnvioXMLWebService(pdiretorio, pstrDiretorioSerieNota, pstrIdChaveNFe, pstrVersao, pstrtpAmb, pintUF, pstrWebService, pstrnRec, pintIdXmlReceita, pstrModeloNF)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Uses a plain ".xml" suffix, so pstrIdChaveNFe is used as the file's base name and
    ''' pstrDiretorio as the subfolder under the signed-XML folder.
    ''' </summary>
    Public Function InutilizacaoXMLWebService(pdiretorio As ConfigDiretorioInfo, pstrDiretorio As String, pstrIdChaveNFe As String, pstrVersao As String, pstrtpAmb As String, pintUF As Integer, pstrWebService As String, pstrnRec As String, pintIdXmlReceita As Integer, pstrModeloNF As String) As String Implements IWebService.InutilizacaoXMLWebService
        Try
            Validar(pdiretorio.diretorio_xmlassinado & Path.DirectorySeparatorChar & pstrDiretorio & Path.DirectorySeparatorChar & pstrIdChaveNFe & ".xml")
            Return obj.InutilizacaoXMLWebService(pdiretorio, pstrDiretorio, pstrIdChaveNFe, pstrVersao, pstrtpAmb, pintUF, pstrWebService, pstrnRec, pintIdXmlReceita, pstrModeloNF)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Requires "&lt;key&gt;-can.xml" in the signed folder before delegating, for example
    ''' "C:\xml\001\K-can.xml".
    ''' </summary>
    Public Function CancelamentoXMLWebService(pdiretorio As ConfigDiretorioInfo, pstrDiretorioSerieNota As String, pstrIdChaveNFe As String, pstrVersao As String, pstrtpAmb As String, pintUF As Integer, pstrWebService As String, pstrnRec As String, pintIdXmlReceita As Integer, pstrModeloNF As String) As String Implements IWebService.CancelamentoXMLWebService
        Try
            Validar(pdiretorio.diretorio_xmlassinado & Path.DirectorySeparatorChar & pstrDiretorioSerieNota & Path.DirectorySeparatorChar & pstrIdChaveNFe & "-can.xml")
            Return obj.CancelamentoXMLWebService(pdiretorio, pstrDiretorioSerieNota, pstrIdChaveNFe, pstrVersao, pstrtpAmb, pintUF, pstrWebService, pstrnRec, pintIdXmlReceita, pstrModeloNF)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Same pattern as cancellation, with the "-car.xml" suffix.
    ''' </summary>
    Public Function CartaCorrecaoXMLWebService(pdiretorio As ConfigDiretorioInfo, pstrDiretorioSerieNota As String, pstrIdChaveNFe As String, pstrVersao As String, pstrtpAmb As String, pintUF As Integer, pstrWebService As String, pstrnRec As String, pintIdXmlReceita As Integer, pstrModeloNF As String) As String Implements IWebService.CartaCorrecaoXMLWebService
        Try
            Validar(pdiretorio.diretorio_xmlassinado & Path.DirectorySeparatorChar & pstrDiretorioSerieNota & Path.DirectorySeparatorChar & pstrIdChaveNFe & "-car.xml")
            Return obj.CartaCorrecaoXMLWebService(pdiretorio, pstrDiretorioSerieNota, pstrIdChaveNFe, pstrVersao, pstrtpAmb, pintUF, pstrWebService, pstrnRec, pintIdXmlReceita, pstrModeloNF)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Here the caller passes the file name itself (pstrArquivo) and the check appends ".xml";
    ''' pblnJaManifestada is forwarded without being read in this layer.
    ''' </summary>
    Public Function ConsultaNFeManifestacaoDestinatarioXMLWebService(pdiretorio As ConfigDiretorioInfo, pstrDiretorio As String, pstrArquivo As String, pstrtpAmb As String, pstrWebService As String, pintIdManifestacaoDestinatario As Integer, pblnJaManifestada As Boolean) As String Implements IWebService.ConsultaNFeManifestacaoDestinatarioXMLWebService
        Try
            Validar(pdiretorio.diretorio_xmlassinado & Path.DirectorySeparatorChar & pstrDiretorio & Path.DirectorySeparatorChar & pstrArquivo & ".xml")
            Return obj.ConsultaNFeManifestacaoDestinatarioXMLWebService(pdiretorio, pstrDiretorio, pstrArquivo, pstrtpAmb, pstrWebService, pintIdManifestacaoDestinatario, pblnJaManifestada)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Checks the same signed-folder path as the query above; pstrModeloNF is forwarded to the DAL
    ''' but not used in the path.
    ''' </summary>
    Public Function DownloadNFeManifestacaoDestinatarioXMLWebService(pdiretorio As ConfigDiretorioInfo, pstrDiretorio As String, pstrArquivo As String, pstrtpAmb As String, pstrWebService As String, pintIdManifestacaoDestinatario As Integer, pstrModeloNF As String, pblnJaManifestada As Boolean) As String Implements IWebService.DownloadNFeManifestacaoDestinatarioXMLWebService
        Try
            Validar(pdiretorio.diretorio_xmlassinado & Path.DirectorySeparatorChar & pstrDiretorio & Path.DirectorySeparatorChar & pstrArquivo & ".xml")
            Return obj.DownloadNFeManifestacaoDestinatarioXMLWebService(pdiretorio, pstrDiretorio, pstrArquivo, pstrtpAmb, pstrWebService, pintIdManifestacaoDestinatario, pstrModeloNF, pblnJaManifestada)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Builds the path from pstrDiretorio and pstrArquivo plus ".xml" in the signed folder, then
    ''' delegates with the delivery-record id.
    ''' </summary>
    Public Function ComprovanteEntregaCTe(pdiretorio As ConfigDiretorioInfo, pstrDiretorio As String, pstrArquivo As String, pstrtpAmb As String, pstrWebService As String, pintIdComprovanteEntrega As Integer) As String Implements IWebService.ComprovanteEntregaCTe
        Try
            Validar(pdiretorio.diretorio_xmlassinado & Path.DirectorySeparatorChar & pstrDiretorio & Path.DirectorySeparatorChar & pstrArquivo & ".xml")
            Return obj.ComprovanteEntregaCTe(pdiretorio, pstrDiretorio, pstrArquivo, pstrtpAmb, pstrWebService, pintIdComprovanteEntrega)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Same file check as ComprovanteEntregaCTe, with a different id forwarded.
    ''' </summary>
    Public Function DesacordoCTe(pdiretorio As ConfigDiretorioInfo, pstrDiretorio As String, pstrArquivo As String, pstrtpAmb As String, pstrWebService As String, pintIdDesacordoCTe As Integer) As String Implements IWebService.DesacordoCTe
        Try
            Validar(pdiretorio.diretorio_xmlassinado & Path.DirectorySeparatorChar & pstrDiretorio & Path.DirectorySeparatorChar & pstrArquivo & ".xml")
            Return obj.DesacordoCTe(pdiretorio, pstrDiretorio, pstrArquivo, pstrtpAmb, pstrWebService, pintIdDesacordoCTe)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Shares its path rule with the query and download methods, so all three need the same signed
    ''' file to exist.
    ''' </summary>
    Public Function RecepcaoEventoNFeManifestacaoDestinatarioXMLWebService(pdiretorio As ConfigDiretorioInfo, pstrDiretorio As String, pstrArquivo As String, pstrtpAmb As String, pstrWebService As String, pintIdManifestacaoDestinatario As Integer, pstrModeloNF As String, pblnJaManifestada As Boolean) As String Implements IWebService.RecepcaoEventoNFeManifestacaoDestinatarioXMLWebService
        Try
            Validar(pdiretorio.diretorio_xmlassinado & Path.DirectorySeparatorChar & pstrDiretorio & Path.DirectorySeparatorChar & pstrArquivo & ".xml")
            Return obj.RecepcaoEventoNFeManifestacaoDestinatarioXMLWebService(pdiretorio, pstrDiretorio, pstrArquivo, pstrtpAmb, pstrWebService, pintIdManifestacaoDestinatario, pstrModeloNF, pblnJaManifestada)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Only checks that the file exists. It does not open or parse the file, so an empty or
    ''' malformed file still passes. Because every caller runs it inside its Try, the message built
    ''' here comes back out through the caller's rethrow unchanged.
    ''' </summary>
    Private Sub Validar(pstrArquivoXML As String)
        If Not File.Exists(pstrArquivoXML) Then
            Throw New Exception("O arquivo [" & pstrArquivoXML & "] inexistente.")
        End If
    End Sub

    ''' <summary>
    ''' Delegates with no file check, so nothing is verified on disk before the DAL runs.
    ''' </summary>
    Public Sub SuspendeRetornoDuplicado(pdiretorio As ConfigDiretorioInfo, pstrDiretorioSerieNota As String, pstrIdChaveNFe As String) Implements IWebService.SuspendeRetornoDuplicado
        Try
            obj.SuspendeRetornoDuplicado(pdiretorio, pstrDiretorioSerieNota, pstrIdChaveNFe)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Overload that also passes the approved key to the DAL. Like the three-argument form, it
    ''' skips Validar.
    ''' </summary>
    Public Sub SuspendeRetornoDuplicado(pdiretorio As ConfigDiretorioInfo, pstrDiretorioSerieNota As String, pstrIdChaveNFe As String, pstrIdChaveNFeAprovado As String) Implements IWebService.SuspendeRetornoDuplicado
        Try
            obj.SuspendeRetornoDuplicado(pdiretorio, pstrDiretorioSerieNota, pstrIdChaveNFe, pstrIdChaveNFeAprovado)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Pure pass-through to the DAL with no validation here; a null array or column name reaches
    ''' the DAL as given.
    ''' </summary>
    Public Function VerificaSeColunaExisteDataRow(pDr() As DataRow, pstrColuna As String) As Boolean Implements IWebService.VerificaSeColunaExisteDataRow
        Try
            Return obj.VerificaSeColunaExisteDataRow(pDr, pstrColuna)
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
End Class
