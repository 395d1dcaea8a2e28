' Copies one invoice item's tax values from pNotaFiscal.ItensNF into new rows of named tables in
' the pdsNFe DataSet, with one method per tax group: the ICMS variants, IPI with its taxed and
' non-taxed sub-groups, import tax, and PIS with its rate, quantity and non-taxed forms. Each
' method takes the item index piItem, builds a row with NewRow, fills it and appends it with
' Rows.Add. It writes piItem into the id columns, so the rows of one item share a key across
' tables. Decimal values are stored as invariant-culture strings, and many optional values are
' written only when positive, so their columns otherwise keep the row default. Any failure is
' rethrown as a plain Exception whose message names the method.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports DevExpress.XtraReports.UI
Imports System.Globalization


Partial Public Class NotaFiscalXmlBLL

#Region "Grupo N - ICMS"

    ''' <summary>
    ''' Builds the ICMSSN201 row for item piItem. Origin, CSOSN and the ST base, rate and value are
    ''' always written. The MVA and base-reduction percentages and the FCP trio are written only
    ''' when positive. The credit fields pCredSN and vCredICMSSN are always written, even when zero.
    ''' </summary>
    Private Sub ConverteN10e_XML(ByVal pNotaFiscal As Modelos.NotaFiscalInfo, ByVal pdsNFe As DataSet, ByVal piItem As Integer)
        Try

            ' NewRow only creates a detached row with the table's schema, and nothing reaches the
            ' table until Rows.Add at the end, so an exception part-way through leaves the table
            ' unchanged.
            Dim m_dtICMS As DataRow = pdsNFe.Tables.Item("ICMSSN201").NewRow

            ' The item index doubles as the key. ConverteN10f_XML, ConverteN10g_XML and
            ' ConverteN10h_XML write it the same way, so whichever ICMS table receives the row, it
            ' carries the item's position.
            m_dtICMS("ICMS_Id") = piItem

            m_dtICMS("orig") = pNotaFiscal.ItensNF(piItem).N10e_orig

            m_dtICMS("CSOSN") = pNotaFiscal.ItensNF(piItem).N10e_CSOSN

            m_dtICMS("modBCST") = pNotaFiscal.ItensNF(piItem).N10e_modBCST

            ' A zero or negative value means the percentage is absent: the column is left
            ' unassigned and keeps the row's default value instead of receiving "0".
            If pNotaFiscal.ItensNF(piItem).N10e_pMVAST > 0 Then
                ' InvariantCulture always gives a period as the decimal separator, so 12.5 is
                ' stored as "12.5" even on a machine whose culture would format it as "12,5".
                m_dtICMS("pMVAST") = pNotaFiscal.ItensNF(piItem).N10e_pMVAST.ToString(CultureInfo.InvariantCulture)
            End If

            If pNotaFiscal.ItensNF(piItem).N10e_pRedBCST > 0 Then
                m_dtICMS("pRedBCST") = pNotaFiscal.ItensNF(piItem).N10e_pRedBCST.ToString(CultureInfo.InvariantCulture)
            End If

            m_dtICMS("vBCST") = pNotaFiscal.ItensNF(piItem).N10e_vBCST.ToString(CultureInfo.InvariantCulture)

            m_dtICMS("pICMSST") = pNotaFiscal.ItensNF(piItem).N10e_pICMSST.ToString(CultureInfo.InvariantCulture)

            m_dtICMS("vICMSST") = pNotaFiscal.ItensNF(piItem).N10e_vICMSST.ToString(CultureInfo.InvariantCulture)

            ' The FCP base gates all three FCP columns. With vBCFCPST = 0 and pFCPST = 2, nothing
            ' is written. Any positive base writes the rate and value too, even if those are zero.
            If pNotaFiscal.ItensNF(piItem).N10e_vBCFCPST > 0 Then
                m_dtICMS("vBCFCPST") = pNotaFiscal.ItensNF(piItem).N10e_vBCFCPST.ToString(CultureInfo.InvariantCulture)
                m_dtICMS("pFCPST") = pNotaFiscal.ItensNF(piItem).N10e_pFCPST.ToString(CultureInfo.InvariantCulture)
                m_dtICMS("vFCPST") = pNotaFiscal.ItensNF(piItem).N10e_vFCPST.ToString(CultureInfo.InvariantCulture)
            End If

            ' Unlike ConverteN10h_XML, the credit fields here are written unconditionally, so a
            ' zero credit is stored as "0".
            m_dtICMS("pCredSN") = pNotaFiscal.ItensNF(piItem).N10e_pCredSN.ToString(CultureInfo.InvariantCulture)

            m_dtICMS("vCredICMSSN") = pNotaFiscal.ItensNF(piItem).N10e_vCredICMSSN.ToString(CultureInfo.InvariantCulture)

            ' Adding the row commits it to the table; if the table rejects the row, the exception
            ' is raised here and wrapped below.
            pdsNFe.Tables.Item("ICMSSN201").Rows.Add(m_dtICMS)

        Catch ex As Exception

            ' Err reflects the exception caught by this block. Only the original message text is
            ' carried into the new exception, prefixed with the method name so callers can tell
            ' which group failed.
            Throw New System.Exception("Sub: ConverteN10e_XML - Número: " & Err.Number & " - Descrição: " + ex.Message)

        End Try
    End Sub


    ''' <summary>
    ''' Same layout and gating as ConverteN10e_XML, but for ICMSSN202 and without the pCredSN and
    ''' vCredICMSSN credit fields.
    ''' </summary>
    Private Sub ConverteN10f_XML(ByVal pNotaFiscal As Modelos.NotaFiscalInfo, ByVal pdsNFe As DataSet, ByVal piItem As Integer)
        Try

            Dim m_dtICMS As DataRow = pdsNFe.Tables.Item("ICMSSN202").NewRow

            m_dtICMS("ICMS_Id") = piItem

            m_dtICMS("orig") = pNotaFiscal.ItensNF(piItem).N10f_orig

            m_dtICMS("CSOSN") = pNotaFiscal.ItensNF(piItem).N10f_CSOSN

            m_dtICMS("modBCST") = pNotaFiscal.ItensNF(piItem).N10f_modBCST

            If pNotaFiscal.ItensNF(piItem).N10f_pMVAST > 0 Then
                m_dtICMS("pMVAST") = pNotaFiscal.ItensNF(piItem).N10f_pMVAST.ToString(CultureInfo.InvariantCulture)
            End If

            If pNotaFiscal.ItensNF(piItem).N10f_pRedBCST > 0 Then
                m_dtICMS("pRedBCST") = pNotaFiscal.ItensNF(piItem).N10f_pRedBCST.ToString(CultureInfo.InvariantCulture)
            End If

            m_dtICMS("vBCST") = pNotaFiscal.ItensNF(piItem).N10f_vBCST.ToString(CultureInfo.InvariantCulture)

            m_dtICMS("pICMSST") = pNotaFiscal.ItensNF(piItem).N10f_pICMSST.ToString(CultureInfo.InvariantCulture)

            m_dtICMS("vICMSST") = pNotaFiscal.ItensNF(piItem).N10f_vICMSST.ToString(CultureInfo.InvariantCulture)

            ' Same gate as in ConverteN10e_XML: a positive vBCFCPST writes all three FCP columns,
            ' otherwise none of them is written.
            If pNotaFiscal.ItensNF(piItem).N10f_vBCFCPST > 0 Then
                m_dtICMS("vBCFCPST") = pNotaFiscal.ItensNF(piItem).N10f_vBCFCPST.ToString(CultureInfo.InvariantCulture)
                m_dtICMS("pFCPST") = pNotaFiscal.ItensNF(piItem).N10f_pFCPST.ToString(CultureInfo.InvariantCulture)
                m_dtICMS("vFCPST") = pNotaFiscal.ItensNF(piItem).N10f_vFCPST.ToString(CultureInfo.InvariantCulture)
            End If

            pdsNFe.Tables.Item("ICMSSN202").Rows.Add(m_dtICMS)

        Catch ex As Exception

            Throw New System.Exception("Sub: ConverteN10f_XML - Número: " & Err.Number & " - Descrição: " + ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Fills ICMSSN500 with origin and CSOSN, then adds several optional groups, each written only
    ''' when its gating value is positive; no other column is required here.
    ''' </summary>
    Private Sub ConverteN10g_XML(ByVal pNotaFiscal As Modelos.NotaFiscalInfo, ByVal pdsNFe As DataSet, ByVal piItem As Integer)
        Try

            Dim m_dtICMS As DataRow = pdsNFe.Tables.Item("ICMSSN500").NewRow

            m_dtICMS("ICMS_Id") = piItem

            m_dtICMS("orig") = pNotaFiscal.ItensNF(piItem).N10g_orig

            m_dtICMS("CSOSN") = pNotaFiscal.ItensNF(piItem).N10g_CSOSN

            ' Each retained-ST value is tested on its own, so vBCSTRet can be present while pST is
            ' absent. For example, vBCSTRet = 100 and pST = 0 writes only vBCSTRet.
            If pNotaFiscal.ItensNF(piItem).N10g_vBCSTRet > 0 Then
                m_dtICMS("vBCSTRet") = pNotaFiscal.ItensNF(piItem).N10g_vBCSTRet.ToString(CultureInfo.InvariantCulture)
            End If

            If pNotaFiscal.ItensNF(piItem).N10g_pST > 0 Then
                m_dtICMS("pST") = pNotaFiscal.ItensNF(piItem).N10g_pST.ToString(CultureInfo.InvariantCulture)
            End If

            If pNotaFiscal.ItensNF(piItem).N10g_vICMSSubstituto > 0 Then
                m_dtICMS("vICMSSubstituto") = pNotaFiscal.ItensNF(piItem).N10g_vICMSSubstituto.ToString(CultureInfo.InvariantCulture)
            End If

            If pNotaFiscal.ItensNF(piItem).N10g_vICMSSTRet > 0 Then
                m_dtICMS("vICMSSTRet") = pNotaFiscal.ItensNF(piItem).N10g_vICMSSTRet.ToString(CultureInfo.InvariantCulture)
            End If

            ' The retained FCP trio is gated by its base alone, like the FCP block in
            ' ConverteN10e_XML.
            If pNotaFiscal.ItensNF(piItem).N10g_vBCFCPSTRet > 0 Then
                m_dtICMS("vBCFCPSTRet") = pNotaFiscal.ItensNF(piItem).N10g_vBCFCPSTRet.ToString(CultureInfo.InvariantCulture)
                m_dtICMS("pFCPSTRet") = pNotaFiscal.ItensNF(piItem).N10g_pFCPSTRet.ToString(CultureInfo.InvariantCulture)
                m_dtICMS("vFCPSTRet") = pNotaFiscal.ItensNF(piItem).N10g_vFCPSTRet.ToString(CultureInfo.InvariantCulture)
            End If

            ' vBCEfet gates four columns, including pRedBCEfet, which is written even when zero as
            ' long as the effective base is positive.
            If pNotaFiscal.ItensNF(piItem).N10g_vBCEfet > 0 Then
                m_dtICMS("pRedBCEfet") = pNotaFiscal.ItensNF(piItem).N10g_pRedBCEfet.ToString(CultureInfo.InvariantCulture)
                m_dtICMS("vBCEfet") = pNotaFiscal.ItensNF(piItem).N10g_vBCEfet.ToString(CultureInfo.InvariantCulture)
                m_dtICMS("pICMSEfet") = pNotaFiscal.ItensNF(piItem).N10g_pICMSEfet.ToString(CultureInfo.InvariantCulture)
                m_dtICMS("vICMSEfet") = pNotaFiscal.ItensNF(piItem).N10g_vICMSEfet.ToString(CultureInfo.InvariantCulture)
            End If

            pdsNFe.Tables.Item("ICMSSN500").Rows.Add(m_dtICMS)

        Catch ex As Exception

            Throw New System.Exception("Sub: ConverteN10g_XML - Número: " & Err.Number & " - Descrição: " + ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Fills ICMSSN900, the most open variant. The own-ICMS block, the ST block and the credit pair
    ''' are each optional and decided independently, so a row can hold any combination of them
    ''' besides orig and CSOSN.
    ''' </summary>
    Private Sub ConverteN10h_XML(ByVal pNotaFiscal As Modelos.NotaFiscalInfo, ByVal pdsNFe As DataSet, ByVal piItem As Integer)
        Try

            Dim m_dtICMS As DataRow = pdsNFe.Tables.Item("ICMSSN900").NewRow

            m_dtICMS("ICMS_Id") = piItem

            m_dtICMS("orig") = pNotaFiscal.ItensNF(piItem).N10h_orig

            m_dtICMS("CSOSN") = pNotaFiscal.ItensNF(piItem).N10h_CSOSN

            ' The own-ICMS block is written only when modBC converts to a non-empty string. Inside
            ' it, vBC, pICMS and vICMS are always set, and pRedBC only when positive.
            If Not pNotaFiscal.ItensNF(piItem).N10h_modBC.ToString(CultureInfo.InvariantCulture) = String.Empty Then

                m_dtICMS("modBC") = pNotaFiscal.ItensNF(piItem).N10h_modBC

                m_dtICMS("vBC") = pNotaFiscal.ItensNF(piItem).N10h_vBC.ToString(CultureInfo.InvariantCulture)

                If pNotaFiscal.ItensNF(piItem).N10h_pRedBC > 0 Then
                    m_dtICMS("pRedBC") = pNotaFiscal.ItensNF(piItem).N10h_pRedBC.ToString(CultureInfo.InvariantCulture)
                End If

                m_dtICMS("pICMS") = pNotaFiscal.ItensNF(piItem).N10h_pICMS.ToString(CultureInfo.InvariantCulture)

                m_dtICMS("vICMS") = pNotaFiscal.ItensNF(piItem).N10h_vICMS.ToString(CultureInfo.InvariantCulture)

            End If

            ' The ST block follows the same pattern, keyed on modBCST. Inside it, pMVAST, pRedBCST
            ' and the FCP trio are each still gated by a positive value.
            If Not pNotaFiscal.ItensNF(piItem).N10h_modBCST.ToString(CultureInfo.InvariantCulture) = String.Empty Then

                m_dtICMS("modBCST") = pNotaFiscal.ItensNF(piItem).N10h_modBCST

                If pNotaFiscal.ItensNF(piItem).N10h_pMVAST > 0 Then
                    m_dtICMS("pMVAST") = pNotaFiscal.ItensNF(piItem).N10h_pMVAST.ToString(CultureInfo.InvariantCulture)
                End If

                If pNotaFiscal.ItensNF(piItem).N10h_pRedBCST > 0 Then
                    m_dtICMS("pRedBCST") = pNotaFiscal.ItensNF(piItem).N10h_pRedBCST.ToString(CultureInfo.InvariantCulture)
                End If

                m_dtICMS("vBCST") = pNotaFiscal.ItensNF(piItem).N10h_vBCST.ToString(CultureInfo.InvariantCulture)

                m_dtICMS("pICMSST") = pNotaFiscal.ItensNF(piItem).N10h_pICMSST.ToString(CultureInfo.InvariantCulture)

                m_dtICMS("vICMSST") = pNotaFiscal.ItensNF(piItem).N10h_vICMSST.ToString(CultureInfo.InvariantCulture)

                If pNotaFiscal.ItensNF(piItem).N10h_vBCFCPST > 0 Then
                    m_dtICMS("vBCFCPST") = pNotaFiscal.ItensNF(piItem).N10h_vBCFCPST.ToString(CultureInfo.InvariantCulture)
                    m_dtICMS("pFCPST") = pNotaFiscal.ItensNF(piItem).N10h_pFCPST.ToString(CultureInfo.InvariantCulture)
                    m_dtICMS("vFCPST") = pNotaFiscal.ItensNF(piItem).N10h_vFCPST.ToString(CultureInfo.InvariantCulture)
                End If

            End If

            ' Both credit values must be positive for either to be written. For example, with
            ' pCredSN = 1.25 and vCredICMSSN = 0, neither column is written.
            If pNotaFiscal.ItensNF(piItem).N10h_pCredSN > 0 And pNotaFiscal.ItensNF(piItem).N10h_vCredICMSSN > 0 Then
                m_dtICMS("pCredSN") = pNotaFiscal.ItensNF(piItem).N10h_pCredSN.ToString(CultureInfo.InvariantCulture)

                m_dtICMS("vCredICMSSN") = pNotaFiscal.ItensNF(piItem).N10h_vCredICMSSN.ToString(CultureInfo.InvariantCulture)
            End If

            pdsNFe.Tables.Item("ICMSSN900").Rows.Add(m_dtICMS)

        Catch ex As Exception

            Throw New System.Exception("Sub: ConverteN10h_XML - Número: " & Err.Number & " - Descrição: " + ex.Message)

        End Try
    End Sub

