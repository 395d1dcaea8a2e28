Namespace RecepcaoEvento4
    ''' <summary>
    ''' Members of a module are promoted to its enclosing namespace, so every client namespace
    ''' nested under RecepcaoEvento4 refers to NS without qualification.
    ''' </summary>
    Friend Module Wsdl
        ''' <summary>
        ''' All eight clients share this namespace. It is the binding namespace, the prefix of each
        ''' SOAPAction, and the XML namespace of both nfeDadosMsg and nfeResultMsg, so changing it
        ''' changes every request and every expected reply.
        ''' </summary>
        Friend Const NS As String = "http://www.portalfiscal.inf.br/nfe/wsdl/NFeRecepcaoEvento4"
    End Module
End Namespace

Namespace RecepcaoEvento4.nfe.producao.sp
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeRecepcaoEvento4
        Inherits SoapHttpClientProtocol
        ''' <summary>
        ''' Each constructor sets the protocol and endpoint once. Properties set on the instance
        ''' afterwards, such as Url, override these for that instance only.
        ''' </summary>
        Public Sub New()
            ' SoapHttpClientProtocol defaults to SOAP 1.1. With 1.2, the action travels in the
            ' Content-Type action parameter rather than in a SOAPAction header.
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' The endpoint is read from My.Settings when the object is built, so a setting changed
            ' later affects only instances created after the change.
            Me.Url = My.MySettings.Default.SollaVia_WS_RecepcaoEvento4_nfe_producao_sp_NFeRecepcaoEvento4
        End Sub
        ''' <summary>
        ''' Literal use with Bare style writes nfeDadosMsg directly as the body element, with no
        ''' wrapper named after the operation. It expects nfeResultMsg as the body of the reply.
        ''' </summary>
        <SoapDocumentMethod(NS & "/nfeRecepcaoEvento", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function nfeRecepcaoEvento(<XmlElement([Namespace]:=NS)> ByVal nfeDadosMsg As XmlNode) As <XmlElement("nfeResultMsg", [Namespace]:=NS)> XmlElement
            ' Invoke finds this method's SOAP metadata by name, so the string must match the
            ' function name. Element 0 of the returned array is the deserialized nfeResultMsg.
            Return Me.Invoke("nfeRecepcaoEvento", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
    ''' <summary>
    ''' Wraps the outcome of a call for completion handlers: the results array, plus the error,
    ''' cancel flag and user state kept by AsyncCompletedEventArgs.
    ''' </summary>
    Public Class nfeRecepcaoEventoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        ''' <summary>
        ''' Friend, so only code in this assembly can create these args.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        Public ReadOnly Property Result() As XmlElement
            Get
                ' Throws a TargetInvocationException wrapping the stored error, or an
                ' InvalidOperationException when the call was cancelled, before results is
                ' touched.
                Me.RaiseExceptionIfNecessary
                ' CType raises InvalidCastException if element 0 is some other type. A Nothing
                ' element comes back as Nothing.
                Return CType(Me.results(0), XmlElement)
            End Get
        End Property
    End Class
End Namespace

Namespace RecepcaoEvento4.nfe.homologacao.sp
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeRecepcaoEvento4
        Inherits SoapHttpClientProtocol
        Public Sub New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' This is the same client as in nfe.producao.sp. Only this settings key differs.
            Me.Url = My.MySettings.Default.SollaVia_WS_RecepcaoEvento4_nfe_homologacao_sp_NFeRecepcaoEvento4
        End Sub
        <SoapDocumentMethod(NS & "/nfeRecepcaoEvento", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function nfeRecepcaoEvento(<XmlElement([Namespace]:=NS)> ByVal nfeDadosMsg As XmlNode) As <XmlElement("nfeResultMsg", [Namespace]:=NS)> XmlElement
            Return Me.Invoke("nfeRecepcaoEvento", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
    Public Class nfeRecepcaoEventoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        Public ReadOnly Property Result() As XmlElement
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0), XmlElement)
            End Get
        End Property
    End Class
End Namespace

Namespace RecepcaoEvento4.nfce.producao.sp
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeRecepcaoEvento4
        Inherits SoapHttpClientProtocol
        Public Sub New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            Me.Url = My.MySettings.Default.SollaVia_WS_RecepcaoEvento4_nfce_producao_sp_NFeRecepcaoEvento4
        End Sub
        ''' <summary>
        ''' For nfce the action ends in /nfeRecepcaoEventoNF, and the function name and the Invoke
        ''' string use that same name. All three must change together.
        ''' </summary>
        <SoapDocumentMethod(NS & "/nfeRecepcaoEventoNF", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function nfeRecepcaoEventoNF(<XmlElement([Namespace]:=NS)> ByVal nfeDadosMsg As XmlNode) As <XmlElement("nfeResultMsg", [Namespace]:=NS)> XmlElement
            Return Me.Invoke("nfeRecepcaoEventoNF", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
    ''' <summary>
    ''' Named after the NF operation, matching nfeRecepcaoEventoNF in this namespace.
    ''' </summary>
    Public Class nfeRecepcaoEventoNFCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        Public ReadOnly Property Result() As XmlElement
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0), XmlElement)
            End Get
        End Property
    End Class
