Namespace NFeRetAutorizacao4
    Friend Module Wsdl
        ''' <summary>
        ''' This namespace is shared by all ten clients below. It is the binding namespace and the
        ''' SOAPAction prefix (NS &amp; "/nfeRetAutorizacaoLote"), and it qualifies the body
        ''' elements, so a change here alters every request these classes send.
        ''' </summary>
        Friend Const NS As String = "http://www.portalfiscal.inf.br/nfe/wsdl/NFeRetAutorizacao4"
    End Module
End Namespace

Namespace NFeRetAutorizacao4.nfe.producao.sp
    ''' <summary>
    ''' There is one class per product segment (nfe or nfce), environment and authority, and all
    ''' share one class name. The only difference between them is which settings entry provides the
    ''' URL, so the namespace a caller constructs from decides the server.
    ''' </summary>
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeRetAutorizacao4
        Inherits SoapHttpClientProtocol
        Public Sub New()
            ' SOAP 1.2 must be chosen here because the base class otherwise writes a SOAP 1.1
            ' envelope and content type.
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' The URL is copied from application settings when the object is created. Changes to
            ' the setting affect only instances built afterwards, while assigning Url directly
            ' redirects this instance.
            Me.Url = My.MySettings.Default.SollaVia_WS_NFeRetAutorizacao4_nfe_producao_sp_NFeRetAutorizacao4
        End Sub
        ''' <summary>
        ''' Bare literal style sends nfeDadosMsg as the body's top element with no method wrapper.
        ''' It reads the result from nfeResultMsg; both names are qualified with NS.
        ''' </summary>
        <SoapDocumentMethod(NS & "/nfeRetAutorizacaoLote", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function nfeRetAutorizacaoLote(<XmlElement([Namespace]:=NS)> ByVal nfeDadosMsg As XmlNode) As <XmlElement("nfeResultMsg", [Namespace]:=NS)> XmlElement
            ' Invoke looks up this method's SOAP description by the string, so the string must
            ' equal the function name. Invoke posts the serialized node and returns an array whose
            ' element 0 is the deserialized reply. Faults and network errors are thrown as
            ' exceptions instead of being returned.
            Return Me.Invoke("nfeRetAutorizacaoLote", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
End Namespace

Namespace NFeRetAutorizacao4.nfce.producao.sp
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeRetAutorizacao4
        Inherits SoapHttpClientProtocol
        Public Sub New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' This is the nfce production client for sp. It has the same message shape and its own
            ' settings entry.
            Me.Url = My.MySettings.Default.SollaVia_WS_NFeRetAutorizacao4_nfce_producao_sp_NFeRetAutorizacao4
        End Sub
        <SoapDocumentMethod(NS & "/nfeRetAutorizacaoLote", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function nfeRetAutorizacaoLote(<XmlElement([Namespace]:=NS)> ByVal nfeDadosMsg As XmlNode) As <XmlElement("nfeResultMsg", [Namespace]:=NS)> XmlElement
            Return Me.Invoke("nfeRetAutorizacaoLote", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
End Namespace

Namespace NFeRetAutorizacao4.nfe.producao.svrs
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeRetAutorizacao4
        Inherits SoapHttpClientProtocol
        Public Sub New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' The endpoint is the nfe production svrs setting.
            Me.Url = My.MySettings.Default.SollaVia_WS_NFeRetAutorizacao4_nfe_producao_svrs_NFeRetAutorizacao4
        End Sub
        <SoapDocumentMethod(NS & "/nfeRetAutorizacaoLote", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function nfeRetAutorizacaoLote(<XmlElement([Namespace]:=NS)> ByVal nfeDadosMsg As XmlNode) As <XmlElement("nfeResultMsg", [Namespace]:=NS)> XmlElement
            Return Me.Invoke("nfeRetAutorizacaoLote", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
End Namespace

Namespace NFeRetAutorizacao4.nfe.producao.svan
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeRetAutorizacao4
        Inherits SoapHttpClientProtocol
        Public Sub New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' The endpoint is the nfe production svan setting.
            Me.Url = My.MySettings.Default.SollaVia_WS_NFeRetAutorizacao4_nfe_producao_svan_NFeRetAutorizacao4
        End Sub
        <SoapDocumentMethod(NS & "/nfeRetAutorizacaoLote", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function nfeRetAutorizacaoLote(<XmlElement([Namespace]:=NS)> ByVal nfeDadosMsg As XmlNode) As <XmlElement("nfeResultMsg", [Namespace]:=NS)> XmlElement
            Return Me.Invoke("nfeRetAutorizacaoLote", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
End Namespace

Namespace NFeRetAutorizacao4.nfe.producao.svcan
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeRetAutorizacao4
        Inherits SoapHttpClientProtocol
        Public Sub New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' The endpoint is the nfe production svcan setting, read once at construction.
            Me.Url = My.MySettings.Default.SollaVia_WS_NFeRetAutorizacao4_nfe_producao_svcan_NFeRetAutorizacao4
        End Sub
        <SoapDocumentMethod(NS & "/nfeRetAutorizacaoLote", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function nfeRetAutorizacaoLote(<XmlElement([Namespace]:=NS)> ByVal nfeDadosMsg As XmlNode) As <XmlElement("nfeResultMsg", [Namespace]:=NS)> XmlElement
            Return Me.Invoke("nfeRetAutorizacaoLote", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
End Namespace

Namespace NFeRetAutorizacao4.nfe.homologacao.sp
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeRetAutorizacao4
        Inherits SoapHttpClientProtocol
        Public Sub New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' The endpoint is the nfe homologacao sp setting; the call is otherwise identical to
            ' production.
            Me.Url = My.MySettings.Default.SollaVia_WS_NFeRetAutorizacao4_nfe_homologacao_sp_NFeRetAutorizacao4
        End Sub
        <SoapDocumentMethod(NS & "/nfeRetAutorizacaoLote", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function nfeRetAutorizacaoLote(<XmlElement([Namespace]:=NS)> ByVal nfeDadosMsg As XmlNode) As <XmlElement("nfeResultMsg", [Namespace]:=NS)> XmlElement
            Return Me.Invoke("nfeRetAutorizacaoLote", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
End Namespace

Namespace NFeRetAutorizacao4.nfce.homologacao.sp
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeRetAutorizacao4
        Inherits SoapHttpClientProtocol
        Public Sub New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' The endpoint is the nfce homologacao sp setting.
            Me.Url = My.MySettings.Default.SollaVia_WS_NFeRetAutorizacao4_nfce_homologacao_sp_NFeRetAutorizacao4
        End Sub
        <SoapDocumentMethod(NS & "/nfeRetAutorizacaoLote", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function nfeRetAutorizacaoLote(<XmlElement([Namespace]:=NS)> ByVal nfeDadosMsg As XmlNode) As <XmlElement("nfeResultMsg", [Namespace]:=NS)> XmlElement
            Return Me.Invoke("nfeRetAutorizacaoLote", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
End Namespace

Namespace NFeRetAutorizacao4.nfe.homologacao.svrs
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeRetAutorizacao4
        Inherits SoapHttpClientProtocol
        Public Sub New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' The endpoint is the nfe homologacao svrs setting.
            Me.Url = My.MySettings.Default.SollaVia_WS_NFeRetAutorizacao4_nfe_homologacao_svrs_NFeRetAutorizacao4
        End Sub
        <SoapDocumentMethod(NS & "/nfeRetAutorizacaoLote", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function nfeRetAutorizacaoLote(<XmlElement([Namespace]:=NS)> ByVal nfeDadosMsg As XmlNode) As <XmlElement("nfeResultMsg", [Namespace]:=NS)> XmlElement
            Return Me.Invoke("nfeRetAutorizacaoLote", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
End Namespace

Namespace NFeRetAutorizacao4.nfe.homologacao.svan
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeRetAutorizacao4
        Inherits SoapHttpClientProtocol
        Public Sub New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' The endpoint is the nfe homologacao svan setting.
            Me.Url = My.MySettings.Default.SollaVia_WS_NFeRetAutorizacao4_nfe_homologacao_svan_NFeRetAutorizacao4
        End Sub
        <SoapDocumentMethod(NS & "/nfeRetAutorizacaoLote", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function nfeRetAutorizacaoLote(<XmlElement([Namespace]:=NS)> ByVal nfeDadosMsg As XmlNode) As <XmlElement("nfeResultMsg", [Namespace]:=NS)> XmlElement
            Return Me.Invoke("nfeRetAutorizacaoLote", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
End Namespace

Namespace NFeRetAutorizacao4.nfe.homologacao.svcan
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeRetAutorizacao4
        Inherits SoapHttpClientProtocol
        Public Sub New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' The endpoint is the nfe homologacao svcan setting.
            Me.Url = My.MySettings.Default.SollaVia_WS_NFeRetAutorizacao4_nfe_homologacao_svcan_NFeRetAutorizacao4
        End Sub
        <SoapDocumentMethod(NS & "/nfeRetAutorizacaoLote", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function nfeRetAutorizacaoLote(<XmlElement([Namespace]:=NS)> ByVal nfeDadosMsg As XmlNode) As <XmlElement("nfeResultMsg", [Namespace]:=NS)> XmlElement
            Return Me.Invoke("nfeRetAutorizacaoLote", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
End Namespace
