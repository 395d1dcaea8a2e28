Namespace CTeRecepcaoEvento
    Friend Module Wsdl
        ''' <summary>
        ''' The same value names the header, the body elements and the SOAP action. XML namespaces
        ''' are compared case-sensitively, so the text must match exactly.
        ''' </summary>
        Friend Const NS As String = "http://www.portalfiscal.inf.br/cte/wsdl/CteRecepcaoEvento"
    End Module
End Namespace

Namespace CTeRecepcaoEvento.cte.producao.sp
    ''' <summary>
    ''' Serialized as a cteCabecMsg element in NS with cUF and versaoDados children. Both are plain
    ''' strings, so the caller formats their values.
    ''' </summary>
    <XmlRoot([Namespace]:=NS, IsNullable:=False), XmlType(AnonymousType:=True, [Namespace]:=NS)>
    Public Class cteCabecMsg
        Inherits SoapHeader
        Public Property cUF As String
        Public Property versaoDados As String
    End Class
    <WebServiceBinding([Namespace]:=NS)>
    Public Class CteRecepcaoEvento
        Inherits SoapHttpClientProtocol
        ''' <summary>
        ''' The SoapHeader attribute below binds to this property by name, so renaming it breaks the
        ''' binding. Because the direction is InOut, the header is sent from this property and a
        ''' returned header is written back into it.
        ''' </summary>
        Public Property cteCabecMsgValue As cteCabecMsg
        Public Sub New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            Me.Url = My.MySettings.Default.SollaVia_WS_CTeRecepcaoEvento_cte_producao_sp_CteRecepcaoEvento
        End Sub
        <SoapHeader("cteCabecMsgValue", Direction:=SoapHeaderDirection.InOut)>
        <SoapDocumentMethod(NS & "/cteRecepcaoEvento", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function cteRecepcaoEvento(<XmlElement([Namespace]:=NS)> ByVal cteDadosMsg As XmlNode) As <XmlElement("cteRecepcaoEventoResult", [Namespace]:=NS)> XmlElement
            ' Invoke returns the return value and any out values as an array, and index 0 is the
            ' result.
            Return Me.Invoke("cteRecepcaoEvento", New Object() {cteDadosMsg})(0)
        End Function
    End Class
End Namespace

Namespace CTeRecepcaoEvento.cte.homologacao.sp
    ''' <summary>
    ''' This header class is separate from the production one, so the two environments share no
    ''' types and each proxy takes its own.
    ''' </summary>
    <XmlRoot([Namespace]:=NS, IsNullable:=False), XmlType(AnonymousType:=True, [Namespace]:=NS)>
    Public Class cteCabecMsg
        Inherits SoapHeader
        Public Property cUF As String
        Public Property versaoDados As String
    End Class
    <WebServiceBinding([Namespace]:=NS)>
    Public Class CteRecepcaoEvento
        Inherits SoapHttpClientProtocol
        Public Property cteCabecMsgValue As cteCabecMsg
        Public Sub New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' Apart from this settings entry, the class matches the production proxy above.
            Me.Url = My.MySettings.Default.SollaVia_WS_CTeRecepcaoEvento_cte_homologacao_sp_CteRecepcaoEvento
        End Sub
        <SoapHeader("cteCabecMsgValue", Direction:=SoapHeaderDirection.InOut)>
        <SoapDocumentMethod(NS & "/cteRecepcaoEvento", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function cteRecepcaoEvento(<XmlElement([Namespace]:=NS)> ByVal cteDadosMsg As XmlNode) As <XmlElement("cteRecepcaoEventoResult", [Namespace]:=NS)> XmlElement
            Return Me.Invoke("cteRecepcaoEvento", New Object() {cteDadosMsg})(0)
        End Function
    End Class
End Namespace
