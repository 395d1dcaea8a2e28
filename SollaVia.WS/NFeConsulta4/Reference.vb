Namespace NFeConsulta4
    Friend Module Wsdl
        ''' <summary>
        ''' This namespace is used three ways by every client below. It is the binding namespace and
        ''' the prefix of each SOAPAction (NS &amp; "/nfeConsultaNF"). It is also the XML namespace
        ''' of the nfeDadosMsg and nfeResultMsg body elements. Editing it changes what all eight
        ''' clients send at once.
        ''' </summary>
        Friend Const NS As String = "http://www.portalfiscal.inf.br/nfe/wsdl/NFeConsultaProtocolo4"
    End Module
End Namespace

Namespace NFeConsulta4.nfe.producao.sp
    ''' <summary>
    ''' Each authority and environment pair gets its own class with the same name in its own
    ''' namespace. The copies differ only in the settings entry that supplies the endpoint, so a
    ''' caller chooses a server by choosing the namespace it constructs from.
    ''' </summary>
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeConsultaProtocolo4
        Inherits SoapHttpClientProtocol
        Public Sub New()
            ' The protocol is set to SOAP 1.2 before any call is made. Otherwise the base class
            ' sends a SOAP 1.1 envelope, which uses a different envelope namespace and content
            ' type.
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' The endpoint is read from application settings once, when the object is built.
            ' Changing the setting afterwards does not move an existing instance, but assigning
            ' Url on the instance does.
            Me.Url = My.MySettings.Default.SollaVia_WS_NFeConsulta4_nfe_producao_sp_NFeConsultaProtocolo4
        End Sub
        ''' <summary>
        ''' Bare literal style puts the nfeDadosMsg element straight into the SOAP body with no
        ''' method wrapper. The reply is read from the nfeResultMsg element, and both elements are
        ''' qualified with NS.
        ''' </summary>
        <SoapDocumentMethod(NS & "/nfeConsultaNF", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function nfeConsultaNF(<XmlElement([Namespace]:=NS)> ByVal nfeDadosMsg As XmlNode) As <XmlElement("nfeResultMsg", [Namespace]:=NS)> XmlElement
            ' Invoke finds this method's SOAP metadata by the name string, so the string must stay
            ' equal to the function name. Invoke serializes the node, posts it and returns an
            ' array whose element 0 is the deserialized nfeResultMsg. A SOAP fault arrives as a
            ' SoapException and a transport failure as a WebException, not as a return value.
            Return Me.Invoke("nfeConsultaNF", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
End Namespace

Namespace NFeConsulta4.nfe.producao.svrs
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeConsultaProtocolo4
        Inherits SoapHttpClientProtocol
        Public Sub New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' This client is the same as the sp one, except its URL comes from the svrs production
            ' setting.
            Me.Url = My.MySettings.Default.SollaVia_WS_NFeConsulta4_nfe_producao_svrs_NFeConsultaProtocolo4
        End Sub
        <SoapDocumentMethod(NS & "/nfeConsultaNF", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function nfeConsultaNF(<XmlElement([Namespace]:=NS)> ByVal nfeDadosMsg As XmlNode) As <XmlElement("nfeResultMsg", [Namespace]:=NS)> XmlElement
            Return Me.Invoke("nfeConsultaNF", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
End Namespace

Namespace NFeConsulta4.nfe.producao.svan
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeConsultaProtocolo4
        Inherits SoapHttpClientProtocol
        Public Sub New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' The endpoint is the svan production setting; the call shape is unchanged.
            Me.Url = My.MySettings.Default.SollaVia_WS_NFeConsulta4_nfe_producao_svan_NFeConsultaProtocolo4
        End Sub
        <SoapDocumentMethod(NS & "/nfeConsultaNF", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function nfeConsultaNF(<XmlElement([Namespace]:=NS)> ByVal nfeDadosMsg As XmlNode) As <XmlElement("nfeResultMsg", [Namespace]:=NS)> XmlElement
            Return Me.Invoke("nfeConsultaNF", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
End Namespace

Namespace NFeConsulta4.nfe.producao.svcan
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeConsultaProtocolo4
        Inherits SoapHttpClientProtocol
        Public Sub New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' The endpoint is the svcan production setting, read at construction.
            Me.Url = My.MySettings.Default.SollaVia_WS_NFeConsulta4_nfe_producao_svcan_NFeConsultaProtocolo4
        End Sub
        <SoapDocumentMethod(NS & "/nfeConsultaNF", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function nfeConsultaNF(<XmlElement([Namespace]:=NS)> ByVal nfeDadosMsg As XmlNode) As <XmlElement("nfeResultMsg", [Namespace]:=NS)> XmlElement
            Return Me.Invoke("nfeConsultaNF", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
End Namespace

Namespace NFeConsulta4.nfe.homologacao.sp
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeConsultaProtocolo4
        Inherits SoapHttpClientProtocol
        Public Sub New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' This is the homologacao counterpart of the sp client. It sends the same SOAP 1.2
            ' message to a different settings URL.
            Me.Url = My.MySettings.Default.SollaVia_WS_NFeConsulta4_nfe_homologacao_sp_NFeConsultaProtocolo4
        End Sub
        <SoapDocumentMethod(NS & "/nfeConsultaNF", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function nfeConsultaNF(<XmlElement([Namespace]:=NS)> ByVal nfeDadosMsg As XmlNode) As <XmlElement("nfeResultMsg", [Namespace]:=NS)> XmlElement
            Return Me.Invoke("nfeConsultaNF", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
End Namespace

Namespace NFeConsulta4.nfe.homologacao.svrs
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeConsultaProtocolo4
        Inherits SoapHttpClientProtocol
        Public Sub New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' The endpoint is the svrs homologacao setting.
            Me.Url = My.MySettings.Default.SollaVia_WS_NFeConsulta4_nfe_homologacao_svrs_NFeConsultaProtocolo4
        End Sub
        <SoapDocumentMethod(NS & "/nfeConsultaNF", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function nfeConsultaNF(<XmlElement([Namespace]:=NS)> ByVal nfeDadosMsg As XmlNode) As <XmlElement("nfeResultMsg", [Namespace]:=NS)> XmlElement
            Return Me.Invoke("nfeConsultaNF", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
End Namespace

Namespace NFeConsulta4.nfe.homologacao.svan
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeConsultaProtocolo4
        Inherits SoapHttpClientProtocol
        Public Sub New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' The endpoint is the svan homologacao setting.
            Me.Url = My.MySettings.Default.SollaVia_WS_NFeConsulta4_nfe_homologacao_svan_NFeConsultaProtocolo4
        End Sub
        <SoapDocumentMethod(NS & "/nfeConsultaNF", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function nfeConsultaNF(<XmlElement([Namespace]:=NS)> ByVal nfeDadosMsg As XmlNode) As <XmlElement("nfeResultMsg", [Namespace]:=NS)> XmlElement
            Return Me.Invoke("nfeConsultaNF", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
End Namespace

Namespace NFeConsulta4.nfe.homologacao.svcan
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeConsultaProtocolo4
        Inherits SoapHttpClientProtocol
        Public Sub New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' The endpoint is the svcan homologacao setting; the message format matches the other
            ' seven clients.
            Me.Url = My.MySettings.Default.SollaVia_WS_NFeConsulta4_nfe_homologacao_svcan_NFeConsultaProtocolo4
        End Sub
        <SoapDocumentMethod(NS & "/nfeConsultaNF", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function nfeConsultaNF(<XmlElement([Namespace]:=NS)> ByVal nfeDadosMsg As XmlNode) As <XmlElement("nfeResultMsg", [Namespace]:=NS)> XmlElement
            Return Me.Invoke("nfeConsultaNF", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
End Namespace
