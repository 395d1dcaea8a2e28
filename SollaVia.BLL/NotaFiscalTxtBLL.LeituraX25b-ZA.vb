' Fills an in-memory nota fiscal from text lines already split into fields, with one reader for
' each group code from X25b through ZA. In every reader, field 0 holds the group code and the
' remaining fields are copied to properties at fixed positions. Groups that can repeat, such as
' duplicates and payment forms, create a new DuplicatasNF or FormaPagtoNF and append it to a list
' instead of writing to NotaFiscalInfo. The list overload of LeituraGrupoYA04 writes to the most
' recently added payment, so a YA01a line must be read before it. Any failure is rethrown as a
' plain Exception whose message carries the method name, Err.Number and the original message.
Imports SollaVia.DAL
Imports SollaVia.Modelos
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraReports.Parameters

Partial Public Class NotaFiscalTxtBLL


#Region "TXT NOTA FISCAL"

    ''' <summary>
    ''' Both fields are copied without checks, so the line must have at least two fields or the
    ''' index error is rethrown with this method's name.
    ''' </summary>
    Private Sub LeituraGrupoX25b(ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array)

        Try

            pNotaFiscal.X25b_Grupo = aLinha(0)
            pNotaFiscal.X25b_balsa = aLinha(1)

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoX25b - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Optional fields are tested against the empty string first, so a blank field leaves the
    ''' property at whatever value it already had instead of overwriting it.
    ''' </summary>
    Private Sub LeituraGrupoX26(ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array)

        Try

            pNotaFiscal.X26_Grupo = aLinha(0)

            If aLinha(1) <> String.Empty Then
                pNotaFiscal.X26_qVol = aLinha(1)
            End If

            If aLinha(2) <> String.Empty Then
                pNotaFiscal.X26_esp = aLinha(2)
            End If

            If aLinha(3) <> String.Empty Then
                pNotaFiscal.X26_marca = aLinha(3)
            End If

            If aLinha(4) <> String.Empty Then
                pNotaFiscal.X26_nVol = aLinha(4)
            End If

            ' Weights arrive with a dot as the decimal separator and are parsed with the current
            ' culture, so this relies on a culture that uses a comma; for example "12.500" becomes
            ' "12,500" and parses to 12.5.
            If aLinha(5) <> String.Empty Then
                pNotaFiscal.X26_pesoL = Convert.ToDecimal(aLinha(5).ToString.Replace(".", ","))
            End If

            If aLinha(6) <> String.Empty Then
                pNotaFiscal.X26_pesoB = Convert.ToDecimal(aLinha(6).ToString.Replace(".", ","))
            End If


        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoX26 - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try

    End Sub

    Private Sub LeituraGrupoX33(ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array)

        Try

            pNotaFiscal.X33_Grupo = aLinha(0)
            pNotaFiscal.X33_nLacre = aLinha(1)

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoX33 - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try

    End Sub

    Private Sub LeituraGrupoY(ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array)

        Try

            pNotaFiscal.Y_Grupo = aLinha(0)

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoY - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Reads the invoice totals, where every field after the group code is optional and the three
    ''' values use the same dot-to-comma decimal conversion as LeituraGrupoX26.
    ''' </summary>
    Private Sub LeituraGrupoY02(ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array)

        Try

            pNotaFiscal.Y02_Grupo = aLinha(0)

            If aLinha(1) <> String.Empty Then
                pNotaFiscal.Y02_nFat = aLinha(1)
            End If

            If aLinha(2) <> String.Empty Then
                pNotaFiscal.Y02_vOrig = Convert.ToDecimal(aLinha(2).ToString.Replace(".", ","))
            End If

            If aLinha(3) <> String.Empty Then
                pNotaFiscal.Y02_vDesc = Convert.ToDecimal(aLinha(3).ToString.Replace(".", ","))
            End If

            If aLinha(4) <> String.Empty Then
                pNotaFiscal.Y02_vLiq = Convert.ToDecimal(aLinha(4).ToString.Replace(".", ","))
            End If

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoY02 - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Builds one duplicate per line and appends it to the caller's list, so repeated Y07 lines
    ''' accumulate in file order; the note passed in is not written to here.
    ''' </summary>
    Private Sub LeituraGrupoY07(ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array, ByRef plstDuplicatasNF As List(Of DuplicatasNF))

        Try

            Dim obDup As New DuplicatasNF

            obDup.Y07_Grupo = aLinha(0)

            If aLinha(1) <> String.Empty Then
                obDup.Y07_nDup = aLinha(1)
            End If

            If aLinha(2) <> String.Empty Then
                ' The due date is stored exactly as the text appears, with no date parsing or
                ' validation.
                obDup.Y07_dVenc = aLinha(2)
            End If

            ' Unlike the fields above, the value is converted without an empty check, so a blank
            ' vDup makes Convert.ToDecimal throw and the duplicate is not added.
            obDup.Y07_vDup = Convert.ToDecimal(aLinha(3).ToString.Replace(".", ","))

            plstDuplicatasNF.Add(obDup)

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoY07 - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Payment type and value are read without checks; an empty value field fails the decimal
    ''' conversion.
    ''' </summary>
    Private Sub LeituraGrupoYA(ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array)

        Try

            pNotaFiscal.YA_Grupo = aLinha(0)
            pNotaFiscal.YA_tPag = aLinha(1)
            pNotaFiscal.YA_vPag = Convert.ToDecimal(aLinha(2).ToString.Replace(".", ","))

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoYA - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try

    End Sub


    Private Sub LeituraGrupoYA01(ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array)

        Try

            pNotaFiscal.YA01_Grupo = aLinha(0)

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoYA01 - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Creates a new payment-form entry and appends it, which makes it the entry that a following
    ''' YA04 line updates through the list overload of LeituraGrupoYA04.
    ''' </summary>
    Private Sub LeituraGrupoYA01a(ByRef plstFormaPagtoNF As List(Of FormaPagtoNF), ByRef aLinha As Array)

        Try

            Dim obPag As New FormaPagtoNF

            obPag.YA01a_Grupo = aLinha(0)

            If aLinha(1) <> String.Empty Then
                obPag.YA01a_indPag = aLinha(1)
            End If

            If aLinha(2) <> String.Empty Then
                obPag.YA01a_tPag = aLinha(2)
            End If

            If aLinha(3) <> String.Empty Then
                obPag.YA01a_xPag = aLinha(3)
            End If

            ' The payment value is mandatory: an empty field throws before the Add, so no partial
            ' entry reaches the list.
            obPag.YA01a_vPag = Convert.ToDecimal(aLinha(4).ToString.Replace(".", ","))

            plstFormaPagtoNF.Add(obPag)

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoYA01a - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' This overload writes card data onto the note itself, with CNPJ in field 1, while the list
    ''' overload below expects tpIntegra in field 1 and shifts the other fields by one.
    ''' </summary>
    Private Sub LeituraGrupoYA04(ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array)

        Try

            pNotaFiscal.YA04_Grupo = aLinha(0)
            pNotaFiscal.YA04_CNPJ = aLinha(1)
            pNotaFiscal.YA04_tBand = aLinha(2)
            pNotaFiscal.YA04_cAut = aLinha(3)

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoYA04 - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Updates the last entry of the payment list, so with three payments read, Count - 1 = 2
    ''' selects the third. If no YA01a line came first, the list is empty, the index -1 raises an
    ''' out-of-range error and it is rethrown here.
    ''' </summary>
    Private Sub LeituraGrupoYA04(ByRef plstFormaPagtoNF As List(Of FormaPagtoNF), ByRef aLinha As Array)

        Try

            plstFormaPagtoNF(plstFormaPagtoNF.Count - 1).YA04_Grupo = aLinha(0)
            plstFormaPagtoNF(plstFormaPagtoNF.Count - 1).YA04_tpIntegra = aLinha(1)
            plstFormaPagtoNF(plstFormaPagtoNF.Count - 1).YA04_CNPJ = aLinha(2)
            plstFormaPagtoNF(plstFormaPagtoNF.Count - 1).YA04_tBand = aLinha(3)
            plstFormaPagtoNF(plstFormaPagtoNF.Count - 1).YA04_cAut = aLinha(4)

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoYA04 - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try

    End Sub

    Private Sub LeituraGrupoYB01(ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array)

        Try

            pNotaFiscal.YB01_Grupo = aLinha(0)
            pNotaFiscal.YB01_CNPJ = aLinha(1)
            pNotaFiscal.YB01_idCadIntTran = aLinha(2)

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoYB01 - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try

    End Sub

    Private Sub LeituraGrupoZ(ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array)

        Try

            pNotaFiscal.Z_Grupo = aLinha(0)

            If aLinha(1) <> String.Empty Then
                pNotaFiscal.Z_infAdFisco = aLinha(1)
            End If

            ' The complementary information is trimmed only for this test, so a whitespace-only
            ' field is skipped, but a non-blank field is stored untrimmed; infAdFisco above gets
            ' no trim.
            If Trim(aLinha(2)) <> String.Empty Then
                pNotaFiscal.Z_infCpl = aLinha(2)
            End If

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoZ - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Z04 and Z07 share the same field layout, and each line overwrites the single pair of
    ''' properties on the note, so only the last line of each group is kept.
    ''' </summary>
    Private Sub LeituraGrupoZ04(ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array)

        Try

            pNotaFiscal.Z04_Grupo = aLinha(0)
            pNotaFiscal.Z04_xCampo = aLinha(1)
            pNotaFiscal.Z04_xTexto = aLinha(2)

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoZ04 - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try

    End Sub

    Private Sub LeituraGrupoZ07(ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array)

        Try

            pNotaFiscal.Z07_Grupo = aLinha(0)
            pNotaFiscal.Z07_xCampo = aLinha(1)
            pNotaFiscal.Z07_xTexto = aLinha(2)

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoZ07 - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try

    End Sub

    Private Sub LeituraGrupoZ10(ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array)

        Try

            pNotaFiscal.Z10_Grupo = aLinha(0)
            pNotaFiscal.Z10_nProc = aLinha(1)
            pNotaFiscal.Z10_indProc = aLinha(2)

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoZ10 - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' The exit state and export location are required by position, and only the dispatch location
    ''' is optional.
    ''' </summary>
    Private Sub LeituraGrupoZA(ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array)

        Try

            pNotaFiscal.ZA_Grupo = aLinha(0)
            pNotaFiscal.ZA_UFSaidaPais = aLinha(1)
            pNotaFiscal.ZA_xLocExporta = aLinha(2)

            If aLinha(3) <> String.Empty Then
                pNotaFiscal.ZA_xLocDespacho = aLinha(3)
            End If

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoZA - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try

    End Sub

#End Region

End Class
