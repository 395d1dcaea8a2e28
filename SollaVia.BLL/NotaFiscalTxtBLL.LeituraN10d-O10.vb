' Copies the fields of one already-split text line into the last item of the invoice item list,
' with one Sub per line group (the N10d–N10h variants and the O, O07 and O10 groups). Every Sub
' writes only to plstItensNF(Count - 1), so the caller must append the ItensNF for the current
' item before passing that item's group lines. Numeric text has "." replaced by "," before
' Convert.ToDecimal, which parses with the current culture, so a comma-decimal culture is what
' turns "12.34" into 12.34. Empty optional fields are skipped, and length checks let shorter lines
' fill only their leading fields. Every failure is rethrown as a plain Exception whose message is
' the Sub name, Err.Number and the original message.
Imports SollaVia.Modelos
Imports SollaVia.DAL

Partial Public Class NotaFiscalTxtBLL

    ''' <summary>
    ''' Reads a three-field line: the group tag as text, then orig and CSOSN as integers through
    ''' CInt.
    ''' </summary>
    Private Sub LeituraGrupoN10d(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array)

        Try
            ' Indexing Count - 1 on an empty list throws; the Catch below turns that into the
            ' wrapped message like any other error.
            plstItensNF(plstItensNF.Count - 1).N10d_Grupo = CStr(aLinha(0))
            plstItensNF(plstItensNF.Count - 1).N10d_orig = CInt(aLinha(1))
            plstItensNF(plstItensNF.Count - 1).N10d_CSOSN = CInt(aLinha(2))
        Catch ex As Exception
            ' Only the message text carries the cause; the original exception is not passed as
            ' InnerException.
            Throw New Exception("Sub: LeituraGrupoN10d - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Reads a fourteen-field line in which indices 0 to 3 are the tag and integer codes, 4 and 5
    ''' are optional, and 6 to 13 are required decimals.
    ''' </summary>
    Private Sub LeituraGrupoN10e(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array, pstrVersao As String)

        Try
            plstItensNF(plstItensNF.Count - 1).N10e_Grupo = CStr(aLinha(0))
            plstItensNF(plstItensNF.Count - 1).N10e_orig = CInt(aLinha(1))
            plstItensNF(plstItensNF.Count - 1).N10e_CSOSN = CInt(aLinha(2))
            plstItensNF(plstItensNF.Count - 1).N10e_modBCST = CInt(aLinha(3))

            ' pMVAST is assigned only when the field is non-empty and converts to a value above
            ' zero, so "" or "0.00" leaves the property at its default.
            If aLinha(4) <> String.Empty AndAlso Convert.ToDecimal(aLinha(4).ToString()) > 0 Then plstItensNF(plstItensNF.Count - 1).N10e_pMVAST = Convert.ToDecimal(aLinha(4).ToString().Replace(".", ","))
            If aLinha(5) <> String.Empty AndAlso Convert.ToDecimal(aLinha(5).ToString()) > 0 Then plstItensNF(plstItensNF.Count - 1).N10e_pRedBCST = Convert.ToDecimal(aLinha(5).ToString().Replace(".", ","))

            ' The remaining fields have no empty check, so an empty or non-numeric value raises a
            ' conversion error that stops the whole line.
            plstItensNF(plstItensNF.Count - 1).N10e_vBCST = Convert.ToDecimal(aLinha(6).ToString().Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N10e_pICMSST = Convert.ToDecimal(aLinha(7).ToString().Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N10e_vICMSST = Convert.ToDecimal(aLinha(8).ToString().Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N10e_vBCFCPST = Convert.ToDecimal(aLinha(9).ToString().Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N10e_pFCPST = Convert.ToDecimal(aLinha(10).ToString().Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N10e_vFCPST = Convert.ToDecimal(aLinha(11).ToString().Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N10e_pCredSN = Convert.ToDecimal(aLinha(12).ToString().Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N10e_vCredICMSSN = Convert.ToDecimal(aLinha(13).ToString().Replace(".", ","))
        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoN10e - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Reads the same layout as LeituraGrupoN10e through index 11, but without the credit fields at
    ''' 12 and 13.
    ''' </summary>
    Private Sub LeituraGrupoN10f(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array, pstrVersao As String)

        Try
            plstItensNF(plstItensNF.Count - 1).N10f_Grupo = CStr(aLinha(0))
            plstItensNF(plstItensNF.Count - 1).N10f_orig = CInt(aLinha(1))
            plstItensNF(plstItensNF.Count - 1).N10f_CSOSN = CInt(aLinha(2))
            plstItensNF(plstItensNF.Count - 1).N10f_modBCST = CInt(aLinha(3))

            ' Same optional rule as in N10e: empty or zero MVA and reduction percentages are not
            ' stored.
            If aLinha(4) <> String.Empty AndAlso Convert.ToDecimal(aLinha(4).ToString()) > 0 Then plstItensNF(plstItensNF.Count - 1).N10f_pMVAST = Convert.ToDecimal(aLinha(4).ToString().Replace(".", ","))
            If aLinha(5) <> String.Empty AndAlso Convert.ToDecimal(aLinha(5).ToString()) > 0 Then plstItensNF(plstItensNF.Count - 1).N10f_pRedBCST = Convert.ToDecimal(aLinha(5).ToString().Replace(".", ","))

            plstItensNF(plstItensNF.Count - 1).N10f_vBCST = Convert.ToDecimal(aLinha(6).ToString().Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N10f_pICMSST = Convert.ToDecimal(aLinha(7).ToString().Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N10f_vICMSST = Convert.ToDecimal(aLinha(8).ToString().Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N10f_vBCFCPST = Convert.ToDecimal(aLinha(9).ToString().Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N10f_pFCPST = Convert.ToDecimal(aLinha(10).ToString().Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N10f_vFCPST = Convert.ToDecimal(aLinha(11).ToString().Replace(".", ","))
        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoN10f - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Reads a line whose length selects how much is filled: 3 fields give only the tag and codes,
    ''' and longer lines add the retained-ST values and then the effective-base values.
    ''' </summary>
    Private Sub LeituraGrupoN10g(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array, pstrVersao As String)

        Try
            plstItensNF(plstItensNF.Count - 1).N10g_Grupo = CStr(aLinha(0))
            plstItensNF(plstItensNF.Count - 1).N10g_orig = CInt(aLinha(1))
            plstItensNF(plstItensNF.Count - 1).N10g_CSOSN = CInt(aLinha(2))

            ' Once there are more than three fields, indices 3 to 9 are all read, so a line with 4
            ' to 9 elements fails on the first missing index.
            If aLinha.Length > 3 Then
                plstItensNF(plstItensNF.Count - 1).N10g_vBCSTRet = Convert.ToDecimal(aLinha(3).ToString().Replace(".", ","))
                plstItensNF(plstItensNF.Count - 1).N10g_pST = Convert.ToDecimal(aLinha(4).ToString().Replace(".", ","))
                plstItensNF(plstItensNF.Count - 1).N10g_vICMSSubstituto = Convert.ToDecimal(aLinha(5).ToString().Replace(".", ","))
                plstItensNF(plstItensNF.Count - 1).N10g_vICMSSTRet = Convert.ToDecimal(aLinha(6).ToString().Replace(".", ","))
                plstItensNF(plstItensNF.Count - 1).N10g_vBCFCPSTRet = Convert.ToDecimal(aLinha(7).ToString().Replace(".", ","))
                plstItensNF(plstItensNF.Count - 1).N10g_pFCPSTRet = Convert.ToDecimal(aLinha(8).ToString().Replace(".", ","))
                plstItensNF(plstItensNF.Count - 1).N10g_vFCPSTRet = Convert.ToDecimal(aLinha(9).ToString().Replace(".", ","))

                ' The effective fields at 10 to 13 need more than ten elements, and each one is
                ' skipped when empty. Unlike the percentages in N10e, a "0" here is still stored
                ' as zero.
                If aLinha.Length > 10 Then
                    If aLinha(10) <> String.Empty Then plstItensNF(plstItensNF.Count - 1).N10g_pRedBCEfet = Convert.ToDecimal(aLinha(10).ToString().Replace(".", ","))
                    If aLinha(11) <> String.Empty Then plstItensNF(plstItensNF.Count - 1).N10g_vBCEfet = Convert.ToDecimal(aLinha(11).ToString().Replace(".", ","))
                    If aLinha(12) <> String.Empty Then plstItensNF(plstItensNF.Count - 1).N10g_pICMSEfet = Convert.ToDecimal(aLinha(12).ToString().Replace(".", ","))
                    If aLinha(13) <> String.Empty Then plstItensNF(plstItensNF.Count - 1).N10g_vICMSEfet = Convert.ToDecimal(aLinha(13).ToString().Replace(".", ","))
                End If
            End If
        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoN10g - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Reads a line in three independent tiers keyed only on its length: own ICMS at indices 3–7,
    ''' ST and FCP-ST at 8–16, and SN credit at 17–18.
    ''' </summary>
    Private Sub LeituraGrupoN10h(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array, pstrVersao As String)

        Try
            plstItensNF(plstItensNF.Count - 1).N10h_Grupo = CStr(aLinha(0))
            plstItensNF(plstItensNF.Count - 1).N10h_orig = CInt(aLinha(1))
            plstItensNF(plstItensNF.Count - 1).N10h_CSOSN = CInt(aLinha(2))

            ' Example: a line of 8 elements fills only this tier, because the checks for more than
            ' 8 and more than 17 are false.
            If aLinha.Length > 3 Then

                plstItensNF(plstItensNF.Count - 1).N10h_modBC = CInt(aLinha(3))
                plstItensNF(plstItensNF.Count - 1).N10h_vBC = Convert.ToDecimal(aLinha(4).ToString().Replace(".", ","))
                ' pRedBC follows the same rule as the other optional percentages: it is stored
                ' only when non-empty and greater than zero.
                If aLinha(5) <> String.Empty AndAlso Convert.ToDecimal(aLinha(5).ToString()) > 0 Then plstItensNF(plstItensNF.Count - 1).N10h_pRedBC = Convert.ToDecimal(aLinha(5).ToString().Replace(".", ","))
                plstItensNF(plstItensNF.Count - 1).N10h_pICMS = Convert.ToDecimal(aLinha(6).ToString().Replace(".", ","))
                plstItensNF(plstItensNF.Count - 1).N10h_vICMS = Convert.ToDecimal(aLinha(7).ToString().Replace(".", ","))

            End If

            ' Example: with 12 elements this check passes but aLinha(12) is out of range, so the
            ' whole line ends in the wrapped exception.
            If aLinha.Length > 8 Then

                plstItensNF(plstItensNF.Count - 1).N10h_modBCST = CInt(aLinha(8))
                If aLinha(9) <> String.Empty AndAlso Convert.ToDecimal(aLinha(9).ToString()) > 0 Then plstItensNF(plstItensNF.Count - 1).N10h_pMVAST = Convert.ToDecimal(aLinha(9).ToString().Replace(".", ","))
                If aLinha(10) <> String.Empty AndAlso Convert.ToDecimal(aLinha(10).ToString()) > 0 Then plstItensNF(plstItensNF.Count - 1).N10h_pRedBCST = Convert.ToDecimal(aLinha(10).ToString().Replace(".", ","))
                plstItensNF(plstItensNF.Count - 1).N10h_vBCST = Convert.ToDecimal(aLinha(11).ToString().Replace(".", ","))
                plstItensNF(plstItensNF.Count - 1).N10h_pICMSST = Convert.ToDecimal(aLinha(12).ToString().Replace(".", ","))
                plstItensNF(plstItensNF.Count - 1).N10h_vICMSST = Convert.ToDecimal(aLinha(13).ToString().Replace(".", ","))
                plstItensNF(plstItensNF.Count - 1).N10h_vBCFCPST = Convert.ToDecimal(aLinha(14).ToString().Replace(".", ","))
                plstItensNF(plstItensNF.Count - 1).N10h_pFCPST = Convert.ToDecimal(aLinha(15).ToString().Replace(".", ","))
                plstItensNF(plstItensNF.Count - 1).N10h_vFCPST = Convert.ToDecimal(aLinha(16).ToString().Replace(".", ","))

            End If

            ' The credit tier needs at least 19 elements, since index 18 is read as soon as the
            ' length exceeds 17.
            If aLinha.Length > 17 Then

                plstItensNF(plstItensNF.Count - 1).N10h_pCredSN = Convert.ToDecimal(aLinha(17).ToString().Replace(".", ","))
                plstItensNF(plstItensNF.Count - 1).N10h_vCredICMSSN = Convert.ToDecimal(aLinha(18).ToString().Replace(".", ","))

            End If

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoN10h - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Reads the five-field group line: the tag, then three optional fields, then a required cEnq
    ''' text.
    ''' </summary>
    Private Sub LeituraGrupoO(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array, pstrVersao As String)

        Try
            plstItensNF(plstItensNF.Count - 1).O_Grupo = CStr(aLinha(0))
            ' An empty CNPJProd or cSelo leaves the property at its default instead of storing an
            ' empty string.
            If aLinha(1) <> String.Empty Then plstItensNF(plstItensNF.Count - 1).O_CNPJProd = CStr(aLinha(1))
            If aLinha(2) <> String.Empty Then plstItensNF(plstItensNF.Count - 1).O_cSelo = CStr(aLinha(2))
            ' qSelo goes through CDec with no "." to "," replacement, so its text is parsed by the
            ' current culture exactly as written.
            If aLinha(3) <> String.Empty Then plstItensNF(plstItensNF.Count - 1).O_qSelo = CDec(aLinha(3))
            ' cEnq is copied with no empty check, so an empty field is stored as an empty string.
            plstItensNF(plstItensNF.Count - 1).O_cEnq = CStr(aLinha(4))
        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoO - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Reads a three-field line: the tag, CST kept as text rather than converted to a number, and
    ''' vIPI as a decimal.
    ''' </summary>
    Private Sub LeituraGrupoO07(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array)

        Try
            plstItensNF(plstItensNF.Count - 1).O07_Grupo = CStr(aLinha(0))
            plstItensNF(plstItensNF.Count - 1).O07_CST = CStr(aLinha(1))
            plstItensNF(plstItensNF.Count - 1).O07_vIPI = Convert.ToDecimal(aLinha(2).ToString().Replace(".", ","))
        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoO07 - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Reads a three-field line with the base value and the rate at indices 1 and 2, both required
    ''' decimals with the same "." to "," conversion.
    ''' </summary>
    Private Sub LeituraGrupoO10(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array)

        Try
            plstItensNF(plstItensNF.Count - 1).O10_Grupo = CStr(aLinha(0))
            plstItensNF(plstItensNF.Count - 1).O10_vBC = Convert.ToDecimal(aLinha(1).ToString().Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).O10_pIPI = Convert.ToDecimal(aLinha(2).ToString().Replace(".", ","))
        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoO10 - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try

    End Sub

End Class
