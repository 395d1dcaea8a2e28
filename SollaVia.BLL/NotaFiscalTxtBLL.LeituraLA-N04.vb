' Copies the fields of one split text line into the tax and fuel groups of the invoice item
' currently being read, which is always the last element of the item list. Each reader takes the
' line as an array: element 0 holds the group tag, and the later elements hold that group's fields
' in fixed positions. Numeric fields have "." replaced by "," before Convert.ToDecimal, which
' parses with the current culture. So "12.50" reads as 12.50 where the culture uses a comma as its
' decimal separator. Any failure, including an empty item list or a missing position, is rethrown
' as a new exception that names the reader and carries Err.Number and the original message.
Imports System.Xml.Schema

Imports SollaVia.DAL
Imports SollaVia.Modelos
Imports SollaVia.DAL.CrossCompanyWeb.HttClience

Partial Public Class NotaFiscalTxtBLL

#Region "Leitura de grupos"
    ''' <summary>
    ''' Fills the LA group of the last item. Positions 3 to 9 are optional: an empty field leaves
    ''' the property at its existing value instead of failing conversion.
    ''' </summary>
    Private Sub LeituraGrupoLA(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array)

        Try
            ' Indexing at Count - 1 needs an item to have been added already; with an empty list
            ' the index is -1, and the resulting error surfaces through the catch below.
            plstItensNF(plstItensNF.Count - 1).LA_Grupo = aLinha(0)
            plstItensNF(plstItensNF.Count - 1).LA_cProdANP = aLinha(1)
            plstItensNF(plstItensNF.Count - 1).LA_descANP = aLinha(2)
            ' Positions 3 to 6 are decimals. For example, "0.5" becomes "0,5" and is stored as 0.5
            ' under a comma-decimal culture.
            If aLinha(3) <> String.Empty Then plstItensNF(plstItensNF.Count - 1).LA_pGLP = Convert.ToDecimal(aLinha(3).ToString.Replace(".", ","))
            If aLinha(4) <> String.Empty Then plstItensNF(plstItensNF.Count - 1).LA_pGNn = Convert.ToDecimal(aLinha(4).ToString.Replace(".", ","))
            If aLinha(5) <> String.Empty Then plstItensNF(plstItensNF.Count - 1).LA_pGNi = Convert.ToDecimal(aLinha(5).ToString.Replace(".", ","))
            If aLinha(6) <> String.Empty Then plstItensNF(plstItensNF.Count - 1).LA_vPart = Convert.ToDecimal(aLinha(6).ToString.Replace(".", ","))
            ' Positions 7 to 9 are copied as text, with no conversion.
            If aLinha(7) <> String.Empty Then plstItensNF(plstItensNF.Count - 1).LA_CODIF = aLinha(7)
            If aLinha(8) <> String.Empty Then plstItensNF(plstItensNF.Count - 1).LA_qTemp = aLinha(8)
            If aLinha(9) <> String.Empty Then plstItensNF(plstItensNF.Count - 1).LA_UFCons = aLinha(9)

        Catch ex As Exception

            ' The message names the sub, so a failing line can be traced to the group being read.
            ' Err.Number is the Visual Basic error number set for the caught exception.
            Throw New Exception("Sub: LeituraGrupoLA - Número: " & Err.Number & " - Descrição: " & ex.Message)

        End Try

    End Sub
    ''' <summary>
    ''' Reads the LA07 group. All three numeric positions are converted unconditionally, so an empty
    ''' field makes Convert.ToDecimal fail and rejects the whole line.
    ''' </summary>
    Private Sub LeituraGrupoLA07(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array)

        Try
            plstItensNF(plstItensNF.Count - 1).LA07_Grupo = aLinha(0)
            plstItensNF(plstItensNF.Count - 1).LA07_qBCprod = Convert.ToDecimal(aLinha(1).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).LA07_vAliqProd = Convert.ToDecimal(aLinha(2).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).LA07_vCIDE = Convert.ToDecimal(aLinha(3).ToString.Replace(".", ","))
        Catch ex As Exception

            Throw New Exception("Sub: LeituraGrupoLA07 - Número: " & Err.Number & " - Descrição: " & ex.Message)

        End Try

    End Sub
    ''' <summary>
    ''' Reads the LB group and stores position 1 as text with no check, so an empty value is kept as
    ''' empty.
    ''' </summary>
    Private Sub LeituraGrupoLB(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array)

        Try
            plstItensNF(plstItensNF.Count - 1).LB_Grupo = aLinha(0)
            plstItensNF(plstItensNF.Count - 1).LB_nRECOPI = aLinha(1)

        Catch ex As Exception

            Throw New Exception("Sub: LeituraGrupoLB - Número: " & Err.Number & " - Descrição: " & ex.Message)

        End Try

    End Sub
    ''' <summary>
    ''' Reads the M group, whose total-tax value is optional.
    ''' </summary>
    Private Sub LeituraGrupoM(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array)
        Try
            plstItensNF(plstItensNF.Count - 1).M_Grupo = aLinha(0)
            ' Position 1 is read only when the line has more than two elements. A line with just
            ' the tag and one field leaves M_vTotTrib unchanged, and an empty field is skipped as
            ' well.
            If aLinha.Length > 2 Then
                If aLinha(1) <> String.Empty Then plstItensNF(plstItensNF.Count - 1).M_vTotTrib = Convert.ToDecimal(aLinha(1).ToString.Replace(".", ","))
            End If
        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoM - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The N group carries only its tag, which is stored from position 0.
    ''' </summary>
    Private Sub LeituraGrupoN(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array)

        Try
            plstItensNF(plstItensNF.Count - 1).N_Grupo = aLinha(0)

        Catch ex As Exception

            Throw New Exception("Sub: LeituraGrupoN - Número: " & Err.Number & " - Descrição: " & ex.Message)

        End Try

    End Sub
    ''' <summary>
    ''' Reads the NA group. Positions 1 to 9 are all converted unconditionally, so each must hold a
    ''' number and the line needs at least ten elements.
    ''' </summary>
    Private Sub LeituraGrupoNA(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array, ByVal pstrVersao As String)

        Try
            plstItensNF(plstItensNF.Count - 1).NA_Grupo = aLinha(0)
            plstItensNF(plstItensNF.Count - 1).NA_vBCUFDest = Convert.ToDecimal(aLinha(1).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).NA_vBCFCPUFDest = Convert.ToDecimal(aLinha(2).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).NA_pFCPUFDest = Convert.ToDecimal(aLinha(3).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).NA_pICMSUFDest = Convert.ToDecimal(aLinha(4).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).NA_pICMSInter = Convert.ToDecimal(aLinha(5).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).NA_pICMSInterPart = Convert.ToDecimal(aLinha(6).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).NA_vFCPUFDest = Convert.ToDecimal(aLinha(7).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).NA_vICMSUFDest = Convert.ToDecimal(aLinha(8).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).NA_vICMSUFRemet = Convert.ToDecimal(aLinha(9).ToString.Replace(".", ","))

        Catch ex As Exception

            Throw New Exception("Sub: LeituraGrupoNA - Número: " & Err.Number & " - Descrição: " & ex.Message)

        End Try

    End Sub
    ''' <summary>
    ''' Reads the N02 group. Positions 1 to 3 are kept as text, and positions 4 to 8 must all be
    ''' numbers because none is checked for empty.
    ''' </summary>
    Private Sub LeituraGrupoN02(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array, ByVal pstrVersao As String)

        Try
            plstItensNF(plstItensNF.Count - 1).N02_Grupo = aLinha(0)
            plstItensNF(plstItensNF.Count - 1).N02_orig = aLinha(1)
            plstItensNF(plstItensNF.Count - 1).N02_CST = aLinha(2)
            plstItensNF(plstItensNF.Count - 1).N02_modBC = aLinha(3)
            plstItensNF(plstItensNF.Count - 1).N02_vBC = Convert.ToDecimal(aLinha(4).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N02_pICMS = Convert.ToDecimal(aLinha(5).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N02_vICMS = Convert.ToDecimal(aLinha(6).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N02_pFCP = Convert.ToDecimal(aLinha(7).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N02_vFCP = Convert.ToDecimal(aLinha(8).ToString.Replace(".", ","))

        Catch ex As Exception

            Throw New Exception("Sub: LeituraGrupoN02 - Número: " & Err.Number & " - Descrição: " & ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Reads the N03 group, which needs at least nineteen positions. Indexes 11 and 12 are its only
    ''' optional numeric fields.
    ''' </summary>
    Private Sub LeituraGrupoN03(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array, ByVal pstrVersao As String)

        Try
            plstItensNF(plstItensNF.Count - 1).N03_Grupo = aLinha(0)
            plstItensNF(plstItensNF.Count - 1).N03_orig = aLinha(1)
            plstItensNF(plstItensNF.Count - 1).N03_CST = aLinha(2)
            plstItensNF(plstItensNF.Count - 1).N03_modBC = aLinha(3)
            plstItensNF(plstItensNF.Count - 1).N03_vBC = Convert.ToDecimal(aLinha(4).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N03_pICMS = Convert.ToDecimal(aLinha(5).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N03_vICMS = Convert.ToDecimal(aLinha(6).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N03_vBCFCP = Convert.ToDecimal(aLinha(7).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N03_pFCP = Convert.ToDecimal(aLinha(8).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N03_vFCP = Convert.ToDecimal(aLinha(9).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N03_modBCST = aLinha(10)
            ' Positions 11 and 12 are assigned only when they are non-empty and greater than zero.
            ' A zero value leaves the property unset rather than storing zero.
            If aLinha(11) <> String.Empty Then
                If Convert.ToDecimal(aLinha(11).ToString()) > 0D Then plstItensNF(plstItensNF.Count - 1).N03_pMVAST = Convert.ToDecimal(aLinha(11).ToString.Replace(".", ","))
            End If
            If aLinha(12) <> String.Empty Then
                If Convert.ToDecimal(aLinha(12).ToString()) > 0D Then plstItensNF(plstItensNF.Count - 1).N03_pRedBCST = Convert.ToDecimal(aLinha(12).ToString.Replace(".", ","))
            End If
            ' Positions 13 to 18 are mandatory again: an empty field fails conversion and aborts
            ' the line.
            plstItensNF(plstItensNF.Count - 1).N03_vBCST = Convert.ToDecimal(aLinha(13).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N03_pICMSST = Convert.ToDecimal(aLinha(14).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N03_vICMSST = Convert.ToDecimal(aLinha(15).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N03_vBCFCPST = Convert.ToDecimal(aLinha(16).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N03_pFCPST = Convert.ToDecimal(aLinha(17).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N03_vFCPST = Convert.ToDecimal(aLinha(18).ToString.Replace(".", ","))

        Catch ex As Exception

            Throw New Exception("Sub: LeituraGrupoN03 - Número: " & Err.Number & " - Descrição: " & ex.Message)

        End Try

    End Sub
    ''' <summary>
    ''' Reads the N04 group. Positions 1 to 3 are text, 4 to 10 are mandatory decimals, and an
    ''' optional tail follows.
    ''' </summary>
    Private Sub LeituraGrupoN04(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array, ByVal pstrVersao As String)

        Try
            plstItensNF(plstItensNF.Count - 1).N04_Grupo = aLinha(0)
            plstItensNF(plstItensNF.Count - 1).N04_orig = aLinha(1)
            plstItensNF(plstItensNF.Count - 1).N04_CST = aLinha(2)
            plstItensNF(plstItensNF.Count - 1).N04_modBC = aLinha(3)
            plstItensNF(plstItensNF.Count - 1).N04_pRedBC = Convert.ToDecimal(aLinha(4).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N04_vBC = Convert.ToDecimal(aLinha(5).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N04_pICMS = Convert.ToDecimal(aLinha(6).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N04_vICMS = Convert.ToDecimal(aLinha(7).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N04_vBCFCP = Convert.ToDecimal(aLinha(8).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N04_pFCP = Convert.ToDecimal(aLinha(9).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).N04_vFCP = Convert.ToDecimal(aLinha(10).ToString.Replace(".", ","))
            ' Positions 11 and 12 are read only when the line goes past index 10. Each is then
            ' applied only when non-empty, and position 12 is stored as text.
            If aLinha.Length > 11 Then
                If aLinha(11) <> String.Empty Then plstItensNF(plstItensNF.Count - 1).N04_vICMSDeson = Convert.ToDecimal(aLinha(11).ToString.Replace(".", ","))
                If aLinha(12) <> String.Empty Then plstItensNF(plstItensNF.Count - 1).N04_motDesICMS = aLinha(12)
            End If
        Catch ex As Exception

            ' Wraps errors the same way as the other readers, so the caller can see which group
            ' reader failed.
            Throw New Exception("Sub: LeituraGrupoN04 - Número: " & Err.Number & " - Descrição: " & ex.Message)

        End Try

    End Sub
#End Region

End Class
