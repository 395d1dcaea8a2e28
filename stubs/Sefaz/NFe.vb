' Stand-in for the SEFAZ NF-e 4.00 services (status, autorizacao, retorno, consulta, eventos,
' inutilizacao). It keeps lotes, authorised NF-e, events and voided ranges in memory.
Friend Class Nota
    Public Chave, Emitente, Protocolo, DigVal, Recibo, DataRecebimento, ProtNFe As String
    Public Modelo, Serie, Numero As Integer
    Public Documento As XmlElement
    Public Cancelada As Boolean
End Class

Friend Class Lote
    Public Recibo, UF, DataRecebimento As String
    Public Protocolos As New List(Of String)
End Class

Friend Class Evento
    Public Id, Chave, Tipo, Autor, Proc As String
End Class

Friend Class Faixa
    Public CNPJ As String
    Public Modelo, Serie, Inicio, Fim As Integer
End Class

Module NFe
    Friend ReadOnly Notas As New Dictionary(Of String, Nota)
    Friend ReadOnly Eventos As New List(Of Evento)
    Private ReadOnly Lotes As New Dictionary(Of String, Lote)
    Private ReadOnly Faixas As New List(Of Faixa)

    Private Function Abrir(pElemento As String, pVersao As String) As String
        Return "<" & pElemento & " xmlns=""" & NS_NFE & """ versao=""" & pVersao & """>"
    End Function

    Private Function Aplicacao(pPedido As Pedido) As String
        Return E("tpAmb", pPedido.Ambiente) & E("verAplic", pPedido.VerAplic)
    End Function

    Friend Function Status(pPedido As Pedido) As String
        Try
            Dim strCodigo As String = If(Campo(pPedido.Documento, "tpAmb") = pPedido.Ambiente, "107", "252")
            ' tMed is always 1 here, while the SEFAZ reports its measured average response time.
            Return Abrir("retConsStatServ", "4.00") & Aplicacao(pPedido) & Situacao(strCodigo) & E("cUF", Campo(pPedido.Documento, "cUF")) &
                E("dhRecbto", Agora()) & E("tMed", "1") & "</retConsStatServ>"
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    ' Always asynchronous (103 + nRec), which the SEFAZ may do even for indSinc=1; the program
    ' then polls the retorno service.
    Friend Function Autorizacao(pPedido As Pedido) As String
        Try
            Dim colNFe As List(Of XmlElement) = Filhos(pPedido.Documento).Where(Function(x) x.LocalName = "NFe").ToList()
            Dim strUF As String = If(colNFe.Count > 0, Campo(colNFe(0), "infNFe/ide/cUF"), "35")
            Dim objLote As New Lote With {.UF = strUF, .DataRecebimento = Agora()}
            Dim strCodigo As String = "103"
            ' Unlike the SEFAZ, this stub does no XSD validation: 225 comes only when the lote
            ' holds no NFe element. It also puts no limit on how many NF-e one lote may carry.
            If colNFe.Count = 0 Then
                strCodigo = "225"
            ElseIf Campo(colNFe(0), "infNFe/ide/tpAmb") <> pPedido.Ambiente Then
                strCodigo = "252"
            Else
                objLote.Recibo = NovoRecibo(strUF)
                For Each elmNFe As XmlElement In colNFe
                    objLote.Protocolos.Add(ProcessarNFe(pPedido, elmNFe, objLote))
                Next
                Lotes(objLote.Recibo) = objLote
            End If
            Return Abrir("retEnviNFe", "4.00") & Aplicacao(pPedido) & Situacao(strCodigo) & E("cUF", strUF) & E("dhRecbto", objLote.DataRecebimento) &
                If(strCodigo = "103", "<infRec>" & E("nRec", objLote.Recibo) & E("tMed", "1") & "</infRec>", String.Empty) & "</retEnviNFe>"
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    Private Function ProcessarNFe(pPedido As Pedido, pNFe As XmlElement, pLote As Lote) As String
        Try
            Dim elmInf As XmlElement = No(pNFe, "infNFe")
            Dim elmIde As XmlElement = No(elmInf, "ide")
            Dim objNota As New Nota With {.Chave = elmInf.GetAttribute("Id").Replace("NFe", String.Empty), .Documento = pNFe, .Recibo = pLote.Recibo, .DataRecebimento = pLote.DataRecebimento,
                .Emitente = Campo(elmInf, "emit/CNPJ") & Campo(elmInf, "emit/CPF"), .Modelo = Val(Campo(elmIde, "mod")),
                .Serie = Val(Campo(elmIde, "serie")), .Numero = Val(Campo(elmIde, "nNF"))}
            Dim strDhEmi As String = Campo(elmIde, "dhEmi").PadRight(7)
            Dim strMontada As String = Campo(elmIde, "cUF").PadLeft(2, "0"c) & strDhEmi.Substring(2, 2) & strDhEmi.Substring(5, 2) &
                objNota.Emitente.PadLeft(14, "0"c) & Campo(elmIde, "mod") & Campo(elmIde, "serie").PadLeft(3, "0"c) & Campo(elmIde, "nNF").PadLeft(9, "0"c) &
                Campo(elmIde, "tpEmis") & Campo(elmIde, "cNF").PadLeft(8, "0"c) & Campo(elmIde, "cDV")
            Dim objAnterior As Nota = Notas.Values.FirstOrDefault(Function(n) n.Emitente = objNota.Emitente AndAlso n.Modelo = objNota.Modelo AndAlso
                                                                      n.Serie = objNota.Serie AndAlso n.Numero = objNota.Numero)
            Dim objCertificado As X509Certificate2 = Nothing
            Dim strCodigo As String = "100"
            ' Only these few checks run here, in this order. The SEFAZ applies many more rules
            ' (emission date, state registration, totals and others), so an NF-e it would reject
            ' can still get 100 from this stub.
            If Not AssinaturaValida(pNFe, objCertificado) Then
                strCodigo = "297"
            ElseIf Not ChaveValida(objNota.Chave) Then
                strCodigo = "253"
            ElseIf objNota.Chave <> strMontada Then
                strCodigo = "502"
            ElseIf Campo(elmIde, "tpAmb") <> pPedido.Ambiente Then
                strCodigo = "252"
            ElseIf Left(CnpjCertificado(objCertificado), 8) <> Left(objNota.Emitente, 8) Then
                strCodigo = "213"
            ElseIf objAnterior IsNot Nothing Then
                strCodigo = If(objAnterior.Chave = objNota.Chave, "204", "539")
            ElseIf Faixas.Any(Function(f) f.CNPJ = objNota.Emitente AndAlso f.Modelo = objNota.Modelo AndAlso f.Serie = objNota.Serie AndAlso
                                  objNota.Numero >= f.Inicio AndAlso objNota.Numero <= f.Fim) Then
                strCodigo = "206"
            End If
            Dim strProtocolo As String = "<protNFe versao=""4.00""><infProt>" & E("tpAmb", Campo(elmIde, "tpAmb")) & E("verAplic", pPedido.VerAplic) &
                E("chNFe", objNota.Chave) & E("dhRecbto", pLote.DataRecebimento)
            If strCodigo = "100" Then
                objNota.Protocolo = NovoProtocolo(pLote.UF)
                objNota.DigVal = pNFe.GetElementsByTagName("DigestValue", SignedXml.XmlDsigNamespaceUrl)(0).InnerText
                strProtocolo &= E("nProt", objNota.Protocolo) & E("digVal", objNota.DigVal) & Situacao(strCodigo) & "</infProt></protNFe>"
                objNota.ProtNFe = strProtocolo
                Notas(objNota.Chave) = objNota
                Dim strDestinatario As String = Campo(elmInf, "dest/CNPJ") & Campo(elmInf, "dest/CPF")
                If strDestinatario <> String.Empty Then Distribuicao.Registrar("nfe", strDestinatario, objNota.Chave, Nothing, Nothing)
            Else
                Dim strOriginal As String = If(strCodigo <> "204" AndAlso strCodigo <> "539", String.Empty, " [chNFe:" & objAnterior.Chave & "][nRec:" & objAnterior.Recibo & "]")
                strProtocolo &= Situacao(strCodigo, strOriginal) & "</infProt></protNFe>"
            End If
            Return strProtocolo
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    Friend Function RetAutorizacao(pPedido As Pedido) As String
        Try
            Dim strRecibo As String = Campo(pPedido.Documento, "nRec")
            Dim objLote As Lote = Nothing
            Dim strCodigo As String = "104"
            If Campo(pPedido.Documento, "tpAmb") <> pPedido.Ambiente Then
                strCodigo = "252"
            ElseIf Not Lotes.TryGetValue(strRecibo, objLote) Then
                strCodigo = "106"
            End If
            ' The program takes ChildNodes(7) as protNFe: tpAmb, verAplic, nRec, cStat, xMotivo, cUF, dhRecbto come first.
            Return Abrir("retConsReciNFe", "4.00") & Aplicacao(pPedido) & E("nRec", strRecibo) & Situacao(strCodigo) & E("cUF", Left(strRecibo, 2)) &
                E("dhRecbto", If(objLote Is Nothing, Agora(), objLote.DataRecebimento)) &
                If(strCodigo = "104", String.Join(String.Empty, objLote.Protocolos), String.Empty) & "</retConsReciNFe>"
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    Friend Function ConsultaSituacao(pPedido As Pedido) As String
        Try
            Dim strChave As String = Campo(pPedido.Documento, "chNFe")
            Dim objNota As Nota = Nothing
            Dim strCodigo As String
            If Campo(pPedido.Documento, "tpAmb") <> pPedido.Ambiente Then
                strCodigo = "252"
            ElseIf Not ChaveValida(strChave) Then
                strCodigo = "236"
            ElseIf Not Notas.TryGetValue(strChave, objNota) Then
                strCodigo = "217"
            Else
                strCodigo = If(objNota.Cancelada, "101", "100")
            End If
            Dim strExtra As String = String.Empty
            If objNota IsNot Nothing AndAlso strCodigo <> "252" Then
                strExtra = objNota.ProtNFe & String.Join(String.Empty, Eventos.Where(Function(x) x.Chave = strChave).Select(Function(x) x.Proc))
            End If
            Return Abrir("retConsSitNFe", "4.00") & Aplicacao(pPedido) & Situacao(strCodigo) & E("cUF", Left(strChave & "  ", 2)) & E("dhRecbto", Agora()) &
                E("chNFe", strChave) & strExtra & "</retConsSitNFe>"
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    Friend Function RecepcaoEvento(pPedido As Pedido) As String
        Try
            Dim elmPrimeiro As XmlElement = No(pPedido.Documento, "evento/infEvento")
            Dim objRetornos As New StringBuilder
            ' The SEFAZ caps a lote at 20 events, but this stub processes any number of them.
            For Each elmEvento As XmlElement In Filhos(pPedido.Documento).Where(Function(x) x.LocalName = "evento")
                objRetornos.Append(ProcessarEvento(pPedido, elmEvento))
            Next
            Return Abrir("retEnvEvento", "1.00") & E("idLote", Campo(pPedido.Documento, "idLote")) & Aplicacao(pPedido) &
                E("cOrgao", Campo(elmPrimeiro, "cOrgao")) & Situacao("128") & objRetornos.ToString() & "</retEnvEvento>"
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    Private Function ProcessarEvento(pPedido As Pedido, pEvento As XmlElement) As String
        Try
            Dim elmInf As XmlElement = No(pEvento, "infEvento")
            Dim strChave As String = Campo(elmInf, "chNFe")
            Dim strTipo As String = Campo(elmInf, "tpEvento")
            Dim strSequencia As String = Campo(elmInf, "nSeqEvento")
            Dim objEvento As New Evento With {.Id = "ID" & strTipo & strChave & strSequencia.PadLeft(2, "0"c), .Chave = strChave, .Tipo = strTipo,
                .Autor = Campo(elmInf, "CNPJ") & Campo(elmInf, "CPF")}
            Dim objNota As Nota = Nothing
            Notas.TryGetValue(strChave, objNota)
            Dim objCertificado As X509Certificate2 = Nothing
            Dim strCodigo As String = "135"
            If Not AssinaturaValida(pEvento, objCertificado) Then
                strCodigo = "297"
            ElseIf elmInf.GetAttribute("Id") <> objEvento.Id Then
                strCodigo = "227"
            ElseIf Campo(elmInf, "tpAmb") <> pPedido.Ambiente Then
                strCodigo = "252"
            ElseIf Not ChaveValida(strChave) Then
                strCodigo = "236"
            ElseIf Eventos.Any(Function(x) x.Id = objEvento.Id) Then
                strCodigo = "573"
            ElseIf strTipo = "110111" OrElse strTipo = "110110" Then
                If objNota Is Nothing Then
                    strCodigo = "494"
                ElseIf objNota.Cancelada Then
                    strCodigo = "218"
                ElseIf strTipo = "110111" AndAlso Campo(elmInf, "detEvento/nProt") <> objNota.Protocolo Then
                    strCodigo = "222"
                End If
            ElseIf strTipo Like "2102[0-4]0" Then
                If objNota Is Nothing Then strCodigo = "136"
            Else
                strCodigo = "491"
            End If
            Dim strRetorno As String = "<retEvento versao=""1.00""><infEvento>" & E("tpAmb", Campo(elmInf, "tpAmb")) & E("verAplic", pPedido.VerAplic) &
                E("cOrgao", Campo(elmInf, "cOrgao")) & Situacao(strCodigo) & E("chNFe", strChave) & E("tpEvento", strTipo)
            If strCodigo = "135" OrElse strCodigo = "136" Then
                strRetorno &= E("xEvento", Descendente(elmInf, "descEvento")) & E("nSeqEvento", strSequencia)
                If objNota IsNot Nothing AndAlso strTipo Like "1101*" Then
                    Dim elmDestinatario As XmlElement = No(objNota.Documento, "infNFe/dest")
                    ' The program's 573 recovery reads retEvento/infEvento by position: CNPJDest yes, emailDest no.
                    strRetorno &= If(Campo(elmDestinatario, "CNPJ") <> String.Empty, E("CNPJDest", Campo(elmDestinatario, "CNPJ")), String.Empty) &
                        If(Campo(elmDestinatario, "CPF") <> String.Empty, E("CPFDest", Campo(elmDestinatario, "CPF")), String.Empty)
                End If
                strRetorno &= E("dhRegEvento", Agora()) & E("nProt", NovoProtocolo(If(pPedido.Autorizador = "AN", "91", Left(strChave, 2)))) & "</infEvento></retEvento>"
                If strTipo = "110111" Then objNota.Cancelada = True
                objEvento.Proc = "<procEventoNFe versao=""1.00"" xmlns=""" & NS_NFE & """>" & pEvento.OuterXml & strRetorno & "</procEventoNFe>"
                Eventos.Add(objEvento)
            Else
                strRetorno &= E("nSeqEvento", strSequencia) & E("dhRegEvento", Agora()) & "</infEvento></retEvento>"
            End If
            Return strRetorno
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    Friend Function Inutilizacao(pPedido As Pedido) As String
        Try
            Dim elmInf As XmlElement = No(pPedido.Documento, "infInut")
            Dim objFaixa As New Faixa With {.CNPJ = Campo(elmInf, "CNPJ"), .Modelo = Val(Campo(elmInf, "mod")), .Serie = Val(Campo(elmInf, "serie")),
                .Inicio = Val(Campo(elmInf, "nNFIni")), .Fim = Val(Campo(elmInf, "nNFFin"))}
            Dim strId As String = "ID" & Campo(elmInf, "cUF") & Campo(elmInf, "ano") & objFaixa.CNPJ & Campo(elmInf, "mod") & Campo(elmInf, "serie").PadLeft(3, "0"c) &
                Campo(elmInf, "nNFIni").PadLeft(9, "0"c) & Campo(elmInf, "nNFFin").PadLeft(9, "0"c)
            Dim objCertificado As X509Certificate2 = Nothing
            Dim strCodigo As String = "102"
            If Not AssinaturaValida(pPedido.Documento, objCertificado) Then
                strCodigo = "297"
            ElseIf elmInf.GetAttribute("Id") <> strId Then
                strCodigo = "227"
            ElseIf Campo(elmInf, "tpAmb") <> pPedido.Ambiente Then
                strCodigo = "252"
            ElseIf Left(CnpjCertificado(objCertificado), 8) <> Left(objFaixa.CNPJ, 8) Then
                strCodigo = "213"
            ElseIf Faixas.Any(Function(f) f.CNPJ = objFaixa.CNPJ AndAlso f.Modelo = objFaixa.Modelo AndAlso f.Serie = objFaixa.Serie AndAlso
                                  f.Inicio <= objFaixa.Fim AndAlso objFaixa.Inicio <= f.Fim) Then
                strCodigo = "256"
            ElseIf Notas.Values.Any(Function(n) n.Emitente = objFaixa.CNPJ AndAlso n.Modelo = objFaixa.Modelo AndAlso n.Serie = objFaixa.Serie AndAlso
                                        n.Numero >= objFaixa.Inicio AndAlso n.Numero <= objFaixa.Fim) Then
                strCodigo = "241"
            End If
            Dim strProtocolo As String = String.Empty
            If strCodigo = "102" Then
                strProtocolo = E("nProt", NovoProtocolo(Campo(elmInf, "cUF")))
                Faixas.Add(objFaixa)
            End If
            Return Abrir("retInutNFe", "4.00") & "<infInut>" & Aplicacao(pPedido) &
                Situacao(strCodigo) & E("cUF", Campo(elmInf, "cUF")) & E("ano", Campo(elmInf, "ano")) & E("CNPJ", objFaixa.CNPJ) & E("mod", Campo(elmInf, "mod")) &
                E("serie", Campo(elmInf, "serie")) & E("nNFIni", Campo(elmInf, "nNFIni")) & E("nNFFin", Campo(elmInf, "nNFFin")) &
                E("dhRecbto", Agora()) & strProtocolo & "</infInut></retInutNFe>"
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function
End Module
