Namespace NFeDistribuicaoDFe
    Friend Module Wsdl
        ''' <summary>
        ''' This namespace serves as the binding namespace, the SOAPAction prefix and the request
        ''' and response wrapper namespace for both clients below.
        ''' </summary>
        Friend Const NS As String = "http://www.portalfiscal.inf.br/nfe/wsdl/NFeDistribuicaoDFe"
    End Module
End Namespace

Namespace NFeDistribuicaoDFe.nfe.producao.an
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeDistribuicaoDFe
        Inherits SoapHttpClientProtocol
        Public Sub New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            Me.Url = My.MySettings.Default.SollaVia_WS_NFeDistribuicaoDFe_nfe_producao_an_NFeDistribuicaoDFe
        End Sub
        ''' <summary>
        ''' Unlike the other services, this one uses the Wrapped style. The body carries an
        ''' nfeDistDFeInteresse element in NS that contains nfeDadosMsg, and the result is unwrapped
        ''' from the response element before it is returned.
        ''' </summary>
        <SoapDocumentMethod(NS & "/nfeDistDFeInteresse", RequestNamespace:=NS, ResponseNamespace:=NS, Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function nfeDistDFeInteresse(ByVal nfeDadosMsg As XmlNode) As XmlElement
            ' Invoke locates the method by this string, so the string must match the function
            ' name. Element 0 is the single returned value.
            Return Me.Invoke("nfeDistDFeInteresse", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
End Namespace

Namespace NFeDistribuicaoDFe.nfe.homologacao.an
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeDistribuicaoDFe
        Inherits SoapHttpClientProtocol
        Public Sub New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' The binding is the same as production; only the homologacao endpoint setting
            ' differs.
            Me.Url = My.MySettings.Default.SollaVia_WS_NFeDistribuicaoDFe_nfe_homologacao_an_NFeDistribuicaoDFe
        End Sub
        <SoapDocumentMethod(NS & "/nfeDistDFeInteresse", RequestNamespace:=NS, ResponseNamespace:=NS, Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)>
        Public Function nfeDistDFeInteresse(ByVal nfeDadosMsg As XmlNode) As XmlElement
            Return Me.Invoke("nfeDistDFeInteresse", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
End Namespace
