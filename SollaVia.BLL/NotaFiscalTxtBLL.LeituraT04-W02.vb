' Reads already-split fields of one text line of a nota fiscal into the in-memory model, one
' method per record group. Item-level groups (T04, U, UA, UA03 and the UB tax groups) write onto
' the last element of the item list, so the caller must add the item before it dispatches that
' item's subgroup lines. The totals groups W and W02 write straight onto the NotaFiscalInfo.
' Decimal fields swap "." for "," and then go through Convert.ToDecimal, which reads them with the
' current culture's separators. Any failure is rethrown as a plain Exception whose text names the
' sub.
Imports SollaVia.Modelos

Partial Public Class NotaFiscalTxtBLL

#Region "Métodos Privados"

#Region "Leitura"

#Region "Itens"

    ''' <summary>
    ''' Takes field 0 as the group tag and fields 1 and 2 as decimals for the last item. With an
    ''' empty list, Count - 1 is -1, so the indexer throws and the catch rewraps it.
    ''' </summary>
    Private Sub LeituraGrupoT04(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array)
        Try

            plstItensNF(plstItensNF.Count - 1).T04_Grupo = aLinha(0)
            ' A dot is turned into a comma before conversion, so the text is expected to read
            ' correctly where the comma is the decimal separator: "12.34" becomes "12,34" and
            ' yields 12.34 under such a culture.
            plstItensNF(plstItensNF.Count - 1).T04_qBCProd = Convert.ToDecimal(aLinha(1).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).T04_vAliqProd = Convert.ToDecimal(aLinha(2).ToString.Replace(".", ","))

        Catch ex As Exception
            ' Only the sub name, Err.Number and the original message are kept; the new exception
            ' is built without the caught one as its inner exception.
            Throw New Exception("Sub: LeituraGrupoT04 - " &
             "Número: " & Err.Number & " - " &
             "Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Fields 1 to 4, 11 and 16 must always be present and convertible. Fields 6 to 10 and 12 to 15
    ''' are optional and leave the item's property untouched when empty. The line must split into at
    ''' least 17 elements, because index 16 is read without any check.
    ''' </summary>
    Private Sub LeituraGrupoU(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array)

        Try

            plstItensNF(plstItensNF.Count - 1).U_Grupo = aLinha(0)
            plstItensNF(plstItensNF.Count - 1).U_vBC = Convert.ToDecimal(aLinha(1).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).U_vAliq = Convert.ToDecimal(aLinha(2).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).U_vISSQN = Convert.ToDecimal(aLinha(3).ToString.Replace(".", ","))
            ' CInt on an empty or non-numeric field throws, which aborts the whole group.
            plstItensNF(plstItensNF.Count - 1).U_cMunFG = CInt(aLinha(4))
            plstItensNF(plstItensNF.Count - 1).U_cListServ = aLinha(5)

            ' The optional monetary values are assigned only when greater than zero. An empty
            ' field, "0" or "0.00" leaves the property as it already was instead of writing zero.
            If aLinha(6) <> String.Empty Then
                ' The positivity test converts the raw text, while the assignment below converts
                ' the text after the dot has been replaced.
                If Convert.ToDecimal(aLinha(6).ToString) > 0 Then
                    plstItensNF(plstItensNF.Count - 1).U_vDeducao = Convert.ToDecimal(aLinha(6).ToString.Replace(".", ","))
                End If
            End If

            If aLinha(7) <> String.Empty Then
                If Convert.ToDecimal(aLinha(7).ToString) > 0 Then
                    plstItensNF(plstItensNF.Count - 1).U_vOutro = Convert.ToDecimal(aLinha(7).ToString.Replace(".", ","))
                End If
            End If

            If aLinha(8) <> String.Empty Then
                If Convert.ToDecimal(aLinha(8).ToString) > 0 Then
                    plstItensNF(plstItensNF.Count - 1).U_vDescIncond = Convert.ToDecimal(aLinha(8).ToString.Replace(".", ","))
                End If
            End If

            If aLinha(9) <> String.Empty Then
                If Convert.ToDecimal(aLinha(9).ToString) > 0 Then
                    plstItensNF(plstItensNF.Count - 1).U_vDescCond = Convert.ToDecimal(aLinha(9).ToString.Replace(".", ","))
                End If
            End If

            If aLinha(10) <> String.Empty Then
                If Convert.ToDecimal(aLinha(10).ToString) > 0 Then
                    plstItensNF(plstItensNF.Count - 1).U_vISSRET = Convert.ToDecimal(aLinha(10).ToString.Replace(".", ","))
                End If
            End If

            ' Unlike the fields around it, the ISS indicator has no emptiness check, so an empty
            ' field here fails the conversion.
            plstItensNF(plstItensNF.Count - 1).U_indISS = CInt(aLinha(11))

            ' Service code and process number are kept as text. Municipality and country codes are
            ' converted with CInt only when present.
            If aLinha(12) <> String.Empty Then
                plstItensNF(plstItensNF.Count - 1).U_cServico = aLinha(12)
            End If

            If aLinha(13) <> String.Empty Then
                plstItensNF(plstItensNF.Count - 1).U_cMun = CInt(aLinha(13))
            End If

            If aLinha(14) <> String.Empty Then
                plstItensNF(plstItensNF.Count - 1).U_cPais = CInt(aLinha(14))
            End If

            If aLinha(15) <> String.Empty Then
                plstItensNF(plstItensNF.Count - 1).U_nProcesso = aLinha(15)
            End If

            ' Assigned as read, without an emptiness check, so an empty field is stored as it is.
            plstItensNF(plstItensNF.Count - 1).U_indIncentivo = aLinha(16)

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoU - " &
             "Número: " & Err.Number & " - " &
             "Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returned-goods group for the last item: tag plus one decimal percentage.
    ''' </summary>
    Private Sub LeituraGrupoUA(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array)
        Try

            plstItensNF(plstItensNF.Count - 1).UA_Grupo = aLinha(0)
            plstItensNF(plstItensNF.Count - 1).UA_pDevol = Convert.ToDecimal(aLinha(1).ToString.Replace(".", ","))

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoUA - " &
             "Número: " & Err.Number & " - " &
             "Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the returned IPI value on the last item; field 1 must be a valid decimal.
    ''' </summary>
    Private Sub LeituraGrupoUA03(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array)
        Try

            plstItensNF(plstItensNF.Count - 1).UA03_Grupo = aLinha(0)
            plstItensNF(plstItensNF.Count - 1).UA03_vIPIDevol = Convert.ToDecimal(aLinha(1).ToString.Replace(".", ","))

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoUA03 - " &
             "Número: " & Err.Number & " - " &
             "Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Stores CST and class code as strings with no conversion, so this group cannot fail on
    ''' format, only on missing fields or an empty list.
    ''' </summary>
    Private Sub LeituraGrupoUB12(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array)
        Try

            plstItensNF(plstItensNF.Count - 1).UB12_Grupo = aLinha(0)
            plstItensNF(plstItensNF.Count - 1).UB12_CST = aLinha(1)
            plstItensNF(plstItensNF.Count - 1).UB12_cClassTrib = aLinha(2)


        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoUB12 - " &
             "Número: " & Err.Number & " - " &
             "Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Base and IBS value for the last item. Both fields are required, because an empty string
    ''' makes Convert.ToDecimal throw.
    ''' </summary>
    Private Sub LeituraGrupoUB15(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array)
        Try

            plstItensNF(plstItensNF.Count - 1).UB15_Grupo = aLinha(0)
            plstItensNF(plstItensNF.Count - 1).UB15_vBC = Convert.ToDecimal(aLinha(1).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).UB15_vIBS = Convert.ToDecimal(aLinha(2).ToString.Replace(".", ","))


        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoUB15 - " &
             "Número: " & Err.Number & " - " &
             "Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reads four required decimals into the state-level IBS fields: rate, rate reduction,
    ''' effective rate and amount, in that column order.
    ''' </summary>
    Private Sub LeituraGrupoUB17(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array)
        Try

            plstItensNF(plstItensNF.Count - 1).UB17_Grupo = aLinha(0)
            plstItensNF(plstItensNF.Count - 1).UB17_pIBSUF = Convert.ToDecimal(aLinha(1).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).UB17_pRedAliq = Convert.ToDecimal(aLinha(2).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).UB17_pAliqEfet = Convert.ToDecimal(aLinha(3).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).UB17_vIBSUF = Convert.ToDecimal(aLinha(4).ToString.Replace(".", ","))

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoUB17 - " &
             "Número: " & Err.Number & " - " &
             "Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same four-column layout as UB17, written to the municipal IBS fields of the last item.
    ''' </summary>
    Private Sub LeituraGrupoUB36(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array)
        Try

            plstItensNF(plstItensNF.Count - 1).UB36_Grupo = aLinha(0)
            plstItensNF(plstItensNF.Count - 1).UB36_pIBSMun = Convert.ToDecimal(aLinha(1).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).UB36_pRedAliq = Convert.ToDecimal(aLinha(2).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).UB36_pAliqEfet = Convert.ToDecimal(aLinha(3).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).UB36_vIBSMun = Convert.ToDecimal(aLinha(4).ToString.Replace(".", ","))

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoUB36 - " &
             "Número: " & Err.Number & " - " &
             "Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same four-column layout as UB17 and UB36, written to the CBS fields of the last item.
    ''' </summary>
    Private Sub LeituraGrupoUB55(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array)
        Try

            plstItensNF(plstItensNF.Count - 1).UB55_Grupo = aLinha(0)
            plstItensNF(plstItensNF.Count - 1).UB55_pCBS = Convert.ToDecimal(aLinha(1).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).UB55_pRedAliq = Convert.ToDecimal(aLinha(2).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).UB55_pAliqEfet = Convert.ToDecimal(aLinha(3).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).UB55_vCBS = Convert.ToDecimal(aLinha(4).ToString.Replace(".", ","))

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoUB55 - " &
             "Número: " & Err.Number & " - " &
             "Descrição: " & ex.Message)
        End Try
    End Sub

#End Region

#Region "Fatura"

#End Region

#Region "Faturas"

#End Region

#Region "Totalizador"

    ''' <summary>
    ''' Records only the tag of the totals group; the figures arrive on the W02 line.
    ''' </summary>
    Private Sub LeituraGrupoW(ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array)
        Try

            pNotaFiscal.W_Grupo = aLinha(0)

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoW - " &
             "Número: " & Err.Number & " - " &
             "Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Fields 1 to 28 are all required decimals mapped in fixed order, so an empty or missing field
    ''' throws and no later field is read. Properties assigned before the failing field keep their
    ''' new values.
    ''' </summary>
    Private Sub LeituraGrupoW02(ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array, pstrVersao As String)
        Try

            pNotaFiscal.W02_Grupo = aLinha(0)
            pNotaFiscal.W02_vBC = Convert.ToDecimal(aLinha(1).ToString.Replace(".", ","))
            pNotaFiscal.W02_vICMS = Convert.ToDecimal(aLinha(2).ToString.Replace(".", ","))
            pNotaFiscal.W02_vICMSDeson = Convert.ToDecimal(aLinha(3).ToString.Replace(".", ","))
            pNotaFiscal.W02_vFCP = Convert.ToDecimal(aLinha(4).ToString.Replace(".", ","))
            pNotaFiscal.W02_vFCPUFDest = Convert.ToDecimal(aLinha(5).ToString.Replace(".", ","))
            pNotaFiscal.W02_vICMSUFDest = Convert.ToDecimal(aLinha(6).ToString.Replace(".", ","))
            pNotaFiscal.W02_vICMSUFRemet = Convert.ToDecimal(aLinha(7).ToString.Replace(".", ","))
            pNotaFiscal.W02_vBCST = Convert.ToDecimal(aLinha(8).ToString.Replace(".", ","))
            pNotaFiscal.W02_vST = Convert.ToDecimal(aLinha(9).ToString.Replace(".", ","))
            pNotaFiscal.W02_vFCPST = Convert.ToDecimal(aLinha(10).ToString.Replace(".", ","))
            pNotaFiscal.W02_vFCPSTRet = Convert.ToDecimal(aLinha(11).ToString.Replace(".", ","))
            pNotaFiscal.W02_qBCMono = Convert.ToDecimal(aLinha(12).ToString.Replace(".", ","))
            pNotaFiscal.W02_vICMSMono = Convert.ToDecimal(aLinha(13).ToString.Replace(".", ","))
            pNotaFiscal.W02_qBCMonoReten = Convert.ToDecimal(aLinha(14).ToString.Replace(".", ","))
            pNotaFiscal.W02_vICMSMonoReten = Convert.ToDecimal(aLinha(15).ToString.Replace(".", ","))
            pNotaFiscal.W02_qBCMonoRet = Convert.ToDecimal(aLinha(16).ToString.Replace(".", ","))
            pNotaFiscal.W02_vICMSMonoRet = Convert.ToDecimal(aLinha(17).ToString.Replace(".", ","))
            pNotaFiscal.W02_vProd = Convert.ToDecimal(aLinha(18).ToString.Replace(".", ","))
            pNotaFiscal.W02_vFrete = Convert.ToDecimal(aLinha(19).ToString.Replace(".", ","))
            pNotaFiscal.W02_vSeg = Convert.ToDecimal(aLinha(20).ToString.Replace(".", ","))
            pNotaFiscal.W02_vDesc = Convert.ToDecimal(aLinha(21).ToString.Replace(".", ","))
            pNotaFiscal.W02_vII = Convert.ToDecimal(aLinha(22).ToString.Replace(".", ","))
            pNotaFiscal.W02_vIPI = Convert.ToDecimal(aLinha(23).ToString.Replace(".", ","))
            pNotaFiscal.W02_vIPIDevol = Convert.ToDecimal(aLinha(24).ToString.Replace(".", ","))
            pNotaFiscal.W02_vPIS = Convert.ToDecimal(aLinha(25).ToString.Replace(".", ","))
            pNotaFiscal.W02_vCOFINS = Convert.ToDecimal(aLinha(26).ToString.Replace(".", ","))
            pNotaFiscal.W02_vOutro = Convert.ToDecimal(aLinha(27).ToString.Replace(".", ","))
            pNotaFiscal.W02_vNF = Convert.ToDecimal(aLinha(28).ToString.Replace(".", ","))
            ' The total tax value is read only when the split line has more than 30 elements. A
            ' line that splits into exactly 30 parts has index 29, yet W02_vTotTrib stays unset.
            ' An empty field 29 also leaves it unset.
            If aLinha.Length > 30 Then
                If aLinha(29) <> String.Empty Then
                    pNotaFiscal.W02_vTotTrib = Convert.ToDecimal(aLinha(29).ToString.Replace(".", ","))
                End If
            End If


        Catch ex As Exception
            ' Wraps the failure like the item readers, so the caller sees which W02 read failed
            ' but not which column.
            Throw New Exception("Sub: LeituraGrupoW02 - " &
             "Número: " & Err.Number & " - " &
             "Descrição: " & ex.Message)
        End Try
    End Sub

#End Region

#End Region

#End Region

End Class
