Namespace NfeStatusServico4
    Friend Module Wsdl
        ''' <summary>
        ''' The namespace is the binding namespace, the prefix of the SOAPAction NS &amp;
        ''' "/nfeStatusServicoNF" and the qualifier of the request and reply elements for every
        ''' client below. Changing it changes all of them.
        ''' </summary>
        Friend Const NS As String = "http://www.portalfiscal.inf.br/nfe/wsdl/NFeStatusServico4"
    End Module
End Namespace

Namespace NfeStatusServico4.nfe.producao.sp
    ''' <summary>
    ''' There is one class per product segment, environment and authority, all with the same name.
    ''' Each reads a different settings entry for its URL, so the namespace chosen at construction
    ''' selects the server.
    ''' </summary>
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeStatusServico4
        Inherits SoapHttpClientProtocol
        Public Sub New()
            ' SOAP 1.2 is set explicitly. The base class default produces a SOAP 1.1 envelope,
            ' with a different envelope namespace and content type.
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' The endpoint comes from application settings and is read once, here. A later
            ' settings change does not affect this instance, but setting Url on it does.
            Me.Url = My.MySettings.Default.SollaVia_WS_NfeStatusServico4_nfe_producao_sp_NFeStatusServico4
        End Sub
        ''' <summary>
        ''' Bare literal style places nfeDadosMsg as the body's top element with no method wrapper.
        ''' The return value is read from nfeResultMsg, and both are qualified with NS.
        ''' </summary>
        <SoapDocumentMethod(NS & "/nfeStatusServicoNF", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function nfeStatusServicoNF(<XmlElement([Namespace]:=NS)> ByVal nfeDadosMsg As XmlNode) As <XmlElement("nfeResultMsg", [Namespace]:=NS)> XmlElement
            ' Invoke finds this method's SOAP description by the string, so the string and the
            ' function name must stay identical. It posts the serialized node and returns an
            ' array; element 0 is the reply. A SOAP fault surfaces as a SoapException and a
            ' connection failure as a WebException.
            Return Me.Invoke("nfeStatusServicoNF", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
    ''' <summary>
    ''' These arguments hold the outcome of an asynchronous status call. The base class keeps the
    ''' error, the cancelled flag and the caller's state object; this class adds the raw results
    ''' array.
    ''' </summary>
    Public Class nfeStatusServicoNFCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        ''' <summary>
        ''' This array holds the values produced by the call. Only element 0 is read, by Result.
        ''' </summary>
        Private results() As Object
        ''' <summary>
        ''' The constructor is Friend, so these arguments can only be created inside this assembly.
        ''' Outside code receives them and reads Result.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Passing the error, cancellation and user state to the base class is what lets
            ' RaiseExceptionIfNecessary decide whether Result may be read.
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        Public ReadOnly Property Result() As XmlElement
            Get
                ' This must run before indexing results. When an error was recorded it throws a
                ' TargetInvocationException with that error inside, and when the call was
                ' cancelled it throws an InvalidOperationException. A failed or cancelled call
                ' therefore never yields a value.
                Me.RaiseExceptionIfNecessary
                ' Element 0 is converted to XmlElement. A Nothing entry gives Nothing, and an
                ' entry of any other type raises InvalidCastException.
                Return CType(Me.results(0), XmlElement)
            End Get
        End Property
    End Class
End Namespace

Namespace NfeStatusServico4.nfce.producao.sp
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeStatusServico4
        Inherits SoapHttpClientProtocol
        Public Sub New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' This is the nfce production sp client; the URL comes from its own settings key.
            Me.Url = My.MySettings.Default.SollaVia_WS_NfeStatusServico4_nfce_producao_sp_NFeStatusServico4
        End Sub
        <SoapDocumentMethod(NS & "/nfeStatusServicoNF", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function nfeStatusServicoNF(<XmlElement([Namespace]:=NS)> ByVal nfeDadosMsg As XmlNode) As <XmlElement("nfeResultMsg", [Namespace]:=NS)> XmlElement
            Return Me.Invoke("nfeStatusServicoNF", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
    Public Class nfeStatusServicoNFCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The state passed here is what the Result getter checks before reading.
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        Public ReadOnly Property Result() As XmlElement
            Get
                ' This throws for a recorded error or a cancellation, so reading Result is only
                ' meaningful after a successful completion.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0), XmlElement)
            End Get
        End Property
    End Class
End Namespace

Namespace NfeStatusServico4.nfe.producao.svrs
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeStatusServico4
        Inherits SoapHttpClientProtocol
        Public Sub New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' This is the nfe production svrs client; the URL comes from its own settings key.
            Me.Url = My.MySettings.Default.SollaVia_WS_NfeStatusServico4_nfe_producao_svrs_NFeStatusServico4
        End Sub
        <SoapDocumentMethod(NS & "/nfeStatusServicoNF", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function nfeStatusServicoNF(<XmlElement([Namespace]:=NS)> ByVal nfeDadosMsg As XmlNode) As <XmlElement("nfeResultMsg", [Namespace]:=NS)> XmlElement
            Return Me.Invoke("nfeStatusServicoNF", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
    Public Class nfeStatusServicoNFCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Error, cancelled flag and user state go to the base class; results stays here.
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        Public ReadOnly Property Result() As XmlElement
            Get
                ' A failed call raises a TargetInvocationException and a cancelled call raises an
                ' InvalidOperationException at this point.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0), XmlElement)
            End Get
        End Property
    End Class
End Namespace

Namespace NfeStatusServico4.nfe.producao.svan
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeStatusServico4
        Inherits SoapHttpClientProtocol
        Public Sub New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' This is the nfe production svan endpoint, read at construction.
            Me.Url = My.MySettings.Default.SollaVia_WS_NfeStatusServico4_nfe_producao_svan_NFeStatusServico4
        End Sub
        <SoapDocumentMethod(NS & "/nfeStatusServicoNF", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function nfeStatusServicoNF(<XmlElement([Namespace]:=NS)> ByVal nfeDadosMsg As XmlNode) As <XmlElement("nfeResultMsg", [Namespace]:=NS)> XmlElement
            Return Me.Invoke("nfeStatusServicoNF", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
    Public Class nfeStatusServicoNFCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base class stores the completion status that Result checks.
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        Public ReadOnly Property Result() As XmlElement
            Get
                ' The status check comes first so that a failed or cancelled call never reaches
                ' results(0).
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0), XmlElement)
            End Get
        End Property
    End Class
End Namespace

Namespace NfeStatusServico4.nfe.producao.svcan
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeStatusServico4
        Inherits SoapHttpClientProtocol
        Public Sub New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' This is the nfe production svcan endpoint.
            Me.Url = My.MySettings.Default.SollaVia_WS_NfeStatusServico4_nfe_producao_svcan_NFeStatusServico4
        End Sub
        <SoapDocumentMethod(NS & "/nfeStatusServicoNF", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function nfeStatusServicoNF(<XmlElement([Namespace]:=NS)> ByVal nfeDadosMsg As XmlNode) As <XmlElement("nfeResultMsg", [Namespace]:=NS)> XmlElement
            Return Me.Invoke("nfeStatusServicoNF", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
    Public Class nfeStatusServicoNFCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The completion status is handed to the base class for the check in Result.
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        Public ReadOnly Property Result() As XmlElement
            Get
                ' This rethrows a stored error wrapped in TargetInvocationException, or throws
                ' InvalidOperationException if the call was cancelled.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0), XmlElement)
            End Get
        End Property
    End Class
End Namespace

Namespace NfeStatusServico4.nfe.homologacao.sp
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeStatusServico4
        Inherits SoapHttpClientProtocol
        Public Sub New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' This is the nfe homologacao sp endpoint. The message shape is the same as in
            ' production.
            Me.Url = My.MySettings.Default.SollaVia_WS_NfeStatusServico4_nfe_homologacao_sp_NFeStatusServico4
        End Sub
        <SoapDocumentMethod(NS & "/nfeStatusServicoNF", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function nfeStatusServicoNF(<XmlElement([Namespace]:=NS)> ByVal nfeDadosMsg As XmlNode) As <XmlElement("nfeResultMsg", [Namespace]:=NS)> XmlElement
            Return Me.Invoke("nfeStatusServicoNF", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
    Public Class nfeStatusServicoNFCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base class receives the status that gates Result.
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        Public ReadOnly Property Result() As XmlElement
            Get
                ' No value is returned unless the call finished without error or cancellation.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0), XmlElement)
            End Get
        End Property
    End Class
End Namespace

Namespace NfeStatusServico4.nfce.homologacao.sp
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeStatusServico4
        Inherits SoapHttpClientProtocol
        Public Sub New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' This is the nfce homologacao sp endpoint.
            Me.Url = My.MySettings.Default.SollaVia_WS_NfeStatusServico4_nfce_homologacao_sp_NFeStatusServico4
        End Sub
        <SoapDocumentMethod(NS & "/nfeStatusServicoNF", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function nfeStatusServicoNF(<XmlElement([Namespace]:=NS)> ByVal nfeDadosMsg As XmlNode) As <XmlElement("nfeResultMsg", [Namespace]:=NS)> XmlElement
            Return Me.Invoke("nfeStatusServicoNF", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
End Namespace

Namespace NfeStatusServico4.nfe.homologacao.svrs
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeStatusServico4
        Inherits SoapHttpClientProtocol
        Public Sub New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' This is the nfe homologacao svrs endpoint.
            Me.Url = My.MySettings.Default.SollaVia_WS_NfeStatusServico4_nfe_homologacao_svrs_NFeStatusServico4
        End Sub
        <SoapDocumentMethod(NS & "/nfeStatusServicoNF", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function nfeStatusServicoNF(<XmlElement([Namespace]:=NS)> ByVal nfeDadosMsg As XmlNode) As <XmlElement("nfeResultMsg", [Namespace]:=NS)> XmlElement
            Return Me.Invoke("nfeStatusServicoNF", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
    Public Class nfeStatusServicoNFCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The status passed to the base class is checked later in Result.
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        Public ReadOnly Property Result() As XmlElement
            Get
                ' This throws for an error or a cancellation before the results array is indexed.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0), XmlElement)
            End Get
        End Property
    End Class
End Namespace

Namespace NfeStatusServico4.nfe.homologacao.svan
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeStatusServico4
        Inherits SoapHttpClientProtocol
        Public Sub New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' This is the nfe homologacao svan endpoint.
            Me.Url = My.MySettings.Default.SollaVia_WS_NfeStatusServico4_nfe_homologacao_svan_NFeStatusServico4
        End Sub
        <SoapDocumentMethod(NS & "/nfeStatusServicoNF", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function nfeStatusServicoNF(<XmlElement([Namespace]:=NS)> ByVal nfeDadosMsg As XmlNode) As <XmlElement("nfeResultMsg", [Namespace]:=NS)> XmlElement
            Return Me.Invoke("nfeStatusServicoNF", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
    Public Class nfeStatusServicoNFCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The base class keeps the error, the cancelled flag and the user state.
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        Public ReadOnly Property Result() As XmlElement
            Get
                ' A stored error or a cancellation turns this read into an exception.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0), XmlElement)
            End Get
        End Property
    End Class
End Namespace

Namespace NfeStatusServico4.nfe.homologacao.svcan
    <WebServiceBinding([Namespace]:=NS)>
    Public Class NFeStatusServico4
        Inherits SoapHttpClientProtocol
        Public Sub New()
            Me.SoapVersion = SoapProtocolVersion.Soap12
            ' This is the nfe homologacao svcan endpoint.
            Me.Url = My.MySettings.Default.SollaVia_WS_NfeStatusServico4_nfe_homologacao_svcan_NFeStatusServico4
        End Sub
        <SoapDocumentMethod(NS & "/nfeStatusServicoNF", Use:=Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Bare)>
        Public Function nfeStatusServicoNF(<XmlElement([Namespace]:=NS)> ByVal nfeDadosMsg As XmlNode) As <XmlElement("nfeResultMsg", [Namespace]:=NS)> XmlElement
            Return Me.Invoke("nfeStatusServicoNF", New Object() {nfeDadosMsg})(0)
        End Function
    End Class
    Public Class nfeStatusServicoNFCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        Private results() As Object
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The completion status goes to the base class; results is kept here for Result.
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        Public ReadOnly Property Result() As XmlElement
            Get
                ' This check runs first, so element 0 is read only after a successful completion.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0), XmlElement)
            End Get
        End Property
    End Class
End Namespace
