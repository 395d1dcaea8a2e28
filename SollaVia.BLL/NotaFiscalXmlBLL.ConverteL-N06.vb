' Copies one invoice item's weapon, fuel, fuel-contribution, RECOPI, total-tax and ICMS data from
' the NotaFiscalInfo model into new rows of named tables in a DataSet, one row per call. Every Sub
' takes the same three arguments, and most of them read pNotaFiscal.ItensNF(piItem). The item
' index also becomes the key column value that lets the rows of one item in different tables be
' matched to each other. Numbers are turned into text with the invariant culture, so the decimal
' separator is a dot whatever the machine's regional settings are. Many columns are filled only
' when the source value is greater than zero and are otherwise left at the column's default.
Imports System.Globalization
Imports SollaVia.Modelos

Partial Public Class NotaFiscalXmlBLL
#Region "Subs Especiais para Assemblagens de dados nos campos"
    ''' <summary>
    ''' Adds one row to the "arma" table for item piItem, with prod_id set to the item index. The
    ''' four weapon values are copied as they are, with no conversion or checks.
    ''' </summary>
    Private Sub ConverteL_XML(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet, ByVal piItem As Integer)
        Try
            With pdsNFe
                Dim drNFe As DataRow

                drNFe = .Tables("arma").NewRow
                drNFe("prod_id") = piItem
                drNFe("tpArma") = pNotaFiscal.ItensNF(piItem).L_tpArma
                drNFe("nSerie") = pNotaFiscal.ItensNF(piItem).L_nSerie
                drNFe("nCano") = pNotaFiscal.ItensNF(piItem).L_nCano
                drNFe("descr") = pNotaFiscal.ItensNF(piItem).L_descr
                ' The row built by NewRow stays detached until this Add, so an exception while
                ' setting any column above leaves the table without a partial row; the same order
                ' holds in every Sub here.
                .Tables("arma").Rows.Add(drNFe)

            End With
        Catch ex As System.Exception
            ' Err.Number comes from the Visual Basic runtime's Err object, and only the text of
            ' ex.Message is carried into the new exception, so callers receive neither the
            ' original exception type nor its stack trace.
            Throw New Exception("Sub: ConverteL_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Adds the item's fuel row to "comb", setting both prod_id and comb_id to piItem. The CIDE and
    ''' RECOPI rows written by ConverteLA07_XML and ConverteLB_XML also use comb_id = piItem, which
    ''' is how they line up with this row.
    ''' </summary>
    Private Sub ConverteLA_XML(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet, ByVal piItem As Integer)
        Try
            With pdsNFe
                Dim drNFe As DataRow

                drNFe = .Tables("comb").NewRow
                drNFe("prod_id") = piItem
                drNFe("comb_id") = piItem
                drNFe("cProdANP") = pNotaFiscal.ItensNF(piItem).LA_cProdANP
                drNFe("descANP") = pNotaFiscal.ItensNF(piItem).LA_descANP
                ' Each optional percentage or value below is written only when it is greater than
                ' zero; zero or a negative number leaves the column at its default. For example,
                ' LA_pGLP = 0 leaves pGLP unset, while 12.5 is stored as "12.5".
                If pNotaFiscal.ItensNF(piItem).LA_pGLP > 0 Then
                    drNFe("pGLP") = pNotaFiscal.ItensNF(piItem).LA_pGLP.ToString(NumberFormatInfo.InvariantInfo)
                End If
                If pNotaFiscal.ItensNF(piItem).LA_pGNn > 0 Then
                    drNFe("pGNn") = pNotaFiscal.ItensNF(piItem).LA_pGNn.ToString(NumberFormatInfo.InvariantInfo)
                End If
                If pNotaFiscal.ItensNF(piItem).LA_pGNi > 0 Then
                    drNFe("pGNi") = pNotaFiscal.ItensNF(piItem).LA_pGNi.ToString(NumberFormatInfo.InvariantInfo)
                End If
                If pNotaFiscal.ItensNF(piItem).LA_vPart > 0 Then
                    drNFe("vPart") = pNotaFiscal.ItensNF(piItem).LA_vPart.ToString(NumberFormatInfo.InvariantInfo)
                End If
                ' CODIF is assigned without invariant string formatting, but, like the
                ' percentages, only when it is positive.
                If pNotaFiscal.ItensNF(piItem).LA_CODIF > 0 Then
                    drNFe("CODIF") = pNotaFiscal.ItensNF(piItem).LA_CODIF
                End If
                If pNotaFiscal.ItensNF(piItem).LA_qTemp > 0 Then
                    drNFe("qTemp") = pNotaFiscal.ItensNF(piItem).LA_qTemp.ToString(NumberFormatInfo.InvariantInfo)
                End If
                ' UFCons is written unconditionally, whatever its value.
                drNFe("UFCons") = pNotaFiscal.ItensNF(piItem).LA_UFCons
                .Tables("comb").Rows.Add(drNFe)

            End With
        Catch ex As System.Exception
            Throw New Exception("Sub: ConverteLA_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Adds a "CIDE" row whose comb_id equals piItem, matching the comb row for the same item. All
    ''' three values are written even when zero; for example, LA07_vCIDE = 0 is stored as "0",
    ''' unlike the optional fuel fields that are skipped at zero.
    ''' </summary>
    Private Sub ConverteLA07_XML(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet, ByVal piItem As Integer)
        Try
            With pdsNFe
                Dim drNFe As DataRow

                drNFe = .Tables("CIDE").NewRow
                drNFe("comb_id") = piItem
                drNFe("qBCprod") = pNotaFiscal.ItensNF(piItem).LA07_qBCprod.ToString(NumberFormatInfo.InvariantInfo)
                drNFe("vAliqProd") = pNotaFiscal.ItensNF(piItem).LA07_vAliqProd.ToString(NumberFormatInfo.InvariantInfo)
                drNFe("vCIDE") = pNotaFiscal.ItensNF(piItem).LA07_vCIDE.ToString(NumberFormatInfo.InvariantInfo)
                .Tables("CIDE").Rows.Add(drNFe)

            End With
        Catch ex As System.Exception
            Throw New Exception("Sub: ConverteLA07_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Adds a "RECOPI" row keyed by comb_id = piItem, with the single number copied as it is.
    ''' </summary>
    Private Sub ConverteLB_XML(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet, ByVal piItem As Integer)
        Try
            With pdsNFe
                Dim drNFe As DataRow

                drNFe = .Tables("RECOPI").NewRow
                drNFe("comb_id") = piItem
                drNFe("nRECOPI") = pNotaFiscal.ItensNF(piItem).LB_nRECOPI
                .Tables("RECOPI").Rows.Add(drNFe)

            End With
        Catch ex As System.Exception
            Throw New Exception("Sub: ConverteLB_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Adds the item's "imposto" row with imposto_Id and det_Id both set to piItem. The ICMS and
    ''' ICMSUFDest rows written for the same item carry imposto_Id = piItem, so they share this key.
    ''' </summary>
    Private Sub ConverteM_XML(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet, ByVal piItem As Integer)
        Try
            With pdsNFe
                Dim drNFe As DataRow

                drNFe = .Tables("imposto").NewRow
                drNFe("imposto_Id") = piItem
                drNFe("det_Id") = piItem
                ' vTotTrib is optional: a zero or negative total leaves the column at its default.
                If pNotaFiscal.ItensNF(piItem).M_vTotTrib > 0 Then
                    drNFe("vTotTrib") = pNotaFiscal.ItensNF(piItem).M_vTotTrib.ToString(NumberFormatInfo.InvariantInfo)
                End If
                .Tables("imposto").Rows.Add(drNFe)

            End With
        Catch ex As System.Exception
            Throw New Exception("Sub: ConverteM_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Writes only key columns and reads nothing from the item. ICMS_Id = piItem matches whichever
    ''' ICMS00, ICMS10, ICMS20, ICMS30 or ICMS40 row is written for the item, and imposto_Id =
    ''' piItem matches the imposto row.
    ''' </summary>
    Private Sub ConverteN_XML(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet, ByVal piItem As Integer)
        Try
            With pdsNFe
                Dim drNFe As DataRow

                drNFe = .Tables("ICMS").NewRow
                drNFe("ICMS_Id") = piItem
                drNFe("imposto_Id") = piItem
                .Tables("ICMS").Rows.Add(drNFe)

            End With
        Catch ex As System.Exception
            Throw New Exception("Sub: ConverteN_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Adds an "ICMSUFDest" row keyed by imposto_Id = piItem, with every value written
    ''' unconditionally, zeros included.
    ''' </summary>
    Private Sub ConverteNA_XML(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet, ByVal piItem As Integer)
        Try
            With pdsNFe
                Dim drNFe As DataRow

                drNFe = .Tables("ICMSUFDest").NewRow
                drNFe("imposto_Id") = piItem
                drNFe("vBCUFDest") = pNotaFiscal.ItensNF(piItem).NA_vBCUFDest.ToString(NumberFormatInfo.InvariantInfo)
                drNFe("vBCFCPUFDest") = pNotaFiscal.ItensNF(piItem).NA_vBCFCPUFDest.ToString(NumberFormatInfo.InvariantInfo)
                drNFe("pFCPUFDest") = pNotaFiscal.ItensNF(piItem).NA_pFCPUFDest.ToString(NumberFormatInfo.InvariantInfo)
                drNFe("pICMSUFDest") = pNotaFiscal.ItensNF(piItem).NA_pICMSUFDest.ToString(NumberFormatInfo.InvariantInfo)
                drNFe("pICMSInter") = pNotaFiscal.ItensNF(piItem).NA_pICMSInter.ToString(NumberFormatInfo.InvariantInfo)
                ' pICMSInterPart is assigned directly instead of through ToString with the
                ' invariant culture, so the column's own conversion decides its stored form.
                drNFe("pICMSInterPart") = pNotaFiscal.ItensNF(piItem).NA_pICMSInterPart
                drNFe("vFCPUFDest") = pNotaFiscal.ItensNF(piItem).NA_vFCPUFDest.ToString(NumberFormatInfo.InvariantInfo)
                drNFe("vICMSUFDest") = pNotaFiscal.ItensNF(piItem).NA_vICMSUFDest.ToString(NumberFormatInfo.InvariantInfo)
                drNFe("vICMSUFRemet") = pNotaFiscal.ItensNF(piItem).NA_vICMSUFRemet.ToString(NumberFormatInfo.InvariantInfo)
                .Tables("ICMSUFDest").Rows.Add(drNFe)

            End With
        Catch ex As System.Exception
            Throw New Exception("Sub: ConverteNA_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Adds an "ICMS00" row keyed by ICMS_Id = piItem.
    ''' </summary>
    Private Sub ConverteN02_XML(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet, ByVal piItem As Integer)
        Try
            With pdsNFe
                Dim drNFe As DataRow

                drNFe = .Tables("ICMS00").NewRow
                drNFe("ICMS_Id") = piItem
                drNFe("orig") = pNotaFiscal.ItensNF(piItem).N02_orig
                ' Left-pads the CST to two characters. "00" is prefixed, and two characters are
                ' taken starting at the length of the original text. For example, CST 0 gives
                ' "000" and, starting at 1, "00"; CST 5 gives "005" and yields "05"; a
                ' two-character "41" gives "0041" and, starting at 2, "41".
                drNFe("CST") = Convert.ToString("00" + Convert.ToString(pNotaFiscal.ItensNF(piItem).N02_CST)).Substring(Convert.ToString(pNotaFiscal.ItensNF(piItem).N02_CST).ToString.Length, 2)
                drNFe("modBC") = pNotaFiscal.ItensNF(piItem).N02_modBC
                drNFe("vBC") = pNotaFiscal.ItensNF(piItem).N02_vBC.ToString(NumberFormatInfo.InvariantInfo)
                drNFe("pICMS") = pNotaFiscal.ItensNF(piItem).N02_pICMS.ToString(NumberFormatInfo.InvariantInfo)
                drNFe("vICMS") = pNotaFiscal.ItensNF(piItem).N02_vICMS.ToString(NumberFormatInfo.InvariantInfo)
                ' pFCP and vFCP are written together, and only when pFCP is positive, so a vFCP
                ' with a zero pFCP is not written.
                If pNotaFiscal.ItensNF(piItem).N02_pFCP > 0 Then
                    drNFe("pFCP") = pNotaFiscal.ItensNF(piItem).N02_pFCP.ToString(NumberFormatInfo.InvariantInfo)
                    drNFe("vFCP") = pNotaFiscal.ItensNF(piItem).N02_vFCP.ToString(NumberFormatInfo.InvariantInfo)
                End If
                .Tables("ICMS00").Rows.Add(drNFe)

            End With
        Catch ex As System.Exception
            Throw New Exception("Sub: ConverteN02_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Adds an "ICMS10" row, which carries both an own-ICMS part and an ST part. Here the CST is
    ''' copied as it is, without the two-digit padding done in ConverteN02_XML.
    ''' </summary>
    Private Sub ConverteN03_XML(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet, ByVal piItem As Integer)
        Try
            With pdsNFe
                Dim drNFe As DataRow

                drNFe = .Tables("ICMS10").NewRow
                drNFe("ICMS_Id") = piItem
                drNFe("orig") = pNotaFiscal.ItensNF(piItem).N03_orig
                drNFe("CST") = pNotaFiscal.ItensNF(piItem).N03_CST
                drNFe("modBC") = pNotaFiscal.ItensNF(piItem).N03_modBC
                drNFe("vBC") = pNotaFiscal.ItensNF(piItem).N03_vBC.ToString(NumberFormatInfo.InvariantInfo)
                drNFe("pICMS") = pNotaFiscal.ItensNF(piItem).N03_pICMS.ToString(NumberFormatInfo.InvariantInfo)
                drNFe("vICMS") = pNotaFiscal.ItensNF(piItem).N03_vICMS.ToString(NumberFormatInfo.InvariantInfo)
                ' The three FCP columns are written as a group, gated on vBCFCP alone; pFCP and
                ' vFCP are not checked.
                If pNotaFiscal.ItensNF(piItem).N03_vBCFCP > 0 Then
                    drNFe("vBCFCP") = pNotaFiscal.ItensNF(piItem).N03_vBCFCP.ToString(NumberFormatInfo.InvariantInfo)
                    drNFe("pFCP") = pNotaFiscal.ItensNF(piItem).N03_pFCP.ToString(NumberFormatInfo.InvariantInfo)
                    drNFe("vFCP") = pNotaFiscal.ItensNF(piItem).N03_vFCP.ToString(NumberFormatInfo.InvariantInfo)
                End If
                ' modBCST, vBCST, pICMSST and vICMSST are always written, while pMVAST and
                ' pRedBCST between them are written only when positive.
                drNFe("modBCST") = pNotaFiscal.ItensNF(piItem).N03_modBCST
                If pNotaFiscal.ItensNF(piItem).N03_pMVAST > 0 Then
                    drNFe("pMVAST") = pNotaFiscal.ItensNF(piItem).N03_pMVAST.ToString(NumberFormatInfo.InvariantInfo)
                End If
                If pNotaFiscal.ItensNF(piItem).N03_pRedBCST > 0 Then
                    drNFe("pRedBCST") = pNotaFiscal.ItensNF(piItem).N03_pRedBCST.ToString(NumberFormatInfo.InvariantInfo)
                End If
                drNFe("vBCST") = pNotaFiscal.ItensNF(piItem).N03_vBCST.ToString(NumberFormatInfo.InvariantInfo)
                drNFe("pICMSST") = pNotaFiscal.ItensNF(piItem).N03_pICMSST.ToString(NumberFormatInfo.InvariantInfo)
                drNFe("vICMSST") = pNotaFiscal.ItensNF(piItem).N03_vICMSST.ToString(NumberFormatInfo.InvariantInfo)
                ' The FCP-ST triple is gated on vBCFCPST in the same way as the FCP group above.
                If pNotaFiscal.ItensNF(piItem).N03_vBCFCPST > 0 Then
                    drNFe("vBCFCPST") = pNotaFiscal.ItensNF(piItem).N03_vBCFCPST.ToString(NumberFormatInfo.InvariantInfo)
                    drNFe("pFCPST") = pNotaFiscal.ItensNF(piItem).N03_pFCPST.ToString(NumberFormatInfo.InvariantInfo)
                    drNFe("vFCPST") = pNotaFiscal.ItensNF(piItem).N03_vFCPST.ToString(NumberFormatInfo.InvariantInfo)
                End If
                .Tables("ICMS10").Rows.Add(drNFe)

            End With
        Catch ex As System.Exception
            Throw New Exception("Sub: ConverteN03_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Adds an "ICMS20" row. pRedBC is always written, even when zero.
    ''' </summary>
    Private Sub ConverteN04_XML(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet, ByVal piItem As Integer)
        Try
            With pdsNFe
                Dim drNFe As DataRow

                drNFe = .Tables("ICMS20").NewRow
                drNFe("ICMS_Id") = piItem
                drNFe("orig") = pNotaFiscal.ItensNF(piItem).N04_orig
                drNFe("CST") = pNotaFiscal.ItensNF(piItem).N04_CST
                drNFe("modBC") = pNotaFiscal.ItensNF(piItem).N04_modBC
                drNFe("pRedBC") = pNotaFiscal.ItensNF(piItem).N04_pRedBC.ToString(NumberFormatInfo.InvariantInfo)
                drNFe("vBC") = pNotaFiscal.ItensNF(piItem).N04_vBC.ToString(NumberFormatInfo.InvariantInfo)
                drNFe("pICMS") = pNotaFiscal.ItensNF(piItem).N04_pICMS.ToString(NumberFormatInfo.InvariantInfo)
                drNFe("vICMS") = pNotaFiscal.ItensNF(piItem).N04_vICMS.ToString(NumberFormatInfo.InvariantInfo)
                ' Same FCP grouping as in ConverteN03_XML: all three values depend only on vBCFCP
                ' being positive.
                If pNotaFiscal.ItensNF(piItem).N04_vBCFCP > 0 Then
                    drNFe("vBCFCP") = pNotaFiscal.ItensNF(piItem).N04_vBCFCP.ToString(NumberFormatInfo.InvariantInfo)
                    drNFe("pFCP") = pNotaFiscal.ItensNF(piItem).N04_pFCP.ToString(NumberFormatInfo.InvariantInfo)
                    drNFe("vFCP") = pNotaFiscal.ItensNF(piItem).N04_vFCP.ToString(NumberFormatInfo.InvariantInfo)
                End If
                ' vICMSDeson and motDesICMS are checked independently, so either one can be
                ' written without the other.
                If pNotaFiscal.ItensNF(piItem).N04_vICMSDeson > 0 Then
                    drNFe("vICMSDeson") = pNotaFiscal.ItensNF(piItem).N04_vICMSDeson.ToString(NumberFormatInfo.InvariantInfo)
                End If
                If pNotaFiscal.ItensNF(piItem).N04_motDesICMS > 0 Then
                    drNFe("motDesICMS") = pNotaFiscal.ItensNF(piItem).N04_motDesICMS
                End If
                .Tables("ICMS20").Rows.Add(drNFe)

            End With
        Catch ex As System.Exception
            Throw New Exception("Sub: ConverteN04_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Adds an "ICMS30" row, which has only the ST part and no own vBC, pICMS or vICMS. Its
    ''' optional fields follow the same greater-than-zero rules as the ST part of ConverteN03_XML.
    ''' </summary>
    Private Sub ConverteN05_XML(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet, ByVal piItem As Integer)
        Try
            With pdsNFe
                Dim drNFe As DataRow

                drNFe = .Tables("ICMS30").NewRow
                drNFe("ICMS_Id") = piItem
                drNFe("orig") = pNotaFiscal.ItensNF(piItem).N05_orig
                drNFe("CST") = pNotaFiscal.ItensNF(piItem).N05_CST
                drNFe("modBCST") = pNotaFiscal.ItensNF(piItem).N05_modBCST
                If pNotaFiscal.ItensNF(piItem).N05_pMVAST > 0 Then
                    drNFe("pMVAST") = pNotaFiscal.ItensNF(piItem).N05_pMVAST.ToString(NumberFormatInfo.InvariantInfo)
                End If
                If pNotaFiscal.ItensNF(piItem).N05_pRedBCST > 0 Then
                    drNFe("pRedBCST") = pNotaFiscal.ItensNF(piItem).N05_pRedBCST.ToString(NumberFormatInfo.InvariantInfo)
                End If
                drNFe("vBCST") = pNotaFiscal.ItensNF(piItem).N05_vBCST.ToString(NumberFormatInfo.InvariantInfo)
                drNFe("pICMSST") = pNotaFiscal.ItensNF(piItem).N05_pICMSST.ToString(NumberFormatInfo.InvariantInfo)
                drNFe("vICMSST") = pNotaFiscal.ItensNF(piItem).N05_vICMSST.ToString(NumberFormatInfo.InvariantInfo)
                ' The FCP-ST triple is written only when vBCFCPST is positive.
                If pNotaFiscal.ItensNF(piItem).N05_vBCFCPST > 0 Then
                    drNFe("vBCFCPST") = pNotaFiscal.ItensNF(piItem).N05_vBCFCPST.ToString(NumberFormatInfo.InvariantInfo)
                    drNFe("pFCPST") = pNotaFiscal.ItensNF(piItem).N05_pFCPST.ToString(NumberFormatInfo.InvariantInfo)
                    drNFe("vFCPST") = pNotaFiscal.ItensNF(piItem).N05_vFCPST.ToString(NumberFormatInfo.InvariantInfo)
                End If
                ' As in ConverteN04_XML, the amount and the reason code are checked separately.
                If pNotaFiscal.ItensNF(piItem).N05_vICMSDeson > 0 Then
                    drNFe("vICMSDeson") = pNotaFiscal.ItensNF(piItem).N05_vICMSDeson.ToString(NumberFormatInfo.InvariantInfo)
                End If
                If pNotaFiscal.ItensNF(piItem).N05_motDesICMS > 0 Then
                    drNFe("motDesICMS") = pNotaFiscal.ItensNF(piItem).N05_motDesICMS
                End If
                .Tables("ICMS30").Rows.Add(drNFe)

            End With
        Catch ex As System.Exception
            Throw New Exception("Sub: ConverteN05_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Adds an "ICMS40" row with only origin, CST and the optional amount-and-reason pair. Each
    ''' part of that pair is written only when it is positive.
    ''' </summary>
    Private Sub ConverteN06_XML(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet, ByVal piItem As Integer)
        Try
            With pdsNFe
                Dim drNFe As DataRow

                drNFe = .Tables("ICMS40").NewRow
                drNFe("ICMS_Id") = piItem
                drNFe("orig") = pNotaFiscal.ItensNF(piItem).N06_orig
                drNFe("CST") = pNotaFiscal.ItensNF(piItem).N06_CST
                If pNotaFiscal.ItensNF(piItem).N06_vICMSDeson > 0 Then
                    drNFe("vICMSDeson") = pNotaFiscal.ItensNF(piItem).N06_vICMSDeson.ToString(NumberFormatInfo.InvariantInfo)
                End If
                If pNotaFiscal.ItensNF(piItem).N06_motDesICMS > 0 Then
                    drNFe("motDesICMS") = pNotaFiscal.ItensNF(piItem).N06_motDesICMS
                End If
                .Tables("ICMS40").Rows.Add(drNFe)

            End With
        Catch ex As System.Exception
            Throw New Exception("Sub: ConverteN06_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub
#End Region
End Class