#End Region

#Region "Grupo O IPI"

    ''' <summary>
    ''' Builds the parent IPI row, with imposto_Id and IPI_Id both set to the item index. The
    ''' IPITrib and IPINT rows written by ConverteO07_XML and ConverteO08_XML carry the same IPI_Id
    ''' value.
    ''' </summary>
    Private Sub ConverteO_XML(ByVal pNotaFiscal As Modelos.NotaFiscalInfo, ByVal pdsNFe As DataSet, ByVal piItem As Integer)
        Try

            Dim m_dtIPI As DataRow = pdsNFe.Tables.Item("IPI").NewRow

            m_dtIPI("imposto_Id") = piItem

            m_dtIPI("IPI_Id") = piItem

            ' Empty strings leave the producer and seal-code columns unassigned. cEnq has no such
            ' check and is always copied.
            If pNotaFiscal.ItensNF(piItem).O_CNPJProd <> String.Empty Then
                m_dtIPI("CNPJProd") = pNotaFiscal.ItensNF(piItem).O_CNPJProd
            End If

            If pNotaFiscal.ItensNF(piItem).O_cSelo <> String.Empty Then
                m_dtIPI("cSelo") = pNotaFiscal.ItensNF(piItem).O_cSelo
            End If

            ' A seal quantity of zero or less is treated as no quantity, so the column is left
            ' unassigned.
            If pNotaFiscal.ItensNF(piItem).O_qSelo > 0 Then
                m_dtIPI("qSelo") = pNotaFiscal.ItensNF(piItem).O_qSelo
            End If

            m_dtIPI("cEnq") = pNotaFiscal.ItensNF(piItem).O_cEnq

            pdsNFe.Tables.Item("IPI").Rows.Add(m_dtIPI)

        Catch ex As Exception

            Throw New System.Exception("Sub: ConverteO_XML - Número: " & Err.Number & " - Descrição: " + ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Builds the IPITrib row. CST and vIPI are always written. The base-and-rate pair is added
    ''' when O10_Grupo is non-empty and the unit pair when O11_Grupo is non-empty; both pairs are
    ''' written if both markers are set.
    ''' </summary>
    Private Sub ConverteO07_XML(ByVal pNotaFiscal As Modelos.NotaFiscalInfo, ByVal pdsNFe As DataSet, ByVal piItem As Integer)
        Try

            Dim m_dtIPI As DataRow = pdsNFe.Tables.Item("IPITrib").NewRow

            m_dtIPI("IPI_Id") = piItem

            ' Pads CST to two characters: it prefixes "00", then starts the cut at the value's own
            ' length and keeps two characters, which are always the last two. For example, 1 gives
            ' "001" and becomes "01", 50 gives "0050" and stays "50", and 123 gives "00123" and
            ' becomes "23".
            m_dtIPI("CST") = Convert.ToString("00" & Convert.ToString(pNotaFiscal.ItensNF(piItem).O07_CST)).Substring(Convert.ToString(pNotaFiscal.ItensNF(piItem).O07_CST).ToString.Length, 2)

            m_dtIPI("vIPI") = pNotaFiscal.ItensNF(piItem).O07_vIPI.ToString(CultureInfo.InvariantCulture)

            ' Only the marker's emptiness is tested, not the values, so a set marker with zero
            ' amounts still writes "0" for vBC and pIPI.
            If pNotaFiscal.ItensNF(piItem).O10_Grupo <> String.Empty Then

                m_dtIPI("vBC") = pNotaFiscal.ItensNF(piItem).O10_vBC.ToString(CultureInfo.InvariantCulture)

                m_dtIPI("pIPI") = pNotaFiscal.ItensNF(piItem).O10_pIPI.ToString(CultureInfo.InvariantCulture)

            End If

            ' The per-unit pair is independent of the O10 check above, so setting both markers
            ' writes vBC, pIPI, qUnid and vUnid into the same row.
            If pNotaFiscal.ItensNF(piItem).O11_Grupo <> String.Empty Then

                m_dtIPI("qUnid") = pNotaFiscal.ItensNF(piItem).O11_qUnid.ToString(CultureInfo.InvariantCulture)

                m_dtIPI("vUnid") = pNotaFiscal.ItensNF(piItem).O11_vUnid.ToString(CultureInfo.InvariantCulture)

            End If

            pdsNFe.Tables.Item("IPITrib").Rows.Add(m_dtIPI)

        Catch ex As Exception

            Throw New System.Exception("Sub: ConverteO07_XML - Número: " & Err.Number & " - Descrição: " + ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Builds the IPINT row, which holds only the id and the CST, padded the same way as in
    ''' ConverteO07_XML.
    ''' </summary>
    Private Sub ConverteO08_XML(ByVal pNotaFiscal As Modelos.NotaFiscalInfo, ByVal pdsNFe As DataSet, ByVal piItem As Integer)
        Try

            Dim m_dtIPI As DataRow = pdsNFe.Tables.Item("IPINT").NewRow

            m_dtIPI("IPI_Id") = piItem

            m_dtIPI("CST") = Convert.ToString("00" & Convert.ToString(pNotaFiscal.ItensNF(piItem).O08_CST)).Substring(Convert.ToString(pNotaFiscal.ItensNF(piItem).O08_CST).ToString.Length, 2)

            pdsNFe.Tables.Item("IPINT").Rows.Add(m_dtIPI)

        Catch ex As Exception

            Throw New System.Exception("Sub: ConverteO08_XML - Número: " & Err.Number & " - Descrição: " + ex.Message)

        End Try
    End Sub

#End Region

#Region "Grupo P Imposto de Importação"

    ''' <summary>
    ''' All four import-tax values are written unconditionally, so zeros are stored as "0" rather
    ''' than left at the column default.
    ''' </summary>
    Private Sub ConverteP_XML(ByVal pNotaFiscal As Modelos.NotaFiscalInfo, ByVal pdsNFe As DataSet, ByVal piItem As Integer)
        Try

            Dim m_dtII As DataRow = pdsNFe.Tables.Item("II").NewRow

            m_dtII("imposto_Id") = piItem

            m_dtII("vBC") = pNotaFiscal.ItensNF(piItem).P_vBC.ToString(CultureInfo.InvariantCulture)

            m_dtII("vDespAdu") = pNotaFiscal.ItensNF(piItem).P_vDespAdu.ToString(CultureInfo.InvariantCulture)

            m_dtII("vII") = pNotaFiscal.ItensNF(piItem).P_vII.ToString(CultureInfo.InvariantCulture)

            m_dtII("vIOF") = pNotaFiscal.ItensNF(piItem).P_vIOF.ToString(CultureInfo.InvariantCulture)

            pdsNFe.Tables.Item("II").Rows.Add(m_dtII)

        Catch ex As Exception

            Throw New System.Exception("Sub: ConverteP_XML - Número: " & Err.Number & " - Descrição: " + ex.Message)

        End Try
    End Sub

#End Region

#Region "Grupo Q PIS"

    ''' <summary>
    ''' Writes only the two ids of the PIS parent row. The CST and amounts go into PISAliq, PISQtde
    ''' or PISNT through ConverteQ02_XML, ConverteQ03_XML or ConverteQ04_XML, whose rows use the
    ''' same PIS_Id value.
    ''' </summary>
    Private Sub ConverteQ_XML(ByVal pNotaFiscal As Modelos.NotaFiscalInfo, ByVal pdsNFe As DataSet, ByVal piItem As Integer)
        Try

            Dim m_dtPIS As DataRow = pdsNFe.Tables.Item("PIS").NewRow

            m_dtPIS("imposto_Id") = piItem
            m_dtPIS("PIS_Id") = piItem

            pdsNFe.Tables.Item("PIS").Rows.Add(m_dtPIS)

        Catch ex As Exception

            Throw New System.Exception("Sub: ConverteQ_XML - Número: " & Err.Number & " - Descrição: " + ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Rate-based PIS: the base, percentage and value are copied as they stand, with no zero
    ''' checks, alongside the padded CST.
    ''' </summary>
    Private Sub ConverteQ02_XML(ByVal pNotaFiscal As Modelos.NotaFiscalInfo, ByVal pdsNFe As DataSet, ByVal piItem As Integer)
        Try

            Dim m_dtPIS As DataRow = pdsNFe.Tables.Item("PISAliq").NewRow

            m_dtPIS("PIS_Id") = piItem

            ' Same "00" prefix and last-two-characters cut as the IPI methods, so a CST of 1 is
            ' stored as "01".
            m_dtPIS("CST") = Convert.ToString("00" & Convert.ToString(pNotaFiscal.ItensNF(piItem).Q02_CST)).Substring(Convert.ToString(pNotaFiscal.ItensNF(piItem).Q02_CST).ToString.Length, 2)

            m_dtPIS("vBC") = pNotaFiscal.ItensNF(piItem).Q02_vBC.ToString(CultureInfo.InvariantCulture)

            m_dtPIS("pPIS") = pNotaFiscal.ItensNF(piItem).Q02_pPIS.ToString(CultureInfo.InvariantCulture)

            m_dtPIS("vPIS") = pNotaFiscal.ItensNF(piItem).Q02_vPIS.ToString(CultureInfo.InvariantCulture)

            pdsNFe.Tables.Item("PISAliq").Rows.Add(m_dtPIS)

        Catch ex As Exception

            Throw New System.Exception("Sub: ConverteQ02_XML - Número: " & Err.Number & " - Descrição: " + ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Quantity-based PIS: the quantity base and the amount per unit take the place of the value
    ''' base and percentage used in ConverteQ02_XML.
    ''' </summary>
    Private Sub ConverteQ03_XML(ByVal pNotaFiscal As Modelos.NotaFiscalInfo, ByVal pdsNFe As DataSet, ByVal piItem As Integer)
        Try

            Dim m_dtPIS As DataRow = pdsNFe.Tables.Item("PISQtde").NewRow

            m_dtPIS("PIS_Id") = piItem

            m_dtPIS("CST") = Convert.ToString("00" & Convert.ToString(pNotaFiscal.ItensNF(piItem).Q03_CST)).Substring(Convert.ToString(pNotaFiscal.ItensNF(piItem).Q03_CST).ToString.Length, 2)

            m_dtPIS("qBCProd") = pNotaFiscal.ItensNF(piItem).Q03_qBCProd.ToString(CultureInfo.InvariantCulture)

            m_dtPIS("vAliqProd") = pNotaFiscal.ItensNF(piItem).Q03_vAliqProd.ToString(CultureInfo.InvariantCulture)

            m_dtPIS("vPIS") = pNotaFiscal.ItensNF(piItem).Q03_vPIS.ToString(CultureInfo.InvariantCulture)

            pdsNFe.Tables.Item("PISQtde").Rows.Add(m_dtPIS)

        Catch ex As Exception

            Throw New System.Exception("Sub: ConverteQ03_XML - Número: " & Err.Number & " - Descrição: " + ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Non-taxed PIS: as with IPINT, only PIS_Id and the two-character CST are stored.
    ''' </summary>
    Private Sub ConverteQ04_XML(ByVal pNotaFiscal As Modelos.NotaFiscalInfo, ByVal pdsNFe As DataSet, ByVal piItem As Integer)
        Try

            Dim m_dtPIS As DataRow = pdsNFe.Tables.Item("PISNT").NewRow

            m_dtPIS("PIS_Id") = piItem

            m_dtPIS("CST") = Convert.ToString("00" & Convert.ToString(pNotaFiscal.ItensNF(piItem).Q04_CST)).Substring(Convert.ToString(pNotaFiscal.ItensNF(piItem).Q04_CST).ToString.Length, 2)

            pdsNFe.Tables.Item("PISNT").Rows.Add(m_dtPIS)

        Catch ex As Exception

            Throw New System.Exception("Sub: ConverteQ04_XML - Número: " & Err.Number & " - Descrição: " + ex.Message)

        End Try
    End Sub


#End Region

End Class
