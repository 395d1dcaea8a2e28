' Each routine turns one ICMS tax group of a single invoice item into a DataRow in the DataSet
' table named after that group. All routines follow the same steps: create the row with NewRow,
' set ICMS_Id to the item index, copy the fields of ItensNF(piItem) that carry that group's
' prefix, then add the row. Decimal amounts are stored as invariant-culture strings. Many optional
' fields are set only when their value, or a gating value, is positive, so unset columns stay
' DBNull. The caller must supply a pdsNFe that already holds each target table with the named
' columns, and it chooses which routine runs for each item.
Imports System.Data
Imports System.Security.Cryptography.X509Certificates
Imports System.Globalization

Imports System.Security.Cryptography.Xml
Imports System.Security.Cryptography

Imports SollaVia.DAL

Imports SollaVia.Modelos
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting

Partial Public Class NotaFiscalXmlBLL

    ''' <summary>
    ''' Fills the ICMS51 row. orig, CST and modBC are always copied. Each amount or rate after them
    ''' is written only when it is positive, so a zero leaves that column DBNull rather than holding
    ''' "0".
    ''' </summary>
    Private Sub ConverteN07_XML(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet, ByVal piItem As Integer)
        Try
            'Seção: Imposto / ICMS
            '------------------------------------------------
            'N07 ICMS51 LA09 1-1 L N ICMS tributado com diferimento
            '------------------------------------------------
            Dim drICMS As DataRow = pdsNFe.Tables("ICMS51").NewRow
            ' ICMS_Id ties the row to the item. The same piItem also indexes ItensNF, so an index
            ' outside that collection throws, and the Catch below rewraps the error.
            drICMS("ICMS_Id") = piItem
            drICMS("orig") = pNotaFiscal.ItensNF(piItem).N07_orig
            drICMS("CST") = pNotaFiscal.ItensNF(piItem).N07_CST
            drICMS("modBC") = pNotaFiscal.ItensNF(piItem).N07_modBC
            If pNotaFiscal.ItensNF(piItem).N07_pRedBC > 0 Then
                ' InvariantCulture fixes the decimal separator. For example, 12.5 is written as
                ' "12.5" even on a machine set to a Brazilian locale, where the default ToString
                ' would give "12,5".
                drICMS("pRedBC") = pNotaFiscal.ItensNF(piItem).N07_pRedBC.ToString(CultureInfo.InvariantCulture)
            End If
            If pNotaFiscal.ItensNF(piItem).N07_vBC > 0 Then
                drICMS("vBC") = pNotaFiscal.ItensNF(piItem).N07_vBC.ToString(CultureInfo.InvariantCulture)
            End If
            If pNotaFiscal.ItensNF(piItem).N07_pICMS > 0 Then
                drICMS("pICMS") = pNotaFiscal.ItensNF(piItem).N07_pICMS.ToString(CultureInfo.InvariantCulture)
            End If
            If pNotaFiscal.ItensNF(piItem).N07_vICMSOp > 0 Then
                drICMS("vICMSOp") = pNotaFiscal.ItensNF(piItem).N07_vICMSOp.ToString(CultureInfo.InvariantCulture)
            End If
            If pNotaFiscal.ItensNF(piItem).N07_pDif > 0 Then
                drICMS("pDif") = pNotaFiscal.ItensNF(piItem).N07_pDif.ToString(CultureInfo.InvariantCulture)
            End If
            If pNotaFiscal.ItensNF(piItem).N07_vICMSDif > 0 Then
                drICMS("vICMSDif") = pNotaFiscal.ItensNF(piItem).N07_vICMSDif.ToString(CultureInfo.InvariantCulture)
            End If
            ' vICMS also passes when pDif is exactly 100. With pDif = 100 and vICMS = 0, the
            ' second test is true and "0" is written, so a fully deferred item gets an explicit
            ' zero instead of an empty column.
            If pNotaFiscal.ItensNF(piItem).N07_vICMS > 0 OrElse pNotaFiscal.ItensNF(piItem).N07_pDif = 100 Then
                drICMS("vICMS") = pNotaFiscal.ItensNF(piItem).N07_vICMS.ToString(CultureInfo.InvariantCulture)
            End If
            ' vBCFCP gates three columns. pFCP and vFCP are written only together with it, so if
            ' vBCFCP is 0 they are skipped even when they are non-zero.
            If pNotaFiscal.ItensNF(piItem).N07_vBCFCP > 0 Then
                drICMS("vBCFCP") = pNotaFiscal.ItensNF(piItem).N07_vBCFCP.ToString(CultureInfo.InvariantCulture)
                drICMS("pFCP") = pNotaFiscal.ItensNF(piItem).N07_pFCP.ToString(CultureInfo.InvariantCulture)
                drICMS("vFCP") = pNotaFiscal.ItensNF(piItem).N07_vFCP.ToString(CultureInfo.InvariantCulture)
            End If

            ' The row joins the table only at this step. An exception in any assignment above
            ' leaves the table without a partial row for this item.
            pdsNFe.Tables("ICMS51").Rows.Add(drICMS)

        Catch ex As Exception
            ' The error is rethrown as a plain Exception. Its message combines the routine name,
            ' the VB Err.Number set for the caught exception and the original message, so the
            ' caller can see which group failed.
            Throw New Exception("Sub: ConverteN07_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the ICMS60 row. orig and CST are always present. Three independent blocks follow:
    ''' retained ST, retained FCP-ST and effective base, and each is written whole or not at all,
    ''' depending on whether its first base value is positive.
    ''' </summary>
    Private Sub ConverteN08_XML(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet, ByVal piItem As Integer)
        Try
            'Seção: Imposto / ICMS
            '------------------------------------------------
            'N08 ICMS60 LA10a 1-1 G N ICMS cobrado anteriormente por ST 
            '------------------------------------------------
            Dim drICMS As DataRow = pdsNFe.Tables("ICMS60").NewRow
            drICMS("ICMS_Id") = piItem
            drICMS("orig") = pNotaFiscal.ItensNF(piItem).N08_orig
            drICMS("CST") = pNotaFiscal.ItensNF(piItem).N08_CST
            ' vBCSTRet > 0 brings in pST, vICMSSubstituto and vICMSSTRet with it. If it is 0, all
            ' four columns stay DBNull whatever the other three hold.
            If pNotaFiscal.ItensNF(piItem).N08_vBCSTRet > 0 Then
                drICMS("vBCSTRet") = pNotaFiscal.ItensNF(piItem).N08_vBCSTRet.ToString(CultureInfo.InvariantCulture)
                drICMS("pST") = pNotaFiscal.ItensNF(piItem).N08_pST.ToString(CultureInfo.InvariantCulture)
                drICMS("vICMSSubstituto") = pNotaFiscal.ItensNF(piItem).N08_vICMSSubstituto.ToString(CultureInfo.InvariantCulture)
                drICMS("vICMSSTRet") = pNotaFiscal.ItensNF(piItem).N08_vICMSSTRet.ToString(CultureInfo.InvariantCulture)
            End If
            ' The retained FCP-ST trio is gated the same way on its own base, independent of the
            ' block above.
            If pNotaFiscal.ItensNF(piItem).N08_vBCFCPSTRet > 0 Then
                drICMS("vBCFCPSTRet") = pNotaFiscal.ItensNF(piItem).N08_vBCFCPSTRet.ToString(CultureInfo.InvariantCulture)
                drICMS("pFCPSTRet") = pNotaFiscal.ItensNF(piItem).N08_pFCPSTRet.ToString(CultureInfo.InvariantCulture)
                drICMS("vFCPSTRet") = pNotaFiscal.ItensNF(piItem).N08_vFCPSTRet.ToString(CultureInfo.InvariantCulture)
            End If
            ' The effective-base block is gated on vBCEfet, not on pRedBCEfet. A reduction
            ' percentage paired with a zero effective base is therefore dropped together with the
            ' rest of the block.
            If pNotaFiscal.ItensNF(piItem).N08_vBCEfet > 0 Then
                drICMS("pRedBCEfet") = pNotaFiscal.ItensNF(piItem).N08_pRedBCEfet.ToString(CultureInfo.InvariantCulture)
                drICMS("vBCEfet") = pNotaFiscal.ItensNF(piItem).N08_vBCEfet.ToString(CultureInfo.InvariantCulture)
                drICMS("pICMSEfet") = pNotaFiscal.ItensNF(piItem).N08_pICMSEfet.ToString(CultureInfo.InvariantCulture)
                drICMS("vICMSEfet") = pNotaFiscal.ItensNF(piItem).N08_vICMSEfet.ToString(CultureInfo.InvariantCulture)
            End If
            ' The row is added after all three optional blocks, so a failure in any of them adds
            ' nothing.
            pdsNFe.Tables("ICMS60").Rows.Add(drICMS)

        Catch ex As Exception
            Throw New Exception("Sub: ConverteN08_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the ICMS61 row. orig and CST are always set. The three retained monophase fields are
    ''' added together only when the retained quantity base is positive.
    ''' </summary>
    Private Sub ConverteN08a_XML(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet, ByVal piItem As Integer)
        Try
            'Label originário (sem nome)
            '------------------------------------------------
            'N08a ICMS61 603 1-1 - Grupo CST 61
            '------------------------------------------------
            Dim drICMS As DataRow = pdsNFe.Tables("ICMS61").NewRow
            drICMS("ICMS_Id") = piItem
            drICMS("orig") = pNotaFiscal.ItensNF(piItem).N08a_orig
            drICMS("CST") = pNotaFiscal.ItensNF(piItem).N08a_CST

            If pNotaFiscal.ItensNF(piItem).N08a_qBCMonoRet > 0 Then
                drICMS("qBCMonoRet") = pNotaFiscal.ItensNF(piItem).N08a_qBCMonoRet.ToString(CultureInfo.InvariantCulture)
                drICMS("adRemICMSRet") = pNotaFiscal.ItensNF(piItem).N08a_adRemICMSRet.ToString(CultureInfo.InvariantCulture)
                ' The column is addressed as vIcmsMonoRet. If the table spells it with other
                ' casing, DataColumnCollection still resolves it, because the lookup falls back to
                ' a case-insensitive match when no exact name exists.
                drICMS("vIcmsMonoRet") = pNotaFiscal.ItensNF(piItem).N08a_vICMSMonoRet.ToString(CultureInfo.InvariantCulture)
            End If
            ' The row is added here; with qBCMonoRet at 0 it holds only ICMS_Id, orig and CST.
            pdsNFe.Tables("ICMS61").Rows.Add(drICMS)

        Catch ex As Exception
            Throw New Exception("Sub: ConverteN08a_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the ICMS70 row. The own-operation base, rate and value and the ST base, rate and value
    ''' are always written, zeros included. FCP, FCP-ST, MVA, ST reduction and relief fields are
    ''' optional.
    ''' </summary>
    Private Sub ConverteN09_XML(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet, ByVal piItem As Integer)
        Try
            'Label originário (sem nome)
            '------------------------------------------------
            'N09 ICMS70 LA11 0-1 G N ICMS com redução de base de cálculo e cobrança do ICMS por substituição tributária
            '------------------------------------------------
            Dim drICMS As DataRow = pdsNFe.Tables("ICMS70").NewRow
            drICMS("ICMS_Id") = piItem
            drICMS("orig") = pNotaFiscal.ItensNF(piItem).N09_orig
            drICMS("CST") = pNotaFiscal.ItensNF(piItem).N09_CST
            drICMS("modBC") = pNotaFiscal.ItensNF(piItem).N09_modBC
            ' pRedBC is written unconditionally here, unlike in ICMS51, so a zero reduction is
            ' stored as "0" instead of DBNull.
            drICMS("pRedBC") = pNotaFiscal.ItensNF(piItem).N09_pRedBC.ToString(CultureInfo.InvariantCulture)
            drICMS("vBC") = pNotaFiscal.ItensNF(piItem).N09_vBC.ToString(CultureInfo.InvariantCulture)
            drICMS("pICMS") = pNotaFiscal.ItensNF(piItem).N09_pICMS.ToString(CultureInfo.InvariantCulture)
            drICMS("vICMS") = pNotaFiscal.ItensNF(piItem).N09_vICMS.ToString(CultureInfo.InvariantCulture)
            ' The FCP trio is gated on its base, as in the other groups.
            If pNotaFiscal.ItensNF(piItem).N09_vBCFCP > 0 Then
                drICMS("vBCFCP") = pNotaFiscal.ItensNF(piItem).N09_vBCFCP.ToString(CultureInfo.InvariantCulture)
                drICMS("pFCP") = pNotaFiscal.ItensNF(piItem).N09_pFCP.ToString(CultureInfo.InvariantCulture)
                drICMS("vFCP") = pNotaFiscal.ItensNF(piItem).N09_vFCP.ToString(CultureInfo.InvariantCulture)
            End If
            ' modBCST, like modBC and CST, is assigned straight from the property with no
            ' invariant-culture conversion, so the column receives whatever type and value the
            ' property holds.
            drICMS("modBCST") = pNotaFiscal.ItensNF(piItem).N09_modBCST
            If pNotaFiscal.ItensNF(piItem).N09_pMVAST > 0 Then
                drICMS("pMVAST") = pNotaFiscal.ItensNF(piItem).N09_pMVAST.ToString(CultureInfo.InvariantCulture)
            End If
            If pNotaFiscal.ItensNF(piItem).N09_pRedBCST > 0 Then
                drICMS("pRedBCST") = pNotaFiscal.ItensNF(piItem).N09_pRedBCST.ToString(CultureInfo.InvariantCulture)
            End If
            ' The ST base, rate and value have no positivity check, so an item with no ST amount
            ' still gets "0" in all three columns.
            drICMS("vBCST") = pNotaFiscal.ItensNF(piItem).N09_vBCST.ToString(CultureInfo.InvariantCulture)
            drICMS("pICMSST") = pNotaFiscal.ItensNF(piItem).N09_pICMSST.ToString(CultureInfo.InvariantCulture)
            drICMS("vICMSST") = pNotaFiscal.ItensNF(piItem).N09_vICMSST.ToString(CultureInfo.InvariantCulture)
            ' FCP-ST columns appear only when vBCFCPST is positive; pFCPST and vFCPST follow it.
            If pNotaFiscal.ItensNF(piItem).N09_vBCFCPST > 0 Then
                drICMS("vBCFCPST") = pNotaFiscal.ItensNF(piItem).N09_vBCFCPST.ToString(CultureInfo.InvariantCulture)
                drICMS("pFCPST") = pNotaFiscal.ItensNF(piItem).N09_pFCPST.ToString(CultureInfo.InvariantCulture)
                drICMS("vFCPST") = pNotaFiscal.ItensNF(piItem).N09_vFCPST.ToString(CultureInfo.InvariantCulture)
            End If
            ' The relieved ICMS amount is optional and independent of the reason code below.
            ' Either one can be written without the other.
            If pNotaFiscal.ItensNF(piItem).N09_vICMSDeson > 0 Then
                drICMS("vICMSDeson") = pNotaFiscal.ItensNF(piItem).N09_vICMSDeson.ToString(CultureInfo.InvariantCulture)
            End If
            ' motDesICMS is written only when positive and is assigned raw. ICMS90 instead
            ' converts its reason code with ToString and names the column MotDesICMS.
            If pNotaFiscal.ItensNF(piItem).N09_MotDesICMS > 0 Then
                drICMS("motDesICMS") = pNotaFiscal.ItensNF(piItem).N09_MotDesICMS
            End If
            ' The row is added once every optional branch has run.
            pdsNFe.Tables("ICMS70").Rows.Add(drICMS)

        Catch ex As Exception
            Throw New Exception("Sub: ConverteN09_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the ICMS90 row with the same field set as ICMS70. The difference is the reduction:
    ''' here pRedBC is optional while vBC, pICMS and vICMS are always written.
    ''' </summary>
    Private Sub ConverteN10_XML(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet, ByVal piItem As Integer)
        Try
            'Label originário (sem nome)
            '------------------------------------------------
            'N10 ICMS90 LA12 0-1 G N ICMS Outros
            '------------------------------------------------
            Dim drICMS As DataRow = pdsNFe.Tables("ICMS90").NewRow
            drICMS("ICMS_Id") = piItem
            drICMS("orig") = pNotaFiscal.ItensNF(piItem).N10_orig
            drICMS("CST") = pNotaFiscal.ItensNF(piItem).N10_CST
            drICMS("modBC") = pNotaFiscal.ItensNF(piItem).N10_modBC
            ' vBC is always written here, even as "0". In ICMS51 it is written only when positive.
            drICMS("vBC") = pNotaFiscal.ItensNF(piItem).N10_vBC.ToString(CultureInfo.InvariantCulture)
            ' pRedBC is optional here, the reverse of ICMS70, where it is always written.
            If pNotaFiscal.ItensNF(piItem).N10_pRedBC > 0 Then
                drICMS("pRedBC") = pNotaFiscal.ItensNF(piItem).N10_pRedBC.ToString(CultureInfo.InvariantCulture)
            End If
            drICMS("pICMS") = pNotaFiscal.ItensNF(piItem).N10_pICMS.ToString(CultureInfo.InvariantCulture)
            drICMS("vICMS") = pNotaFiscal.ItensNF(piItem).N10_vICMS.ToString(CultureInfo.InvariantCulture)
            ' vBCFCP gates pFCP and vFCP, so all three appear or none do.
            If pNotaFiscal.ItensNF(piItem).N10_vBCFCP > 0 Then
                drICMS("vBCFCP") = pNotaFiscal.ItensNF(piItem).N10_vBCFCP.ToString(CultureInfo.InvariantCulture)
                drICMS("pFCP") = pNotaFiscal.ItensNF(piItem).N10_pFCP.ToString(CultureInfo.InvariantCulture)
                drICMS("vFCP") = pNotaFiscal.ItensNF(piItem).N10_vFCP.ToString(CultureInfo.InvariantCulture)
            End If
            ' modBCST is copied raw, like modBC above.
            drICMS("modBCST") = pNotaFiscal.ItensNF(piItem).N10_modBCST
            If pNotaFiscal.ItensNF(piItem).N10_pMVAST > 0 Then
                drICMS("pMVAST") = pNotaFiscal.ItensNF(piItem).N10_pMVAST.ToString(CultureInfo.InvariantCulture)
            End If
            If pNotaFiscal.ItensNF(piItem).N10_pRedBCST > 0 Then
                drICMS("pRedBCST") = pNotaFiscal.ItensNF(piItem).N10_pRedBCST.ToString(CultureInfo.InvariantCulture)
            End If
            ' The ST base, rate and value are written unconditionally, as in ICMS70.
            drICMS("vBCST") = pNotaFiscal.ItensNF(piItem).N10_vBCST.ToString(CultureInfo.InvariantCulture)
            drICMS("pICMSST") = pNotaFiscal.ItensNF(piItem).N10_pICMSST.ToString(CultureInfo.InvariantCulture)
            drICMS("vICMSST") = pNotaFiscal.ItensNF(piItem).N10_vICMSST.ToString(CultureInfo.InvariantCulture)

            ' The FCP-ST trio is gated on vBCFCPST > 0.
            If pNotaFiscal.ItensNF(piItem).N10_vBCFCPST > 0 Then
                drICMS("vBCFCPST") = pNotaFiscal.ItensNF(piItem).N10_vBCFCPST.ToString(CultureInfo.InvariantCulture)
                drICMS("pFCPST") = pNotaFiscal.ItensNF(piItem).N10_pFCPST.ToString(CultureInfo.InvariantCulture)
                drICMS("vFCPST") = pNotaFiscal.ItensNF(piItem).N10_vFCPST.ToString(CultureInfo.InvariantCulture)
            End If
            ' vICMSDeson is written only when positive.
            If pNotaFiscal.ItensNF(piItem).N10_vICMSDeson > 0 Then
                drICMS("vICMSDeson") = pNotaFiscal.ItensNF(piItem).N10_vICMSDeson.ToString(CultureInfo.InvariantCulture)
            End If
            If pNotaFiscal.ItensNF(piItem).N10_MotDesICMS > 0 Then
                ' The reason code is converted with InvariantCulture before storing, whereas
                ' ConverteN09_XML assigns its code without conversion.
                drICMS("MotDesICMS") = pNotaFiscal.ItensNF(piItem).N10_MotDesICMS.ToString(CultureInfo.InvariantCulture)
            End If
            ' The row is added last, keeping the table free of partial rows on failure.
            pdsNFe.Tables("ICMS90").Rows.Add(drICMS)

        Catch ex As Exception
            Throw New Exception("Sub: ConverteN10_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the ICMSPart row. Unlike ICMS70 and ICMS90 it has no FCP or relief fields. It always
    ''' writes the operation base share pBCOp and the ST state UFST, and only pRedBC, pMVAST and
    ''' pRedBCST are optional.
    ''' </summary>
    Private Sub ConverteN10a_XML(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet, ByVal piItem As Integer)
        Try
            'Label originário (sem nome)
            '------------------------------------------------
            'N10a ICMSPart LA13 0-1 G N Partilha do ICMS entre a UF de origem e UF de destino ou a UF definida na legislação
            '------------------------------------------------
            Dim drICMS As DataRow = pdsNFe.Tables("ICMSPart").NewRow
            drICMS("ICMS_Id") = piItem
            drICMS("orig") = pNotaFiscal.ItensNF(piItem).N10a_orig
            drICMS("CST") = pNotaFiscal.ItensNF(piItem).N10a_CST
            drICMS("modBC") = pNotaFiscal.ItensNF(piItem).N10a_modBC
            ' The reduction is written only when positive.
            If pNotaFiscal.ItensNF(piItem).N10a_pRedBC > 0 Then
                drICMS("pRedBC") = pNotaFiscal.ItensNF(piItem).N10a_pRedBC.ToString(CultureInfo.InvariantCulture)
            End If
            ' The own-operation base, rate and value are always written, zeros included.
            drICMS("vBC") = pNotaFiscal.ItensNF(piItem).N10a_vBC.ToString(CultureInfo.InvariantCulture)
            drICMS("pICMS") = pNotaFiscal.ItensNF(piItem).N10a_pICMS.ToString(CultureInfo.InvariantCulture)
            drICMS("vICMS") = pNotaFiscal.ItensNF(piItem).N10a_vICMS.ToString(CultureInfo.InvariantCulture)
            ' modBCST is copied raw.
            drICMS("modBCST") = pNotaFiscal.ItensNF(piItem).N10a_modBCST
            ' pMVAST and pRedBCST are each optional and independent of one another.
            If pNotaFiscal.ItensNF(piItem).N10a_pMVAST > 0 Then
                drICMS("pMVAST") = pNotaFiscal.ItensNF(piItem).N10a_pMVAST.ToString(CultureInfo.InvariantCulture)
            End If
            If pNotaFiscal.ItensNF(piItem).N10a_pRedBCST > 0 Then
                drICMS("pRedBCST") = pNotaFiscal.ItensNF(piItem).N10a_pRedBCST.ToString(CultureInfo.InvariantCulture)
            End If
            ' The ST base, rate and value are always written.
            drICMS("vBCST") = pNotaFiscal.ItensNF(piItem).N10a_vBCST.ToString(CultureInfo.InvariantCulture)
            drICMS("pICMSST") = pNotaFiscal.ItensNF(piItem).N10a_pICMSST.ToString(CultureInfo.InvariantCulture)
            drICMS("vICMSST") = pNotaFiscal.ItensNF(piItem).N10a_vICMSST.ToString(CultureInfo.InvariantCulture)
            ' pBCOp is written even when zero, so the row always carries an explicit share value.
            drICMS("pBCOp") = pNotaFiscal.ItensNF(piItem).N10a_pBCOp.ToString(CultureInfo.InvariantCulture)
            ' UFST is assigned as the property holds it, with no formatting.
            drICMS("UFST") = pNotaFiscal.ItensNF(piItem).N10a_UFST
            ' The row is added after the last field is set.
            pdsNFe.Tables("ICMSPart").Rows.Add(drICMS)

        Catch ex As Exception
            Throw New Exception("Sub: ConverteN10a_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the ICMSST row. Every retained ST, retained FCP-ST and destination field is written
    ''' unconditionally, so zeros are stored as "0". Only the effective-base block is optional.
    ''' </summary>
    Private Sub ConverteN10b_XML(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet, ByVal piItem As Integer)
        Try
            'Seção: Imposto / ICMS
            '------------------------------------------------
            'N10b ICMSST 603 1-1 - Repasse de ICMSST retido anteriormente em operações interestaduais com repasses através do Substituto Tributário
            '------------------------------------------------
            Dim drICMS As DataRow = pdsNFe.Tables("ICMSST").NewRow
            drICMS("ICMS_Id") = piItem
            drICMS("orig") = pNotaFiscal.ItensNF(piItem).N10b_orig
            drICMS("CST") = pNotaFiscal.ItensNF(piItem).N10b_CST
            ' The retained base, rate, substitute amount and retained value are always written
            ' here. ConverteN08_XML, by contrast, gates the same four on vBCSTRet.
            drICMS("vBCSTRet") = pNotaFiscal.ItensNF(piItem).N10b_vBCSTRet.ToString(CultureInfo.InvariantCulture)
            drICMS("pST") = pNotaFiscal.ItensNF(piItem).N10b_pST.ToString(CultureInfo.InvariantCulture)
            drICMS("vICMSSubstituto") = pNotaFiscal.ItensNF(piItem).N10b_vICMSSubstituto.ToString(CultureInfo.InvariantCulture)
            drICMS("vICMSSTRet") = pNotaFiscal.ItensNF(piItem).N10b_vICMSSTRet.ToString(CultureInfo.InvariantCulture)
            ' The retained FCP-ST trio is also unconditional here, unlike the gated trio in
            ' ICMS60.
            drICMS("vBCFCPSTRet") = pNotaFiscal.ItensNF(piItem).N10b_vBCFCPSTRet.ToString(CultureInfo.InvariantCulture)
            drICMS("pFCPSTRet") = pNotaFiscal.ItensNF(piItem).N10b_pFCPSTRet.ToString(CultureInfo.InvariantCulture)
            drICMS("vFCPSTRet") = pNotaFiscal.ItensNF(piItem).N10b_vFCPSTRet.ToString(CultureInfo.InvariantCulture)
            ' The destination base and ICMS value are always written, even as zero.
            drICMS("vBCSTDest") = pNotaFiscal.ItensNF(piItem).N10b_vBCSTDest.ToString(CultureInfo.InvariantCulture)
            drICMS("vICMSSTDest") = pNotaFiscal.ItensNF(piItem).N10b_vICMSSTDest.ToString(CultureInfo.InvariantCulture)
            ' The effective-base block has the same gate as in ICMS60: all four fields appear only
            ' when vBCEfet is positive.
            If pNotaFiscal.ItensNF(piItem).N10b_vBCEfet > 0 Then
                drICMS("pRedBCEfet") = pNotaFiscal.ItensNF(piItem).N10b_pRedBCEfet.ToString(CultureInfo.InvariantCulture)
                drICMS("vBCEfet") = pNotaFiscal.ItensNF(piItem).N10b_vBCEfet.ToString(CultureInfo.InvariantCulture)
                drICMS("pICMSEfet") = pNotaFiscal.ItensNF(piItem).N10b_pICMSEfet.ToString(CultureInfo.InvariantCulture)
                drICMS("vICMSEfet") = pNotaFiscal.ItensNF(piItem).N10b_vICMSEfet.ToString(CultureInfo.InvariantCulture)
            End If
            ' The row is added last.
            pdsNFe.Tables("ICMSST").Rows.Add(drICMS)

        Catch ex As Exception
            Throw New Exception("Sub: ConverteN10b_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the ICMSSN101 row with orig, CSOSN, the credit rate and the credit amount. Every field
    ''' is written unconditionally, so a zero rate or amount is stored as "0".
    ''' </summary>
    Private Sub ConverteN10c_XML(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet, ByVal piItem As Integer)
        Try
            'Label originário (sem nome)
            '------------------------------------------------
            'N10c ICMSSN101 LA14 1-1 - Grupo CSOSN=101
            '------------------------------------------------
            Dim drICMS As DataRow = pdsNFe.Tables("ICMSSN101").NewRow
            drICMS("ICMS_Id") = piItem
            drICMS("orig") = pNotaFiscal.ItensNF(piItem).N10c_orig
            drICMS("CSOSN") = pNotaFiscal.ItensNF(piItem).N10c_CSOSN
            ' The credit rate and credit value pass through InvariantCulture, so the stored
            ' strings use a dot as the decimal separator.
            drICMS("pCredSN") = pNotaFiscal.ItensNF(piItem).N10c_pCredSN.ToString(CultureInfo.InvariantCulture)
            drICMS("vCredICMSSN") = pNotaFiscal.ItensNF(piItem).N10c_vCredICMSSN.ToString(CultureInfo.InvariantCulture)

            ' The row is added once all four fields are set.
            pdsNFe.Tables("ICMSSN101").Rows.Add(drICMS)

        Catch ex As Exception
            Throw New Exception("Sub: ConverteN10c_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the ICMSSN102 row, which carries no amounts at all. Only ICMS_Id, orig and CSOSN are
    ''' set, and CSOSN is copied as given, so one table holds whichever code the item has.
    ''' </summary>
    Private Sub ConverteN10d_XML(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet, ByVal piItem As Integer)
        Try
            'Label originário (sem nome)
            '------------------------------------------------
            'N10d ICMSSN102 LA14 1-1 - Grupo CSOSN=102/103/300/400
            '------------------------------------------------
            Dim drICMS As DataRow = pdsNFe.Tables("ICMSSN102").NewRow

            ' ICMS_Id again links the row to ItensNF(piItem), the same index that is read on the
            ' next two lines.
            drICMS("ICMS_Id") = piItem
            drICMS("orig") = pNotaFiscal.ItensNF(piItem).N10d_orig
            drICMS("CSOSN") = pNotaFiscal.ItensNF(piItem).N10d_CSOSN

            ' The row is added after the three assignments, so an invalid piItem leaves the table
            ' unchanged.
            pdsNFe.Tables("ICMSSN102").Rows.Add(drICMS)

        Catch ex As Exception
            ' The message is rewrapped in the same format as the other routines.
            Throw New Exception("Sub: ConverteN10d_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

End Class
