Namespace CTeDistribuicaoDFe
    Friend Module Wsdl
        ''' <summary>
        ''' Both proxy classes below take this as their binding, request and response namespace. The
        ''' SOAP action is this value plus "/cteDistDFeInteresse".
        ''' </summary>
        Friend Const NS As String = "http://www.portalfiscal.inf.br/cte/wsdl/CTeDistribuicaoDFe"
    End Module
End Namespace

Namespace CTeDistribuicaoDFe.cte.producao.an
    <WebServiceBinding([Namespace]:=NS)>
    Public Class CTeDistribuicaoDFe
        Inherits SoapHttpClientProtocol
        Public Sub New()
            ' SOAP 1.2 decides the envelope namespace and the content type of every call this
            ' proxy makes.
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' The default endpoint comes from application settings. A caller can still replace Url
            ' before calling, as WSTests does with another proxy.
            Me.Url = My.MySettings.Default.SollaVia_WS_CTeDistribuicaoDFe_cte_producao_an_CTeDistribuicaoDFe
        End Sub
        ''' <summary>
        ''' Wrapped style puts the argument inside a cteDistDFeInteresse element in NS, and the
        ''' reply is unwrapped the same way.
        ''' </summary>
        <SoapDocumentMethod(NS & "/cteDistDFeInteresse", RequestNamespace:=NS, ResponseNamespace:=NS, Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function cteDistDFeInteresse(ByVal cteDadosMsg As XmlNode) As XmlElement
            ' Invoke returns the return value and any out values as an array, and index 0 is the
            ' result.
            Return Me.Invoke("cteDistDFeInteresse", New Object() {cteDadosMsg})(0)
        End Function
    End Class
End Namespace

Namespace CTeDistribuicaoDFe.cte.homologacao.an
    <WebServiceBinding([Namespace]:=NS)>
    Public Class CTeDistribuicaoDFe
        Inherits SoapHttpClientProtocol
        Public Sub New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' Apart from this settings entry, the class matches the production proxy above.
            Me.Url = My.MySettings.Default.SollaVia_WS_CTeDistribuicaoDFe_cte_homologacao_an_CTeDistribuicaoDFe
        End Sub
        <SoapDocumentMethod(NS & "/cteDistDFeInteresse", RequestNamespace:=NS, ResponseNamespace:=NS, Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function cteDistDFeInteresse(ByVal cteDadosMsg As XmlNode) As XmlElement
            Return Me.Invoke("cteDistDFeInteresse", New Object() {cteDadosMsg})(0)
        End Function
    End Class
End Namespace
