' Describes the XML shape of Nfse records in the single tipos namespace, as classes that
' System.Xml.Serialization.XmlSerializer reads and writes. NFSE is a root holding a flat run of
' Nfse elements, and each one maps to an NFSENfse. An NFSENfse nests identification, service,
' value, provider, taker and issuing-body objects. Every class is a passive holder whose public
' properties only wrap private backing fields, so data moves solely through the serializer or a
' caller setting properties. Nothing validates, computes or cross-checks values: amounts, rates
' and codes stay exactly as the XML or the caller gave them.
Imports System.ComponentModel
Imports System.Xml.Serialization

''' <summary>
''' NFSENfse carries no XmlType or XmlRoot attribute, so each property below states the tipos
''' namespace on its own XmlElement. Dropping one would leave that element's namespace to the
''' serializer's default instead of tipos.
''' </summary>
<SerializableAttribute(),
 DesignerCategoryAttribute("code")>
Public Class NFSENfse

    ''' <summary>
    ''' The private fields are what the Serializable attribute's field-based formatters persist, so
    ''' renaming one changes that form. XmlSerializer works through the public properties instead.
    ''' </summary>
    Private identificacaoNfseField As IdentificacaoNfse

    ''' <summary>
    ''' DateTime is a value type, so an unset date is DateTime.MinValue rather than Nothing. With no
    ''' Specified companion property, XmlSerializer still writes it.
    ''' </summary>
    Private dataEmissaoField As System.DateTime

    Private identificacaoRpsField As IdentificacaoRps

    ''' <summary>
    ''' This Byte field and the three after it accept only whole numbers from 0 to 255 on read. A
    ''' value such as 300 or 1.5 makes deserialization fail, and an unset field is written as 0.
    ''' </summary>
    Private naturezaOperacaoField As Byte

    Private regimeEspecialTributacaoField As Byte

    Private optanteSimplesNacionalField As Byte

    Private incetivadorCulturalField As Byte

    ''' <summary>
    ''' Competencia is a String, so its text is stored unparsed, unlike DataEmissao, which must be a
    ''' valid xs:dateTime.
    ''' </summary>
    Private competenciaField As String

    ''' <summary>
    ''' Reference-type children such as this stay Nothing when their element is absent on read. When
    ''' Nothing, they are left out of the written XML.
    ''' </summary>
    Private nfseSubstituidaField As NfseSubstituida

    Private servicoField As Servico

    ''' <summary>
    ''' Decimal values are written with the invariant culture, so 12.5 becomes "12.5" with a dot
    ''' whatever the machine's regional settings.
    ''' </summary>
    Private valorCreditoField As Decimal

    Private prestadorServicoField As PrestadorServico

    Private tomadorServicoField As TomadorServico

    Private orgaoGeradorField As OrgaoGerador

    ''' <summary>
    ''' No element name is given, so the property name is used as the XML element name, and renaming
    ''' any property here changes the XML it matches.
    ''' </summary>
    <XmlElementAttribute(Namespace:="http://www.ginfes.com.br/tipos")>
    Public Property IdentificacaoNfse() As IdentificacaoNfse
        Get
            Return Me.identificacaoNfseField
        End Get
        Set
            Me.identificacaoNfseField = value
        End Set
    End Property

    ''' <summary>
    ''' On read, the text must parse as xs:dateTime or deserialization fails.
    ''' </summary>
    <XmlElementAttribute(Namespace:="http://www.ginfes.com.br/tipos")>
    Public Property DataEmissao() As System.DateTime
        Get
            Return Me.dataEmissaoField
        End Get
        Set
            Me.dataEmissaoField = value
        End Set
    End Property

    <XmlElementAttribute(Namespace:="http://www.ginfes.com.br/tipos")>
    Public Property IdentificacaoRps() As IdentificacaoRps
        Get
            Return Me.identificacaoRpsField
        End Get
        Set
            Me.identificacaoRpsField = value
        End Set
    End Property

    <XmlElementAttribute(Namespace:="http://www.ginfes.com.br/tipos")>
    Public Property NaturezaOperacao() As Byte
        Get
            Return Me.naturezaOperacaoField
        End Get
        Set
            Me.naturezaOperacaoField = value
        End Set
    End Property

    <XmlElementAttribute(Namespace:="http://www.ginfes.com.br/tipos")>
    Public Property RegimeEspecialTributacao() As Byte
        Get
            Return Me.regimeEspecialTributacaoField
        End Get
        Set
            Me.regimeEspecialTributacaoField = value
        End Set
    End Property

    <XmlElementAttribute(Namespace:="http://www.ginfes.com.br/tipos")>
    Public Property OptanteSimplesNacional() As Byte
        Get
            Return Me.optanteSimplesNacionalField
        End Get
        Set
            Me.optanteSimplesNacionalField = value
        End Set
    End Property

    <XmlElementAttribute(Namespace:="http://www.ginfes.com.br/tipos")>
    Public Property IncetivadorCultural() As Byte
        Get
            Return Me.incetivadorCulturalField
        End Get
        Set
            Me.incetivadorCulturalField = value
        End Set
    End Property

    <XmlElementAttribute(Namespace:="http://www.ginfes.com.br/tipos")>
    Public Property Competencia() As String
        Get
            Return Me.competenciaField
        End Get
        Set
            Me.competenciaField = value
        End Set
    End Property

    ''' <summary>
    ''' Absent in the XML, this stays Nothing, so code reading replacement data must check it before
    ''' use.
    ''' </summary>
    <XmlElementAttribute(Namespace:="http://www.ginfes.com.br/tipos")>
    Public Property NfseSubstituida() As NfseSubstituida
        Get
            Return Me.nfseSubstituidaField
        End Get
        Set
            Me.nfseSubstituidaField = value
        End Set
    End Property

    <XmlElementAttribute(Namespace:="http://www.ginfes.com.br/tipos")>
    Public Property Servico() As Servico
        Get
            Return Me.servicoField
        End Get
        Set
            Me.servicoField = value
        End Set
    End Property

    ''' <summary>
    ''' ValorCredito is unrelated to the ServicoValores amounts here; nothing keeps them consistent.
    ''' </summary>
    <XmlElementAttribute(Namespace:="http://www.ginfes.com.br/tipos")>
    Public Property ValorCredito() As Decimal
        Get
            Return Me.valorCreditoField
        End Get
        Set
            Me.valorCreditoField = value
        End Set
    End Property

    <XmlElementAttribute(Namespace:="http://www.ginfes.com.br/tipos")>
    Public Property PrestadorServico() As PrestadorServico
        Get
            Return Me.prestadorServicoField
        End Get
        Set
            Me.prestadorServicoField = value
        End Set
    End Property

    <XmlElementAttribute(Namespace:="http://www.ginfes.com.br/tipos")>
    Public Property TomadorServico() As TomadorServico
        Get
            Return Me.tomadorServicoField
        End Get
        Set
            Me.tomadorServicoField = value
        End Set
    End Property

    <XmlElementAttribute(Namespace:="http://www.ginfes.com.br/tipos")>
    Public Property OrgaoGerador() As OrgaoGerador
        Get
            Return Me.orgaoGeradorField
        End Get
        Set
            Me.orgaoGeradorField = value
        End Set
    End Property
End Class

''' <summary>
''' AnonymousType means this class is not exposed as a named schema type. XmlRoot lets an instance
''' also be serialized as a document root of its own.
''' </summary>
<SerializableAttribute(),
 DesignerCategoryAttribute("code"),
 XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.ginfes.com.br/tipos"),
 XmlRootAttribute(Namespace:="http://www.ginfes.com.br/tipos", IsNullable:=False)>
Public Class IdentificacaoRps

    ''' <summary>
    ''' The field starts with no value, and the Numero getter reads .Value. Reading Numero before
    ''' any assignment, including when XmlSerializer writes the object, throws
    ''' InvalidOperationException. Once set, this class offers no way to clear it.
    ''' </summary>
    Private numeroField As Global.System.Nullable(Of ULong)

    Private serieField As String

    Private tipoField As Global.System.Nullable(Of Byte)

    ''' <summary>
    ''' ULong holds up to 20 digits. Leading zeros are lost on a round trip: "00123" reads as 123
    ''' and writes back as "123".
    ''' </summary>
    Public Property Numero() As ULong
        Get
            Return Me.numeroField.Value
        End Get
        Set
            Me.numeroField = New Global.System.Nullable(Of ULong)(value)
        End Set
    End Property

    Public Property Serie() As String
        Get
            Return Me.serieField
        End Get
        Set
            Me.serieField = value
        End Set
    End Property

    ''' <summary>
    ''' Tipo has the same rule as Numero: it must be assigned before it is read, and it accepts only
    ''' 0 to 255.
    ''' </summary>
    Public Property Tipo() As Byte
        Get
            Return Me.tipoField.Value
        End Get
        Set
            Me.tipoField = New Global.System.Nullable(Of Byte)(value)
        End Set
    End Property
