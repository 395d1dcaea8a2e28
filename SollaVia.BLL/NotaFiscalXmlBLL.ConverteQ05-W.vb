' Fills the tax tables of a DataSet laid out like the invoice XML, adding one row per table for
' item piItem of pNotaFiscal.ItensNF. The tables covered are PIS other and PIS ST, COFINS and its
' CST variants, COFINS ST, ISSQN, returned-tax amounts, the IBS/CBS group tree and the invoice
' total. Each method uses piItem as the foreign-key value that nests its row under that item's
' parent rows, and turns numbers into invariant-culture text. Optional subgroups are written only
' when the item's matching _Grupo string is non-empty or when a value is above zero. Where a child
' row needs a parent key the code does not set itself, the parent row is added first and its key
' is read back afterwards.
Imports System.Xml
Imports System.Xml.XPath
Imports SollaVia.DAL
Imports SollaVia.Modelos
Partial Public Class NotaFiscalXmlBLL

#Region "Método de gerar arquivo XML"

    ''' <summary>
    ''' Builds the PISOutr row for the item, keyed by PIS_Id so it sits under the PIS row with the
    ''' same number. vPIS is always written. vBC and pPIS depend on Q07_Grupo, and qBCProd and
    ''' vAliqProd depend on Q10_Grupo. The two checks are separate Ifs, so one base, both or neither
    ''' may be filled. CST is copied as is, unlike ConverteS02 to S04, which pad it to two digits.
    ''' </summary>
    Private Sub ConverteQ05_XML(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet, ByVal piItem As Integer)
        Try
            Dim drNFe As DataRow = pdsNFe.Tables("PISOutr").NewRow
            drNFe("PIS_Id") = piItem
            drNFe("CST") = pNotaFiscal.ItensNF(piItem).Q05_CST
            ' InvariantCulture always uses a dot as the decimal separator, whatever the machine's
            ' regional settings, so 1234.56 is stored as "1234.56" and never as "1234,56".
            drNFe("vPIS") = pNotaFiscal.ItensNF(piItem).Q05_vPIS.ToString(System.Globalization.CultureInfo.InvariantCulture)
            If pNotaFiscal.ItensNF(piItem).Q07_Grupo <> String.Empty Then
                drNFe("vBC") = pNotaFiscal.ItensNF(piItem).Q07_vBC.ToString(System.Globalization.CultureInfo.InvariantCulture)
                drNFe("pPIS") = pNotaFiscal.ItensNF(piItem).Q07_pPIS.ToString(System.Globalization.CultureInfo.InvariantCulture)
            End If
            If pNotaFiscal.ItensNF(piItem).Q10_Grupo <> String.Empty Then
                drNFe("qBCProd") = pNotaFiscal.ItensNF(piItem).Q10_qBCProd.ToString(System.Globalization.CultureInfo.InvariantCulture)
                drNFe("vAliqProd") = pNotaFiscal.ItensNF(piItem).Q10_vAliqProd.ToString(System.Globalization.CultureInfo.InvariantCulture)
            End If
            ' The row joins the table only after every column is set, so if any property read or
            ' conversion above throws, nothing is added to PISOutr.
            pdsNFe.Tables("PISOutr").Rows.Add(drNFe)
        Catch ex As Exception
            ' Rethrows as a plain Exception whose message holds the method name, Err.Number and
            ' the original message text. The caught exception is not passed on as InnerException,
            ' so only its message survives.
            Throw New Exception("Sub: ConverteQ05_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same shape as ConverteQ05 but for PISST, which is keyed by imposto_Id and so nests directly
    ''' under the item's imposto row. It has no CST column. R02_Grupo controls vBC and pPIS, and
    ''' R04_Grupo controls qBCProd and vAliqProd.
    ''' </summary>
    Private Sub ConverteR_XML(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet, ByVal piItem As Integer)
        Try
            Dim drNFe As DataRow = pdsNFe.Tables("PISST").NewRow
            drNFe("imposto_Id") = piItem
            drNFe("vPIS") = pNotaFiscal.ItensNF(piItem).R_vPIS.ToString(System.Globalization.CultureInfo.InvariantCulture)
            If pNotaFiscal.ItensNF(piItem).R02_Grupo <> String.Empty Then
                drNFe("vBC") = pNotaFiscal.ItensNF(piItem).R02_vBC.ToString(System.Globalization.CultureInfo.InvariantCulture)
                drNFe("pPIS") = pNotaFiscal.ItensNF(piItem).R02_pPIS.ToString(System.Globalization.CultureInfo.InvariantCulture)
            End If
            If pNotaFiscal.ItensNF(piItem).R04_Grupo <> String.Empty Then
                drNFe("qBCProd") = pNotaFiscal.ItensNF(piItem).R04_qBCProd.ToString(System.Globalization.CultureInfo.InvariantCulture)
                drNFe("vAliqProd") = pNotaFiscal.ItensNF(piItem).R04_vAliqProd.ToString(System.Globalization.CultureInfo.InvariantCulture)
            End If
            pdsNFe.Tables("PISST").Rows.Add(drNFe)
        Catch ex As Exception
            Throw New Exception("Sub: ConverteR_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Creates the COFINS container row, which sets no tax values and never reads pNotaFiscal.
    ''' imposto_Id = piItem places it under the item's imposto row. COFINS_Id = piItem is the value
    ''' that the COFINSAliq, COFINSQtde, COFINSNT and COFINSOutr rows below write into their own
    ''' COFINS_Id to point back at it.
    ''' </summary>
    Private Sub ConverteS_XML(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet, ByVal piItem As Integer)
        Try
            Dim drNFe As DataRow = pdsNFe.Tables("COFINS").NewRow
            drNFe("imposto_Id") = piItem
            drNFe("COFINS_Id") = piItem
            pdsNFe.Tables("COFINS").Rows.Add(drNFe)
        Catch ex As Exception
            Throw New Exception("Sub: ConverteS_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Rate-based COFINS: CST, base, percentage and amount are all written unconditionally, with no
    ''' _Grupo checks.
    ''' </summary>
    Private Sub ConverteS02_XML(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet, ByVal piItem As Integer)
        Try
            Dim drNFe As DataRow = pdsNFe.Tables("COFINSAliq").NewRow
            drNFe("COFINS_Id") = piItem
            ' Left-pads CST to two characters by prefixing "00" and taking the 2 characters that
            ' start at the original length. "1" becomes "001" and Substring(1, 2) gives "01"; "50"
            ' becomes "0050" and Substring(2, 2) gives "50". A three-character value keeps only
            ' its last two characters.
            drNFe("CST") = Convert.ToString("00" & Convert.ToString(pNotaFiscal.ItensNF(piItem).S02_CST)).Substring(Convert.ToString(pNotaFiscal.ItensNF(piItem).S02_CST).ToString.Length, 2)
            drNFe("vBC") = pNotaFiscal.ItensNF(piItem).S02_vBC.ToString(System.Globalization.CultureInfo.InvariantCulture)
            drNFe("pCOFINS") = pNotaFiscal.ItensNF(piItem).S02_pCOFINS.ToString(System.Globalization.CultureInfo.InvariantCulture)
            drNFe("vCOFINS") = pNotaFiscal.ItensNF(piItem).S02_vCOFINS.ToString(System.Globalization.CultureInfo.InvariantCulture)
            pdsNFe.Tables("COFINSAliq").Rows.Add(drNFe)
        Catch ex As Exception
            Throw New Exception("Sub: ConverteS02_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Quantity-based COFINS: quantity base, per-unit value and amount are always written, with the
    ''' same two-digit CST padding as ConverteS02.
    ''' </summary>
    Private Sub ConverteS03_XML(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet, ByVal piItem As Integer)
        Try
            Dim drNFe As DataRow = pdsNFe.Tables("COFINSQtde").NewRow
            drNFe("COFINS_Id") = piItem
            drNFe("CST") = Convert.ToString("00" & Convert.ToString(pNotaFiscal.ItensNF(piItem).S03_CST)).Substring(Convert.ToString(pNotaFiscal.ItensNF(piItem).S03_CST).ToString.Length, 2)
            drNFe("qBCProd") = pNotaFiscal.ItensNF(piItem).S03_qBCProd.ToString(System.Globalization.CultureInfo.InvariantCulture)
            drNFe("vAliqProd") = pNotaFiscal.ItensNF(piItem).S03_vAliqProd.ToString(System.Globalization.CultureInfo.InvariantCulture)
            drNFe("vCOFINS") = pNotaFiscal.ItensNF(piItem).S03_vCOFINS.ToString(System.Globalization.CultureInfo.InvariantCulture)
            pdsNFe.Tables("COFINSQtde").Rows.Add(drNFe)
        Catch ex As Exception
            Throw New Exception("Sub: ConverteS03_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Non-taxed COFINS carries only the item key and the padded CST.
    ''' </summary>
    Private Sub ConverteS04_XML(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet, ByVal piItem As Integer)
        Try
            Dim drNFe As DataRow = pdsNFe.Tables("COFINSNT").NewRow
            drNFe("COFINS_Id") = piItem
            drNFe("CST") = Convert.ToString("00" & Convert.ToString(pNotaFiscal.ItensNF(piItem).S04_CST)).Substring(Convert.ToString(pNotaFiscal.ItensNF(piItem).S04_CST).ToString.Length, 2)
            pdsNFe.Tables("COFINSNT").Rows.Add(drNFe)
        Catch ex As Exception
            Throw New Exception("Sub: ConverteS04_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors ConverteQ05 for COFINSOutr. vCOFINS is always set. S07_Grupo controls the rate pair
    ''' and S09_Grupo the quantity pair, independently. CST is written unpadded here.
    ''' </summary>
    Private Sub ConverteS05_XML(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet, ByVal piItem As Integer)
        Try
            Dim drNFe As DataRow = pdsNFe.Tables("COFINSOutr").NewRow
            drNFe("COFINS_Id") = piItem
            drNFe("CST") = pNotaFiscal.ItensNF(piItem).S05_CST
            drNFe("vCOFINS") = pNotaFiscal.ItensNF(piItem).S05_vCOFINS.ToString(System.Globalization.CultureInfo.InvariantCulture)
            If pNotaFiscal.ItensNF(piItem).S07_Grupo <> String.Empty Then
                drNFe("vBC") = pNotaFiscal.ItensNF(piItem).S07_vBC.ToString(System.Globalization.CultureInfo.InvariantCulture)
                drNFe("pCOFINS") = pNotaFiscal.ItensNF(piItem).S07_pCOFINS.ToString(System.Globalization.CultureInfo.InvariantCulture)
            End If
            If pNotaFiscal.ItensNF(piItem).S09_Grupo <> String.Empty Then
                drNFe("qBCProd") = pNotaFiscal.ItensNF(piItem).S09_qBCProd.ToString(System.Globalization.CultureInfo.InvariantCulture)
                drNFe("vAliqProd") = pNotaFiscal.ItensNF(piItem).S09_vAliqProd.ToString(System.Globalization.CultureInfo.InvariantCulture)
            End If
            pdsNFe.Tables("COFINSOutr").Rows.Add(drNFe)
        Catch ex As Exception
            Throw New Exception("Sub: ConverteS05_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' COFINSST row nested directly under imposto, following the PISST pattern. T02_Grupo adds vBC
    ''' and pCOFINS, and T04_Grupo adds qBCProd and vAliqProd.
    ''' </summary>
    Private Sub ConverteT_XML(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet, ByVal piItem As Integer)
        Try
            Dim drNFe As DataRow = pdsNFe.Tables("COFINSST").NewRow
            drNFe("imposto_Id") = piItem
            drNFe("vCOFINS") = pNotaFiscal.ItensNF(piItem).T_vCOFINS.ToString(System.Globalization.CultureInfo.InvariantCulture)
            If pNotaFiscal.ItensNF(piItem).T02_Grupo <> String.Empty Then
                drNFe("vBC") = pNotaFiscal.ItensNF(piItem).T02_vBC.ToString(System.Globalization.CultureInfo.InvariantCulture)
                drNFe("pCOFINS") = pNotaFiscal.ItensNF(piItem).T02_pCOFINS.ToString(System.Globalization.CultureInfo.InvariantCulture)
            End If
            If pNotaFiscal.ItensNF(piItem).T04_Grupo <> String.Empty Then
                drNFe("qBCProd") = pNotaFiscal.ItensNF(piItem).T04_qBCProd.ToString(System.Globalization.CultureInfo.InvariantCulture)
                drNFe("vAliqProd") = pNotaFiscal.ItensNF(piItem).T04_vAliqProd.ToString(System.Globalization.CultureInfo.InvariantCulture)
            End If
            pdsNFe.Tables("COFINSST").Rows.Add(drNFe)
        Catch ex As Exception
            Throw New Exception("Sub: ConverteT_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' ISSQN row for the item. vBC, vAliq, vISSQN, cMunFG, cListServ, indISS and indIncentivo are
    ''' always written. The remaining columns are set only when their source holds a value, so unset
    ''' ones stay DBNull on the row.
    ''' </summary>
    Private Sub ConverteU_XML(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet, ByVal piItem As Integer)
        Try
            Dim drNFe As DataRow = pdsNFe.Tables("ISSQN").NewRow
            drNFe("imposto_Id") = piItem
            drNFe("vBC") = pNotaFiscal.ItensNF(piItem).U_vBC.ToString(System.Globalization.CultureInfo.InvariantCulture)
            drNFe("vAliq") = pNotaFiscal.ItensNF(piItem).U_vAliq.ToString(System.Globalization.CultureInfo.InvariantCulture)
            drNFe("vISSQN") = pNotaFiscal.ItensNF(piItem).U_vISSQN.ToString(System.Globalization.CultureInfo.InvariantCulture)
            drNFe("cMunFG") = pNotaFiscal.ItensNF(piItem).U_cMunFG
            drNFe("cListServ") = pNotaFiscal.ItensNF(piItem).U_cListServ
            ' Each of these five amounts is stored only when greater than zero; zero or a negative
            ' value leaves the column DBNull rather than writing 0.
            If pNotaFiscal.ItensNF(piItem).U_vDeducao > 0 Then drNFe("vDeducao") = pNotaFiscal.ItensNF(piItem).U_vDeducao.ToString(System.Globalization.CultureInfo.InvariantCulture)
            If pNotaFiscal.ItensNF(piItem).U_vOutro > 0 Then drNFe("vOutro") = pNotaFiscal.ItensNF(piItem).U_vOutro.ToString(System.Globalization.CultureInfo.InvariantCulture)
            If pNotaFiscal.ItensNF(piItem).U_vDescIncond > 0 Then drNFe("vDescIncond") = pNotaFiscal.ItensNF(piItem).U_vDescIncond.ToString(System.Globalization.CultureInfo.InvariantCulture)
            If pNotaFiscal.ItensNF(piItem).U_vDescCond > 0 Then drNFe("vDescCond") = pNotaFiscal.ItensNF(piItem).U_vDescCond.ToString(System.Globalization.CultureInfo.InvariantCulture)
            If pNotaFiscal.ItensNF(piItem).U_vISSRET > 0 Then drNFe("vISSRET") = pNotaFiscal.ItensNF(piItem).U_vISSRET.ToString(System.Globalization.CultureInfo.InvariantCulture)
            drNFe("indISS") = pNotaFiscal.ItensNF(piItem).U_indISS
            ' cServico and nProcesso are tested against an empty string, while cMun and cPais are
            ' tested for being above zero, so a code of 0 is treated as absent.
            If pNotaFiscal.ItensNF(piItem).U_cServico <> String.Empty Then drNFe("cServico") = pNotaFiscal.ItensNF(piItem).U_cServico
            If pNotaFiscal.ItensNF(piItem).U_cMun > 0 Then drNFe("cMun") = pNotaFiscal.ItensNF(piItem).U_cMun
            If pNotaFiscal.ItensNF(piItem).U_cPais > 0 Then drNFe("cPais") = pNotaFiscal.ItensNF(piItem).U_cPais
            If pNotaFiscal.ItensNF(piItem).U_nProcesso <> String.Empty Then drNFe("nProcesso") = pNotaFiscal.ItensNF(piItem).U_nProcesso
            drNFe("indIncentivo") = pNotaFiscal.ItensNF(piItem).U_indIncentivo
            pdsNFe.Tables("ISSQN").Rows.Add(drNFe)
        Catch ex As Exception
            Throw New Exception("Sub: ConverteU_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Records the returned-goods percentage in impostoDevol under the item's det row. It then adds
    ''' an IPI row that hangs under that impostoDevol row and carries the returned IPI amount.
    ''' </summary>
    Private Sub ConverteUA_XML(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet, ByVal piItem As Integer)
        Try
            Dim drNFe As DataRow = pdsNFe.Tables("impostoDevol").NewRow
            drNFe("det_Id") = piItem
            drNFe("pDevol") = pNotaFiscal.ItensNF(piItem).UA_pDevol.ToString(System.Globalization.CultureInfo.InvariantCulture)
            ' impostoDevol_Id is never assigned here, yet it is read further down. That read
            ' relies on the table having filled the key during this Add, so the Add must stay
            ' ahead of it.
            pdsNFe.Tables("impostoDevol").Rows.Add(drNFe)

            ' vIPIDevol is added to the IPI table only if the column is not already there. Later
            ' calls for other items therefore reuse the column instead of adding it again, which
            ' would throw.
            If pdsNFe.Tables("IPI").Columns("vIPIDevol") Is Nothing Then pdsNFe.Tables("IPI").Columns.Add("vIPIDevol")
            Dim drNFeIPI As DataRow = pdsNFe.Tables("IPI").NewRow
            ' Offsets the key by 1000 so it differs from piItem itself; item 3 gets IPI_Id 1003.
            drNFeIPI("IPI_Id") = piItem + 1000
            drNFeIPI("impostoDevol_Id") = CInt(drNFe("impostoDevol_Id"))
            drNFeIPI("vIPIDevol") = pNotaFiscal.ItensNF(piItem).UA03_vIPIDevol.ToString(System.Globalization.CultureInfo.InvariantCulture)
            pdsNFe.Tables("IPI").Rows.Add(drNFeIPI)
        Catch ex As Exception
            Throw New Exception("Sub: ConverteUA_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the IBS/CBS tree for one item: IBSCBS, then gIBSCBS under it, then gIBSUF, gIBSMun
    ''' and gCBS under gIBSCBS, each with an optional gRed child. Every level is added before its
    ''' child is built, because each child reads the parent's generated _Id back from the added row.
    ''' </summary>
    Private Sub ConverteUB_XML(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet, ByVal piItem As Integer)
        Try
            ' When UB12_Grupo is empty, no IBS/CBS rows at all are written for the item. Inner
            ' groups are likewise reached only through their enclosing group's check.
            If pNotaFiscal.ItensNF(piItem).UB12_Grupo <> String.Empty Then                           'UB

                Dim drNFe As DataRow = pdsNFe.Tables("IBSCBS").NewRow                               'UB
                drNFe("imposto_Id") = piItem                                                         'UB##
                drNFe("CST") = pNotaFiscal.ItensNF(piItem).UB12_CST                                          'UB12_CST/
                drNFe("cClassTrib") = pNotaFiscal.ItensNF(piItem).UB12_cClassTrib                                        'UB12_cClassTrib/
                pdsNFe.Tables("IBSCBS").Rows.Add(drNFe)

                If pNotaFiscal.ItensNF(piItem).UB15_Grupo <> String.Empty Then
                    Dim drNFe_gIBSCBS As DataRow = pdsNFe.Tables("gIBSCBS").NewRow                   'UB
                    ' IBSCBS_Id is read from the row already added above; the code never sets it,
                    ' so it comes from the table.
                    drNFe_gIBSCBS("IBSCBS_Id") = CInt(drNFe("IBSCBS_Id"))                            'UB##
                    drNFe_gIBSCBS("vBC") = pNotaFiscal.ItensNF(piItem).UB15_vBC.ToString(System.Globalization.CultureInfo.InvariantCulture)                             'UB15_vBC/
                    drNFe_gIBSCBS("vIBS") = pNotaFiscal.ItensNF(piItem).UB15_vIBS.ToString(System.Globalization.CultureInfo.InvariantCulture)                             'UB15_vIBS/
                    pdsNFe.Tables("gIBSCBS").Rows.Add(drNFe_gIBSCBS)

                    ' Read once after the Add and shared as the parent key by the gIBSUF, gIBSMun
                    ' and gCBS rows below.
                    Dim gIBSCBS_Id As Integer = CInt(drNFe_gIBSCBS("gIBSCBS_Id"))

                    If pNotaFiscal.ItensNF(piItem).UB17_Grupo <> String.Empty Then
                        Dim drNFe_gIBSUF As DataRow = pdsNFe.Tables("gIBSUF").NewRow                 'UB
                        drNFe_gIBSUF("gIBSCBS_Id") = gIBSCBS_Id                                        'UB##
                        drNFe_gIBSUF("pIBSUF") = pNotaFiscal.ItensNF(piItem).UB17_pIBSUF.ToString(System.Globalization.CultureInfo.InvariantCulture)                             'UB17_pIBSUF/
                        drNFe_gIBSUF("vIBSUF") = pNotaFiscal.ItensNF(piItem).UB17_vIBSUF.ToString(System.Globalization.CultureInfo.InvariantCulture)                             'UB17_vIBSUF/
                        pdsNFe.Tables("gIBSUF").Rows.Add(drNFe_gIBSUF)

                        ' The test adds up both the state and the municipal reduction fields.
                        ' Suppose only UB36 has nonzero values: this gIBSUF still gets a gRed row,
                        ' and that row holds the UB17 values, possibly 0.
                        If (pNotaFiscal.ItensNF(piItem).UB36_pRedAliq + pNotaFiscal.ItensNF(piItem).UB36_pAliqEfet + pNotaFiscal.ItensNF(piItem).UB17_pRedAliq + pNotaFiscal.ItensNF(piItem).UB17_pAliqEfet > 0) Then
                            Dim drNFe_gRed As DataRow = pdsNFe.Tables("gRed").NewRow                 'UB
                            ' gRed has separate parent columns for gIBSUF, gIBSMun and gCBS, and
                            ' each row fills just one of them; this row is linked to the state
                            ' group only.
                            drNFe_gRed("gIBSUF_Id") = CInt(drNFe_gIBSUF("gIBSUF_Id"))
                            drNFe_gRed("pRedAliq") = pNotaFiscal.ItensNF(piItem).UB17_pRedAliq.ToString(System.Globalization.CultureInfo.InvariantCulture)
                            drNFe_gRed("pAliqEfet") = pNotaFiscal.ItensNF(piItem).UB17_pAliqEfet.ToString(System.Globalization.CultureInfo.InvariantCulture)
                            pdsNFe.Tables("gRed").Rows.Add(drNFe_gRed)
                        End If

                    End If

                    If pNotaFiscal.ItensNF(piItem).UB36_Grupo <> String.Empty Then
                        Dim drNFe_gIBSMun As DataRow = pdsNFe.Tables("gIBSMun").NewRow              'UB
                        drNFe_gIBSMun("gIBSCBS_Id") = gIBSCBS_Id
                        drNFe_gIBSMun("pIBSMun") = pNotaFiscal.ItensNF(piItem).UB36_pIBSMun.ToString(System.Globalization.CultureInfo.InvariantCulture)                             'UB36_pIBSMun/
                        drNFe_gIBSMun("vIBSMun") = pNotaFiscal.ItensNF(piItem).UB36_vIBSMun.ToString(System.Globalization.CultureInfo.InvariantCulture)                             'UB36_vIBSMun/
                        pdsNFe.Tables("gIBSMun").Rows.Add(drNFe_gIBSMun)

                        ' Uses the same four-field sum as the state block, so either sphere's
                        ' reduction values produce a gRed row here when gIBSMun exists. This row
                        ' stores the UB36 values.
                        If (pNotaFiscal.ItensNF(piItem).UB36_pRedAliq + pNotaFiscal.ItensNF(piItem).UB36_pAliqEfet + pNotaFiscal.ItensNF(piItem).UB17_pRedAliq + pNotaFiscal.ItensNF(piItem).UB17_pAliqEfet > 0) Then
                            Dim drNFe_gRed As DataRow = pdsNFe.Tables("gRed").NewRow                 'UB
                            drNFe_gRed("gIBSMun_Id") = CInt(drNFe_gIBSMun("gIBSMun_Id"))
                            drNFe_gRed("pRedAliq") = pNotaFiscal.ItensNF(piItem).UB36_pRedAliq.ToString(System.Globalization.CultureInfo.InvariantCulture)
                            drNFe_gRed("pAliqEfet") = pNotaFiscal.ItensNF(piItem).UB36_pAliqEfet.ToString(System.Globalization.CultureInfo.InvariantCulture)
                            pdsNFe.Tables("gRed").Rows.Add(drNFe_gRed)
                        End If

                    End If

                    If pNotaFiscal.ItensNF(piItem).UB55_Grupo <> String.Empty Then
                        Dim drNFe_gCBS As DataRow = pdsNFe.Tables("gCBS").NewRow                    'UB
                        drNFe_gCBS("gIBSCBS_Id") = gIBSCBS_Id
                        drNFe_gCBS("pCBS") = pNotaFiscal.ItensNF(piItem).UB55_pCBS.ToString(System.Globalization.CultureInfo.InvariantCulture)                             'UB55_pCBS/
                        drNFe_gCBS("vCBS") = pNotaFiscal.ItensNF(piItem).UB55_vCBS.ToString(System.Globalization.CultureInfo.InvariantCulture)                             'UB55_vCBS/
                        pdsNFe.Tables("gCBS").Rows.Add(drNFe_gCBS)

                        ' The CBS reduction test looks only at UB55's own two fields, unlike the
                        ' IBS blocks above.
                        If (pNotaFiscal.ItensNF(piItem).UB55_pRedAliq + pNotaFiscal.ItensNF(piItem).UB55_pAliqEfet > 0) Then
                            Dim drNFe_gRed As DataRow = pdsNFe.Tables("gRed").NewRow                 'UB
                            drNFe_gRed("gCBS_Id") = CInt(drNFe_gCBS("gCBS_Id"))
                            drNFe_gRed("pRedAliq") = pNotaFiscal.ItensNF(piItem).UB55_pRedAliq.ToString(System.Globalization.CultureInfo.InvariantCulture)
                            drNFe_gRed("pAliqEfet") = pNotaFiscal.ItensNF(piItem).UB55_pAliqEfet.ToString(System.Globalization.CultureInfo.InvariantCulture)
                            pdsNFe.Tables("gRed").Rows.Add(drNFe_gRed)
                        End If

                    End If
                End If

            End If
        Catch ex As Exception
            Throw New Exception("Sub: ConverteUB_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Adds the single total row with fixed keys: total_Id 1 and infNFe_Id 0. pNotaFiscal is not
    ''' read, and no totals are written here. Each call adds another row carrying the same key
    ''' values.
    ''' </summary>
    Private Sub ConverteW_XML(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet)
        Try
            Dim drNFe As DataRow = pdsNFe.Tables("total").NewRow
            drNFe("total_Id") = 1
            drNFe("infNFe_Id") = 0
            pdsNFe.Tables("total").Rows.Add(drNFe)
        Catch ex As Exception
            Throw New Exception("Sub: ConverteW_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

#End Region


End Class
