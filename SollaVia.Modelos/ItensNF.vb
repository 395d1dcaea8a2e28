Imports System.Collections.Generic

''' <summary>
''' One flat record per invoice line item. Members are grouped by the prefix before the
''' underscore, and each prefix has its own _Grupo string next to its fields. Nothing in this
''' class validates, computes or cross-checks values. Negative numbers, or fields from several
''' sibling groups filled in at once, are stored exactly as assigned.
''' </summary>
Public Class ItensNF
    ''' <summary>
    ''' Each _Grupo string, including this one, starts as Nothing because no constructor or
    ''' initializer sets it. Nothing and "" are different values, so code that tests whether a group
    ''' was filled in has to decide which of the two counts as absent, for example with
    ''' String.IsNullOrEmpty.
    ''' </summary>
    Public Property H_Grupo As String
    ''' <summary>
    ''' This class doesn't enforce uniqueness or ordering, so two items with the same H_nItem
    ''' are both kept.
    ''' </summary>
    Public Property H_nItem As Integer
    ''' <summary>
    ''' Like every String member here, no length limit is applied, so a value of any size is kept
    ''' whole unless other code trims or rejects it.
    ''' </summary>
    Public Property H_infAdProd As String
    Public Property I_Grupo As String
    Public Property I_cProd As String
    ''' <summary>
    ''' Codes stored as String keep every character, so "0012" stays "0012". Parsing such a code
    ''' into an Integer would give 12 and lose the leading zeros.
    ''' </summary>
    Public Property I_cEAN As String
    Public Property I_xProd As String
    Public Property I_NCM As String
    Public Property I_CEST As String
    ''' <summary>
    ''' Indicator members mix types: I_indEscala, I_indTot and U_indIncentivo are Strings, while
    ''' U_indISS is an Integer. Code that reads them has to convert each one according to its own
    ''' declared type.
    ''' </summary>
    Public Property I_indEscala As String
    Public Property I_CNPJFab As String
    Public Property I_EXTIPI As String
    Public Property I_genero As Integer
    ''' <summary>
    ''' Typed as Object, so it can hold Nothing, a String or any other value. Code reading it
    ''' has to check the runtime type before converting. Under Option Strict On it can't be used
    ''' as a String without an explicit cast.
    ''' </summary>
    Public Property I_cBenef As Object
    ''' <summary>
    ''' An Integer keeps no leading zeros or formatting, so the texts "5102" and "05102" both become
    ''' 5102. Text that isn't a whole number makes Integer.Parse throw FormatException before
    ''' anything reaches this property.
    ''' </summary>
    Public Property I_CFOP As Integer
    Public Property I_uCom As String
    ''' <summary>
    ''' Quantities and money use Decimal, which stores base-10 digits exactly. 0.1D + 0.2D
    ''' equals 0.3D, whereas Double gives 0.30000000000000004. Keep sums and products in Decimal
    ''' so that totals across items agree to the last digit.
    ''' </summary>
    Public Property I_qCom As Decimal
    ''' <summary>
    ''' Nothing ties I_qCom, I_vUnCom and I_vProd together. With I_qCom = 3 and I_vUnCom = 2.50 the
    ''' product is 7.50, but I_vProd = 7.49 is stored just the same, so code that relies on that
    ''' relation has to compute or check it itself.
    ''' </summary>
    Public Property I_vUnCom As Decimal
    ''' <summary>
    ''' Decimal keeps the scale it was given, so 7.5D and 7.50D compare equal but print as "7.5" and
    ''' "7.50". Math.Round(2.345D, 2) returns 2.34 because Math.Round rounds half to even by
    ''' default. Pass MidpointRounding.AwayFromZero to get 2.35.
    ''' </summary>
    Public Property I_vProd As Decimal
    Public Property I_cEANTrib As String
    Public Property I_uTrib As String
    ''' <summary>
    ''' I_qTrib and I_vUnTrib are independent of I_qCom and I_vUnCom. Changing one pair leaves the
    ''' other pair as it was.
    ''' </summary>
    Public Property I_qTrib As Decimal
    Public Property I_vUnTrib As Decimal
    ''' <summary>
    ''' I_vFrete, I_vSeg, I_vDesc and I_vOutro read as 0 when never set, so adding them into a total
    ''' gives the same result whether a value was omitted or given as zero.
    ''' </summary>
    Public Property I_vFrete As Decimal
    Public Property I_vSeg As Decimal
    Public Property I_vDesc As Decimal
    Public Property I_vOutro As Decimal
    Public Property I_indTot As String
    Public Property I_xPed As String
    ''' <summary>
    ''' I_nItemPed is not checked against I_xPed, so a number can be set while I_xPed is still
    ''' Nothing, and the reverse is also possible.
    ''' </summary>
    Public Property I_nItemPed As Integer
    Public Property I_nFCI As String
    ''' <summary>
    ''' No constructor or initializer creates these three lists, so each one starts as Nothing.
    ''' Assign a list before calling Add. When reading, Nothing and an empty list are two
    ''' separate states.
    ''' </summary>
    Public Property CodigoNVE As List(Of CodigoNVE)
    Public Property DeclaracaoImportacao As List(Of DeclaracaoImportacao)
    Public Property DeclaracaoExportacao As List(Of DeclaracaoExportacao)
    Public Property I80_Grupo As String
    Public Property I80_nLote As String
    ''' <summary>
    ''' I80_qLote is a Decimal while I80_nLote is a String. Nothing checks that a quantity is set
    ''' only when lot text is present.
    ''' </summary>
    Public Property I80_qLote As Decimal
    ''' <summary>
    ''' Date is a value type, so an unset I80_dFab or I80_dVal reads as Date.MinValue, not
    ''' Nothing. Check against Date.MinValue before formatting or comparing these dates.
    ''' </summary>
    Public Property I80_dFab As Date
    ''' <summary>
    ''' A Date also carries a time of day, so two values on the same calendar day compare unequal if
    ''' their times differ. Compare the .Date parts when only the day matters. Nothing here checks
    ''' how I80_dVal relates to I80_dFab.
    ''' </summary>
    Public Property I80_dVal As Date
    Public Property I80_cAgreg As String
    Public Property J_Grupo As String
    Public Property J_tpOp As Integer
    Public Property J_chassi As String
    Public Property J_cCor As String
    Public Property J_xCor As String
    Public Property J_pot As String
    Public Property J_cilin As String
    ''' <summary>
    ''' J_pot, J_cilin, J_pesoL, J_pesoB and J_CMT are Strings, so any arithmetic on them needs
    ''' parsing first. Decimal.Parse follows the current culture unless it is given one. "1,5" reads
    ''' as 1.5 under pt-BR but as 15 under en-US, where the comma is a group separator. Pass an
    ''' explicit culture so every machine gets the same result.
    ''' </summary>
    Public Property J_pesoL As String
    Public Property J_pesoB As String
    Public Property J_nSerie As String
    Public Property J_tpComb As String
    Public Property J_nMotor As String
    Public Property J_CMT As String
    Public Property J_dist As String
    ''' <summary>
    ''' J_anoMod and J_anoFab are plain Integers with no range or order check. Both read 0 when
    ''' unset, and whatever pair is assigned is stored as given.
    ''' </summary>
    Public Property J_anoMod As Integer
    Public Property J_anoFab As Integer
    Public Property J_tpPint As String
    Public Property J_tpVeic As Integer
    Public Property J_espVeic As Integer
    ''' <summary>
    ''' J_VIN is kept exactly as assigned. Neither its length nor its characters are checked here.
    ''' </summary>
    Public Property J_VIN As String
    Public Property J_condVeic As Integer
    Public Property J_cMod As Integer
    Public Property J_cCorDENATRAN As String
    Public Property J_lota As Integer
    Public Property J_tpRest As String
    Public Property K_Grupo As String
    Public Property K_cProdAnvisa As String
    Public Property K_xMotivoIsencao As String
    Public Property K_vPMC As Decimal
    Public Property L_Grupo As String
    Public Property L_tpArma As Integer
    ''' <summary>
    ''' L_nSerie is an Integer, while J_nSerie is a String. Here leading zeros are lost, and a
    ''' serial above 2,147,483,647 can't be stored, so converting such text with CInt or
    ''' Integer.Parse throws OverflowException.
    ''' </summary>
    Public Property L_nSerie As Integer
    Public Property L_nCano As Integer
    Public Property L_descr As String
    Public Property LA_Grupo As String
    Public Property LA_cProdANP As Integer
    Public Property LA_descANP As String
    ''' <summary>
    ''' LA_pGLP, LA_pGNn and LA_pGNi have no range check and aren't compared with each other, so 150
    ''' or -5 is stored as given.
    ''' </summary>
    Public Property LA_pGLP As Decimal
    Public Property LA_pGNn As Decimal
    Public Property LA_pGNi As Decimal
    Public Property LA_vPart As Decimal
    ''' <summary>
    ''' A Long holds up to 9,223,372,036,854,775,807, well beyond Integer's 2,147,483,647.
    ''' Converting a larger value with CInt throws OverflowException.
    ''' </summary>
    Public Property LA_CODIF As Long
    ''' <summary>
    ''' LA_qTemp is a whole-number Long, so a fractional value must be converted before assignment.
    ''' CLng rounds half to even: CLng(1.5D) gives 2, and CLng(2.5D) also gives 2.
    ''' </summary>
    Public Property LA_qTemp As Long
    Public Property LA_UFCons As String
    Public Property LA07_Grupo As String
    Public Property LA07_qBCprod As Decimal
    Public Property LA07_vAliqProd As Decimal
    ''' <summary>
    ''' LA07_vCIDE isn't computed from LA07_qBCprod and LA07_vAliqProd. The caller sets all three,
    ''' and nothing compares their product with the stored value.
    ''' </summary>
    Public Property LA07_vCIDE As Decimal
    Public Property LB_Grupo As String
    ''' <summary>
    ''' Because LB_nRECOPI is a Decimal, assigning it from text drops leading zeros, so "00123"
    ''' becomes 123. A digit string larger than Decimal.MaxValue, about 7.9 × 10^28, makes
    ''' Decimal.Parse throw OverflowException.
    ''' </summary>
    Public Property LB_nRECOPI As Decimal
    Public Property M_Grupo As String
    ''' <summary>
    ''' M_vTotTrib is stored as assigned and is not summed from the tax groups that follow.
    ''' </summary>
    Public Property M_vTotTrib As Decimal
    ''' <summary>
    ''' N_Grupo and the Nxx groups after it are independent members. Nothing stops code from filling
    ''' N02 and N03 on the same item, so a reader that expects one group has to pick it by its own
    ''' rule, for example by testing which _Grupo is set.
    ''' </summary>
    Public Property N_Grupo As String
    ''' <summary>
    ''' Each N group has its own copies of orig and CST, and setting one group's copy never
    ''' changes another's. Integer and Decimal members read as 0 when never set, so a stored
    ''' zero can't be told apart from a value that was never given by looking at that member
    ''' alone.
    ''' </summary>
    Public Property N02_Grupo As String
    Public Property N02_orig As Integer
    ''' <summary>
    ''' CST is an Integer here, while O07, O08 and UB12 keep their CST as a String. Text such as
    ''' "01" parsed into this property becomes 1, and ToString gives back "1". If the two-digit
    ''' form is needed, pad it, for example N02_CST.ToString("00").
    ''' </summary>
    Public Property N02_CST As Integer
    Public Property N02_modBC As Integer
    Public Property N02_vBC As Decimal
    ''' <summary>
    ''' N02_vICMS is not derived from N02_vBC and N02_pICMS. Whatever product and rounding the
    ''' caller chose is what gets stored.
    ''' </summary>
    Public Property N02_pICMS As Decimal
    Public Property N02_vICMS As Decimal
    Public Property N02_pFCP As Decimal
    Public Property N02_vFCP As Decimal
    Public Property N03_Grupo As String
    Public Property N03_orig As Integer
    Public Property N03_CST As Integer
    Public Property N03_modBC As Integer
    Public Property N03_vBC As Decimal
    Public Property N03_pICMS As Decimal
    Public Property N03_vICMS As Decimal
    Public Property N03_vBCFCP As Decimal
    Public Property N03_pFCP As Decimal
    Public Property N03_vFCP As Decimal
    ''' <summary>
    ''' N03 carries both a modBC set and a modBCST set, each with its own base and value members.
    ''' The two sets share no storage.
    ''' </summary>
    Public Property N03_modBCST As Integer
    Public Property N03_pMVAST As Decimal
    Public Property N03_pRedBCST As Decimal
    Public Property N03_vBCST As Decimal
    Public Property N03_pICMSST As Decimal
    Public Property N03_vICMSST As Decimal
    Public Property N03_vBCFCPST As Decimal
    Public Property N03_pFCPST As Decimal
    Public Property N03_vFCPST As Decimal
    Public Property N04_Grupo As String
    Public Property N04_orig As Integer
    Public Property N04_CST As Integer
    Public Property N04_modBC As Integer
    Public Property N04_pRedBC As Decimal
    Public Property N04_vBC As Decimal
    Public Property N04_pICMS As Decimal
    Public Property N04_vICMS As Decimal
    Public Property N04_vBCFCP As Decimal
    Public Property N04_pFCP As Decimal
    Public Property N04_vFCP As Decimal
    Public Property N04_vICMSDeson As Decimal
    ''' <summary>
    ''' N04_motDesICMS and N04_vICMSDeson are not checked as a pair, so a reason code can be set
    ''' with a zero amount, or an amount with no reason code.
    ''' </summary>
    Public Property N04_motDesICMS As Integer
    Public Property N05_Grupo As String
    Public Property N05_orig As Integer
    Public Property N05_CST As Integer
    Public Property N05_modBCST As Integer
    Public Property N05_pMVAST As Decimal
    Public Property N05_pRedBCST As Decimal
    Public Property N05_vBCST As Decimal
    Public Property N05_pICMSST As Decimal
    Public Property N05_vICMSST As Decimal
    Public Property N05_vBCFCPST As Decimal
    Public Property N05_pFCPST As Decimal
    Public Property N05_vFCPST As Decimal
    Public Property N05_vICMSDeson As Decimal
    Public Property N05_motDesICMS As Integer
    Public Property N06_Grupo As String
    Public Property N06_orig As Integer
    Public Property N06_CST As Integer
    Public Property N06_vICMSDeson As Decimal
    Public Property N06_motDesICMS As Integer
    Public Property N07_Grupo As String
    Public Property N07_orig As Integer
    Public Property N07_CST As Integer
    Public Property N07_modBC As Integer
    Public Property N07_pRedBC As Decimal
    Public Property N07_vBC As Decimal
    Public Property N07_pICMS As Decimal
    Public Property N07_vICMSOp As Decimal
    ''' <summary>
    ''' N07_vICMSOp, N07_vICMSDif and N07_vICMS are three separate members. Setting one never
    ''' updates the others, so any relation between them is kept by the caller, not here.
    ''' </summary>
    Public Property N07_pDif As Decimal
    Public Property N07_vICMSDif As Decimal
    Public Property N07_vICMS As Decimal
    Public Property N07_vBCFCP As Decimal
    Public Property N07_pFCP As Decimal
    Public Property N07_vFCP As Decimal
    Public Property N08_Grupo As String
    Public Property N08_orig As Integer
    Public Property N08_CST As Integer
    Public Property N08_vBCSTRet As Decimal
    Public Property N08_pST As Decimal
    Public Property N08_vICMSSubstituto As Decimal
    Public Property N08_vICMSSTRet As Decimal
    Public Property N08_vBCFCPSTRet As Decimal
    Public Property N08_pFCPSTRet As Decimal
    Public Property N08_vFCPSTRet As Decimal
    Public Property N08_pRedBCEfet As Decimal
    Public Property N08_vBCEfet As Decimal
    Public Property N08_pICMSEfet As Decimal
    Public Property N08_vICMSEfet As Decimal
    Public Property N08a_Grupo As String
    Public Property N08a_orig As Integer
    Public Property N08a_CST As Integer
    ''' <summary>
    ''' N08a uses quantity-style members, qBCMonoRet and adRemICMSRet, in place of vBC and pICMS.
    ''' They are plain Decimals with no unit conversion.
    ''' </summary>
    Public Property N08a_qBCMonoRet As Decimal
    Public Property N08a_adRemICMSRet As Decimal
    Public Property N08a_vICMSMonoRet As Decimal
    Public Property N09_Grupo As String
    Public Property N09_orig As Integer
    Public Property N09_CST As Integer
    Public Property N09_modBC As Integer
    Public Property N09_pRedBC As Decimal
    Public Property N09_vBC As Decimal
    Public Property N09_pICMS As Decimal
    Public Property N09_vICMS As Decimal
    Public Property N09_vBCFCP As Decimal
    Public Property N09_pFCP As Decimal
    Public Property N09_vFCP As Decimal
    Public Property N09_modBCST As Integer
    Public Property N09_pMVAST As Decimal
    Public Property N09_pRedBCST As Decimal
    Public Property N09_vBCST As Decimal
    Public Property N09_pICMSST As Decimal
    Public Property N09_vICMSST As Decimal
    Public Property N09_vBCFCPST As Decimal
    Public Property N09_pFCPST As Decimal
    Public Property N09_vFCPST As Decimal
    Public Property N09_vICMSDeson As Decimal
    ''' <summary>
    ''' The name starts with a capital M, as does N10_MotDesICMS, while N04, N05 and N06 use
    ''' motDesICMS. VB code may refer to it in any casing, but reflection and name-based mapping see
    ''' the declared spelling.
    ''' </summary>
    Public Property N09_MotDesICMS As Integer
    Public Property N10_Grupo As String
    Public Property N10_orig As Integer
    Public Property N10_CST As Integer
    Public Property N10_modBC As Integer
    Public Property N10_pRedBC As Decimal
    Public Property N10_vBC As Decimal
    Public Property N10_pICMS As Decimal
    Public Property N10_vICMS As Decimal
    Public Property N10_vBCFCP As Decimal
    Public Property N10_pFCP As Decimal
    Public Property N10_vFCP As Decimal
    Public Property N10_modBCST As Integer
    Public Property N10_pMVAST As Decimal
    Public Property N10_pRedBCST As Decimal
    Public Property N10_vBCST As Decimal
    Public Property N10_pICMSST As Decimal
    Public Property N10_vICMSST As Decimal
    Public Property N10_vBCFCPST As Decimal
    Public Property N10_pFCPST As Decimal
    Public Property N10_vFCPST As Decimal
    Public Property N10_vICMSDeson As Decimal
    Public Property N10_MotDesICMS As Integer
    Public Property N10a_Grupo As String
    Public Property N10a_orig As Integer
    Public Property N10a_CST As Integer
    Public Property N10a_modBC As Integer
    Public Property N10a_pRedBC As Decimal
    Public Property N10a_vBC As Decimal
    Public Property N10a_pICMS As Decimal
    Public Property N10a_vICMS As Decimal
    Public Property N10a_modBCST As Integer
    Public Property N10a_pMVAST As Decimal
    Public Property N10a_pRedBCST As Decimal
    Public Property N10a_vBCST As Decimal
    Public Property N10a_pICMSST As Decimal
    Public Property N10a_vICMSST As Decimal
    Public Property N10a_pBCOp As Decimal
    ''' <summary>
    ''' N10a_UFST is stored as given. Case and length aren't normalised, so "sp" and "SP" are
    ''' different values in an ordinal comparison.
    ''' </summary>
    Public Property N10a_UFST As String
    Public Property N10b_Grupo As String
    Public Property N10b_orig As Integer
    Public Property N10b_CST As Integer
    Public Property N10b_vBCSTRet As Decimal
    Public Property N10b_pST As Decimal
    Public Property N10b_vICMSSubstituto As Decimal
    Public Property N10b_vICMSSTRet As Decimal
    Public Property N10b_vBCFCPSTRet As Decimal
    Public Property N10b_pFCPSTRet As Decimal
    Public Property N10b_vFCPSTRet As Decimal
    Public Property N10b_vBCSTDest As Decimal
    Public Property N10b_vICMSSTDest As Decimal
    Public Property N10b_pRedBCEfet As Decimal
    Public Property N10b_vBCEfet As Decimal
    Public Property N10b_pICMSEfet As Decimal
    Public Property N10b_vICMSEfet As Decimal
    Public Property N10c_Grupo As String
    Public Property N10c_orig As Integer
    ''' <summary>
    ''' N10c through N10h each have a CSOSN member and no CST member, so code that reads CST from
    ''' the N groups must not expect one in these six.
    ''' </summary>
    Public Property N10c_CSOSN As Integer
    Public Property N10c_pCredSN As Decimal
    Public Property N10c_vCredICMSSN As Decimal
    ''' <summary>
    ''' N10d has only _Grupo, orig and CSOSN. Both numeric members read 0 when unset.
    ''' </summary>
    Public Property N10d_Grupo As String
    Public Property N10d_orig As Integer
    Public Property N10d_CSOSN As Integer
    Public Property N10e_Grupo As String
    Public Property N10e_orig As Integer
    Public Property N10e_CSOSN As Integer
    Public Property N10e_modBCST As Integer
    Public Property N10e_pMVAST As Decimal
    Public Property N10e_pRedBCST As Decimal
    Public Property N10e_vBCST As Decimal
    Public Property N10e_pICMSST As Decimal
    Public Property N10e_vICMSST As Decimal
    Public Property N10e_vBCFCPST As Decimal
    Public Property N10e_pFCPST As Decimal
    Public Property N10e_vFCPST As Decimal
    Public Property N10e_pCredSN As Decimal
    Public Property N10e_vCredICMSSN As Decimal
    Public Property N10f_Grupo As String
    Public Property N10f_orig As Integer
    Public Property N10f_CSOSN As Integer
    Public Property N10f_modBCST As Integer
    Public Property N10f_pMVAST As Decimal
    Public Property N10f_pRedBCST As Decimal
    Public Property N10f_vBCST As Decimal
    Public Property N10f_pICMSST As Decimal
    Public Property N10f_vICMSST As Decimal
    Public Property N10f_vBCFCPST As Decimal
    Public Property N10f_pFCPST As Decimal
    Public Property N10f_vFCPST As Decimal
    Public Property N10g_Grupo As String
    Public Property N10g_orig As Integer
    Public Property N10g_CSOSN As Integer
    Public Property N10g_vBCSTRet As Decimal
    Public Property N10g_pST As Decimal
    Public Property N10g_vICMSSubstituto As Decimal
    Public Property N10g_vICMSSTRet As Decimal
    Public Property N10g_vBCFCPSTRet As Decimal
    Public Property N10g_pFCPSTRet As Decimal
    Public Property N10g_vFCPSTRet As Decimal
    Public Property N10g_pRedBCEfet As Decimal
    Public Property N10g_vBCEfet As Decimal
    Public Property N10g_pICMSEfet As Decimal
    Public Property N10g_vICMSEfet As Decimal
    Public Property N10h_Grupo As String
    Public Property N10h_orig As Integer
    Public Property N10h_CSOSN As Integer
    Public Property N10h_modBC As Integer
    Public Property N10h_vBC As Decimal
    Public Property N10h_pRedBC As Decimal
    Public Property N10h_pICMS As Decimal
    Public Property N10h_vICMS As Decimal
    Public Property N10h_modBCST As Integer
    Public Property N10h_pMVAST As Decimal
    Public Property N10h_pRedBCST As Decimal
    Public Property N10h_vBCST As Decimal
    Public Property N10h_pICMSST As Decimal
    Public Property N10h_vICMSST As Decimal
    Public Property N10h_vBCFCPST As Decimal
    Public Property N10h_pFCPST As Decimal
    Public Property N10h_vFCPST As Decimal
    Public Property N10h_pCredSN As Decimal
    Public Property N10h_vCredICMSSN As Decimal
    Public Property O_Grupo As String
    Public Property O_CNPJProd As String
    Public Property O_cSelo As String
    Public Property O_qSelo As Decimal
    Public Property O_cEnq As String
    Public Property O07_Grupo As String
    ''' <summary>
    ''' This CST is a String, unlike the Integer CST members of the N, Q and S groups, so
    ''' leading zeros are kept exactly as assigned.
    ''' </summary>
    Public Property O07_CST As String
    Public Property O07_vIPI As Decimal
    ''' <summary>
    ''' O10 and O11 sit between O07 and O08, and nothing stops both from being filled on one item.
    ''' O10_vBC with O10_pIPI and O11_vUnid with O11_qUnid are stored side by side without any
    ''' check.
    ''' </summary>
    Public Property O10_Grupo As String
    Public Property O10_vBC As Decimal
    Public Property O10_pIPI As Decimal
    Public Property O11_Grupo As String
    Public Property O11_vUnid As Decimal
    Public Property O11_qUnid As Decimal
    Public Property O08_Grupo As String
    Public Property O08_CST As String
    Public Property P_Grupo As String
    Public Property P_vBC As Decimal
    Public Property P_vDespAdu As Decimal
    Public Property P_vII As Decimal
    Public Property P_vIOF As Decimal
    ''' <summary>
    ''' Q_Grupo sits above Q02 through Q10. Q07 and Q10 have no CST member, unlike Q02, Q03, Q04 and
    ''' Q05.
    ''' </summary>
    Public Property Q_Grupo As String
    Public Property Q02_Grupo As String
    Public Property Q02_CST As Integer
    Public Property Q02_vBC As Decimal
    Public Property Q02_pPIS As Decimal
    Public Property Q02_vPIS As Decimal
    Public Property Q03_Grupo As String
    Public Property Q03_CST As Integer
    Public Property Q03_qBCProd As Decimal
    Public Property Q03_vAliqProd As Decimal
    Public Property Q03_vPIS As Decimal
    Public Property Q04_Grupo As String
    Public Property Q04_CST As Integer
    Public Property Q05_Grupo As String
    Public Property Q05_CST As Integer
    Public Property Q05_vPIS As Decimal
    Public Property Q07_Grupo As String
    Public Property Q07_vBC As Decimal
    Public Property Q07_pPIS As Decimal
    Public Property Q10_Grupo As String
    Public Property Q10_qBCProd As Decimal
    Public Property Q10_vAliqProd As Decimal
    ''' <summary>
    ''' R_vPIS is a single value beside the R02 and R04 groups, and nothing checks it against any
    ''' calculation from their members.
    ''' </summary>
    Public Property R_Grupo As String
    Public Property R_vPIS As Decimal
    Public Property R02_Grupo As String
    Public Property R02_vBC As Decimal
    Public Property R02_pPIS As Decimal
    Public Property R04_Grupo As String
    Public Property R04_qBCProd As Decimal
    Public Property R04_vAliqProd As Decimal
    Public Property S_Grupo As String
    Public Property S02_Grupo As String
    Public Property S02_CST As Integer
    Public Property S02_vBC As Decimal
    Public Property S02_pCOFINS As Decimal
    Public Property S02_vCOFINS As Decimal
    Public Property S03_Grupo As String
    Public Property S03_CST As Integer
    Public Property S03_qBCProd As Decimal
    Public Property S03_vAliqProd As Decimal
    Public Property S03_vCOFINS As Decimal
    Public Property S04_Grupo As String
    Public Property S04_CST As Integer
    Public Property S05_Grupo As String
    Public Property S05_CST As Integer
    Public Property S05_vCOFINS As Decimal
    Public Property S07_Grupo As String
    Public Property S07_vBC As Decimal
    Public Property S07_pCOFINS As Decimal
    Public Property S09_Grupo As String
    Public Property S09_qBCProd As Decimal
    Public Property S09_vAliqProd As Decimal
    ''' <summary>
    ''' The NA members are independent of each other. NA_vICMSUFDest and NA_vICMSUFRemet are not
    ''' split from any shared total here.
    ''' </summary>
    Public Property NA_Grupo As String
    Public Property NA_vBCUFDest As Decimal
    Public Property NA_vBCFCPUFDest As Decimal
    Public Property NA_pFCPUFDest As Decimal
    Public Property NA_pICMSUFDest As Decimal
    Public Property NA_pICMSInter As Decimal
    Public Property NA_pICMSInterPart As Decimal
    Public Property NA_vFCPUFDest As Decimal
    Public Property NA_vICMSUFDest As Decimal
    Public Property NA_vICMSUFRemet As Decimal
    Public Property T_Grupo As String
    Public Property T_vCOFINS As Decimal
    Public Property T02_Grupo As String
    Public Property T02_vBC As Decimal
    Public Property T02_pCOFINS As Decimal
    Public Property T04_Grupo As String
    Public Property T04_qBCProd As Decimal
    Public Property T04_vAliqProd As Decimal
    Public Property U_Grupo As String
    Public Property U_vBC As Decimal
    Public Property U_vAliq As Decimal
    Public Property U_vISSQN As Decimal
    ''' <summary>
    ''' U_cMunFG, U_cMun and U_cPais are Integers, so codes read from text lose leading zeros. If
    ''' they must be written with a fixed width, pad them back, for example with
    ''' ToString("0000000").
    ''' </summary>
    Public Property U_cMunFG As Integer
    Public Property U_cListServ As String
    Public Property U_vDeducao As Decimal
    Public Property U_vOutro As Decimal
    Public Property U_vDescIncond As Decimal
    Public Property U_vDescCond As Decimal
    Public Property U_vISSRET As Decimal
    Public Property U_indISS As Integer
    Public Property U_cServico As String
    Public Property U_cMun As Integer
    Public Property U_cPais As Integer
    ''' <summary>
    ''' U_nProcesso and U_cServico are Strings stored as given, while U_indISS holds a whole number
    ''' that reads 0 when never set.
    ''' </summary>
    Public Property U_nProcesso As String
    Public Property U_indIncentivo As String
    Public Property UA_Grupo As String
    Public Property UA_pDevol As Decimal
    Public Property UA03_Grupo As String
    Public Property UA03_vIPIDevol As Decimal
    Public Property UB12_Grupo As String
    ''' <summary>
    ''' UB12_CST and UB12_cClassTrib are Strings, so their leading zeros survive. Compare them as
    ''' text, where "01" and "1" are unequal.
    ''' </summary>
    Public Property UB12_CST As String
    Public Property UB12_cClassTrib As String
    Public Property UB15_Grupo As String
    Public Property UB15_vBC As Decimal
    Public Property UB15_vIBS As Decimal
    Public Property UB17_Grupo As String
    Public Property UB17_pIBSUF As Decimal
    Public Property UB17_vIBSUF As Decimal
    Public Property UB17_pRedAliq As Decimal
    ''' <summary>
    ''' UB17_pAliqEfet is not computed from UB17_pIBSUF and UB17_pRedAliq. Setting pRedAliq to 10
    ''' leaves pAliqEfet at 0 unless it is assigned too.
    ''' </summary>
    Public Property UB17_pAliqEfet As Decimal
    ''' <summary>
    ''' UB36 has the same shape as UB17 but its own members, so the two groups share no storage.
    ''' UB55 below follows the same pattern.
    ''' </summary>
    Public Property UB36_Grupo As String
    Public Property UB36_pIBSMun As Decimal
    Public Property UB36_vIBSMun As Decimal
    Public Property UB36_pRedAliq As Decimal
    Public Property UB36_pAliqEfet As Decimal
    Public Property UB55_Grupo As String
    ''' <summary>
    ''' UB55_vCBS, UB15_vIBS, UB17_vIBSUF and UB36_vIBSMun are never summed or linked in this class.
    ''' Any total over them has to be computed by the caller.
    ''' </summary>
    Public Property UB55_pCBS As Decimal
    Public Property UB55_vCBS As Decimal
    Public Property UB55_pRedAliq As Decimal
    Public Property UB55_pAliqEfet As Decimal
End Class
