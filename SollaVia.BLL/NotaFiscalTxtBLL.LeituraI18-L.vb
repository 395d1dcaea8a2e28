' Copies the fields of one already-split TXT line into the invoice item that was added last, or
' into the import declaration, addition, export declaration or indirect-export entry nested under
' it. In each line, aLinha(0) holds the group tag and each later index holds a fixed field. Nested
' targets are located by taking Count - 1 of the separately passed lists and using it as the index
' into the last item's own collection. The caller must therefore append the new element to both
' the item's collection and the parallel list, keeping their counts equal, before the matching
' group line is read. Decimal fields swap "." for "," before Convert.ToDecimal, which parses with
' the current culture's separators.
Imports SollaVia.Modelos

Partial Public Class NotaFiscalTxtBLL

#Region "Métodos TXT"

    ''' <summary>
    ''' Fills the last import declaration of the last item. With two declarations already attached
    ''' and plstDeclaracaoImportacao holding two, Count - 1 gives index 1. An empty list gives -1,
    ''' which throws and is rethrown below.
    ''' </summary>
    Private Sub LeituraGrupoI18(ByRef plstItensNF As List(Of ItensNF), ByRef plstDeclaracaoImportacao As List(Of DeclaracaoImportacao), ByRef aLinha As Array)

        Try
            plstItensNF(plstItensNF.Count - 1).DeclaracaoImportacao(plstDeclaracaoImportacao.Count - 1).I18_Grupo = aLinha(0)
            plstItensNF(plstItensNF.Count - 1).DeclaracaoImportacao(plstDeclaracaoImportacao.Count - 1).I18_nDI = aLinha(1)
            plstItensNF(plstItensNF.Count - 1).DeclaracaoImportacao(plstDeclaracaoImportacao.Count - 1).I18_dDi = aLinha(2)
            plstItensNF(plstItensNF.Count - 1).DeclaracaoImportacao(plstDeclaracaoImportacao.Count - 1).I18_xLocDesemb = aLinha(3)
            plstItensNF(plstItensNF.Count - 1).DeclaracaoImportacao(plstDeclaracaoImportacao.Count - 1).I18_UFDesemb = aLinha(4)
            plstItensNF(plstItensNF.Count - 1).DeclaracaoImportacao(plstDeclaracaoImportacao.Count - 1).I18_dDesemb = aLinha(5)
            plstItensNF(plstItensNF.Count - 1).DeclaracaoImportacao(plstDeclaracaoImportacao.Count - 1).I18_tpViaTransp = aLinha(6)
            ' AFRMM is optional: an empty field, or one whose value is zero or negative, leaves
            ' the property untouched. The sign test converts the raw text, while the stored value
            ' uses the text after the dot-to-comma swap.
            If aLinha(7) <> String.Empty Then
                If Convert.ToDecimal(aLinha(7).ToString) > 0 Then
                    plstItensNF(plstItensNF.Count - 1).DeclaracaoImportacao(plstDeclaracaoImportacao.Count - 1).I18_vAFRMM = Convert.ToDecimal(aLinha(7).ToString.Replace(".", ","))
                End If
            End If
            plstItensNF(plstItensNF.Count - 1).DeclaracaoImportacao(plstDeclaracaoImportacao.Count - 1).I18_tpIntermedio = aLinha(8)
            ' CNPJ and third-party UF are assigned only when present, so an empty field keeps
            ' whatever value the declaration already had.
            If aLinha(9) <> String.Empty Then
                plstItensNF(plstItensNF.Count - 1).DeclaracaoImportacao(plstDeclaracaoImportacao.Count - 1).I18_CNPJ = aLinha(9)
            End If
            If aLinha(10) <> String.Empty Then
                plstItensNF(plstItensNF.Count - 1).DeclaracaoImportacao(plstDeclaracaoImportacao.Count - 1).I18_UFTerceiro = aLinha(10)
            End If
            plstItensNF(plstItensNF.Count - 1).DeclaracaoImportacao(plstDeclaracaoImportacao.Count - 1).I18_cExportador = aLinha(11)

        Catch ex As Exception
            ' Every catch in this class follows this pattern. It collapses the error into a plain
            ' Exception whose text carries the method name, the Err.Number the VB runtime derived
            ' from the caught exception, and its message. The original exception is not attached.
            Throw New Exception("Sub: LeituraGrupoI18 - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Reaches three levels deep, to the last addition of the last declaration of the last item.
    ''' plstAdicoes must track the additions of that specific declaration, or the index points at
    ''' the wrong entry or past the end.
    ''' </summary>
    Private Sub LeituraGrupoI25(ByRef plstItensNF As List(Of ItensNF), ByRef plstDeclaracaoImportacao As List(Of DeclaracaoImportacao), ByRef plstAdicoes As List(Of Adicoes), ByRef aLinha As Array)

        Try
            plstItensNF(plstItensNF.Count - 1).DeclaracaoImportacao(plstDeclaracaoImportacao.Count - 1).Adicoes(plstAdicoes.Count - 1).I25_Grupo = aLinha(0)
            plstItensNF(plstItensNF.Count - 1).DeclaracaoImportacao(plstDeclaracaoImportacao.Count - 1).Adicoes(plstAdicoes.Count - 1).I25_nAdicao = aLinha(1)
            plstItensNF(plstItensNF.Count - 1).DeclaracaoImportacao(plstDeclaracaoImportacao.Count - 1).Adicoes(plstAdicoes.Count - 1).I25_nSeqAdic = aLinha(2)
            plstItensNF(plstItensNF.Count - 1).DeclaracaoImportacao(plstDeclaracaoImportacao.Count - 1).Adicoes(plstAdicoes.Count - 1).I25_cFabricante = aLinha(3)
            ' The DI discount is converted only when present. Unlike AFRMM, there is no positivity
            ' check, so "0" is stored as zero.
            If aLinha(4) <> String.Empty Then
                plstItensNF(plstItensNF.Count - 1).DeclaracaoImportacao(plstDeclaracaoImportacao.Count - 1).Adicoes(plstAdicoes.Count - 1).I25_vDescDI = Convert.ToDecimal(aLinha(4).ToString.Replace(".", ","))
            End If
            ' The drawback number is optional and kept as text. An empty field leaves the property
            ' unchanged.
            If aLinha(5) <> String.Empty Then
                plstItensNF(plstItensNF.Count - 1).DeclaracaoImportacao(plstDeclaracaoImportacao.Count - 1).Adicoes(plstAdicoes.Count - 1).I25_nDraw = aLinha(5)
            End If

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoI25 - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Export declarations of the last item use the same Count - 1 alignment as import
    ''' declarations, through plstDeclaracaoExportacao. The line only carries the tag and an
    ''' optional drawback number.
    ''' </summary>
    Private Sub LeituraGrupoI50(ByRef plstItensNF As List(Of ItensNF), ByRef plstDeclaracaoExportacao As List(Of DeclaracaoExportacao), ByRef aLinha As Array)

        Try
            plstItensNF(plstItensNF.Count - 1).DeclaracaoExportacao(plstDeclaracaoExportacao.Count - 1).I50_Grupo = aLinha(0)
            If aLinha(1) <> String.Empty Then
                plstItensNF(plstItensNF.Count - 1).DeclaracaoExportacao(plstDeclaracaoExportacao.Count - 1).I50_nDraw = aLinha(1)
            End If

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoI50 - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Fills the last indirect-export entry under the last export declaration. Both
    ''' plstDeclaracaoExportacao and plstExpIndireta must already reflect the appended entries.
    ''' </summary>
    Private Sub LeituraGrupoI52(ByRef plstItensNF As List(Of ItensNF), ByRef plstDeclaracaoExportacao As List(Of DeclaracaoExportacao), ByRef plstExpIndireta As List(Of ExpIndireta), ByRef aLinha As Array)

        Try
            plstItensNF(plstItensNF.Count - 1).DeclaracaoExportacao(plstDeclaracaoExportacao.Count - 1).ExpIndireta(plstExpIndireta.Count - 1).I52_Grupo = aLinha(0)
            plstItensNF(plstItensNF.Count - 1).DeclaracaoExportacao(plstDeclaracaoExportacao.Count - 1).ExpIndireta(plstExpIndireta.Count - 1).I52_nRE = aLinha(1)
            plstItensNF(plstItensNF.Count - 1).DeclaracaoExportacao(plstDeclaracaoExportacao.Count - 1).ExpIndireta(plstExpIndireta.Count - 1).I52_chNFe = aLinha(2)
            ' The exported quantity is required: an empty or non-numeric field makes
            ' Convert.ToDecimal throw, and that surfaces through the catch below.
            plstItensNF(plstItensNF.Count - 1).DeclaracaoExportacao(plstDeclaracaoExportacao.Count - 1).ExpIndireta(plstExpIndireta.Count - 1).I52_qExport = Convert.ToDecimal(aLinha(3).ToString.Replace(".", ","))

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoI52 - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Batch data is written straight onto the last item rather than into a nested collection, so a
    ''' second I80 line for the same item overwrites the first.
    ''' </summary>
    Private Sub LeituraGrupoI80(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array)

        Try
            plstItensNF(plstItensNF.Count - 1).I80_Grupo = aLinha(0)
            plstItensNF(plstItensNF.Count - 1).I80_nLote = aLinha(1)
            ' The batch quantity is mandatory here. There is no empty check, unlike the optional
            ' decimals in the I18 and I25 groups.
            plstItensNF(plstItensNF.Count - 1).I80_qLote = Convert.ToDecimal(aLinha(2).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).I80_dFab = aLinha(3)
            plstItensNF(plstItensNF.Count - 1).I80_dVal = aLinha(4)
            plstItensNF(plstItensNF.Count - 1).I80_cAgreg = aLinha(5)

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoI80 - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Vehicle fields occupy fixed positions 0 through 24, so aLinha needs at least 25 elements. A
    ''' shorter line throws on the first missing index, after the earlier fields have already been
    ''' assigned.
    ''' </summary>
    Private Sub LeituraGrupoJ(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array)

        Try
            plstItensNF(plstItensNF.Count - 1).J_Grupo = aLinha(0)
            plstItensNF(plstItensNF.Count - 1).J_tpOp = aLinha(1)
            plstItensNF(plstItensNF.Count - 1).J_chassi = aLinha(2)
            plstItensNF(plstItensNF.Count - 1).J_cCor = aLinha(3)
            plstItensNF(plstItensNF.Count - 1).J_xCor = aLinha(4)
            plstItensNF(plstItensNF.Count - 1).J_pot = aLinha(5)
            plstItensNF(plstItensNF.Count - 1).J_cilin = aLinha(6)
            ' Net and gross weight are the only converted fields in this group. The rest are
            ' copied as they arrive.
            plstItensNF(plstItensNF.Count - 1).J_pesoL = Convert.ToDecimal(aLinha(7).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).J_pesoB = Convert.ToDecimal(aLinha(8).ToString.Replace(".", ","))
            plstItensNF(plstItensNF.Count - 1).J_nSerie = aLinha(9)
            plstItensNF(plstItensNF.Count - 1).J_tpComb = aLinha(10)
            plstItensNF(plstItensNF.Count - 1).J_nMotor = aLinha(11)
            plstItensNF(plstItensNF.Count - 1).J_CMT = aLinha(12)
            plstItensNF(plstItensNF.Count - 1).J_dist = aLinha(13)
            plstItensNF(plstItensNF.Count - 1).J_anoMod = aLinha(14)
            plstItensNF(plstItensNF.Count - 1).J_anoFab = aLinha(15)
            plstItensNF(plstItensNF.Count - 1).J_tpPint = aLinha(16)
            plstItensNF(plstItensNF.Count - 1).J_tpVeic = aLinha(17)
            plstItensNF(plstItensNF.Count - 1).J_espVeic = aLinha(18)
            plstItensNF(plstItensNF.Count - 1).J_VIN = aLinha(19)
            plstItensNF(plstItensNF.Count - 1).J_condVeic = aLinha(20)
            plstItensNF(plstItensNF.Count - 1).J_cMod = aLinha(21)
            plstItensNF(plstItensNF.Count - 1).J_cCorDENATRAN = aLinha(22)
            plstItensNF(plstItensNF.Count - 1).J_lota = aLinha(23)
            plstItensNF(plstItensNF.Count - 1).J_tpRest = aLinha(24)

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoJ - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' The medicine group writes four fields onto the last item.
    ''' </summary>
    Private Sub LeituraGrupoK(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array, pstrVersao As String)

        Try
            plstItensNF(plstItensNF.Count - 1).K_Grupo = aLinha(0)
            plstItensNF(plstItensNF.Count - 1).K_cProdAnvisa = aLinha(1)
            plstItensNF(plstItensNF.Count - 1).K_xMotivoIsencao = aLinha(2)
            ' The maximum consumer price must be numeric. An empty field throws, and so does any
            ' text Convert.ToDecimal cannot parse after the dot-to-comma swap.
            plstItensNF(plstItensNF.Count - 1).K_vPMC = Convert.ToDecimal(aLinha(3).ToString.Replace(".", ","))

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoK - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' The weapon group writes four plain text fields plus the tag onto the last item, with no
    ''' conversion or empty checks. A repeated L line replaces the previous values.
    ''' </summary>
    Private Sub LeituraGrupoL(ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array)

        Try
            plstItensNF(plstItensNF.Count - 1).L_Grupo = aLinha(0)
            plstItensNF(plstItensNF.Count - 1).L_tpArma = aLinha(1)
            plstItensNF(plstItensNF.Count - 1).L_nSerie = aLinha(2)
            plstItensNF(plstItensNF.Count - 1).L_nCano = aLinha(3)
            plstItensNF(plstItensNF.Count - 1).L_descr = aLinha(4)

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoL - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try

    End Sub

#End Region

End Class
