' Fills tax and quantity fields of a note item from lines of a delimited text file that have
' already been split into an array of fields. Each private sub handles one group identifier and
' writes only to the last item in plstItensNF, so the caller must add the item before passing in
' any of its group lines. Text fields are stored as they are, and numeric fields go through a
' dot-to-comma swap before Convert.ToDecimal. Any failure comes back as a plain Exception whose
' message names the sub.
Imports SollaVia.DAL
Imports SollaVia.Modelos

Partial Public Class NotaFiscalTxtBLL

#Region "Métodos privados"

#Region "Grupo O"

    ''' <summary>
    ''' Sets three fields on the current (last) item: the group identifier, the unit quantity and
    ''' the unit value. aLinha needs at least three entries. With fewer, the index error is caught
    ''' and rethrown with this sub's name.
    ''' </summary>
    Private Sub LeituraGrupoO11(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array)
        Try
            ' Count - 1 picks the most recently added item, so group lines attach to whichever
            ' item came last. On an empty list the index is -1, which throws and lands in the
            ' Catch below.
            plstItensNF(plstItensNF.Count - 1).O11_Grupo = aLinha(0)
            ' Convert.ToDecimal parses with the current culture. The swap turns a dot-decimal
            ' field such as 3.5 into 3,5, which a comma-decimal culture reads as 3.5. An empty
            ' field makes Convert.ToDecimal throw a FormatException.
            plstItensNF(plstItensNF.Count - 1).O11_qUnid = Convert.ToDecimal(aLinha(1).ToString().Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).O11_vUnid = Convert.ToDecimal(aLinha(2).ToString().Replace(".", ","))
        Catch ex As Exception
            ' The new Exception carries only the message text, with no inner exception, so callers
            ' lose the original type and stack. They get the sub name, the Err.Number that VB set
            ' in the Catch, and the original message.
            Throw New Exception("Sub: LeituraGrupoO11 - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Copies only the identifier and CST. Neither value is converted, so no parse error can happen
    ''' here, but a short line still fails on the index.
    ''' </summary>
    Private Sub LeituraGrupoO08(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array)
        Try
            plstItensNF(plstItensNF.Count - 1).O08_Grupo = aLinha(0)
            ' CST is stored exactly as read, with no trimming or validation.
            plstItensNF(plstItensNF.Count - 1).O08_CST = aLinha(1)
        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoO08 - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

#End Region

#Region "Grupo P"

    ''' <summary>
    ''' Needs five fields in aLinha: the identifier and then four amounts, each parsed the same way.
    ''' The assignments run in order, so if one field fails to parse, the earlier fields are already
    ''' written to the item before the exception is thrown.
    ''' </summary>
    Private Sub LeituraGrupoP(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array)
        Try
            plstItensNF(plstItensNF.Count - 1).P_Grupo = aLinha(0)
            ' Field 1 becomes P_vBC. For example, "100.00" becomes "100,00" and is read as 100
            ' under a comma-decimal culture.
            plstItensNF(plstItensNF.Count - 1).P_vBC = Convert.ToDecimal(aLinha(1).ToString().Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).P_vDespAdu = Convert.ToDecimal(aLinha(2).ToString().Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).P_vII = Convert.ToDecimal(aLinha(3).ToString().Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).P_vIOF = Convert.ToDecimal(aLinha(4).ToString().Replace(".", ","))
        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoP - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

#End Region

