Option Strict On
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml
Imports System.Xml.Serialization

Namespace NfeStatusServico4.nfce.homologacao.sp
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true)>  _
    Partial Public Class nfeCabecMsg
        Inherits System.Web.Services.Protocols.SoapHeader
        
        ''' <summary>
        ''' Backing store for cUF. Because the property is XmlIgnore, a value placed here stays in
        ''' memory and never appears in the outgoing SOAP header.
        ''' </summary>
        Private cUFField As String
        
        Private versaoDadosField As String
        
        ''' <summary>
        ''' Holds versao, the one value this header puts on the wire. If it is Nothing,
        ''' XmlSerializer writes no versao attribute at all.
        ''' </summary>
        Private versaoAttribute As String
        
        Private xmlnsField As String
        
        ''' <summary>
        ''' cUF, versaoDados and xmlns are all marked XmlIgnore, so XmlSerializer never writes or
        ''' reads them. Of this header, only versao is serialized.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property cUF() As String
            Get
                Return Me.cUFField
            End Get
            Set
                ' No check is made on set, so any string, including Nothing, is accepted and
                ' stored as is.
                Me.cUFField = value
            End Set
        End Property
        
        ''' <summary>
        ''' XmlSerializer also ignores this property, so a data version set here is not sent. Only
        ''' versao carries a version in the header.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property versaoDados() As String
            Get
                Return Me.versaoDadosField
            End Get
            Set
                Me.versaoDadosField = value
            End Set
        End Property
        
        ''' <summary>
        ''' This is the only member serialized, written as an XML attribute on the header element.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property versao() As String
            Get
                Return Me.versaoAttribute
            End Get
            Set
                Me.versaoAttribute = value
            End Set
        End Property
        
        ''' <summary>
        ''' This is the only Overridable property in this header, so a derived header type can
        ''' replace its accessors. XmlIgnore keeps the base property off the wire.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Overridable Property xmlns() As String
            Get
                Return Me.xmlnsField
            End Get
            Set
                Me.xmlnsField = value
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true)>  _
    Partial Public Class nfeCabecMsgResponse
        Inherits System.Web.Services.Protocols.SoapHeader
        
        ''' <summary>
        ''' Unlike nfeCabecMsg, this header type has no versao property, so no attribute of the
        ''' reply header has a member to land in.
        ''' </summary>
        Private cUFField As String
        
        Private versaoDadosField As String
        
        Private xmlnsField As String
        
        ''' <summary>
        ''' Every member of the response header is XmlIgnore. After deserialization they stay
        ''' Nothing unless code sets them.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property cUF() As String
            Get
                Return Me.cUFField
            End Get
            Set
                Me.cUFField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property versaoDados() As String
            Get
                Return Me.versaoDadosField
            End Get
            Set
                Me.versaoDadosField = value
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Overridable Property xmlns() As String
            Get
                Return Me.xmlnsField
            End Get
            Set
                Me.xmlnsField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.3761.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Partial Class nfeStatusServicoNFCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Values produced by the call, in output order. Result reads only index 0, so an empty
        ''' array makes Result throw IndexOutOfRangeException once the error check has passed.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend, so only code in this assembly can build these args. The exception and cancelled
        ''' flag go to the base class, where RaiseExceptionIfNecessary reads them.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' The array reference is kept as given, not copied, so later changes the caller makes
            ' to it show up through Result.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As XmlElement
            Get
                ' This throws the stored error, or reports cancellation, before any result is
                ' returned.
                Me.RaiseExceptionIfNecessary
                ' Index 0 is the response body element. The status helpers read its OuterXml from
                ' the synchronous call.
                Return CType(Me.results(0),XmlElement)
            End Get
        End Property
    End Class
End Namespace