End Class

''' <summary>
''' Unlike most sibling classes, IsNullable is True here. That only matters when an instance is the
''' document root, where Nothing is written as an xsi:nil element.
''' </summary>
<SerializableAttribute(),
 DesignerCategoryAttribute("code"),
 XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.ginfes.com.br/tipos"),
 XmlRootAttribute(Namespace:="http://www.ginfes.com.br/tipos", IsNullable:=True)>
Public Class NfseSubstituida

    ''' <summary>
    ''' This has the same Nullable backing as IdentificacaoRps.Numero, so Numero must be assigned
    ''' before anything reads it.
    ''' </summary>
    Private numeroField As Global.System.Nullable(Of ULong)

    Private codigoVerificacaoField As String

    Public Property Numero() As ULong
        Get
            Return Me.numeroField.Value
        End Get
        Set
            Me.numeroField = New Global.System.Nullable(Of ULong)(value)
        End Set
    End Property

    ''' <summary>
    ''' A plain String with no format or length check; Nothing is allowed and is omitted on write.
    ''' </summary>
    Public Property CodigoVerificacao() As String
        Get
            Return Me.codigoVerificacaoField
        End Get
        Set
            Me.codigoVerificacaoField = value
        End Set
    End Property
End Class

''' <summary>
''' Groups the service description with its ServicoValores amounts. Valores stays Nothing until
''' assigned or read from XML.
''' </summary>
<SerializableAttribute(),
 DesignerCategoryAttribute("code"),
 XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.ginfes.com.br/tipos"),
 XmlRootAttribute(Namespace:="http://www.ginfes.com.br/tipos", IsNullable:=False)>
Public Class Servico

    Private valoresField As ServicoValores

    ''' <summary>
    ''' UShort accepts only 0 to 65535, so a non-numeric code fails deserialization. A code such as
    ''' "0107" reads as 107 and writes back as "107", losing its leading zero.
    ''' </summary>
    Private itemListaServicoField As UShort

    ''' <summary>
    ''' This and the two String properties after it keep any text, including leading zeros, with no
    ''' format enforced.
    ''' </summary>
    Private codigoTributacaoMunicipioField As String

    Private discriminacaoField As String

    Private municipioPrestacaoServicoField As String

    Public Property Valores() As ServicoValores
        Get
            Return Me.valoresField
        End Get
        Set
            Me.valoresField = value
        End Set
    End Property

    Public Property ItemListaServico() As UShort
        Get
            Return Me.itemListaServicoField
        End Get
        Set
            Me.itemListaServicoField = value
        End Set
    End Property

    Public Property CodigoTributacaoMunicipio() As String
        Get
            Return Me.codigoTributacaoMunicipioField
        End Get
        Set
            Me.codigoTributacaoMunicipioField = value
        End Set
    End Property

    Public Property Discriminacao() As String
        Get
            Return Me.discriminacaoField
        End Get
        Set
            Me.discriminacaoField = value
        End Set
    End Property

    Public Property MunicipioPrestacaoServico() As String
        Get
            Return Me.municipioPrestacaoServicoField
        End Get
        Set
            Me.municipioPrestacaoServicoField = value
        End Set
    End Property
End Class

''' <summary>
''' Every amount is stored on its own, with no derivation between them. For example, ValorServicos
''' 1000 and ValorDeducoes 100 leave BaseCalculo at 0 until a caller sets it. ValorIss is likewise
''' never computed from BaseCalculo and Aliquota, nor ValorLiquidoNfse from the retained values, so
''' changing one amount means updating the related ones by hand.
''' </summary>
<SerializableAttribute(),
 DesignerCategoryAttribute("code"),
 XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.ginfes.com.br/tipos"),
 XmlRootAttribute(Namespace:="http://www.ginfes.com.br/tipos", IsNullable:=False)>
Public Class ServicoValores
    ''' <summary>
    ''' Each Decimal here defaults to 0 and, having no Specified companion, is always written. An
    ''' amount the caller never set therefore appears as 0 rather than being omitted.
    ''' </summary>
    Private valorServicosField As Decimal

    Private valorDeducoesField As Decimal

    Private valorPisField As Decimal

    Private valorCofinsField As Decimal

    Private valorCsllField As Decimal

    Private valorInssField As Decimal

    Private valorIrField As Decimal

    ''' <summary>
    ''' IssRetido is a Byte among Decimals, so its XML must be a whole number from 0 to 255. No
    ''' particular value within that range is checked.
    ''' </summary>
    Private issRetidoField As Byte

    Private valorIssField As Decimal

    Private baseCalculoField As Decimal

    ''' <summary>
    ''' Aliquota is stored as given, so the class does not decide whether a rate is held as a
    ''' fraction or a percentage; the data does.
    ''' </summary>
    Private aliquotaField As Decimal

    Private valorLiquidoNfseField As Decimal

    Private valorIssRetidoField As Decimal

    Private descontoCondicionadoField As Decimal

    Private descontoIncondicionadoField As Decimal

    Public Property ValorServicos() As Decimal
        Get
            Return Me.valorServicosField
        End Get
        Set
            Me.valorServicosField = value
        End Set
    End Property

    Public Property ValorDeducoes() As Decimal
        Get
            Return Me.valorDeducoesField
        End Get
        Set
            Me.valorDeducoesField = value
        End Set
    End Property

    Public Property ValorPis() As Decimal
        Get
            Return Me.valorPisField
        End Get
        Set
            Me.valorPisField = value
        End Set
    End Property

    Public Property ValorCofins() As Decimal
        Get
            Return Me.valorCofinsField
        End Get
        Set
            Me.valorCofinsField = value
        End Set
    End Property

    Public Property ValorCsll() As Decimal
        Get
            Return Me.valorCsllField
        End Get
        Set
            Me.valorCsllField = value
        End Set
    End Property

    Public Property ValorInss() As Decimal
        Get
            Return Me.valorInssField
        End Get
        Set
            Me.valorInssField = value
        End Set
    End Property

    Public Property ValorIr() As Decimal
        Get
            Return Me.valorIrField
        End Get
        Set
            Me.valorIrField = value
        End Set
    End Property

    Public Property IssRetido() As Byte
        Get
            Return Me.issRetidoField
        End Get
        Set
            Me.issRetidoField = value
        End Set
    End Property

    Public Property ValorIss() As Decimal
        Get
            Return Me.valorIssField
        End Get
        Set
            Me.valorIssField = value
        End Set
    End Property

    Public Property BaseCalculo() As Decimal
        Get
            Return Me.baseCalculoField
        End Get
        Set
            Me.baseCalculoField = value
        End Set
    End Property

    Public Property Aliquota() As Decimal
        Get
            Return Me.aliquotaField
        End Get
        Set
            Me.aliquotaField = value
        End Set
    End Property

    Public Property ValorLiquidoNfse() As Decimal
        Get
            Return Me.valorLiquidoNfseField
        End Get
        Set
            Me.valorLiquidoNfseField = value
        End Set
    End Property

    ''' <summary>
    ''' ValorIssRetido is not tied to IssRetido, so a retained amount can be nonzero while the flag
    ''' is 0, and the other way round.
    ''' </summary>
    Public Property ValorIssRetido As Decimal
        Get
            Return Me.valorIssRetidoField
        End Get
        Set
            Me.valorIssRetidoField = value
        End Set
    End Property

    Public Property DescontoCondicionado As Decimal
        Get
            Return Me.descontoCondicionadoField
        End Get
        Set
            Me.descontoCondicionadoField = value
        End Set
    End Property

    Public Property DescontoIncondicionado() As Decimal
        Get
            Return Me.descontoIncondicionadoField
        End Get
        Set
            Me.descontoIncondicionadoField = value
        End Set
    End Property
End Class

''' <summary>
''' Composes identification, address and contact objects, each Nothing until assigned, so callers
''' walking from the provider down must check each level.
''' </summary>
<SerializableAttribute(),
 DesignerCategoryAttribute("code"),
 XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.ginfes.com.br/tipos"),
 XmlRootAttribute(Namespace:="http://www.ginfes.com.br/tipos", IsNullable:=False)>
Public Class PrestadorServico

    Private identificacaoPrestadorField As PrestadorServicoIdentificacaoPrestador

    Private razaoSocialField As String

    Private enderecoField As PrestadorServicoEndereco

    Private contatoField As PrestadorServicoContato

    Public Property IdentificacaoPrestador() As PrestadorServicoIdentificacaoPrestador
        Get
            Return Me.identificacaoPrestadorField
        End Get
        Set
            Me.identificacaoPrestadorField = value
        End Set
    End Property

    Public Property RazaoSocial() As String
        Get
            Return Me.razaoSocialField
        End Get
        Set
            Me.razaoSocialField = value
        End Set
    End Property

    Public Property Endereco() As PrestadorServicoEndereco
        Get
            Return Me.enderecoField
        End Get
        Set
            Me.enderecoField = value
        End Set
    End Property

    Public Property Contato() As PrestadorServicoContato
        Get
            Return Me.contatoField
        End Get
        Set
            Me.contatoField = value
        End Set
    End Property
End Class

''' <summary>
''' Cnpj and InscricaoMunicipal are Strings with no digit or length check, so any punctuation or
''' leading zeros survive a round trip.
''' </summary>
<SerializableAttribute(),
 DesignerCategoryAttribute("code"),
 XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.ginfes.com.br/tipos"),
 XmlRootAttribute(Namespace:="http://www.ginfes.com.br/tipos", IsNullable:=False)>
Public Class PrestadorServicoIdentificacaoPrestador

    Private cnpjField As String

    Private inscricaoMunicipalField As String

    Public Property Cnpj() As String
        Get
            Return Me.cnpjField
        End Get
        Set
            Me.cnpjField = value
        End Set
    End Property

    Public Property InscricaoMunicipal() As String
        Get
            Return Me.inscricaoMunicipalField
        End Get
        Set
            Me.inscricaoMunicipalField = value
        End Set
    End Property
End Class

''' <summary>
''' Every address part is a String, so a Numero holding letters or a Cep with leading zeros is kept
''' as written.
''' </summary>
<SerializableAttribute(),
 DesignerCategoryAttribute("code"),
 XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.ginfes.com.br/tipos"),
 XmlRootAttribute(Namespace:="http://www.ginfes.com.br/tipos", IsNullable:=False)>
Public Class PrestadorServicoEndereco

    Private enderecoField As String

    Private numeroField As String

    Private bairroField As String

    Private cidadeField As String

    Private estadoField As String

    Private cepField As String

    Public Property Endereco() As String
        Get
            Return Me.enderecoField
        End Get
        Set
            Me.enderecoField = value
        End Set
    End Property

    Public Property Numero() As String
        Get
            Return Me.numeroField
        End Get
        Set
            Me.numeroField = value
        End Set
    End Property

    Public Property Bairro() As String
        Get
            Return Me.bairroField
        End Get
        Set
            Me.bairroField = value
        End Set
    End Property

    Public Property Cidade() As String
        Get
            Return Me.cidadeField
        End Get
        Set
            Me.cidadeField = value
        End Set
    End Property

    Public Property Estado() As String
        Get
            Return Me.estadoField
        End Get
        Set
            Me.estadoField = value
        End Set
    End Property

    Public Property Cep() As String
        Get
            Return Me.cepField
        End Get
        Set
            Me.cepField = value
        End Set
    End Property
End Class

''' <summary>
''' Telefone and Email are stored without any format check.
''' </summary>
<SerializableAttribute(),
 DesignerCategoryAttribute("code"),
 XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.ginfes.com.br/tipos"),
 XmlRootAttribute(Namespace:="http://www.ginfes.com.br/tipos", IsNullable:=False)>