#Region "Grupo Q"

    ''' <summary>
    ''' Records only the identifier. In this group the line carries no values of its own, and the
    ''' detail comes from the Q0x subs that follow.
    ''' </summary>
    Private Sub LeituraGrupoQ(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array)
        Try
            plstItensNF(plstItensNF.Count - 1).Q_Grupo = aLinha(0)
        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoQ - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Layout is identifier, CST, then three amounts at indexes 2 to 4. Putting CST at index 1
    ''' pushes the numbers one slot later than in subs that have no CST.
    ''' </summary>
    Private Sub LeituraGrupoQ02(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array)
        Try
            plstItensNF(plstItensNF.Count - 1).Q02_Grupo = aLinha(0)
            plstItensNF(plstItensNF.Count - 1).Q02_CST = aLinha(1)
            ' Field 2 must be numeric text. Because of the dot-to-comma swap, "1000.50" is read as
            ' 1000.5 under a comma-decimal culture.
            plstItensNF(plstItensNF.Count - 1).Q02_vBC = Convert.ToDecimal(aLinha(2).ToString().Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).Q02_pPIS = Convert.ToDecimal(aLinha(3).ToString().Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).Q02_vPIS = Convert.ToDecimal(aLinha(4).ToString().Replace(".", ","))
        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoQ02 - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same positions as LeituraGrupoQ03's sibling Q02: identifier, CST, then three
    ''' numbers. Here they fill the quantity base, the per-unit rate and the total.
    ''' </summary>
    Private Sub LeituraGrupoQ03(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array)
        Try
            plstItensNF(plstItensNF.Count - 1).Q03_Grupo = aLinha(0)
            plstItensNF(plstItensNF.Count - 1).Q03_CST = aLinha(1)
            plstItensNF(plstItensNF.Count - 1).Q03_qBCProd = Convert.ToDecimal(aLinha(2).ToString().Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).Q03_vAliqProd = Convert.ToDecimal(aLinha(3).ToString().Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).Q03_vPIS = Convert.ToDecimal(aLinha(4).ToString().Replace(".", ","))
        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoQ03 - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Identifier and CST only. Both are copied without conversion.
    ''' </summary>
    Private Sub LeituraGrupoQ04(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array)
        Try
            plstItensNF(plstItensNF.Count - 1).Q04_Grupo = aLinha(0)
            plstItensNF(plstItensNF.Count - 1).Q04_CST = aLinha(1)
        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoQ04 - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Identifier, CST and one amount at index 2. If the same group line shows up twice for an
    ''' item, the second one overwrites the first.
    ''' </summary>
    Private Sub LeituraGrupoQ05(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array)
        Try
            plstItensNF(plstItensNF.Count - 1).Q05_Grupo = aLinha(0)
            plstItensNF(plstItensNF.Count - 1).Q05_CST = aLinha(1)
            plstItensNF(plstItensNF.Count - 1).Q05_vPIS = Convert.ToDecimal(aLinha(2).ToString().Replace(".", ","))
        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoQ05 - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' No CST. The two numbers sit at indexes 1 and 2, so the line needs at least three fields.
    ''' </summary>
    Private Sub LeituraGrupoQ07(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array)
        Try
            plstItensNF(plstItensNF.Count - 1).Q07_Grupo = aLinha(0)
            plstItensNF(plstItensNF.Count - 1).Q07_vBC = Convert.ToDecimal(aLinha(1).ToString().Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).Q07_pPIS = Convert.ToDecimal(aLinha(2).ToString().Replace(".", ","))
        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoQ07 - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Quantity base at index 1 and per-unit rate at index 2, parsed the same way as in the other Q
    ''' subs.
    ''' </summary>
    Private Sub LeituraGrupoQ10(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array)
        Try
            plstItensNF(plstItensNF.Count - 1).Q10_Grupo = aLinha(0)
            plstItensNF(plstItensNF.Count - 1).Q10_qBCProd = Convert.ToDecimal(aLinha(1).ToString().Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).Q10_vAliqProd = Convert.ToDecimal(aLinha(2).ToString().Replace(".", ","))
        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoQ10 - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

#End Region

#Region "Grupo R"

    ''' <summary>
    ''' Identifier plus one amount at index 1. The amount is written to the last item just like the
    ''' Q fields.
    ''' </summary>
    Private Sub LeituraGrupoR(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array)
        Try
            plstItensNF(plstItensNF.Count - 1).R_Grupo = aLinha(0)
            plstItensNF(plstItensNF.Count - 1).R_vPIS = Convert.ToDecimal(aLinha(1).ToString().Replace(".", ","))
        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoR - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Base at index 1 and rate at index 2. A missing or empty field stops the sub after the
    ''' identifier has been assigned.
    ''' </summary>
    Private Sub LeituraGrupoR02(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array)
        Try
            plstItensNF(plstItensNF.Count - 1).R02_Grupo = aLinha(0)
            plstItensNF(plstItensNF.Count - 1).R02_vBC = Convert.ToDecimal(aLinha(1).ToString().Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).R02_pPIS = Convert.ToDecimal(aLinha(2).ToString().Replace(".", ","))
        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoR02 - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Quantity base and per-unit rate at indexes 1 and 2, following the same order as
    ''' LeituraGrupoQ10.
    ''' </summary>
    Private Sub LeituraGrupoR04(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array)
        Try
            plstItensNF(plstItensNF.Count - 1).R04_Grupo = aLinha(0)
            plstItensNF(plstItensNF.Count - 1).R04_qBCProd = Convert.ToDecimal(aLinha(1).ToString().Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).R04_vAliqProd = Convert.ToDecimal(aLinha(2).ToString().Replace(".", ","))
        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoR04 - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

#End Region

