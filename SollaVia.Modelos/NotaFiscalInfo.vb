' Holds one NotaFiscalInfo record as a flat set of auto-implemented properties, with no logic of
' its own. Each property name joins a group prefix (A, B, BA03, C05, W02, ZD and so on) to a field
' name, and most groups carry a String property ending in _Grupo beside their fields. Six
' properties (NotaRef, NotaRef2D, AutAcessoXML, ItensNF, DuplicatasNF and FormaPagtoNF) are Lists,
' while every other group appears exactly once. There is no constructor or initializer, so a new
' instance has Nothing in every String and List, zero in every number and Date.MinValue in every
' Date.
Imports System.Xml.Serialization

Public Class NotaFiscalInfo



    ''' <summary>
    ''' Every property ending in _Grupo is a plain String with no initializer, so it stays Nothing
    ''' until a caller assigns it; the class itself never reads or sets any of them.
    ''' </summary>
    Public Property A_Grupo As String
    ''' <summary>
    ''' Decimal keeps base-10 digits exactly and keeps their scale, so 4.00 assigned from text
    ''' prints back as 4.00 and compares equal to 4, without the binary rounding a Double would
    ''' bring.
    ''' </summary>
    Public Property A_Versao As Decimal
    Public Property A_Id As String


    Public Property B_Grupo As String
    ''' <summary>
    ''' The B group mixes types: fields held as Integer default to 0, so an unset B_serie or B_nNF
    ''' reads as 0 and cannot be told apart from an explicit zero, while B_cNF and B_mod are Strings
    ''' that stay Nothing.
    ''' </summary>
    Public Property B_cUF As Integer
    Public Property B_cNF As String
    Public Property B_natOp As String
    Public Property B_mod As String
    Public Property B_serie As Integer
    Public Property B_nNF As Integer
    ''' <summary>
    ''' B_dhEmi, B_dhSaiEnt and B_dhCont are Strings, not Date, so whatever text is assigned is kept
    ''' exactly as given, with no parsing or checking of its format.
    ''' </summary>
    Public Property B_dhEmi As String
    Public Property B_dhSaiEnt As String
    Public Property B_tpNF As Integer
    Public Property B_idDest As Integer
    Public Property B_cMunFG As Integer
    Public Property B_tpImp As Integer
    Public Property B_tpEmis As Integer
    Public Property B_cDV As Integer
    Public Property B_tpAmb As Integer
    Public Property B_finNFe As Integer
    Public Property B_indFinal As Integer
    Public Property B_indPres As Integer
    Public Property B_indIntermed As Integer
    Public Property B_procEmi As Integer
    Public Property B_verProc As String
    Public Property B_dhCont As String
    Public Property B_xJust As String

    Public Property BA_Grupo As String
    ''' <summary>
    ''' Like the other List properties, NotaRef is Nothing on a new instance; calling Add before
    ''' assigning a new List throws a NullReferenceException.
    ''' </summary>
    Public Property NotaRef As List(Of NotaRef)

    ''' <summary>
    ''' The BA03, BA10, BA13, BA14 and BA19 fields are single flat properties beside the NotaRef and
    ''' NotaRef2D lists, so the class holds at most one value of each directly, and nothing here
    ''' links them to the list entries.
    ''' </summary>
    Public Property BA03_Grupo As String
    Public Property BA03_cUF As Integer
    ''' <summary>
    ''' BA03_AAMM is an Integer, so four digits given as text such as 0912 are held as 912, and only
    ''' a four-digit format on output brings the leading zero back.
    ''' </summary>
    Public Property BA03_AAMM As Integer
    Public Property BA03_CNPJ As String
    Public Property BA03_mod As String
    Public Property BA03_serie As Integer
    Public Property BA03_nNF As Integer


    Public Property BA10_Grupo As String
    Public Property BA10_cUF As Integer
    Public Property BA10_AAMM As Integer
    Public Property BA10_IE As String
    ''' <summary>
    ''' BA10_mod is an Integer whereas BA03_mod and B_mod are Strings, so copying between them needs
    ''' a conversion; text "04" parsed into BA10_mod becomes 4.
    ''' </summary>
    Public Property BA10_mod As Integer
    Public Property BA10_serie As Integer
    Public Property BA10_nNF As Integer

    Public Property BA13_Grupo As String
    Public Property BA13_CNPJ As String

    Public Property BA14_Grupo As String
    Public Property BA14_CPF As String

    Public Property BA19_Grupo As String
    Public Property BA19_refCTe As String

    Public Property NotaRef2D As List(Of NotaRef2D)

    Public Property C_Grupo As String
    Public Property C_xNome As String
    Public Property C_xFant As String
    Public Property C_IE As String
    Public Property C_IEST As String
    Public Property C_IM As String
    Public Property C_CNAE As String
    Public Property C_CRT As String

    Public Property C02_Grupo As String
    Public Property C02_CNPJ As String

    Public Property C02a_Grupo As String
    Public Property C02a_CPF As String

    Public Property C05_Grupo As String
    Public Property C05_xLgr As String
    Public Property C05_nro As String
    Public Property C05_xCpl As String
    Public Property C05_xBairro As String
    Public Property C05_cMun As Integer
    Public Property C05_xMun As String
    Public Property C05_UF As String
    ''' <summary>
    ''' C05_CEP and E05_CEP are Integer while F_CEP and G_CEP are String; the Integer form drops
    ''' leading zeros, so digits 01234567 are stored as 1234567, and a missing value reads as 0
    ''' rather than Nothing.
    ''' </summary>
    Public Property C05_CEP As Integer
    Public Property C05_cPais As Integer
    Public Property C05_xPais As String
    ''' <summary>
    ''' C05_fone, D_fone and E05_fone are Long: an eleven-digit value such as 12345678901 exceeds
    ''' Integer's maximum of 2147483647 but fits in a Long, whereas F_fone and G_fone are Strings.
    ''' </summary>
    Public Property C05_fone As Long


    Public Property D_Grupo As String
    Public Property D_CNPJ As String
    Public Property D_xOrgao As String
    Public Property D_matr As String
    Public Property D_xAgente As String
    Public Property D_fone As Long
    Public Property D_UF As String
    Public Property D_nDAR As String
    ''' <summary>
    ''' D_dEmi, D_dPag and W17_dCompet are value-type Dates, so an unset one holds Date.MinValue,
    ''' not Nothing, and a check for presence has to compare against that value.
    ''' </summary>
    Public Property D_dEmi As Date
    Public Property D_vDAR As Decimal
    Public Property D_repEmi As String
    Public Property D_dPag As Date

    Public Property E_Grupo As String
    Public Property E_xNome As String
    Public Property E_indIEDest As Integer
    Public Property E_IE As String
    Public Property E_ISUF As String
    Public Property E_IM As String
    Public Property E_email As String

    Public Property E02_Grupo As String
    Public Property E02_CNPJ As String

    Public Property E03_Grupo As String
    Public Property E03_CPF As String

    Public Property E03a_Grupo As String
    Public Property E03a_idEstrangeiro As String


    Public Property E05_Grupo As String
    Public Property E05_xLgr As String
    Public Property E05_nro As String
    Public Property E05_xCpl As String
    Public Property E05_xBairro As String
    Public Property E05_cMun As Integer
    Public Property E05_xMun As String
    Public Property E05_UF As String
    Public Property E05_CEP As Integer
    Public Property E05_cPais As Integer
    Public Property E05_xPais As String
    Public Property E05_fone As Long


    Public Property F_Grupo As String
    Public Property F_xNome As String
    Public Property F_xLgr As String
    Public Property F_nro As String
    Public Property F_xCpl As String
    Public Property F_xBairro As String
    Public Property F_cMun As Integer
    Public Property F_xMun As String
    Public Property F_UF As String
    Public Property F_CEP As String
    ''' <summary>
    ''' F_cPais and G_cPais are Strings while C05_cPais and E05_cPais are Integers, so the
    ''' same-named field changes type between groups and must be converted when copied across.
    ''' </summary>
    Public Property F_cPais As String
    Public Property F_xPais As String
    Public Property F_fone As String
    Public Property F_email As String
    Public Property F_IE As String

    Public Property F02_Grupo As String
    Public Property F02_CNPJ As String

    Public Property F02a_Grupo As String
    Public Property F02a_CPF As String

    Public Property G_Grupo As String
    Public Property G_xNome As String
    Public Property G_xLgr As String
    Public Property G_nro As String
    Public Property G_xCpl As String
    Public Property G_xBairro As String
    Public Property G_cMun As Integer
    Public Property G_xMun As String
    Public Property G_UF As String
    Public Property G_CEP As String
    Public Property G_cPais As String
    Public Property G_xPais As String
    Public Property G_fone As String
    Public Property G_email As String
    Public Property G_IE As String

    Public Property G02_Grupo As String
    Public Property G02_CNPJ As String

    Public Property G02a_Grupo As String
    Public Property G02a_CPF As String

    Public Property AutAcessoXML As List(Of AutAcessoXML)

    ''' <summary>
    ''' ItensNF keeps its entries in insertion order, as List(Of T) does; none of the W totals below
    ''' is computed from it by this class.
    ''' </summary>
    Public Property ItensNF As List(Of ItensNF)


    ''' <summary>
    ''' W_Grupo, W02_Grupo and W03_Grupo are the only _Grupo properties in the W block; the W31
    ''' through W57 fields and W03_vNFTot have no group marker of their own.
    ''' </summary>
    Public Property W_Grupo As String

    Public Property W02_Grupo As String
    Public Property W02_vBC As Decimal
    Public Property W02_vICMS As Decimal
    Public Property W02_vICMSDeson As Decimal
    Public Property W02_vFCP As Decimal
    Public Property W02_vFCPUFDest As Decimal
    Public Property W02_vICMSUFDest As Decimal
    Public Property W02_vICMSUFRemet As Decimal
    Public Property W02_vBCST As Decimal
    Public Property W02_vST As Decimal
    Public Property W02_vFCPST As Decimal
    Public Property W02_vFCPSTRet As Decimal
    Public Property W02_qBCMono As Decimal
    Public Property W02_vICMSMono As Decimal
    Public Property W02_qBCMonoReten As Decimal
    Public Property W02_vICMSMonoReten As Decimal
    Public Property W02_qBCMonoRet As Decimal
    Public Property W02_vICMSMonoRet As Decimal
    Public Property W02_vProd As Decimal
    Public Property W02_vFrete As Decimal
    Public Property W02_vSeg As Decimal
    Public Property W02_vDesc As Decimal
    Public Property W02_vII As Decimal
    Public Property W02_vIPI As Decimal
    Public Property W02_vIPIDevol As Decimal
    Public Property W02_vPIS As Decimal
    Public Property W02_vCOFINS As Decimal
    Public Property W02_vOutro As Decimal
    ''' <summary>
    ''' W02_vNF is an independent stored value: assigning W02_vProd, W02_vDesc or any other W02
    ''' amount does not update it, so a caller changing a component has to set it again.
    ''' </summary>
    Public Property W02_vNF As Decimal
    Public Property W02_vTotTrib As Decimal

    Public Property W03_Grupo As String

    ''' <summary>
    ''' These Decimal amounts default to 0, so an absent amount and a zero amount look the same;
    ''' arithmetic on them stays exact, for example 0.10 + 0.20 gives exactly 0.30 in Decimal,
    ''' unlike Double.
    ''' </summary>
    Public Property W31_vIS As Decimal

    Public Property W34_vBCIBSCBS As Decimal

    Public Property W36_vIBS As Decimal
    Public Property W36_vCredPres As Decimal
    Public Property W36_vCredPresCondSus As Decimal


    ''' <summary>
    ''' W37, W42 and W50 each carry their own vDif and vDevTrib, so the three prefixed pairs are
    ''' distinct properties and setting one leaves the others at 0.
    ''' </summary>
    Public Property W37_vDif As Decimal
    Public Property W37_vDevTrib As Decimal
    Public Property W37_vIBSUF As Decimal

    Public Property W42_vDif As Decimal
    Public Property W42_vDevTrib As Decimal
    Public Property W42_vIBSMun As Decimal
    Public Property W50_vDif As Decimal
    Public Property W50_vDevTrib As Decimal
    Public Property W50_vCBS As Decimal
    Public Property W50_vCredPres As Decimal
    Public Property W50_vCredPresCondSus As Decimal
    Public Property W57_vIBSMono As Decimal
    Public Property W57_vCBSMono As Decimal
    Public Property W57_vIBSMonoReten As Decimal
    Public Property W57_vCBSMonoReten As Decimal
    Public Property W57_vIBSMonoRet As Decimal
    Public Property W57_vCBSMonoRet As Decimal

    ''' <summary>
    ''' W03_vNFTot, like W02_vNF, is only stored; no property of the W31 to W57 fields feeds into it
    ''' automatically.
    ''' </summary>
    Public Property W03_vNFTot As Decimal

    Public Property W17_Grupo As String
    Public Property W17_vServ As Decimal
    Public Property W17_vBC As Decimal
    Public Property W17_vISS As Decimal
    Public Property W17_vPIS As Decimal
    Public Property W17_vCOFINS As Decimal
    Public Property W17_dCompet As Date
    Public Property W17_vDeducao As Decimal
    Public Property W17_vOutro As Decimal
    Public Property W17_vDescIncond As Decimal
    Public Property W17_vDescCond As Decimal
    Public Property W17_vISSRet As Decimal
    Public Property W17_cRegTrib As String

    Public Property W23_Grupo As String
    Public Property W23_vRetPIS As Decimal
    Public Property W23_vRetCOFINS As Decimal
    Public Property W23_vRetCSLL As Decimal
    Public Property W23_vBCIRRF As Decimal
    Public Property W23_vIRRF As Decimal
    Public Property W23_vBCRetPrev As Decimal
    Public Property W23_vRetPrev As Decimal

    Public Property X_Grupo As String
    Public Property X_modFrete As Integer

    Public Property X03_Grupo As String
    Public Property X03_xNome As String
    Public Property X03_IE As String
    Public Property X03_xEnder As String
    Public Property X03_UF As String
    Public Property X03_xMun As String

    Public Property X04_Grupo As String
    Public Property X04_CNPJ As String

    Public Property X05_Grupo As String
    Public Property X05_CPF As String

    Public Property X11_Grupo As String
    Public Property X11_vServ As Decimal
    Public Property X11_vBCRet As Decimal
    Public Property X11_pICMSRet As Decimal
    Public Property X11_vICMSRet As Decimal
    Public Property X11_CFOP As Integer
    Public Property X11_cMunFG As Integer

    Public Property X18_Grupo As String
    Public Property X18_placa As String
    Public Property X18_UF As String
    Public Property X18_RNTC As String

    ''' <summary>
    ''' X22 repeats the X18 shape (placa, UF, RNTC) as a second fixed set; the class offers only
    ''' these two, with no list for more.
    ''' </summary>
    Public Property X22_Grupo As String
    Public Property X22_placa As String
    Public Property X22_UF As String
    Public Property X22_RNTC As String


    Public Property X25a_Grupo As String
    Public Property X25a_vagao As String
    Public Property X25b_Grupo As String
    Public Property X25b_balsa As String

    Public Property X26_Grupo As String
    ''' <summary>
    ''' The X26 and X33 groups appear once each, so only one X26 set and one X33_nLacre can be held
    ''' directly.
    ''' </summary>
    Public Property X26_qVol As Decimal
    Public Property X26_esp As String
    Public Property X26_marca As String
    Public Property X26_nVol As String
    Public Property X26_pesoL As Decimal
    Public Property X26_pesoB As Decimal

    Public Property X33_Grupo As String
    Public Property X33_nLacre As String

    Public Property Y_Grupo As String


    Public Property Y02_Grupo As String
    Public Property Y02_nFat As String
    Public Property Y02_vOrig As Decimal
    Public Property Y02_vDesc As Decimal
    Public Property Y02_vLiq As Decimal

    Public Property DuplicatasNF As List(Of DuplicatasNF)

    Public Property YA_Grupo As String
    ''' <summary>
    ''' YA_tPag and YA_vPag hold one value pair directly, separate from the FormaPagtoNF list;
    ''' nothing in the class keeps the two in step.
    ''' </summary>
    Public Property YA_tPag As String
    Public Property YA_vPag As Decimal

    Public Property YA01_Grupo As String

    Public Property FormaPagtoNF As List(Of FormaPagtoNF)

    Public Property YA04_Grupo As String
    Public Property YA04_CNPJ As String
    Public Property YA04_tBand As String
    Public Property YA04_cAut As String

    Public Property YB01_Grupo As String
    Public Property YB01_CNPJ As String
    Public Property YB01_idCadIntTran As String

    Public Property Z_Grupo As String
    Public Property Z_infAdFisco As String
    Public Property Z_infCpl As String

    Public Property Z04_Grupo As String
    Public Property Z04_xCampo As String
    Public Property Z04_xTexto As String

    Public Property Z07_Grupo As String
    Public Property Z07_xCampo As String
    Public Property Z07_xTexto As String

    Public Property Z10_Grupo As String
    Public Property Z10_nProc As String
    Public Property Z10_indProc As Integer


    Public Property ZA_Grupo As String
    Public Property ZA_UFSaidaPais As String
    Public Property ZA_xLocExporta As String
    Public Property ZA_xLocDespacho As String


    Public Property ZB_Grupo As String
    Public Property ZB_xNEmp As String
    Public Property ZB_xPed As String
    Public Property ZB_xCont As String

    Public Property ZC01_Grupo As String
    Public Property ZC01_safra As String
    Public Property ZC01_ref As String


    Public Property ZC04_Grupo As String
    ''' <summary>
    ''' ZC04_dia and ZC04_qtde hold a single pair, and the qTotMes, qTotAnt and qTotGer values
    ''' beside them are plain properties that are not derived from it.
    ''' </summary>
    Public Property ZC04_dia As Integer
    Public Property ZC04_qtde As Decimal

    Public Property ZC04_qTotMes As Decimal
    Public Property ZC04_qTotAnt As Decimal
    Public Property ZC04_qTotGer As Decimal

    Public Property ZC10_Grupo As String
    Public Property ZC10_xDed As String
    ''' <summary>
    ''' ZC10_vTotDed and ZC10_vLiqFor are stored values, not computed from ZC10_vDed or ZC10_vFor; a
    ''' caller changing one must keep the others consistent itself.
    ''' </summary>
    Public Property ZC10_vDed As Decimal
    Public Property ZC10_vFor As Decimal
    Public Property ZC10_vTotDed As Decimal
    Public Property ZC10_vLiqFor As Decimal

    Public Property ZD_Grupo As String
    Public Property ZD_CNPJ As String
    Public Property ZD_xContato As String
    Public Property ZD_email As String
    Public Property ZD_fone As String
    ''' <summary>
    ''' ZD_idCSRT and ZD_hashCSRT are plain Strings; the class neither produces nor checks the hash
    ''' value.
    ''' </summary>
    Public Property ZD_idCSRT As String
    Public Property ZD_hashCSRT As String
End Class
