Namespace NFeAutorizacao4
    ''' <summary>
    ''' Declares SOAP client proxies for batch authorization, one class for each model (nfe, nfce),
    ''' environment (producao, homologacao) and service (sp, svrs, svan, svcan) that appears below,
    ''' all sharing the message namespace in NS. Every class is named NFeAutorizacao4, so only the
    ''' enclosing namespace decides which endpoint a caller reaches. Each constructor fixes SOAP 1.2
    ''' and reads its URL from application settings, then nfeAutorizacaoLote sends one XML node and
    ''' returns the reply element. The nfce variants exist only for sp, in both environments.
    ''' </summary>
    Friend Module Wsdl
        ''' <summary>
        ''' NS serves as the binding namespace, as the XML namespace of the request and result
        ''' elements, and as the prefix of every SOAP action, so editing it changes all three for
        ''' every proxy below.
        ''' </summary>
        Friend Const NS As String = "http://www.portalfiscal.inf.br/nfe/wsdl/NFeAutorizacao4"
    End Module
End Namespace

Namespace NFeAutorizacao4.nfe.producao.sp
    ''' <summary>
    ''' Because the class name repeats in each namespace, a reference must be fully qualified to
    ''' pick this endpoint rather than another one.
    ''' </summary>
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeAutorizacao4
        Inherits SoapHttpClientProtocol
        Public Sub New()
            ' The envelope format follows this property. Setting it here makes every call on this
            ' instance use SOAP 1.2.
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' The URL is read once, when the proxy is constructed. Each settings key mirrors the
            ' namespace path, so any new variant needs a matching setting.
            Me.Url = My.MySettings.Default.SollaVia_WS_NFeAutorizacao4_nfe_producao_sp_NFeAutorizacao4
        End Sub
        ''' <summary>
        ''' Literal use with the Bare style writes the argument directly as the body element
        ''' nfeDadosMsg in NS, with no wrapper named after the operation. The action header is NS
        ''' followed by "/nfeAutorizacaoLote".
        ''' </summary>
        <SoapDocumentMethod(NS & "/nfeAutorizacaoLote", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function nfeAutorizacaoLote(<XmlElement([Namespace]:=NS)> ByVal nfeDadosMsg As XmlNode) As <XmlElement("nfeResultMsg", [Namespace]:=NS)> XmlElement
            ' Invoke returns an object array whose first item is the deserialized nfeResultMsg
            ' element, which is converted to XmlElement on return. A SOAP fault from the service
            ' surfaces as an exception from Invoke, not as a returned value.
            Return Me.Invoke("nfeAutorizacaoLote", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
End Namespace

Namespace NFeAutorizacao4.nfce.producao.sp
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeAutorizacao4
        Inherits SoapHttpClientProtocol
        Public Sub New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' Apart from this settings key, the nfce production proxy is identical to the nfe one.
            Me.Url = My.MySettings.Default.SollaVia_WS_NFeAutorizacao4_nfce_producao_sp_NFeAutorizacao4
        End Sub
        <SoapDocumentMethod(NS & "/nfeAutorizacaoLote", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function nfeAutorizacaoLote(<XmlElement([Namespace]:=NS)> ByVal nfeDadosMsg As XmlNode) As <XmlElement("nfeResultMsg", [Namespace]:=NS)> XmlElement
            Return Me.Invoke("nfeAutorizacaoLote", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
End Namespace

Namespace NFeAutorizacao4.nfe.producao.svrs
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeAutorizacao4
        Inherits SoapHttpClientProtocol
        Public Sub New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' Only nfe has an svrs variant, and this class uses its production settings key.
            Me.Url = My.MySettings.Default.SollaVia_WS_NFeAutorizacao4_nfe_producao_svrs_NFeAutorizacao4
        End Sub
        <SoapDocumentMethod(NS & "/nfeAutorizacaoLote", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function nfeAutorizacaoLote(<XmlElement([Namespace]:=NS)> ByVal nfeDadosMsg As XmlNode) As <XmlElement("nfeResultMsg", [Namespace]:=NS)> XmlElement
            Return Me.Invoke("nfeAutorizacaoLote", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
End Namespace

Namespace NFeAutorizacao4.nfe.producao.svan
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeAutorizacao4
        Inherits SoapHttpClientProtocol
        Public Sub New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' The svan production endpoint comes from its own key. The message format is the same
            ' as sp's.
            Me.Url = My.MySettings.Default.SollaVia_WS_NFeAutorizacao4_nfe_producao_svan_NFeAutorizacao4
        End Sub
        <SoapDocumentMethod(NS & "/nfeAutorizacaoLote", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function nfeAutorizacaoLote(<XmlElement([Namespace]:=NS)> ByVal nfeDadosMsg As XmlNode) As <XmlElement("nfeResultMsg", [Namespace]:=NS)> XmlElement
            Return Me.Invoke("nfeAutorizacaoLote", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
End Namespace

Namespace NFeAutorizacao4.nfe.producao.svcan
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeAutorizacao4
        Inherits SoapHttpClientProtocol
        Public Sub New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' The svcan production variant keeps the same binding and operation. Only the URL
            ' source differs.
            Me.Url = My.MySettings.Default.SollaVia_WS_NFeAutorizacao4_nfe_producao_svcan_NFeAutorizacao4
        End Sub
        <SoapDocumentMethod(NS & "/nfeAutorizacaoLote", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function nfeAutorizacaoLote(<XmlElement([Namespace]:=NS)> ByVal nfeDadosMsg As XmlNode) As <XmlElement("nfeResultMsg", [Namespace]:=NS)> XmlElement
            Return Me.Invoke("nfeAutorizacaoLote", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
End Namespace

Namespace NFeAutorizacao4.nfe.homologacao.sp
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeAutorizacao4
        Inherits SoapHttpClientProtocol
        Public Sub New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' The homologacao classes mirror the producao ones and point to test endpoints through
            ' separate settings keys. Choosing the wrong namespace sends a live batch to the wrong
            ' environment.
            Me.Url = My.MySettings.Default.SollaVia_WS_NFeAutorizacao4_nfe_homologacao_sp_NFeAutorizacao4
        End Sub
        <SoapDocumentMethod(NS & "/nfeAutorizacaoLote", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function nfeAutorizacaoLote(<XmlElement([Namespace]:=NS)> ByVal nfeDadosMsg As XmlNode) As <XmlElement("nfeResultMsg", [Namespace]:=NS)> XmlElement
            Return Me.Invoke("nfeAutorizacaoLote", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
End Namespace

Namespace NFeAutorizacao4.nfce.homologacao.sp
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeAutorizacao4
        Inherits SoapHttpClientProtocol
        Public Sub New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' This key selects the test endpoint for the nfce sp variant.
            Me.Url = My.MySettings.Default.SollaVia_WS_NFeAutorizacao4_nfce_homologacao_sp_NFeAutorizacao4
        End Sub
        <SoapDocumentMethod(NS & "/nfeAutorizacaoLote", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function nfeAutorizacaoLote(<XmlElement([Namespace]:=NS)> ByVal nfeDadosMsg As XmlNode) As <XmlElement("nfeResultMsg", [Namespace]:=NS)> XmlElement
            Return Me.Invoke("nfeAutorizacaoLote", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
End Namespace

Namespace NFeAutorizacao4.nfe.homologacao.svrs
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeAutorizacao4
        Inherits SoapHttpClientProtocol
        Public Sub New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' This key selects the test endpoint for the svrs variant.
            Me.Url = My.MySettings.Default.SollaVia_WS_NFeAutorizacao4_nfe_homologacao_svrs_NFeAutorizacao4
        End Sub
        <SoapDocumentMethod(NS & "/nfeAutorizacaoLote", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function nfeAutorizacaoLote(<XmlElement([Namespace]:=NS)> ByVal nfeDadosMsg As XmlNode) As <XmlElement("nfeResultMsg", [Namespace]:=NS)> XmlElement
            Return Me.Invoke("nfeAutorizacaoLote", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
End Namespace

Namespace NFeAutorizacao4.nfe.homologacao.svan
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeAutorizacao4
        Inherits SoapHttpClientProtocol
        Public Sub New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' This key selects the test endpoint for the svan variant.
            Me.Url = My.MySettings.Default.SollaVia_WS_NFeAutorizacao4_nfe_homologacao_svan_NFeAutorizacao4
        End Sub
        <SoapDocumentMethod(NS & "/nfeAutorizacaoLote", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function nfeAutorizacaoLote(<XmlElement([Namespace]:=NS)> ByVal nfeDadosMsg As XmlNode) As <XmlElement("nfeResultMsg", [Namespace]:=NS)> XmlElement
            Return Me.Invoke("nfeAutorizacaoLote", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
End Namespace

Namespace NFeAutorizacao4.nfe.homologacao.svcan
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeAutorizacao4
        Inherits SoapHttpClientProtocol
        Public Sub New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' The svcan test URL comes from its own key. The methods below in each class are
            ' identical, so any change to the operation contract must be repeated in all ten
            ' classes.
            Me.Url = My.MySettings.Default.SollaVia_WS_NFeAutorizacao4_nfe_homologacao_svcan_NFeAutorizacao4
        End Sub
        <SoapDocumentMethod(NS & "/nfeAutorizacaoLote", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function nfeAutorizacaoLote(<XmlElement([Namespace]:=NS)> ByVal nfeDadosMsg As XmlNode) As <XmlElement("nfeResultMsg", [Namespace]:=NS)> XmlElement
            ' As in every proxy here, the first element of the result array is the reply. An empty
            ' or non-element result fails at the conversion.
            Return Me.Invoke("nfeAutorizacaoLote", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
End Namespace