Public Class PrestadorServicoContato

    Private telefoneField As String

    Private emailField As String

    Public Property Telefone() As String
        Get
            Return Me.telefoneField
        End Get
        Set
            Me.telefoneField = value
        End Set
    End Property

    Public Property Email() As String
        Get
            Return Me.emailField
        End Get
        Set
            Me.emailField = value
        End Set
    End Property
End Class

''' <summary>
''' Mirrors PrestadorServico, but its Endereco and Contato types declare no properties, so this
''' object keeps no address or contact data for the taker.
''' </summary>
<SerializableAttribute(),
 DesignerCategoryAttribute("code"),
 XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.ginfes.com.br/tipos"),
 XmlRootAttribute(Namespace:="http://www.ginfes.com.br/tipos", IsNullable:=False)>
Public Class TomadorServico

    Private identificacaoTomadorField As TomadorServicoIdentificacaoTomador

    Private razaoSocialField As String

    Private enderecoField As TomadorServicoEndereco

    Private contatoField As TomadorServicoContato

    Public Property IdentificacaoTomador() As TomadorServicoIdentificacaoTomador
        Get
            Return Me.identificacaoTomadorField
        End Get
        Set
            Me.identificacaoTomadorField = value
        End Set
    End Property

    Public Property RazaoSocial() As String
        Get
            Return Me.razaoSocialField
        End Get
        Set
            Me.razaoSocialField = value
        End Set
    End Property

    Public Property Endereco() As TomadorServicoEndereco
        Get
            Return Me.enderecoField
        End Get
        Set
            Me.enderecoField = value
        End Set
    End Property

    Public Property Contato() As TomadorServicoContato
        Get
            Return Me.contatoField
        End Get
        Set
            Me.contatoField = value
        End Set
    End Property