#Region "Grupo S"

    ''' <summary>
    ''' Stores only the identifier. The detail values for this group are filled by the S0x subs.
    ''' </summary>
    Private Sub LeituraGrupoS(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array)
        Try
            plstItensNF(plstItensNF.Count - 1).S_Grupo = aLinha(0)
        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoS - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Identifier, CST, then base, rate and amount at indexes 2 to 4. This is the same layout as
    ''' LeituraGrupoQ02, but the values go to the S02 fields.
    ''' </summary>
    Private Sub LeituraGrupoS02(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array)
        Try
            plstItensNF(plstItensNF.Count - 1).S02_Grupo = aLinha(0)
            plstItensNF(plstItensNF.Count - 1).S02_CST = aLinha(1)
            plstItensNF(plstItensNF.Count - 1).S02_vBC = Convert.ToDecimal(aLinha(2).ToString().Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).S02_pCOFINS = Convert.ToDecimal(aLinha(3).ToString().Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).S02_vCOFINS = Convert.ToDecimal(aLinha(4).ToString().Replace(".", ","))
        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoS02 - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same positions as LeituraGrupoS02, but here the numbers are the quantity base, the per-unit
    ''' rate and the total.
    ''' </summary>
    Private Sub LeituraGrupoS03(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array)
        Try
            plstItensNF(plstItensNF.Count - 1).S03_Grupo = aLinha(0)
            plstItensNF(plstItensNF.Count - 1).S03_CST = aLinha(1)
            plstItensNF(plstItensNF.Count - 1).S03_qBCProd = Convert.ToDecimal(aLinha(2).ToString().Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).S03_vAliqProd = Convert.ToDecimal(aLinha(3).ToString().Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).S03_vCOFINS = Convert.ToDecimal(aLinha(4).ToString().Replace(".", ","))
        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoS03 - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Identifier and CST, copied as read. This mirrors LeituraGrupoQ04.
    ''' </summary>
    Private Sub LeituraGrupoS04(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array)
        Try
            plstItensNF(plstItensNF.Count - 1).S04_Grupo = aLinha(0)
            plstItensNF(plstItensNF.Count - 1).S04_CST = aLinha(1)
        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoS04 - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Identifier, CST and a single amount at index 2. It mirrors LeituraGrupoQ05.
    ''' </summary>
    Private Sub LeituraGrupoS05(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array)
        Try
            plstItensNF(plstItensNF.Count - 1).S05_Grupo = aLinha(0)
            plstItensNF(plstItensNF.Count - 1).S05_CST = aLinha(1)
            plstItensNF(plstItensNF.Count - 1).S05_vCOFINS = Convert.ToDecimal(aLinha(2).ToString().Replace(".", ","))
        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoS05 - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' No CST, so the base sits at index 1 and the rate at index 2.
    ''' </summary>
    Private Sub LeituraGrupoS07(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array)
        Try
            plstItensNF(plstItensNF.Count - 1).S07_Grupo = aLinha(0)
            plstItensNF(plstItensNF.Count - 1).S07_vBC = Convert.ToDecimal(aLinha(1).ToString().Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).S07_pCOFINS = Convert.ToDecimal(aLinha(2).ToString().Replace(".", ","))
        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoS07 - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Quantity base at index 1 and per-unit rate at index 2. It mirrors LeituraGrupoQ10.
    ''' </summary>
    Private Sub LeituraGrupoS09(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array)
        Try
            plstItensNF(plstItensNF.Count - 1).S09_Grupo = aLinha(0)
            plstItensNF(plstItensNF.Count - 1).S09_qBCProd = Convert.ToDecimal(aLinha(1).ToString().Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).S09_vAliqProd = Convert.ToDecimal(aLinha(2).ToString().Replace(".", ","))
        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoS09 - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

#End Region

#Region "Grupo T"

    ''' <summary>
    ''' Identifier plus one amount at index 1, parsed with the same dot-to-comma swap.
    ''' </summary>
    Private Sub LeituraGrupoT(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array)
        Try
            plstItensNF(plstItensNF.Count - 1).T_Grupo = aLinha(0)
            plstItensNF(plstItensNF.Count - 1).T_vCOFINS = Convert.ToDecimal(aLinha(1).ToString().Replace(".", ","))
        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoT - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Base at index 1 and rate at index 2 on the last item. It mirrors LeituraGrupoR02 for the T02
    ''' fields.
    ''' </summary>
    Private Sub LeituraGrupoT02(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array)
        Try
            plstItensNF(plstItensNF.Count - 1).T02_Grupo = aLinha(0)
            ' For example, "12.5" becomes "12,5" and is read as 12.5 under a comma-decimal
            ' culture. A field of "abc" throws, and the Catch rewraps the error with this sub's
            ' name.
            plstItensNF(plstItensNF.Count - 1).T02_vBC = Convert.ToDecimal(aLinha(1).ToString().Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).T02_pCOFINS = Convert.ToDecimal(aLinha(2).ToString().Replace(".", ","))
        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoT02 - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub

#End Region

#End Region

End Class
