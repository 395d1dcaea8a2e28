' Stand-in for the national environment's DF-e distribution (NF-e 1.01, CT-e 1.00) and for the
' CT-e event service. Each document gets an NSU for the CNPJ/CPF it concerns.
Friend Class DocumentoDFe
    Public NSU As Long
    Public Modelo, Interessado, Chave, Xml, Schema As String
End Class

Module Distribuicao
    Private ReadOnly Documentos As New List(Of DocumentoDFe)

    ' pXml Nothing means an NF-e whose resNFe/procNFe is built at query time (current situation).
    Friend Sub Registrar(pModelo As String, pInteressado As String, pChave As String, pXml As String, pSchema As String)
        ' The NSU here is the count of all registered documents plus one, so a single sequence is
        ' shared by every model and every CNPJ/CPF, and one party's NSUs can skip numbers. The
        ' national environment instead numbers documents in a sequence of its own for each
        ' interested CNPJ/CPF.
        Documentos.Add(New DocumentoDFe With {.NSU = Documentos.Count + 1, .Modelo = pModelo, .Interessado = pInteressado,
                       .Chave = pChave, .Xml = pXml, .Schema = pSchema})
    End Sub

    Friend Function DistribuicaoDFe(pPedido As Pedido) As String
        Try
            Dim elmPedido As XmlElement = pPedido.Documento
            Dim strModelo As String = If(elmPedido.NamespaceURI = NS_CTE, "cte", "nfe")
            Dim strInteressado As String = Campo(elmPedido, "CNPJ") & Campo(elmPedido, "CPF")
            Dim colDocumentos As List(Of DocumentoDFe) = Documentos.Where(Function(d) d.Modelo = strModelo AndAlso d.Interessado = strInteressado).ToList()
            Dim lngMaximo As Long = If(colDocumentos.Count = 0, 0, colDocumentos.Max(Function(d) d.NSU))
            Dim lngUltimo As Long = lngMaximo
            Dim colEncontrados As List(Of DocumentoDFe)
            If No(elmPedido, "distNSU") IsNot Nothing Then
                lngUltimo = Val(Campo(elmPedido, "distNSU/ultNSU"))
                colEncontrados = colDocumentos.Where(Function(d) d.NSU > lngUltimo).Take(50).ToList()
            ElseIf No(elmPedido, "consNSU") IsNot Nothing Then
                colEncontrados = colDocumentos.Where(Function(d) d.NSU = Val(Campo(elmPedido, "consNSU/NSU"))).ToList()
            Else
                colEncontrados = colDocumentos.Where(Function(d) d.Chave = Campo(elmPedido, "consChNFe/chNFe")).ToList()
            End If
            Dim strCodigo As String = If(colEncontrados.Count = 0, "137", "138")
            If Campo(elmPedido, "tpAmb") <> pPedido.Ambiente Then
                strCodigo = "252"
                colEncontrados.Clear()
            End If
            Dim objLote As New StringBuilder
            For Each objDocumento As DocumentoDFe In colEncontrados
                Dim strXml As String = objDocumento.Xml
                Dim strSchema As String = objDocumento.Schema
                If strXml Is Nothing Then DocumentoNFe(objDocumento, strXml, strSchema)
                objLote.Append("<docZip NSU=""" & objDocumento.NSU.ToString("D15") & """ schema=""" & strSchema & """>" & Compactar(strXml) & "</docZip>")
                lngUltimo = Math.Max(lngUltimo, objDocumento.NSU)
            Next
            Return "<retDistDFeInt xmlns=""" & elmPedido.NamespaceURI & """ versao=""" & elmPedido.GetAttribute("versao") & """>" &
                E("tpAmb", pPedido.Ambiente) & E("verAplic", pPedido.VerAplic) & Situacao(strCodigo) & E("dhResp", Agora()) &
                E("ultNSU", lngUltimo.ToString("D15")) & E("maxNSU", lngMaximo.ToString("D15")) &
                If(objLote.Length > 0, "<loteDistDFeInt>" & objLote.ToString() & "</loteDistDFeInt>", String.Empty) & "</retDistDFeInt>"
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ' Full procNFe once the recipient has confirmed or acknowledged the operation; resNFe before.
    Private Sub DocumentoNFe(pDocumento As DocumentoDFe, ByRef pXml As String, ByRef pSchema As String)
        Try
            Dim objNota As Nota = NFe.Notas(pDocumento.Chave)
            If NFe.Eventos.Any(Function(x) x.Chave = pDocumento.Chave AndAlso x.Autor = pDocumento.Interessado AndAlso (x.Tipo = "210200" OrElse x.Tipo = "210210")) Then
                pSchema = "procNFe_v4.00.xsd"
                pXml = "<nfeProc versao=""4.00"" xmlns=""" & NS_NFE & """>" & objNota.Documento.OuterXml & objNota.ProtNFe & "</nfeProc>"
                Return
            End If
            Dim elmInf As XmlElement = No(objNota.Documento, "infNFe")
            pSchema = "resNFe_v1.01.xsd"
            pXml = "<resNFe versao=""1.01"" xmlns=""" & NS_NFE & """>" & E("chNFe", objNota.Chave) &
                E(If(objNota.Emitente.Length = 14, "CNPJ", "CPF"), objNota.Emitente) & E("xNome", Campo(elmInf, "emit/xNome")) & E("IE", Campo(elmInf, "emit/IE")) &
                E("dhEmi", Campo(elmInf, "ide/dhEmi")) & E("tpNF", Campo(elmInf, "ide/tpNF")) & E("vNF", Campo(elmInf, "total/ICMSTot/vNF")) &
                E("digVal", objNota.DigVal) & E("dhRecbto", objNota.DataRecebimento) &
                E("nProt", objNota.Protocolo) & E("cSitNFe", If(objNota.Cancelada, "3", "1")) & "</resNFe>"
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    Friend Function EventoCTe(pPedido As Pedido) As String
        Try
            Dim elmEvento As XmlElement = pPedido.Documento
            Dim elmInf As XmlElement = No(elmEvento, "infEvento")
            Dim elmCabecalho As XmlElement = If(pPedido.Cabecalho Is Nothing, Nothing, Filhos(pPedido.Cabecalho).FirstOrDefault(Function(x) x.LocalName = "cteCabecMsg"))
            Dim strChave As String = Campo(elmInf, "chCTe")
            Dim strTipo As String = Campo(elmInf, "tpEvento")
            Dim strSequencia As String = Campo(elmInf, "nSeqEvento")
            Dim objEvento As New Evento With {.Id = "ID" & strTipo & strChave & strSequencia.PadLeft(2, "0"c), .Chave = strChave, .Tipo = strTipo,
                .Autor = Campo(elmInf, "CNPJ") & Campo(elmInf, "CPF")}
            Dim objCertificado As X509Certificate2 = Nothing
            Dim strCodigo As String = "135"
            If elmCabecalho Is Nothing OrElse Campo(elmCabecalho, "cUF") = String.Empty Then
                strCodigo = "242"
            ElseIf Campo(elmCabecalho, "versaoDados") <> elmEvento.GetAttribute("versao") Then
                strCodigo = "239"
            ElseIf Not AssinaturaValida(elmEvento, objCertificado) Then
                strCodigo = "297"
            ElseIf elmInf.GetAttribute("Id") <> objEvento.Id Then
                strCodigo = "227"
            ElseIf Campo(elmInf, "tpAmb") <> pPedido.Ambiente Then
                strCodigo = "252"
            ElseIf Not ChaveValida(strChave) Then
                strCodigo = "236"
            ElseIf NFe.Eventos.Any(Function(x) x.Id = objEvento.Id) Then
                strCodigo = "631"
            ElseIf strTipo <> "610110" Then
                strCodigo = "491"
            End If
            Dim strRetorno As String = "<retEventoCTe xmlns=""" & NS_CTE & """ versao=""" & elmEvento.GetAttribute("versao") & """><infEvento>" &
                E("tpAmb", pPedido.Ambiente) & E("verAplic", pPedido.VerAplic) & E("cOrgao", Campo(elmInf, "cOrgao")) &
                Situacao(strCodigo).Replace("NF-e", "CT-e") & E("chCTe", strChave) & E("tpEvento", strTipo)
            If strCodigo = "135" Then
                strRetorno &= E("xEvento", Descendente(elmInf, "descEvento")) & E("nSeqEvento", strSequencia) & E("dhRegEvento", Agora()) &
                    E("nProt", NovoProtocolo(Left(strChave, 2))) & "</infEvento></retEventoCTe>"
                objEvento.Proc = "<procEventoCTe versao=""" & elmEvento.GetAttribute("versao") & """ xmlns=""" & NS_CTE & """>" & elmEvento.OuterXml & strRetorno & "</procEventoCTe>"
                NFe.Eventos.Add(objEvento)
                Registrar("cte", objEvento.Autor, strChave, objEvento.Proc, "procEventoCTe_v3.00.xsd")
            Else
                strRetorno &= E("nSeqEvento", strSequencia) & E("dhRegEvento", Agora()) & "</infEvento></retEventoCTe>"
            End If
            Return strRetorno
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
End Module
