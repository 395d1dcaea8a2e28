''' <summary>
''' Plain data carriers: DanfeNFeInfo holds one document's header, issuer, recipient, totals,
''' transport and protocol data, plus a list of DanfeItensNFe line items. DanfeCCeInfo repeats the
''' same header, issuer and recipient fields and adds event fields in place of totals and items.
''' Each class has one constructor that copies every argument into the property of the same name,
''' with no validation, formatting or calculation. Property names follow a group_tag pattern, so
''' related values share a prefix such as enderEmit_ or total_.
''' </summary>
Public Class DanfeNFeInfo
    ''' <summary>
    ''' Holds the array reference passed in, not a copy, so later changes to that array show through
    ''' here; it may be Nothing if the caller passes none.
    ''' </summary>
    Public Property logo_emitente As Byte()

    Public Property infNFe_Id As String
    Public Property ide_natOp As String
    ''' <summary>
    ''' Int32 and the constructor's Integer are the same type in Visual Basic, so no conversion
    ''' happens between parameter and property.
    ''' </summary>
    Public Property ide_serie As Int32
    Public Property ide_nNF As Int32
    ''' <summary>
    ''' Date is a value type, so passing Nothing to the constructor stores Date.MinValue rather than
    ''' a null; readers cannot tell a missing date from that value by a null check.
    ''' </summary>
    Public Property ide_dEmi As Date
    Public Property ide_dSaiEnt As Date
    ''' <summary>
    ''' Kept as a String apart from ide_dSaiEnt, so this value is never parsed or checked here, and
    ''' any time part inside ide_dSaiEnt is stored too without being reconciled with it.
    ''' </summary>
    Public Property ide_hSaiEnt As String
    Public Property ide_tpNF As Int32

    ''' <summary>
    ''' Stored exactly as passed: no punctuation is stripped or added and no length or digit check
    ''' is done, so any formatting must happen where the value is read.
    ''' </summary>
    Public Property emit_cnpjcpf As String
    Public Property emit_xNome As String

    Public Property enderEmit_xLgr As String
    Public Property enderEmit_nro As String
    Public Property enderEmit_xCpl As String
    Public Property enderEmit_xBairro As String
    Public Property enderEmit_xMun As String
    Public Property enderEmit_UF As String
    ''' <summary>
    ''' Kept as a String, so leading zeros and separators survive exactly as passed; converting it
    ''' to a number would drop leading zeros.
    ''' </summary>
    Public Property enderEmit_CEP As String
    Public Property enderEmit_fone As String

    Public Property emit_IE As String
    Public Property emit_IEST As String
    Public Property emit_IM As String

    Public Property emit_homepage As String
    Public Property emit_email As String

    Public Property dest_cnpjcpf As String
    Public Property dest_xNome As String

    Public Property enderDest_xLgr As String
    Public Property enderDest_nro As String
    Public Property enderDest_xCpl As String
    Public Property enderDest_xBairro As String
    Public Property enderDest_xMun As String
    Public Property enderDest_UF As String
    Public Property enderDest_CEP As String
    Public Property enderDest_fone As String

    Public Property dest_IE As String

    'TOTAIS
    Public Property total_vBC As Decimal
    ''' <summary>
    ''' Totals are stored as passed and never computed from ItensNF: items with prod_vProd 10.00 and
    ''' 5.50 leave total_vProd at whatever the caller supplied, not 15.50, and nothing flags a
    ''' mismatch. Decimal keeps cents exact, unlike Double.
    ''' </summary>
    Public Property total_vICMS As Decimal
    Public Property total_vBCST As Decimal
    Public Property total_vST As Decimal
    Public Property total_vProd As Decimal
    Public Property total_vFrete As Decimal
    Public Property total_vSeg As Decimal
    Public Property total_vDesc As Decimal
    Public Property total_vOutro As Decimal
    Public Property total_vIPI As Decimal
    ''' <summary>
    ''' Like the other totals, total_vNF is not derived from the fields above it, so changing one of
    ''' them later does not update this one.
    ''' </summary>
    Public Property total_vNF As Decimal

    'TRANSPORTE
    Public Property transp_modFrete As String
    ''' <summary>
    ''' Nothing enforces that these transport strings are filled, so readers may get Nothing or an
    ''' empty string for any of them.
    ''' </summary>
    Public Property transporta_xNome As String
    Public Property veicTransp_RNTC As String
    Public Property veicTransp_placa As String
    Public Property veicTransp_UF As String
    Public Property transporta_cnpjcpf As String
    Public Property transporta_xEnder As String
    Public Property transporta_xMun As String
    Public Property transporta_UF As String
    Public Property transporta_IE As String
    ''' <summary>
    ''' A count held as Decimal, so fractional values are accepted; vol_nVol is a separate String
    ''' and is not tied to this number.
    ''' </summary>
    Public Property vol_qVol As Decimal
    Public Property vol_esp As String
    Public Property vol_marca As String
    Public Property vol_nVol As String
    ''' <summary>
    ''' vol_pesoL and vol_pesoB are independent; no rule here keeps one below or above the other.
    ''' </summary>
    Public Property vol_pesoL As Decimal
    Public Property vol_pesoB As Decimal

    'SERVIÇOS
    Public Property issqntot_vServ As Decimal
    ''' <summary>
    ''' Stored apart from the totals block above, so total_vNF is not adjusted by these values.
    ''' </summary>
    Public Property issqntot_vBC As Decimal
    Public Property issqntot_vISS As Decimal

    'FATURAS
    Public Property fat_nFat As String

    'DADOS ADICIONAIS
    Public Property infadic_infAdFisco As String

    'DADOS PROTOCOLO AUTORIZAÇÃO
    Public Property infProt_nProt As String
    ''' <summary>
    ''' Taken as the constructor's last argument, so it must follow infProt_nProt in any positional
    ''' call.
    ''' </summary>
    Public Property infProt_dhRecbto As Date

    ''' <summary>
    ''' Not set by the constructor, so it is Nothing after New; a caller must assign a List before
    ''' calling Add or looping over it, since a For Each over Nothing throws NullReferenceException.
    ''' </summary>
    Public Property ItensNF As List(Of DanfeItensNFe)

    ''' <summary>
    ''' Declaring this constructor removes the implicit parameterless one, so every instance needs
    ''' all 69 arguments, in the same order as the property declarations with ItensNF left out. Many
    ''' neighbouring parameters share a type, so swapping two strings or two decimals compiles
    ''' silently; named arguments such as total_vNF:=value guard against that.
    ''' </summary>
    Public Sub New(logo_emitente As Byte(), infNFe_Id As String, ide_natOp As String, ide_serie As Integer, ide_nNF As Integer, ide_dEmi As Date, ide_dSaiEnt As Date, ide_hSaiEnt As String, ide_tpNF As Integer, emit_cnpjcpf As String, emit_xNome As String, enderEmit_xLgr As String, enderEmit_nro As String, enderEmit_xCpl As String, enderEmit_xBairro As String, enderEmit_xMun As String, enderEmit_UF As String, enderEmit_CEP As String, enderEmit_fone As String, emit_IE As String, emit_IEST As String, emit_IM As String, emit_homepage As String, emit_email As String, dest_cnpjcpf As String, dest_xNome As String, enderDest_xLgr As String, enderDest_nro As String, enderDest_xCpl As String, enderDest_xBairro As String, enderDest_xMun As String, enderDest_UF As String, enderDest_CEP As String, enderDest_fone As String, dest_IE As String, total_vBC As Decimal, total_vICMS As Decimal, total_vBCST As Decimal, total_vST As Decimal, total_vProd As Decimal, total_vFrete As Decimal, total_vSeg As Decimal, total_vDesc As Decimal, total_vOutro As Decimal, total_vIPI As Decimal, total_vNF As Decimal, transp_modFrete As String, transporta_xNome As String, veicTransp_RNTC As String, veicTransp_placa As String, veicTransp_UF As String, transporta_cnpjcpf As String, transporta_xEnder As String, transporta_xMun As String, transporta_UF As String, transporta_IE As String, vol_qVol As Decimal, vol_esp As String, vol_marca As String, vol_nVol As String, vol_pesoL As Decimal, vol_pesoB As Decimal, issqntot_vServ As Decimal, issqntot_vBC As Decimal, issqntot_vISS As Decimal, fat_nFat As String, infadic_infAdFisco As String, infProt_nProt As String, infProt_dhRecbto As Date)
        ' Me. is required because each parameter has the same name as its property; without it the
        ' parameter would be assigned to itself and the property would keep its default.
        Me.logo_emitente = logo_emitente
        Me.infNFe_Id = infNFe_Id
        Me.ide_natOp = ide_natOp
        Me.ide_serie = ide_serie
        Me.ide_nNF = ide_nNF
        Me.ide_dEmi = ide_dEmi
        Me.ide_dSaiEnt = ide_dSaiEnt
        Me.ide_hSaiEnt = ide_hSaiEnt
        Me.ide_tpNF = ide_tpNF
        Me.emit_cnpjcpf = emit_cnpjcpf
        Me.emit_xNome = emit_xNome
        Me.enderEmit_xLgr = enderEmit_xLgr
        Me.enderEmit_nro = enderEmit_nro
        Me.enderEmit_xCpl = enderEmit_xCpl
        Me.enderEmit_xBairro = enderEmit_xBairro
        Me.enderEmit_xMun = enderEmit_xMun
        Me.enderEmit_UF = enderEmit_UF
        Me.enderEmit_CEP = enderEmit_CEP
        Me.enderEmit_fone = enderEmit_fone
        Me.emit_IE = emit_IE
        Me.emit_IEST = emit_IEST
        Me.emit_IM = emit_IM
        Me.emit_homepage = emit_homepage
        Me.emit_email = emit_email
        Me.dest_cnpjcpf = dest_cnpjcpf
        Me.dest_xNome = dest_xNome
        Me.enderDest_xLgr = enderDest_xLgr
        Me.enderDest_nro = enderDest_nro
        Me.enderDest_xCpl = enderDest_xCpl
        Me.enderDest_xBairro = enderDest_xBairro
        Me.enderDest_xMun = enderDest_xMun
        Me.enderDest_UF = enderDest_UF
        Me.enderDest_CEP = enderDest_CEP
        Me.enderDest_fone = enderDest_fone
        Me.dest_IE = dest_IE
        Me.total_vBC = total_vBC
        Me.total_vICMS = total_vICMS
        Me.total_vBCST = total_vBCST
        Me.total_vST = total_vST
        Me.total_vProd = total_vProd
        Me.total_vFrete = total_vFrete
        Me.total_vSeg = total_vSeg
        Me.total_vDesc = total_vDesc
        Me.total_vOutro = total_vOutro
        Me.total_vIPI = total_vIPI
        Me.total_vNF = total_vNF
        Me.transp_modFrete = transp_modFrete
        Me.transporta_xNome = transporta_xNome
        Me.veicTransp_RNTC = veicTransp_RNTC
        Me.veicTransp_placa = veicTransp_placa
        Me.veicTransp_UF = veicTransp_UF
        Me.transporta_cnpjcpf = transporta_cnpjcpf
        Me.transporta_xEnder = transporta_xEnder
        Me.transporta_xMun = transporta_xMun
        Me.transporta_UF = transporta_UF
        Me.transporta_IE = transporta_IE
        Me.vol_qVol = vol_qVol
        Me.vol_esp = vol_esp
        Me.vol_marca = vol_marca
        Me.vol_nVol = vol_nVol
        Me.vol_pesoL = vol_pesoL
        Me.vol_pesoB = vol_pesoB
        Me.issqntot_vServ = issqntot_vServ
        Me.issqntot_vBC = issqntot_vBC
        Me.issqntot_vISS = issqntot_vISS
        Me.fat_nFat = fat_nFat
        Me.infadic_infAdFisco = infadic_infAdFisco
        Me.infProt_nProt = infProt_nProt
        Me.infProt_dhRecbto = infProt_dhRecbto
    End Sub
End Class
''' <summary>
''' One line item of a DanfeNFeInfo, reached through its ItensNF list; like the header class, it
''' only stores what it is given.
''' </summary>
Public Class DanfeItensNFe
    Public Property prod_cProd As String
    Public Property prod_xProd As String
    Public Property prod_NCM As String
    Public Property icms_CST As String
    Public Property prod_CFOP As String
    Public Property prod_uCom As String
    Public Property prod_qCom As Decimal
    Public Property prod_vUnCom As Decimal
    ''' <summary>
    ''' prod_vProd is not computed from quantity and unit price: with prod_qCom 3 and prod_vUnCom
    ''' 2.50 the caller must pass 7.50 itself, and any other value, including one rounded
    ''' differently, is stored unchecked.
    ''' </summary>
    Public Property prod_vProd As Decimal
    Public Property icms_vBC As Decimal
    Public Property icms_vICMS As Decimal
    Public Property ipitrib_vIPI As Decimal
    ''' <summary>
    ''' The two rates come after the three amounts in both the declarations and the constructor, so
    ''' icms_pICMS is the thirteenth argument, not the one right after icms_vICMS.
    ''' </summary>
    Public Property icms_pICMS As Decimal
    Public Property ipitrib_pIPI As Decimal

    ''' <summary>
    ''' Takes all 14 values by position; the last eight are consecutive Decimals, so a shifted
    ''' argument compiles and silently lands in the wrong property.
    ''' </summary>
    Public Sub New(prod_cProd As String, prod_xProd As String, prod_NCM As String, icms_CST As String, prod_CFOP As String, prod_uCom As String, prod_qCom As Decimal, prod_vUnCom As Decimal, prod_vProd As Decimal, icms_vBC As Decimal, icms_vICMS As Decimal, ipitrib_vIPI As Decimal, icms_pICMS As Decimal, ipitrib_pIPI As Decimal)
        Me.prod_cProd = prod_cProd
        Me.prod_xProd = prod_xProd
        Me.prod_NCM = prod_NCM
        Me.icms_CST = icms_CST
        Me.prod_CFOP = prod_CFOP
        Me.prod_uCom = prod_uCom
        Me.prod_qCom = prod_qCom
        Me.prod_vUnCom = prod_vUnCom
        Me.prod_vProd = prod_vProd
        Me.icms_vBC = icms_vBC
        Me.icms_vICMS = icms_vICMS
        Me.ipitrib_vIPI = ipitrib_vIPI
        Me.icms_pICMS = icms_pICMS
        Me.ipitrib_pIPI = ipitrib_pIPI
    End Sub