End Namespace

Namespace RecepcaoEvento4.nfce.homologacao.sp
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeRecepcaoEvento4
        Inherits SoapHttpClientProtocol
        Public Sub New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' Differs from the nfce.producao.sp client only in this settings key.
            Me.Url = My.MySettings.Default.SollaVia_WS_RecepcaoEvento4_nfce_homologacao_sp_NFeRecepcaoEvento4
        End Sub
        <SoapDocumentMethod(NS & "/nfeRecepcaoEventoNF", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function nfeRecepcaoEventoNF(<XmlElement([Namespace]:=NS)> ByVal nfeDadosMsg As XmlNode) As <XmlElement("nfeResultMsg", [Namespace]:=NS)> XmlElement
            Return Me.Invoke("nfeRecepcaoEventoNF", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
    Public Class nfeRecepcaoEventoNFCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        Public ReadOnly Property Result() As XmlElement
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0), XmlElement)
            End Get
        End Property
    End Class
End Namespace

Namespace RecepcaoEvento4.nfe.producao.svrs
    ''' <summary>
    ''' This namespace and the svan and homologacao ones below define only the client class, with no
    ''' event-args type.
    ''' </summary>
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeRecepcaoEvento4
        Inherits SoapHttpClientProtocol
        Public Sub New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' Only the settings key separates this client from the sp and svan clients that have
            ' the same operation.
            Me.Url = My.MySettings.Default.SollaVia_WS_RecepcaoEvento4_nfe_producao_svrs_NFeRecepcaoEvento4
        End Sub
        <SoapDocumentMethod(NS & "/nfeRecepcaoEvento", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function nfeRecepcaoEvento(<XmlElement([Namespace]:=NS)> ByVal nfeDadosMsg As XmlNode) As <XmlElement("nfeResultMsg", [Namespace]:=NS)> XmlElement
            Return Me.Invoke("nfeRecepcaoEvento", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
End Namespace

Namespace RecepcaoEvento4.nfe.producao.svan
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeRecepcaoEvento4
        Inherits SoapHttpClientProtocol
        Public Sub New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            Me.Url = My.MySettings.Default.SollaVia_WS_RecepcaoEvento4_nfe_producao_svan_NFeRecepcaoEvento4
        End Sub
        <SoapDocumentMethod(NS & "/nfeRecepcaoEvento", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function nfeRecepcaoEvento(<XmlElement([Namespace]:=NS)> ByVal nfeDadosMsg As XmlNode) As <XmlElement("nfeResultMsg", [Namespace]:=NS)> XmlElement
            Return Me.Invoke("nfeRecepcaoEvento", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
End Namespace

Namespace RecepcaoEvento4.nfe.homologacao.svrs
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeRecepcaoEvento4
        Inherits SoapHttpClientProtocol
        Public Sub New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' Only the settings key read here differs from the nfe.producao.svrs client.
            Me.Url = My.MySettings.Default.SollaVia_WS_RecepcaoEvento4_nfe_homologacao_svrs_NFeRecepcaoEvento4
        End Sub
        <SoapDocumentMethod(NS & "/nfeRecepcaoEvento", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function nfeRecepcaoEvento(<XmlElement([Namespace]:=NS)> ByVal nfeDadosMsg As XmlNode) As <XmlElement("nfeResultMsg", [Namespace]:=NS)> XmlElement
            Return Me.Invoke("nfeRecepcaoEvento", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
End Namespace

Namespace RecepcaoEvento4.nfe.homologacao.svan
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeRecepcaoEvento4
        Inherits SoapHttpClientProtocol
        Public Sub New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' Last of the eight clients. Like the others, its Url can be replaced on the instance
            ' after construction.
            Me.Url = My.MySettings.Default.SollaVia_WS_RecepcaoEvento4_nfe_homologacao_svan_NFeRecepcaoEvento4
        End Sub
        <SoapDocumentMethod(NS & "/nfeRecepcaoEvento", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function nfeRecepcaoEvento(<XmlElement([Namespace]:=NS)> ByVal nfeDadosMsg As XmlNode) As <XmlElement("nfeResultMsg", [Namespace]:=NS)> XmlElement
            Return Me.Invoke("nfeRecepcaoEvento", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
End Namespace
