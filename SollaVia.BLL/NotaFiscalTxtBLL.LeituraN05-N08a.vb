' Each routine in this partial class takes one already-split text line for an item tax group (N05,
' N06, N07, N08 or N08a) and copies its fields onto the last entry of the item list. The caller
' must add the item to the list before passing its group lines, because every routine writes
' through index Count - 1 and none of them creates items. Field 0 is stored as the group code,
' fields 1 and 2 are parsed as integers, and the rest are parsed as decimals or integers depending
' on the group. Any failure is rethrown as a new Exception that names the routine, so the caller
' can tell which group line could not be read.
Imports SollaVia.DAL
Imports SollaVia.Modelos

Partial Public Class NotaFiscalTxtBLL


#Region "Validação dos itens"

    ''' <summary>
    ''' Fills the N05 fields of the last item. Fields 1 to 3 and 6 to 11 are required and parsed
    ''' unconditionally, so an empty or non-numeric value in any of them makes the whole line fail.
    ''' </summary>
    Private Sub LeituraGrupoN05(ByRef plstItensNF As List(Of ItensNF),
                                ByRef aLinha As Array,
                                ByVal pstrVersao As String)
        Try

            ' If the list is empty, Count - 1 is -1 and the indexer throws, and the Catch below
            ' turns that into this routine's own error message.
            plstItensNF(plstItensNF.Count - 1).N05_Grupo = aLinha(0)
            plstItensNF(plstItensNF.Count - 1).N05_orig = CInt(aLinha(1))
            plstItensNF(plstItensNF.Count - 1).N05_CST = CInt(aLinha(2))
            plstItensNF(plstItensNF.Count - 1).N05_modBCST = CInt(aLinha(3))
            ' Fields 4 and 5 are optional. If a value is empty or does not parse above zero, the
            ' property is left holding whatever value it already had.
            If aLinha(4) <> String.Empty AndAlso Convert.ToDecimal(aLinha(4).ToString) > 0 Then
                ' The dot is replaced with a comma before parsing, so a text value of 12.5 becomes
                ' 12,5 and reads as twelve and a half under a culture that uses the comma as its
                ' decimal separator.
                plstItensNF(plstItensNF.Count - 1).N05_pMVAST = Convert.ToDecimal(aLinha(4).ToString.Replace(".", ","))
            End If

            If aLinha(5) <> String.Empty AndAlso Convert.ToDecimal(aLinha(5).ToString) > 0 Then
                plstItensNF(plstItensNF.Count - 1).N05_pRedBCST = Convert.ToDecimal(aLinha(5).ToString.Replace(".", ","))
            End If

            ' Fields 6 to 8 are stored even when they are zero, unlike the filtered fields 4 and 5
            ' above.
            plstItensNF(plstItensNF.Count - 1).N05_vBCST = Convert.ToDecimal(aLinha(6).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N05_pICMSST = Convert.ToDecimal(aLinha(7).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N05_vICMSST = Convert.ToDecimal(aLinha(8).ToString.Replace(".", ","))

            'N05b - FCPST
            plstItensNF(plstItensNF.Count - 1).N05_vBCFCPST = Convert.ToDecimal(aLinha(9).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N05_pFCPST = Convert.ToDecimal(aLinha(10).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N05_vFCPST = Convert.ToDecimal(aLinha(11).ToString.Replace(".", ","))


            'N05c - Desoneração
            If aLinha.Length > 12 Then
                ' Fields 12 and 13 are read only when the line has more than twelve fields, so
                ' lines without them still parse. Inside this block an empty field is skipped
                ' rather than converted.
                If aLinha(12) <> String.Empty Then plstItensNF(plstItensNF.Count - 1).N05_vICMSDeson = Convert.ToDecimal(aLinha(12).ToString.Replace(".", ","))
                If aLinha(13) <> String.Empty Then plstItensNF(plstItensNF.Count - 1).N05_motDesICMS = CInt(aLinha(13))
            End If

        Catch ex As Exception
            ' The new exception carries the routine name, Err.Number and the original message as
            ' text. The original exception object is not attached to it.
            Throw New Exception("Sub: LeituraGrupoN05 - " & "Número: " & Err.Number & " - Descrição: " & ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Reads an N06 line. Origin and CST are required, and fields 3 and 4 are read only when the
    ''' line has more than three fields.
    ''' </summary>
    Private Sub LeituraGrupoN06(ByRef plstItensNF As List(Of ItensNF),
                                ByRef aLinha As Array)
        Try

            plstItensNF(plstItensNF.Count - 1).N06_Grupo = aLinha(0)
            plstItensNF(plstItensNF.Count - 1).N06_orig = CInt(aLinha(1))
            plstItensNF(plstItensNF.Count - 1).N06_CST = CInt(aLinha(2))

            If aLinha.Length > 3 Then
                ' An empty value or reason is skipped, which leaves the property as it was.
                If aLinha(3) <> String.Empty Then plstItensNF(plstItensNF.Count - 1).N06_vICMSDeson = Convert.ToDecimal(aLinha(3).ToString.Replace(".", ","))
                If aLinha(4) <> String.Empty Then plstItensNF(plstItensNF.Count - 1).N06_motDesICMS = Convert.ToInt32(aLinha(4))
            End If

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoN06 - " & "Número: " & Err.Number & " - Descrição: " & ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Reads an N07 line. After origin and CST, the base mode in field 3 is optional, and fields 4
    ''' to 13 are read only when the line has more than four fields.
    ''' </summary>
    Private Sub LeituraGrupoN07(ByRef plstItensNF As List(Of ItensNF),
                                ByRef aLinha As Array,
                                ByVal pstrVersao As String)
        Try

            plstItensNF(plstItensNF.Count - 1).N07_Grupo = aLinha(0)
            plstItensNF(plstItensNF.Count - 1).N07_orig = CInt(aLinha(1))
            plstItensNF(plstItensNF.Count - 1).N07_CST = CInt(aLinha(2))
            ' An empty field 3 leaves the base mode unset instead of failing on CInt of an empty
            ' string.
            If aLinha(3) <> String.Empty Then
                plstItensNF(plstItensNF.Count - 1).N07_modBC = CInt(aLinha(3))
            End If

            If aLinha.Length > 4 Then

                If aLinha(4) <> String.Empty Then
                    ' Each of fields 4 to 13 must pass two checks: it must be non-empty and it
                    ' must parse above zero. A field holding 0 leaves the property unchanged,
                    ' while 12.5 is stored as twelve and a half.
                    If Convert.ToDecimal(aLinha(4).ToString) > 0 Then
                        plstItensNF(plstItensNF.Count - 1).N07_pRedBC = Convert.ToDecimal(aLinha(4).ToString.Replace(".", ","))
                    End If
                End If

                If aLinha(5) <> String.Empty Then
                    If Convert.ToDecimal(aLinha(5).ToString) > 0 Then
                        plstItensNF(plstItensNF.Count - 1).N07_vBC = Convert.ToDecimal(aLinha(5).ToString.Replace(".", ","))
                    End If
                End If

                If aLinha(6) <> String.Empty Then
                    If Convert.ToDecimal(aLinha(6).ToString) > 0 Then
                        plstItensNF(plstItensNF.Count - 1).N07_pICMS = Convert.ToDecimal(aLinha(6).ToString.Replace(".", ","))
                    End If
                End If

                If aLinha(7) <> String.Empty Then
                    If Convert.ToDecimal(aLinha(7).ToString) > 0 Then
                        plstItensNF(plstItensNF.Count - 1).N07_vICMSOp = Convert.ToDecimal(aLinha(7).ToString.Replace(".", ","))
                    End If
                End If

                If aLinha(8) <> String.Empty Then
                    If Convert.ToDecimal(aLinha(8).ToString) > 0 Then
                        plstItensNF(plstItensNF.Count - 1).N07_pDif = Convert.ToDecimal(aLinha(8).ToString.Replace(".", ","))
                    End If
                End If

                If aLinha(9) <> String.Empty Then
                    If Convert.ToDecimal(aLinha(9).ToString) > 0 Then
                        plstItensNF(plstItensNF.Count - 1).N07_vICMSDif = Convert.ToDecimal(aLinha(9).ToString.Replace(".", ","))
                    End If
                End If

                If aLinha(10) <> String.Empty Then
                    If Convert.ToDecimal(aLinha(10).ToString) > 0 Then
                        plstItensNF(plstItensNF.Count - 1).N07_vICMS = Convert.ToDecimal(aLinha(10).ToString.Replace(".", ","))
                    End If
                End If

                If aLinha(11) <> String.Empty Then
                    If Convert.ToDecimal(aLinha(11).ToString) > 0 Then
                        plstItensNF(plstItensNF.Count - 1).N07_vBCFCP = Convert.ToDecimal(aLinha(11).ToString.Replace(".", ","))
                    End If
                End If

                If aLinha(12) <> String.Empty Then
                    If Convert.ToDecimal(aLinha(12).ToString) > 0 Then
                        plstItensNF(plstItensNF.Count - 1).N07_pFCP = Convert.ToDecimal(aLinha(12).ToString.Replace(".", ","))
                    End If
                End If

                If aLinha(13) <> String.Empty Then
                    If Convert.ToDecimal(aLinha(13).ToString) > 0 Then
                        plstItensNF(plstItensNF.Count - 1).N07_vFCP = Convert.ToDecimal(aLinha(13).ToString.Replace(".", ","))
                    End If
                End If

            End If

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoN07 - " & "Número: " & Err.Number & " - Descrição: " & ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Reads an N08 line in three tiers by length. Origin and CST are always read. The retained ST
    ''' and FCP values in fields 3 to 9 are read when there are more than three fields. The
    ''' effective values in fields 10 to 13 are read when there are more than eleven fields.
    ''' </summary>
    Private Sub LeituraGrupoN08(ByRef plstItensNF As List(Of ItensNF),
                                ByRef aLinha As Array,
                                ByVal pstrVersao As String)
        Try

            plstItensNF(plstItensNF.Count - 1).N08_Grupo = aLinha(0)
            plstItensNF(plstItensNF.Count - 1).N08_orig = CInt(aLinha(1))
            plstItensNF(plstItensNF.Count - 1).N08_CST = CInt(aLinha(2))

            If aLinha.Length > 3 Then
                ' Within each tier an empty field is skipped, but a zero is stored, unlike the
                ' above-zero filter in N07.
                If aLinha(3) <> String.Empty Then plstItensNF(plstItensNF.Count - 1).N08_vBCSTRet = Convert.ToDecimal(aLinha(3).ToString.Replace(".", ","))
                If aLinha(4) <> String.Empty Then plstItensNF(plstItensNF.Count - 1).N08_pST = Convert.ToDecimal(aLinha(4).ToString.Replace(".", ","))
                If aLinha(5) <> String.Empty Then plstItensNF(plstItensNF.Count - 1).N08_vICMSSubstituto = Convert.ToDecimal(aLinha(5).ToString.Replace(".", ","))
                If aLinha(6) <> String.Empty Then plstItensNF(plstItensNF.Count - 1).N08_vICMSSTRet = Convert.ToDecimal(aLinha(6).ToString.Replace(".", ","))

                If aLinha(7) <> String.Empty Then plstItensNF(plstItensNF.Count - 1).N08_vBCFCPSTRet = Convert.ToDecimal(aLinha(7).ToString.Replace(".", ","))
                If aLinha(8) <> String.Empty Then plstItensNF(plstItensNF.Count - 1).N08_pFCPSTRet = Convert.ToDecimal(aLinha(8).ToString.Replace(".", ","))
                If aLinha(9) <> String.Empty Then plstItensNF(plstItensNF.Count - 1).N08_vFCPSTRet = Convert.ToDecimal(aLinha(9).ToString.Replace(".", ","))

                ' A line with more than three but at most eleven fields fills only the retained
                ' values, and the effective-value properties keep their previous contents.
                If aLinha.Length > 11 Then
                    If aLinha(10) <> String.Empty Then plstItensNF(plstItensNF.Count - 1).N08_pRedBCEfet = Convert.ToDecimal(aLinha(10).ToString.Replace(".", ","))
                    If aLinha(11) <> String.Empty Then plstItensNF(plstItensNF.Count - 1).N08_vBCEfet = Convert.ToDecimal(aLinha(11).ToString.Replace(".", ","))
                    If aLinha(12) <> String.Empty Then plstItensNF(plstItensNF.Count - 1).N08_pICMSEfet = Convert.ToDecimal(aLinha(12).ToString.Replace(".", ","))
                    If aLinha(13) <> String.Empty Then plstItensNF(plstItensNF.Count - 1).N08_vICMSEfet = Convert.ToDecimal(aLinha(13).ToString.Replace(".", ","))
                End If
            End If

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoN08 - " & "Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reads an N08a line. Origin and CST come first, then fields 3 to 5 are read as decimals when
    ''' the line has more than three fields.
    ''' </summary>
    Private Sub LeituraGrupoN08a(ByRef plstItensNF As List(Of ItensNF),
                                 ByRef aLinha As Array,
                                 ByVal pstrVersao As String)
        Try

            plstItensNF(plstItensNF.Count - 1).N08a_Grupo = aLinha(0)
            plstItensNF(plstItensNF.Count - 1).N08a_orig = CInt(aLinha(1))
            plstItensNF(plstItensNF.Count - 1).N08a_CST = CInt(aLinha(2))

            If aLinha.Length > 3 Then
                ' An empty field is skipped, and a non-empty one has its dot replaced with a comma
                ' before Convert.ToDecimal, as in the other groups.
                If aLinha(3) <> String.Empty Then plstItensNF(plstItensNF.Count - 1).N08a_qBCMonoRet = Convert.ToDecimal(aLinha(3).ToString.Replace(".", ","))

                If aLinha(4) <> String.Empty Then plstItensNF(plstItensNF.Count - 1).N08a_adRemICMSRet = Convert.ToDecimal(aLinha(4).ToString.Replace(".", ","))

                If aLinha(5) <> String.Empty Then plstItensNF(plstItensNF.Count - 1).N08a_vICMSMonoRet = Convert.ToDecimal(aLinha(5).ToString.Replace(".", ","))

            End If

        Catch ex As Exception
            ' Wraps the failure the same way as the other routines, naming LeituraGrupoN08a so the
            ' failing group can be identified.
            Throw New Exception("Sub: LeituraGrupoN08a - " & "Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

#End Region
End Class