End Class

''' <summary>
''' Duplicates the header, issuer and recipient properties of DanfeNFeInfo without sharing a base
''' class, so a change to a common field must be made in both classes and both constructors. It has
''' no totals, transport or item list.
''' </summary>
Public Class DanfeCCeInfo
    'DADOS EMITENTE, EMISSOR, SERIE, NOTA FISCAL, DATA EMISSAO
    Public Property logo_emitente As Byte()

    Public Property infNFe_Id As String
    Public Property ide_natOp As String
    ''' <summary>
    ''' Exists only in this class and shifts every later positional argument by one compared with
    ''' the DanfeNFeInfo constructor.
    ''' </summary>
    Public Property ide_indPag As String
    Public Property ide_serie As Int32
    Public Property ide_nNF As Int32
    Public Property ide_dEmi As Date
    Public Property ide_dSaiEnt As Date
    Public Property ide_hSaiEnt As String
    Public Property ide_tpNF As Int32

    Public Property emit_cnpjcpf As String
    Public Property emit_xNome As String

    Public Property enderEmit_xLgr As String
    Public Property enderEmit_nro As String
    Public Property enderEmit_xCpl As String
    Public Property enderEmit_xBairro As String
    Public Property enderEmit_xMun As String
    Public Property enderEmit_UF As String
    Public Property enderEmit_CEP As String
    Public Property enderEmit_fone As String

    Public Property emit_IE As String
    Public Property emit_IEST As String
    Public Property emit_IM As String

    Public Property emit_homepage As String
    Public Property emit_email As String

    Public Property dest_cnpjcpf As String
    Public Property dest_xNome As String

    Public Property enderDest_xLgr As String
    Public Property enderDest_nro As String
    Public Property enderDest_xCpl As String
    Public Property enderDest_xBairro As String
    Public Property enderDest_xMun As String
    Public Property enderDest_UF As String
    Public Property enderDest_CEP As String
    Public Property enderDest_fone As String

    Public Property dest_IE As String

    'DADOS PROTOCOLO AUTORIZAÇÃO
    Public Property infProt_nProt As String
    ''' <summary>
    ''' Takes the place of infProt_dhRecbto from DanfeNFeInfo; code copying values between the two
    ''' classes must map this field by hand.
    ''' </summary>
    Public Property infEvento_dhRegEvento As Date

    'DADOS EVENTO
    Public Property detEvento_xCorrecao As String
    ''' <summary>
    ''' The constructor takes detEvento_xCondUso before detEvento_xCorrecao, the reverse of these
    ''' declarations; both are Strings, so a positional call in declaration order swaps them with no
    ''' compile error.
    ''' </summary>
    Public Property detEvento_xCondUso As String

    ''' <summary>
    ''' Takes 40 arguments matching declaration order except for the last two, whose order is
    ''' reversed; each is copied into the property of the same name without checks.
    ''' </summary>
    Public Sub New(logo_emitente As Byte(), infNFe_Id As String, ide_natOp As String, ide_indPag As String, ide_serie As Integer, ide_nNF As Integer, ide_dEmi As Date, ide_dSaiEnt As Date, ide_hSaiEnt As String, ide_tpNF As Integer, emit_cnpjcpf As String, emit_xNome As String, enderEmit_xLgr As String, enderEmit_nro As String, enderEmit_xCpl As String, enderEmit_xBairro As String, enderEmit_xMun As String, enderEmit_UF As String, enderEmit_CEP As String, enderEmit_fone As String, emit_IE As String, emit_IEST As String, emit_IM As String, emit_homepage As String, emit_email As String, dest_cnpjcpf As String, dest_xNome As String, enderDest_xLgr As String, enderDest_nro As String, enderDest_xCpl As String, enderDest_xBairro As String, enderDest_xMun As String, enderDest_UF As String, enderDest_CEP As String, enderDest_fone As String, dest_IE As String, infProt_nProt As String, infEvento_dhRegEvento As Date, detEvento_xCondUso As String, detEvento_xCorrecao As String)
        Me.logo_emitente = logo_emitente
        Me.infNFe_Id = infNFe_Id
        Me.ide_natOp = ide_natOp
        Me.ide_indPag = ide_indPag
        Me.ide_serie = ide_serie
        Me.ide_nNF = ide_nNF
        Me.ide_dEmi = ide_dEmi
        Me.ide_dSaiEnt = ide_dSaiEnt
        Me.ide_hSaiEnt = ide_hSaiEnt
        Me.ide_tpNF = ide_tpNF
        Me.emit_cnpjcpf = emit_cnpjcpf
        Me.emit_xNome = emit_xNome
        Me.enderEmit_xLgr = enderEmit_xLgr
        Me.enderEmit_nro = enderEmit_nro
        Me.enderEmit_xCpl = enderEmit_xCpl
        Me.enderEmit_xBairro = enderEmit_xBairro
        Me.enderEmit_xMun = enderEmit_xMun
        Me.enderEmit_UF = enderEmit_UF
        Me.enderEmit_CEP = enderEmit_CEP
        Me.enderEmit_fone = enderEmit_fone
        Me.emit_IE = emit_IE
        Me.emit_IEST = emit_IEST
        Me.emit_IM = emit_IM
        Me.emit_homepage = emit_homepage
        Me.emit_email = emit_email
        Me.dest_cnpjcpf = dest_cnpjcpf
        Me.dest_xNome = dest_xNome
        Me.enderDest_xLgr = enderDest_xLgr
        Me.enderDest_nro = enderDest_nro
        Me.enderDest_xCpl = enderDest_xCpl
        Me.enderDest_xBairro = enderDest_xBairro
        Me.enderDest_xMun = enderDest_xMun
        Me.enderDest_UF = enderDest_UF
        Me.enderDest_CEP = enderDest_CEP
        Me.enderDest_fone = enderDest_fone
        Me.dest_IE = dest_IE
        Me.infProt_nProt = infProt_nProt
        Me.infEvento_dhRegEvento = infEvento_dhRegEvento
        ' Assigned by name, so the reversed parameter order does not mix up the properties; it
        ' only matters to callers passing arguments by position.
        Me.detEvento_xCondUso = detEvento_xCondUso
        Me.detEvento_xCorrecao = detEvento_xCorrecao
    End Sub
End Class
