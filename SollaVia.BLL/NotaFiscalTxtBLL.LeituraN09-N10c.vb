' Copies the ICMS tax groups N09, N10, N10a, N10b and N10c of a nota fiscal item from a text line
' onto the item being built, where the line has already been split into an array of fields. Every
' routine writes into the last element of the shared item list, so the caller must append the item
' before passing it any of its group lines. Each routine reads fields purely by position, with
' aLinha(0) holding the group tag. Numeric text becomes Decimal by swapping dots for commas and
' converting with the current culture. Any failure is rethrown as a new Exception whose message
' names the routine.
Imports SollaVia.Modelos
Imports SollaVia.DAL
Partial Public Class NotaFiscalTxtBLL

    ''' <summary>
    ''' Reads an N09 line by fixed position. Indexes 0 to 19 are read unconditionally, so a line
    ''' with fewer than 20 fields fails with an index error. Indexes 20 and 21 are read only when
    ''' the line is longer than 20.
    ''' </summary>
    Private Sub LeituraGrupoN09(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array, ByVal pstrVersao As String)
        Try

            ' The target is always plstItensNF(Count - 1). With an empty list this index is -1 and
            ' the call fails, surfacing as the wrapped exception below.
            plstItensNF(plstItensNF.Count - 1).N09_Grupo = aLinha(0)
            plstItensNF(plstItensNF.Count - 1).N09_orig = aLinha(1)
            plstItensNF(plstItensNF.Count - 1).N09_CST = aLinha(2)
            plstItensNF(plstItensNF.Count - 1).N09_modBC = aLinha(3)
            ' Decimal text is normalised by replacing "." with "," before Convert.ToDecimal, which
            ' parses with the current culture. Under a culture with a comma decimal separator,
            ' "12.50" becomes "12,50" and parses as 12.5. An empty field raises a FormatException
            ' here.
            plstItensNF(plstItensNF.Count - 1).N09_pRedBC = Convert.ToDecimal(aLinha(4).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N09_vBC = Convert.ToDecimal(aLinha(5).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N09_pICMS = Convert.ToDecimal(aLinha(6).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N09_vICMS = Convert.ToDecimal(aLinha(7).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N09_vBCFCP = Convert.ToDecimal(aLinha(8).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N09_pFCP = Convert.ToDecimal(aLinha(9).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N09_vFCP = Convert.ToDecimal(aLinha(10).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N09_modBCST = aLinha(11)
            ' The MVA percentage is optional. It is assigned only when the field is non-empty and
            ' converts to a value above zero, so "" or "0" leaves N09_pMVAST at whatever value the
            ' item already had.
            If aLinha(12) <> String.Empty AndAlso Convert.ToDecimal(aLinha(12).ToString) > 0 Then
                plstItensNF(plstItensNF.Count - 1).N09_pMVAST = Convert.ToDecimal(aLinha(12).ToString.Replace(".", ","))
            End If

            ' The ST base reduction percentage follows the same optional rule, non-empty and
            ' positive, or the property is left unchanged.
            If aLinha(13) <> String.Empty AndAlso Convert.ToDecimal(aLinha(13).ToString) > 0 Then
                plstItensNF(plstItensNF.Count - 1).N09_pRedBCST = Convert.ToDecimal(aLinha(13).ToString.Replace(".", ","))
            End If

            ' From here through index 19 the ST and FCP-ST values are mandatory decimals, and an
            ' empty field raises an error as above.
            plstItensNF(plstItensNF.Count - 1).N09_vBCST = Convert.ToDecimal(aLinha(14).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N09_pICMSST = Convert.ToDecimal(aLinha(15).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N09_vICMSST = Convert.ToDecimal(aLinha(16).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N09_vBCFCPST = Convert.ToDecimal(aLinha(17).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N09_pFCPST = Convert.ToDecimal(aLinha(18).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N09_vFCPST = Convert.ToDecimal(aLinha(19).ToString.Replace(".", ","))

            ' The trailing pair is optional. The vICMSDeson amount at index 20 is converted only
            ' when non-empty, and the MotDesICMS text at index 21 is copied only when non-empty.
            If aLinha.Length > 20 Then

                If aLinha(20) <> String.Empty Then
                    plstItensNF(plstItensNF.Count - 1).N09_vICMSDeson = Convert.ToDecimal(aLinha(20).ToString.Replace(".", ","))
                End If
                If aLinha(21) <> String.Empty Then
                    plstItensNF(plstItensNF.Count - 1).N09_MotDesICMS = aLinha(21)
                End If

            End If
        Catch ex As Exception
            ' Any error, including index or format failures, is replaced by a plain Exception
            ' carrying the routine name, the VB Err.Number and the original message, so callers
            ' can see which group line failed.
            Throw New Exception("Sub: LeituraGrupoN09 - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reads an N10 line, whose length varies. Fields are taken in blocks gated by aLinha.Length,
    ''' so a short line fills only its leading blocks and leaves later properties untouched. For
    ''' example, a three-field line sets only the tag, orig and CST.
    ''' </summary>
    Private Sub LeituraGrupoN10(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array, ByVal pstrVersao As String)
        Try

            'N10
            plstItensNF(plstItensNF.Count - 1).N10_Grupo = aLinha(0)
            plstItensNF(plstItensNF.Count - 1).N10_orig = aLinha(1)
            plstItensNF(plstItensNF.Count - 1).N10_CST = aLinha(2)

            ' A length above 3 means the block at indexes 3 to 10 is present, so such a line needs
            ' at least 11 fields. pRedBC at index 5 follows the optional non-empty-and-positive
            ' rule.
            If aLinha.Length > 3 Then
                plstItensNF(plstItensNF.Count - 1).N10_modBC = aLinha(3)
                plstItensNF(plstItensNF.Count - 1).N10_vBC = Convert.ToDecimal(aLinha(4).ToString.Replace(".", ","))

                If aLinha(5) <> String.Empty AndAlso Convert.ToDecimal(aLinha(5).ToString) > 0 Then
                    plstItensNF(plstItensNF.Count - 1).N10_pRedBC = Convert.ToDecimal(aLinha(5).ToString.Replace(".", ","))
                End If

                plstItensNF(plstItensNF.Count - 1).N10_pICMS = Convert.ToDecimal(aLinha(6).ToString.Replace(".", ","))
                plstItensNF(plstItensNF.Count - 1).N10_vICMS = Convert.ToDecimal(aLinha(7).ToString.Replace(".", ","))
                plstItensNF(plstItensNF.Count - 1).N10_vBCFCP = Convert.ToDecimal(aLinha(8).ToString.Replace(".", ","))
                plstItensNF(plstItensNF.Count - 1).N10_pFCP = Convert.ToDecimal(aLinha(9).ToString.Replace(".", ","))
                plstItensNF(plstItensNF.Count - 1).N10_vFCP = Convert.ToDecimal(aLinha(10).ToString.Replace(".", ","))
            End If

            ' A length above 11 brings the ST block at indexes 11 to 16, which needs at least 17
            ' fields. pMVAST and pRedBCST are again assigned only when non-empty and positive.
            If aLinha.Length > 11 Then
                plstItensNF(plstItensNF.Count - 1).N10_modBCST = aLinha(11)
                If aLinha(12) <> String.Empty AndAlso Convert.ToDecimal(aLinha(12).ToString) > 0 Then
                    plstItensNF(plstItensNF.Count - 1).N10_pMVAST = Convert.ToDecimal(aLinha(12).ToString.Replace(".", ","))
                End If

                If aLinha(13) <> String.Empty AndAlso Convert.ToDecimal(aLinha(13).ToString) > 0 Then
                    plstItensNF(plstItensNF.Count - 1).N10_pRedBCST = Convert.ToDecimal(aLinha(13).ToString.Replace(".", ","))
                End If

                plstItensNF(plstItensNF.Count - 1).N10_vBCST = Convert.ToDecimal(aLinha(14).ToString.Replace(".", ","))
                plstItensNF(plstItensNF.Count - 1).N10_pICMSST = Convert.ToDecimal(aLinha(15).ToString.Replace(".", ","))
                plstItensNF(plstItensNF.Count - 1).N10_vICMSST = Convert.ToDecimal(aLinha(16).ToString.Replace(".", ","))
            End If
            ' These three fields are read only when the line carries at least 20 fields.
            If aLinha.Length > 19 Then
                plstItensNF(plstItensNF.Count - 1).N10_vBCFCPST = Convert.ToDecimal(aLinha(17).ToString.Replace(".", ","))
                plstItensNF(plstItensNF.Count - 1).N10_pFCPST = Convert.ToDecimal(aLinha(18).ToString.Replace(".", ","))
                plstItensNF(plstItensNF.Count - 1).N10_vFCPST = Convert.ToDecimal(aLinha(19).ToString.Replace(".", ","))
            End If

            ' The trailing pair is read as in N09: index 20 is converted and index 21 is copied
            ' only when each is non-empty.
            If aLinha.Length > 20 Then
                If aLinha(20) <> String.Empty Then
                    plstItensNF(plstItensNF.Count - 1).N10_vICMSDeson = Convert.ToDecimal(aLinha(20).ToString.Replace(".", ","))
                End If
                If aLinha(21) <> String.Empty Then
                    plstItensNF(plstItensNF.Count - 1).N10_MotDesICMS = aLinha(21)
                End If

            End If

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoN10 - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reads an N10a line with a fixed layout of 16 fields, indexes 0 to 15, with no length checks,
    ''' so a shorter line fails with an index error. The ST block here starts at index 8, three
    ''' places earlier than in N09 and N10, since no FCP fields come before it in this layout.
    ''' </summary>
    Private Sub LeituraGrupoN10a(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array)
        Try
            'Partilha do ICMS entre a UF de origem e UF de destino 
            plstItensNF(plstItensNF.Count - 1).N10a_Grupo = aLinha(0)
            plstItensNF(plstItensNF.Count - 1).N10a_orig = aLinha(1)
            plstItensNF(plstItensNF.Count - 1).N10a_CST = aLinha(2)
            plstItensNF(plstItensNF.Count - 1).N10a_modBC = aLinha(3)
            plstItensNF(plstItensNF.Count - 1).N10a_vBC = Convert.ToDecimal(aLinha(4).ToString.Replace(".", ","))
            ' The base reduction at index 5, and below it pMVAST at 9 and pRedBCST at 10, are set
            ' only for non-empty text that converts to a positive value.
            If aLinha(5) <> String.Empty AndAlso Convert.ToDecimal(aLinha(5).ToString) > 0 Then
                plstItensNF(plstItensNF.Count - 1).N10a_pRedBC = Convert.ToDecimal(aLinha(5).ToString.Replace(".", ","))
            End If
            plstItensNF(plstItensNF.Count - 1).N10a_pICMS = Convert.ToDecimal(aLinha(6).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N10a_vICMS = Convert.ToDecimal(aLinha(7).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N10a_modBCST = aLinha(8)
            If aLinha(9) <> String.Empty AndAlso Convert.ToDecimal(aLinha(9).ToString) > 0 Then
                plstItensNF(plstItensNF.Count - 1).N10a_pMVAST = Convert.ToDecimal(aLinha(9).ToString.Replace(".", ","))
            End If

            If aLinha(10) <> String.Empty AndAlso Convert.ToDecimal(aLinha(10).ToString) > 0 Then
                plstItensNF(plstItensNF.Count - 1).N10a_pRedBCST = Convert.ToDecimal(aLinha(10).ToString.Replace(".", ","))
            End If
            plstItensNF(plstItensNF.Count - 1).N10a_vBCST = Convert.ToDecimal(aLinha(11).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N10a_pICMSST = Convert.ToDecimal(aLinha(12).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N10a_vICMSST = Convert.ToDecimal(aLinha(13).ToString.Replace(".", ","))
            ' Index 14, pBCOp, is a mandatory decimal, while index 15, UFST, is copied as raw
            ' text.
            plstItensNF(plstItensNF.Count - 1).N10a_pBCOp = Convert.ToDecimal(aLinha(14).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N10a_UFST = aLinha(15)

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoN10a - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reads an N10b line. Indexes 0 to 11 are required, and from index 3 on each is a mandatory
    ''' decimal with no empty-field guard.
    ''' </summary>
    Private Sub LeituraGrupoN10b(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array)
        Try

            plstItensNF(plstItensNF.Count - 1).N10b_Grupo = aLinha(0)
            plstItensNF(plstItensNF.Count - 1).N10b_orig = aLinha(1)
            plstItensNF(plstItensNF.Count - 1).N10b_CST = aLinha(2)
            plstItensNF(plstItensNF.Count - 1).N10b_vBCSTRet = Convert.ToDecimal(aLinha(3).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N10b_pST = Convert.ToDecimal(aLinha(4).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N10b_vICMSSubstituto = Convert.ToDecimal(aLinha(5).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N10b_vICMSSTRet = Convert.ToDecimal(aLinha(6).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N10b_vBCFCPSTRet = Convert.ToDecimal(aLinha(7).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N10b_pFCPSTRet = Convert.ToDecimal(aLinha(8).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N10b_vFCPSTRet = Convert.ToDecimal(aLinha(9).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N10b_vBCSTDest = Convert.ToDecimal(aLinha(10).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N10b_vICMSSTDest = Convert.ToDecimal(aLinha(11).ToString.Replace(".", ","))
            ' The four Efet values are read only when the line has more than 12 fields, and then
            ' all four, indexes 12 to 15, must be present. A 12-field line leaves them untouched.
            If aLinha.Length > 12 Then
                plstItensNF(plstItensNF.Count - 1).N10b_pRedBCEfet = Convert.ToDecimal(aLinha(12).ToString.Replace(".", ","))
                plstItensNF(plstItensNF.Count - 1).N10b_vBCEfet = Convert.ToDecimal(aLinha(13).ToString.Replace(".", ","))
                plstItensNF(plstItensNF.Count - 1).N10b_pICMSEfet = Convert.ToDecimal(aLinha(14).ToString.Replace(".", ","))
                plstItensNF(plstItensNF.Count - 1).N10b_vICMSEfet = Convert.ToDecimal(aLinha(15).ToString.Replace(".", ","))
            End If

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoN10b - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reads an N10c line of five fields: tag, orig and CSOSN as text, then two decimals.
    ''' </summary>
    Private Sub LeituraGrupoN10c(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array)
        Try

            'Tributação do ICMS por SIMPLES NACIONAL
            plstItensNF(plstItensNF.Count - 1).N10c_Grupo = aLinha(0)
            plstItensNF(plstItensNF.Count - 1).N10c_orig = aLinha(1)
            plstItensNF(plstItensNF.Count - 1).N10c_CSOSN = aLinha(2)
            ' pCredSN and vCredICMSSN are mandatory decimals, so an empty field in either raises
            ' an error wrapped with this routine's name.
            plstItensNF(plstItensNF.Count - 1).N10c_pCredSN = Convert.ToDecimal(aLinha(3).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N10c_vCredICMSSN = Convert.ToDecimal(aLinha(4).ToString.Replace(".", ","))

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoN10c - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub
End Class
