Namespace NfeInutilizacao4
    Friend Module Wsdl
        ''' <summary>
        ''' This is the binding namespace, the SOAPAction prefix (NS &amp; "/nfeInutilizacaoNF") and
        ''' the body element namespace for the seven clients below.
        ''' </summary>
        Friend Const NS As String = "http://www.portalfiscal.inf.br/nfe/wsdl/NFeInutilizacao4"
    End Module
End Namespace

Namespace NfeInutilizacao4.nfe.producao.sp
    ''' <summary>
    ''' The same class name is repeated per product, environment and authority. Only the settings
    ''' key that supplies the URL differs between copies.
    ''' </summary>
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeInutilizacao4
        Inherits SoapHttpClientProtocol
        Public Sub New()
            ' SOAP 1.2 is selected here; without this line the base class would send a SOAP 1.1
            ' envelope.
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' The URL is taken from settings at construction. Later edits to the setting do not
            ' reach this instance, but assigning Url does.
            Me.Url = My.MySettings.Default.SollaVia_WS_NfeInutilizacao4_nfe_producao_sp_NFeInutilizacao4
        End Sub
        ''' <summary>
        ''' Bare literal style puts nfeDadosMsg directly in the body and takes the reply from
        ''' nfeResultMsg, both in NS.
        ''' </summary>
        <SoapDocumentMethod(NS & "/nfeInutilizacaoNF", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function nfeInutilizacaoNF(<XmlElement([Namespace]:=NS)> ByVal nfeDadosMsg As XmlNode) As <XmlElement("nfeResultMsg", [Namespace]:=NS)> XmlElement
            ' Invoke uses this string to find the method's metadata, so it must match the function
            ' name. Element 0 of the returned array is the reply element. Faults and transport
            ' errors are thrown.
            Return Me.Invoke("nfeInutilizacaoNF", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
End Namespace

Namespace NfeInutilizacao4.nfce.producao.sp
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeInutilizacao4
        Inherits SoapHttpClientProtocol
        Public Sub New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' This is the nfce production sp endpoint.
            Me.Url = My.MySettings.Default.SollaVia_WS_NfeInutilizacao4_nfce_producao_sp_NFeInutilizacao4
        End Sub
        <SoapDocumentMethod(NS & "/nfeInutilizacaoNF", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function nfeInutilizacaoNF(<XmlElement([Namespace]:=NS)> ByVal nfeDadosMsg As XmlNode) As <XmlElement("nfeResultMsg", [Namespace]:=NS)> XmlElement
            Return Me.Invoke("nfeInutilizacaoNF", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
End Namespace

Namespace NfeInutilizacao4.nfe.producao.svrs
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeInutilizacao4
        Inherits SoapHttpClientProtocol
        Public Sub New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' This is the nfe production svrs endpoint.
            Me.Url = My.MySettings.Default.SollaVia_WS_NfeInutilizacao4_nfe_producao_svrs_NFeInutilizacao4
        End Sub
        <SoapDocumentMethod(NS & "/nfeInutilizacaoNF", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function nfeInutilizacaoNF(<XmlElement([Namespace]:=NS)> ByVal nfeDadosMsg As XmlNode) As <XmlElement("nfeResultMsg", [Namespace]:=NS)> XmlElement
            Return Me.Invoke("nfeInutilizacaoNF", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
    ''' <summary>
    ''' These arguments carry the outcome of an asynchronous call. They pair the raw results array
    ''' with the error, cancelled flag and user state held by the base class.
    ''' </summary>
    Public Class nfeInutilizacaoNFCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        ''' <summary>
        ''' The constructor is Friend, so only code in this assembly can create these arguments;
        ''' other callers can only read them.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        Public ReadOnly Property Result() As XmlElement
            Get
                ' This throws before the result is touched. If an error was recorded, it raises a
                ' TargetInvocationException wrapping that error; if the call was cancelled, it
                ' raises an InvalidOperationException.
                Me.RaiseExceptionIfNecessary
                ' Element 0 is cast to XmlElement. Nothing passes through as Nothing, and any
                ' other type raises InvalidCastException.
                Return CType(Me.results(0), XmlElement)
            End Get
        End Property
    End Class
End Namespace

Namespace NfeInutilizacao4.nfe.producao.svan
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeInutilizacao4
        Inherits SoapHttpClientProtocol
        Public Sub New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' This is the nfe production svan endpoint.
            Me.Url = My.MySettings.Default.SollaVia_WS_NfeInutilizacao4_nfe_producao_svan_NFeInutilizacao4
        End Sub
        <SoapDocumentMethod(NS & "/nfeInutilizacaoNF", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function nfeInutilizacaoNF(<XmlElement([Namespace]:=NS)> ByVal nfeDadosMsg As XmlNode) As <XmlElement("nfeResultMsg", [Namespace]:=NS)> XmlElement
            Return Me.Invoke("nfeInutilizacaoNF", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
End Namespace

Namespace NfeInutilizacao4.nfe.homologacao.sp
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeInutilizacao4
        Inherits SoapHttpClientProtocol
        Public Sub New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' This is the nfe homologacao sp endpoint.
            Me.Url = My.MySettings.Default.SollaVia_WS_NfeInutilizacao4_nfe_homologacao_sp_NFeInutilizacao4
        End Sub
        <SoapDocumentMethod(NS & "/nfeInutilizacaoNF", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function nfeInutilizacaoNF(<XmlElement([Namespace]:=NS)> ByVal nfeDadosMsg As XmlNode) As <XmlElement("nfeResultMsg", [Namespace]:=NS)> XmlElement
            Return Me.Invoke("nfeInutilizacaoNF", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
End Namespace

Namespace NfeInutilizacao4.nfce.homologacao.sp
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeInutilizacao4
        Inherits SoapHttpClientProtocol
        Public Sub New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' This is the nfce homologacao sp endpoint.
            Me.Url = My.MySettings.Default.SollaVia_WS_NfeInutilizacao4_nfce_homologacao_sp_NFeInutilizacao4
        End Sub
        <SoapDocumentMethod(NS & "/nfeInutilizacaoNF", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function nfeInutilizacaoNF(<XmlElement([Namespace]:=NS)> ByVal nfeDadosMsg As XmlNode) As <XmlElement("nfeResultMsg", [Namespace]:=NS)> XmlElement
            Return Me.Invoke("nfeInutilizacaoNF", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
End Namespace

Namespace NfeInutilizacao4.nfe.homologacao.svan
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeInutilizacao4
        Inherits SoapHttpClientProtocol
        Public Sub New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' This is the nfe homologacao svan endpoint.
            Me.Url = My.MySettings.Default.SollaVia_WS_NfeInutilizacao4_nfe_homologacao_svan_NFeInutilizacao4
        End Sub
        <SoapDocumentMethod(NS & "/nfeInutilizacaoNF", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function nfeInutilizacaoNF(<XmlElement([Namespace]:=NS)> ByVal nfeDadosMsg As XmlNode) As <XmlElement("nfeResultMsg", [Namespace]:=NS)> XmlElement
            Return Me.Invoke("nfeInutilizacaoNF", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
End Namespace
