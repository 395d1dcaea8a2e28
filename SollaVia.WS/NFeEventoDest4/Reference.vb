Namespace NFeEventoDest4
    Friend Module Wsdl
        ''' <summary>
        ''' The value names NFeRecepcaoEvento4 rather than the folder's name. Both clients send
        ''' exactly this namespace in the SOAPAction and body elements.
        ''' </summary>
        Friend Const NS As String = "http://www.portalfiscal.inf.br/nfe/wsdl/NFeRecepcaoEvento4"
    End Module
End Namespace

Namespace NFeEventoDest4.nfe.producao.an
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeRecepcaoEvento4
        Inherits SoapHttpClientProtocol
        Public Sub New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' The production endpoint is fixed from settings at construction and uses SOAP 1.2.
            Me.Url = My.MySettings.Default.SollaVia_WS_NFeEventoDest4_nfe_producao_an_NFeRecepcaoEvento4
        End Sub
        ''' <summary>
        ''' In bare document style, nfeDadosMsg goes directly into the body and the reply is taken
        ''' from nfeResultMsg, both qualified with NS.
        ''' </summary>
        <SoapDocumentMethod(NS & "/nfeRecepcaoEventoNF", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function nfeRecepcaoEventoNF(<XmlElement([Namespace]:=NS)> ByVal nfeDadosMsg As XmlNode) As <XmlElement("nfeResultMsg", [Namespace]:=NS)> XmlElement
            ' Invoke finds the method's metadata through this string, so renaming the function
            ' alone breaks the call. Element 0 is the returned XmlElement.
            Return Me.Invoke("nfeRecepcaoEventoNF", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
End Namespace

Namespace NFeEventoDest4.nfe.homologacao.an
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeRecepcaoEvento4
        Inherits SoapHttpClientProtocol
        Public Sub New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' This sends the same call to the homologacao endpoint setting.
            Me.Url = My.MySettings.Default.SollaVia_WS_NFeEventoDest4_nfe_homologacao_an_NFeRecepcaoEvento4
        End Sub
        <SoapDocumentMethod(NS & "/nfeRecepcaoEventoNF", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function nfeRecepcaoEventoNF(<XmlElement([Namespace]:=NS)> ByVal nfeDadosMsg As XmlNode) As <XmlElement("nfeResultMsg", [Namespace]:=NS)> XmlElement
            Return Me.Invoke("nfeRecepcaoEventoNF", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
End Namespace