End Class

''' <summary>
''' Also IsNullable True, so, like NfseSubstituida, a Nothing instance serialized as root becomes an
''' xsi:nil element.
''' </summary>
<SerializableAttribute(),
 DesignerCategoryAttribute("code"),
 XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.ginfes.com.br/tipos"),
 XmlRootAttribute(Namespace:="http://www.ginfes.com.br/tipos", IsNullable:=True)>
Public Class OrgaoGerador

    ''' <summary>
    ''' Both values are Strings, so codes keep their leading zeros and are not checked against any
    ''' list.
    ''' </summary>
    Private codigoMunicipioField As String

    Private ufField As String

    Public Property CodigoMunicipio() As String
        Get
            Return Me.codigoMunicipioField
        End Get
        Set
            Me.codigoMunicipioField = value
        End Set
    End Property

    Public Property Uf() As String
        Get
            Return Me.ufField
        End Get
        Set
            Me.ufField = value
        End Set
    End Property
End Class

''' <summary>
''' The document root for a batch of records.
''' </summary>
<SerializableAttribute(),
 DesignerCategoryAttribute("code"),
 XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.ginfes.com.br/tipos"),
 XmlRootAttribute(Namespace:="http://www.ginfes.com.br/tipos", IsNullable:=False)>
Public Class NFSE

    ''' <summary>
    ''' The field is Nothing until assigned or filled by the serializer, so callers should check
    ''' before looping over it.
    ''' </summary>
    Private nfseField() As NFSENfse

    ''' <summary>
    ''' XmlElement on an array makes each item a sibling Nfse element directly under the root, with
    ''' no wrapping array element. Changing it to XmlArray would alter the expected layout.
    ''' </summary>
    <XmlElementAttribute("Nfse")>
    Public Property Nfse() As NFSENfse()
        Get
            Return Me.nfseField
        End Get
        Set
            Me.nfseField = value
        End Set
    End Property
End Class

''' <summary>
''' Numero is a String here, unlike the ULong in IdentificacaoRps, so leading zeros and non-digit
''' text survive, and it can be read before being set.
''' </summary>
<SerializableAttribute(),
 DesignerCategoryAttribute("code"),
 XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.ginfes.com.br/tipos"),
 XmlRootAttribute(Namespace:="http://www.ginfes.com.br/tipos", IsNullable:=False)>
Public Class IdentificacaoNfse

    Private numeroField As String

    Private codigoVerificacaoField As String

    Public Property Numero() As String
        Get
            Return Me.numeroField
        End Get
        Set
            Me.numeroField = value
        End Set
    End Property

    Public Property CodigoVerificacao() As String
        Get
            Return Me.codigoVerificacaoField
        End Get
        Set
            Me.codigoVerificacaoField = value
        End Set
    End Property
End Class

''' <summary>
''' Wraps a single CpfCnpj child; it is Nothing when the element is missing.
''' </summary>
<SerializableAttribute(),
 DesignerCategoryAttribute("code"),
 XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.ginfes.com.br/tipos"),
 XmlRootAttribute(Namespace:="http://www.ginfes.com.br/tipos", IsNullable:=False)>
Public Class TomadorServicoIdentificacaoTomador

    Private cpfCnpjField As TomadorServicoIdentificacaoTomadorCpfCnpj

    Public Property CpfCnpj() As TomadorServicoIdentificacaoTomadorCpfCnpj
        Get
            Return Me.cpfCnpjField
        End Get
        Set
            Me.cpfCnpjField = value
        End Set
    End Property
End Class

''' <summary>
''' Only a Cnpj element has a property here. Any other child element under CpfCnpj is skipped by
''' XmlSerializer's default handling, so a taker identified another way comes back with Cnpj
''' Nothing.
''' </summary>
<SerializableAttribute(),
 DesignerCategoryAttribute("code"),
 XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.ginfes.com.br/tipos"),
 XmlRootAttribute(Namespace:="http://www.ginfes.com.br/tipos", IsNullable:=False)>
Public Class TomadorServicoIdentificacaoTomadorCpfCnpj

    Private cnpjField As String

    Public Property Cnpj() As String
        Get
            Return Me.cnpjField
        End Get
        Set
            Me.cnpjField = value
        End Set
    End Property
End Class

''' <summary>
''' Declares no members, so any child content of the taker's Endereco is dropped on read. A
''' non-Nothing instance is written as an empty element.
''' </summary>
<SerializableAttribute(),
 DesignerCategoryAttribute("code"),
 XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.ginfes.com.br/tipos"),
 XmlRootAttribute(Namespace:="http://www.ginfes.com.br/tipos", IsNullable:=False)>
Public Class TomadorServicoEndereco
End Class

''' <summary>
''' Same as TomadorServicoEndereco: contact content is dropped on read, and an assigned instance is
''' written empty.
''' </summary>
<SerializableAttribute(),
 DesignerCategoryAttribute("code"),
 XmlTypeAttribute(AnonymousType:=True, Namespace:="http://www.ginfes.com.br/tipos"),
 XmlRootAttribute(Namespace:="http://www.ginfes.com.br/tipos", IsNullable:=False)>
Public Class TomadorServicoContato
End Class
