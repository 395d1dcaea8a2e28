Imports SollaVia.Modelos
Imports System.Web
Imports SollaVia.DAL


Partial Public Class NotaFiscalTxtBLL
#Region "Grupo I - PRODUTOS E SERVIÇOS - DA NOTA FISCAL DE VENDA A CONSUMIDOR ELETRÔNICA"

    ''' <summary>
    ''' Sends item-level codes to a family dispatcher (GrupoI, GrupoL, GrupoN, GrupoO, GrupoQ,
    ''' GrupoR, GrupoS, GrupoT) or directly to a single reader. For example, "N10c" goes to GrupoN
    ''' and "UA03" to LeituraGrupoUA03. The comparison is an exact string match, so "i05A" would
    ''' match nothing and be skipped.
    ''' </summary>
    Private Sub ItensNF(ByVal pstrGrupo As String, ByRef aLinha As Array, _
                        ByRef plstItensNF As List(Of ItensNF), _
                        ByRef plstCodigoNVE As List(Of CodigoNVE), _
                        ByRef plstDeclaracaoImportacao As List(Of DeclaracaoImportacao), _
                        ByRef plstAdicoes As List(Of Adicoes), _
                        ByRef plstDeclaracaoExportacao As List(Of DeclaracaoExportacao), _
                        ByRef plstExpIndireta As List(Of ExpIndireta), _
                        ByVal pstrVersao As String)

        ' ---------------------------------------------
        ' CHAMA AS FUNÇÕES PARA LER O GRUPO DAS NOTAS 
        ' ---------------------------------------------

        'Inicializa o objeto 
        Dim objCodigoNVE As CodigoNVE
        Dim objAdicoes As Adicoes
        Dim objDeclaracaoImportacao As DeclaracaoImportacao
        Dim objDeclaracaoExportacao As DeclaracaoExportacao
        Dim objExpIndireta As ExpIndireta

        Try
            If pstrGrupo = "I" _
            OrElse pstrGrupo = "I05a" _
            OrElse pstrGrupo = "I05c" _
            OrElse pstrGrupo = "I18" _
            OrElse pstrGrupo = "I25" _
            OrElse pstrGrupo = "I50" _
            OrElse pstrGrupo = "I52" _
            OrElse pstrGrupo = "I80" Then

                ' The lists are passed on ByRef, so when GrupoI assigns a new list to plstAdicoes
                ' or plstExpIndireta, the caller's variables also point to the new list.
                GrupoI(pstrGrupo, plstItensNF, plstCodigoNVE, plstDeclaracaoImportacao, plstAdicoes, _
                       plstDeclaracaoExportacao, plstExpIndireta, aLinha, pstrVersao)

            ElseIf pstrGrupo = "J" Then
                LeituraGrupoJ(plstItensNF, aLinha)

            ElseIf pstrGrupo = "K" Then
                ' K, L, N and O receive pstrVersao, so their readers can depend on the layout
                ' version. J, M, P and the later groups are read the same way in every version.
                LeituraGrupoK(plstItensNF, aLinha, pstrVersao)

            ElseIf pstrGrupo = "L" _
                OrElse pstrGrupo = "LA" _
                OrElse pstrGrupo = "LA07" _
                OrElse pstrGrupo = "LB" Then

                GrupoL(pstrGrupo, plstItensNF, aLinha, pstrVersao)

            ElseIf pstrGrupo = "M" Then
                LeituraGrupoM(plstItensNF, aLinha)

            ElseIf pstrGrupo = "N" _
                OrElse pstrGrupo = "NA" _
                OrElse pstrGrupo = "N02" _
                OrElse pstrGrupo = "N03" _
                OrElse pstrGrupo = "N04" _
                OrElse pstrGrupo = "N05" _
                OrElse pstrGrupo = "N06" _
                OrElse pstrGrupo = "N07" _
                OrElse pstrGrupo = "N08" _
                OrElse pstrGrupo = "N08a" _
                OrElse pstrGrupo = "N09" _
                OrElse pstrGrupo = "N10" _
                OrElse pstrGrupo = "N10a" _
                OrElse pstrGrupo = "N10b" _
                OrElse pstrGrupo = "N10c" _
                OrElse pstrGrupo = "N10d" _
                OrElse pstrGrupo = "N10e" _
                OrElse pstrGrupo = "N10f" _
                OrElse pstrGrupo = "N10g" _
                OrElse pstrGrupo = "N10h" Then

                ' Every N sub-code, from the group header to N10h, goes through GrupoN, which
                ' picks the reader for the specific code.
                GrupoN(pstrGrupo, plstItensNF, aLinha, pstrVersao)

            ElseIf pstrGrupo = "O" _
                 OrElse pstrGrupo = "O07" _
                 OrElse pstrGrupo = "O10" _
                 OrElse pstrGrupo = "O11" _
                 OrElse pstrGrupo = "O08" Then

                GrupoO(pstrGrupo, plstItensNF, aLinha, pstrVersao)

            ElseIf pstrGrupo = "P" Then
                LeituraGrupoP(plstItensNF, aLinha)

            ElseIf pstrGrupo = "Q" _
                OrElse pstrGrupo = "Q02" _
                OrElse pstrGrupo = "Q03" _
                OrElse pstrGrupo = "Q04" _
                OrElse pstrGrupo = "Q05" _
                OrElse pstrGrupo = "Q07" _
                OrElse pstrGrupo = "Q10" Then

                ' From Q onward, the family dispatchers get only the item list and the line, with
                ' no version.
                GrupoQ(pstrGrupo, plstItensNF, aLinha)

            ElseIf pstrGrupo = "R" OrElse pstrGrupo = "R02" OrElse pstrGrupo = "R04" Then

                GrupoR(pstrGrupo, plstItensNF, aLinha)

            ElseIf pstrGrupo = "S" _
                 OrElse pstrGrupo = "S02" _
                 OrElse pstrGrupo = "S03" _
                 OrElse pstrGrupo = "S04" _
                 OrElse pstrGrupo = "S05" _
                 OrElse pstrGrupo = "S07" _
                 OrElse pstrGrupo = "S09" Then

                GrupoS(pstrGrupo, plstItensNF, aLinha)

            ElseIf pstrGrupo = "T" OrElse pstrGrupo = "T02" OrElse pstrGrupo = "T04" Then

                GrupoT(pstrGrupo, plstItensNF, aLinha)

            ElseIf pstrGrupo = "U" Then
                LeituraGrupoU(plstItensNF, aLinha)
                'NÃO LE O UB37
            ElseIf pstrGrupo = "UA" Then
                ' UA and UA03 are separate codes with separate readers, not sub-codes routed
                ' through a family dispatcher.
                LeituraGrupoUA(plstItensNF, aLinha)
            ElseIf pstrGrupo = "UA03" Then
                LeituraGrupoUA03(plstItensNF, aLinha)

            ElseIf pstrGrupo = "UB12" Then
                LeituraGrupoUB12(plstItensNF, aLinha)

            ElseIf pstrGrupo = "UB15" Then
                LeituraGrupoUB15(plstItensNF, aLinha)

            ElseIf pstrGrupo = "UB17" Then
                LeituraGrupoUB17(plstItensNF, aLinha)

            ElseIf pstrGrupo = "UB36" Then
                LeituraGrupoUB36(plstItensNF, aLinha)

            ElseIf pstrGrupo = "UB55" Then
                LeituraGrupoUB55(plstItensNF, aLinha)
            End If

        Catch exp As Exception
            ' Any failure in a reader is rethrown as a plain Exception that carries only the
            ' message text. Callers therefore cannot tell exception types apart, and the inner
            ' stack trace is not kept.
            Throw New Exception(exp.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Builds the nested parts of an item. Each child is attached to the last item in plstItensNF,
    ''' so an empty list makes Count - 1 equal -1 and the indexer throws.
    ''' </summary>
    Private Sub GrupoI(ByVal pstrGrupo As String, _
                       ByRef plstItensNF As List(Of ItensNF), _
                       ByRef plstCodigoNVE As List(Of CodigoNVE), _
                       ByRef plstDeclaracaoImportacao As List(Of DeclaracaoImportacao), _
                       ByRef plstAdicoes As List(Of Adicoes), _
                       ByRef plstDeclaracaoExportacao As List(Of DeclaracaoExportacao), _
                       ByRef plstExpIndireta As List(Of ExpIndireta), _
                       ByRef aLinha As Array, _
                       ByVal pstrVersao As String)

        Try
            If pstrGrupo = "I" Then
                LeituraGrupoI(plstItensNF, aLinha)

            ElseIf pstrGrupo = "I05a" Then
                ' A new empty CodigoNVE is added to the last item's collection before
                ' LeituraGrupoI05a is called with that item list and plstCodigoNVE.
                Dim objCodigoNVE As New CodigoNVE
                plstItensNF(plstItensNF.Count - 1).CodigoNVE.Add(objCodigoNVE)
                LeituraGrupoI05a(plstItensNF, plstCodigoNVE, aLinha)

            ElseIf pstrGrupo = "I05c" Then
                LeituraGrupoI05c(plstItensNF, aLinha, pstrVersao)

            ElseIf pstrGrupo = "I18" Or pstrGrupo = "I25" Then
                ' objAdicoes is created for both I18 and I25, but only the I25 branch attaches it.
                Dim objAdicoes As New Adicoes

                If pstrGrupo = "I18" Then
                    Dim objDeclaracaoImportacao As New DeclaracaoImportacao
                    ' Each I18 record starts a fresh additions list, so additions read under one
                    ' import declaration are not counted under the next one. Because the parameter
                    ' is ByRef, the caller's list is replaced as well.
                    plstAdicoes = New List(Of Adicoes)
                    ' The new declaration object is placed on the last item before LeituraGrupoI18
                    ' runs.
                    plstItensNF(plstItensNF.Count - 1).DeclaracaoImportacao.Add(objDeclaracaoImportacao)
                    LeituraGrupoI18(plstItensNF, plstDeclaracaoImportacao, aLinha)

                ElseIf pstrGrupo = "I25" Then
                    ' The target declaration is picked by the count of plstDeclaracaoImportacao,
                    ' not by the item's own collection. For example, with 3 entries in that list,
                    ' the addition goes to index 2 of the last item's declarations. If that item
                    ' holds fewer declarations, the indexer throws.
                    plstItensNF(plstItensNF.Count - 1).DeclaracaoImportacao(plstDeclaracaoImportacao.Count - 1).Adicoes.Add(objAdicoes)
                    LeituraGrupoI25(plstItensNF, plstDeclaracaoImportacao, plstAdicoes, aLinha)
                End If

            ElseIf pstrGrupo = "I50" Or pstrGrupo = "I52" Then
                Dim objExpIndireta As New ExpIndireta

                If pstrGrupo = "I50" Then
                    Dim objDeclaracaoExportacao As New DeclaracaoExportacao
                    ' Each I50 record resets the indirect-export list, in the same way I18 resets
                    ' the additions.
                    plstExpIndireta = New List(Of ExpIndireta)
                    ' The export declaration is attached to the last item before LeituraGrupoI50
                    ' reads the line.
                    plstItensNF(plstItensNF.Count - 1).DeclaracaoExportacao.Add(objDeclaracaoExportacao)
                    LeituraGrupoI50(plstItensNF, plstDeclaracaoExportacao, aLinha)

                ElseIf pstrGrupo = "I52" Then
                    ' As with I25, the index comes from plstDeclaracaoExportacao.Count - 1. The
                    ' item must therefore hold at least that many export declarations, or the
                    ' indexer throws.
                    plstItensNF(plstItensNF.Count - 1).DeclaracaoExportacao(plstDeclaracaoExportacao.Count - 1).ExpIndireta.Add(objExpIndireta)
                    LeituraGrupoI52(plstItensNF, plstDeclaracaoExportacao, plstExpIndireta, aLinha)
                End If

            ElseIf pstrGrupo = "I80" Then
                LeituraGrupoI80(plstItensNF, aLinha)

            End If

        Catch exp As Exception
            Throw New Exception(exp.Message)

        End Try

    End Sub

#End Region

#Region "Grupo B - DADOS DA NOTA FISCAL ELETRÔNICA"

    ''' <summary>
    ''' Handles the note identification codes. B, BA, BA03, BA10, BA13, BA14 and BA19 write into
    ''' pNotaFiscal. BA02 and BA20 append to the referenced-note lists instead. Only B receives
    ''' pstrVersao.
    ''' </summary>
    Private Sub GrupoB(ByVal pstrGrupo As String, ByRef pNotaFiscal As NotaFiscalInfo, _
                       ByRef plstNotaRef As List(Of NotaRef), _
                       ByRef plstNotaRef2D As List(Of NotaRef2D), _
                       ByRef aLinha As Array, _
                       ByVal pstrVersao As String)

        Try

            If pstrGrupo = "B" Then

                LeituraGrupoB(pNotaFiscal, aLinha, pstrVersao)

            ElseIf pstrGrupo = "BA" Then

                LeituraGrupoBA(pNotaFiscal, aLinha)

            ElseIf pstrGrupo = "BA02" Then

                LeituraGrupoBA02(plstNotaRef, aLinha)

            ElseIf pstrGrupo = "BA03" Then

                LeituraGrupoBA03(pNotaFiscal, aLinha)

            ElseIf pstrGrupo = "BA10" Then

                LeituraGrupoBA10(pNotaFiscal, aLinha)

            ElseIf pstrGrupo = "BA13" Then

                LeituraGrupoBA13(pNotaFiscal, aLinha)

            ElseIf pstrGrupo = "BA14" Then

                LeituraGrupoBA14(pNotaFiscal, aLinha)

            ElseIf pstrGrupo = "BA19" Then

                LeituraGrupoBA19(pNotaFiscal, aLinha)

            ElseIf pstrGrupo = "BA20" Then

                LeituraGrupoBA20(plstNotaRef2D, aLinha)

            End If

        Catch exp As Exception
            Throw New Exception(exp.Message)

        End Try

    End Sub

#End Region

#Region "Grupo C - IDENTIFICAÇÃO EMITENTE"

    ''' <summary>
    ''' Issuer records. Every branch writes into pNotaFiscal; nothing goes to a separate list.
    ''' </summary>
    Private Sub GrupoC(ByVal pstrGrupo As String, ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array)

        Try
            If pstrGrupo = "C" Then

                LeituraGrupoC(pNotaFiscal, aLinha)

            ElseIf pstrGrupo = "C02" Then

                LeituraGrupoC02(pNotaFiscal, aLinha)

            ElseIf pstrGrupo = "C02a" Then

                LeituraGrupoC02a(pNotaFiscal, aLinha)

            ElseIf pstrGrupo = "C05" Then

                LeituraGrupoC05(pNotaFiscal, aLinha)

            End If

        Catch exp As Exception
            Throw New Exception(exp.Message)

        End Try

    End Sub


#End Region

#Region "Grupo E - IDENTIFICAÇÃO DO DESTINATÁRIO/REMETENTE"

    ''' <summary>
    ''' Recipient/sender records. Every branch writes into pNotaFiscal, and codes outside E, E02,
    ''' E03, E03a and E05 are ignored.
    ''' </summary>
    Private Sub GrupoE(ByVal pstrGrupo As String, ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array)

        Try
            If pstrGrupo = "E" Then

                LeituraGrupoE(pNotaFiscal, aLinha)

            ElseIf pstrGrupo = "E02" Then

                LeituraGrupoE02(pNotaFiscal, aLinha)

            ElseIf pstrGrupo = "E03" Then

                LeituraGrupoE03(pNotaFiscal, aLinha)

            ElseIf pstrGrupo = "E03a" Then

                LeituraGrupoE03a(pNotaFiscal, aLinha)

            ElseIf pstrGrupo = "E05" Then

                LeituraGrupoE05(pNotaFiscal, aLinha)

            End If

        Catch exp As Exception
            Throw New Exception(exp.Message)

        End Try

    End Sub


#End Region

#Region "Grupo F - LOCAL DE RETIRADA"

    ''' <summary>
    ''' Routes the F, F02 and F02a codes to their readers, which all write into pNotaFiscal.
    ''' </summary>
    Private Sub GrupoF(ByVal pstrGrupo As String, ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array)

        Try
            If pstrGrupo = "F" Then

                LeituraGrupoF(pNotaFiscal, aLinha)

            ElseIf pstrGrupo = "F02" Then

                LeituraGrupoF02(pNotaFiscal, aLinha)

            ElseIf pstrGrupo = "F02a" Then

                LeituraGrupoF02a(pNotaFiscal, aLinha)

            End If

        Catch exp As Exception
            Throw New Exception(exp.Message)

        End Try

    End Sub

#End Region

#Region "Grupo G - LOCAL DE RETIRADA"

    ''' <summary>
    ''' G, G02 and G02a fill pNotaFiscal, while GA, GA02 and GA03 fill plstAutAcessoXML. aLinha is
    ''' ByVal here, but Array is a reference type, so the readers still see the same elements; only
    ''' a reassignment of the variable would stay local.
    ''' </summary>
    Private Sub GrupoG(ByVal pstrGrupo As String, ByRef pNotaFiscal As NotaFiscalInfo, ByRef plstAutAcessoXML As List(Of AutAcessoXML), ByVal aLinha As Array)

        Try
            If pstrGrupo = "G" Then

                LeituraGrupoG(pNotaFiscal, aLinha)

            ElseIf pstrGrupo = "G02" Then

                LeituraGrupoG02(pNotaFiscal, aLinha)

            ElseIf pstrGrupo = "G02a" Then

                LeituraGrupoG02a(pNotaFiscal, aLinha)

            ElseIf pstrGrupo = "GA" Then

                LeituraGrupoGA(plstAutAcessoXML, aLinha)

            ElseIf pstrGrupo = "GA02" Then

                LeituraGrupoGA02(plstAutAcessoXML, aLinha)

            ElseIf pstrGrupo = "GA03" Then

                LeituraGrupoGA03(plstAutAcessoXML, aLinha)

            End If

        Catch exp As Exception
            Throw New Exception(exp.Message)

        End Try

    End Sub

#End Region

#Region "Grupo W - TOTAIS DA NOTA FISCAL DE VENDA"

    ''' <summary>
    ''' Totals codes. Only W02 passes pstrVersao to its reader; the other W codes are read the same
    ''' way for every version.
    ''' </summary>
    Private Sub GrupoW(ByVal pstrGrupo As String, ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array, pstrVersao As String)

        ' ---------------------------------------------
        ' CHAMA AS FUNÇÕES PARA LER O GRUPO DAS NOTAS 
        ' ---------------------------------------------

        Try
            If pstrGrupo = "W" Then
                LeituraGrupoW(pNotaFiscal, aLinha)

            ElseIf pstrGrupo = "W02" Then
                LeituraGrupoW02(pNotaFiscal, aLinha, pstrVersao)

            ElseIf pstrGrupo = "W03" Then
                LeituraGrupoW03(pNotaFiscal, aLinha)

            ElseIf pstrGrupo = "W17" Then
                LeituraGrupoW17(pNotaFiscal, aLinha)

            ElseIf pstrGrupo = "W23" Then
                LeituraGrupoW23(pNotaFiscal, aLinha)

            End If

        Catch exp As Exception
            Throw New Exception(exp.Message)

        End Try

    End Sub

#End Region

#Region "Grupo X - TRANSPORTE DA NOTA FISCAL DE VENDA"

    ''' <summary>
    ''' Transport records. Every branch writes into pNotaFiscal, covering the carrier, vehicle,
    ''' volume and seal codes listed.
    ''' </summary>
    Private Sub GrupoX(ByVal pstrGrupo As String, ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array)

        Try
            If pstrGrupo = "X" Then
                LeituraGrupoX(pNotaFiscal, aLinha)

            ElseIf pstrGrupo = "X03" Then
                LeituraGrupoX03(pNotaFiscal, aLinha)

            ElseIf pstrGrupo = "X04" Then
                LeituraGrupoX04(pNotaFiscal, aLinha)

            ElseIf pstrGrupo = "X05" Then
                LeituraGrupoX05(pNotaFiscal, aLinha)

            ElseIf pstrGrupo = "X11" Then
                LeituraGrupoX11(pNotaFiscal, aLinha)

            ElseIf pstrGrupo = "X18" Then
                LeituraGrupoX18(pNotaFiscal, aLinha)

            ElseIf pstrGrupo = "X22" Then
                LeituraGrupoX22(pNotaFiscal, aLinha)

            ElseIf pstrGrupo = "X25a" Then
                LeituraGrupoX25a(pNotaFiscal, aLinha)

            ElseIf pstrGrupo = "X25b" Then
                LeituraGrupoX25b(pNotaFiscal, aLinha)

            ElseIf pstrGrupo = "X26" Then
                LeituraGrupoX26(pNotaFiscal, aLinha)

            ElseIf pstrGrupo = "X33" Then
                LeituraGrupoX33(pNotaFiscal, aLinha)

            End If

        Catch exp As Exception
            Throw New Exception(exp.Message)

        End Try

    End Sub


#End Region

#Region "Grupo Y - DADOS DA FATURA DA NOTA FISCAL DE VENDA"

    ''' <summary>
    ''' Billing and payment records. Y07 receives both the note and plstDuplicatasNF. YA01a and YA04
    ''' write to plstFormaPagtoNF instead of the note.
    ''' </summary>
    Private Sub GrupoY(ByVal pstrGrupo As String, ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array,
                      ByRef plstDuplicatasNF As List(Of DuplicatasNF),
                      ByRef plstFormaPagtoNF As List(Of FormaPagtoNF), pstrVersao As String)

        Try
            If pstrGrupo = "Y" Then
                LeituraGrupoY(pNotaFiscal, aLinha)

            ElseIf pstrGrupo = "Y02" Then
                LeituraGrupoY02(pNotaFiscal, aLinha)

            ElseIf pstrGrupo = "Y07" Then
                LeituraGrupoY07(pNotaFiscal, aLinha, plstDuplicatasNF)

            ElseIf pstrGrupo = "YA" Then
                LeituraGrupoYA(pNotaFiscal, aLinha)

            ElseIf pstrGrupo = "YA01" Then
                LeituraGrupoYA01(pNotaFiscal, aLinha)

            ElseIf pstrGrupo = "YA01a" Then
                LeituraGrupoYA01a(plstFormaPagtoNF, aLinha)

            ElseIf pstrGrupo = "YA04" Then
                LeituraGrupoYA04(plstFormaPagtoNF, aLinha)

            ElseIf pstrGrupo = "YB01" Then
                LeituraGrupoYB01(pNotaFiscal, aLinha)

            End If

        Catch exp As Exception
            Throw New Exception(exp.Message)

        End Try

    End Sub


#End Region

#Region "Grupo Z - INFORMAÇÕES ADICIONAIS DA NOTA FISCAL ELETRÔNICA"

    ''' <summary>
    ''' Additional-information records, from Z through ZD. Every branch writes into pNotaFiscal.
    ''' </summary>
    Private Sub GrupoZ(ByVal pstrGrupo As String, ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array)

        Try
            If pstrGrupo = "Z" Then

                LeituraGrupoZ(pNotaFiscal, aLinha)

            ElseIf pstrGrupo = "Z04" Then
                LeituraGrupoZ04(pNotaFiscal, aLinha)

            ElseIf pstrGrupo = "Z07" Then
                LeituraGrupoZ07(pNotaFiscal, aLinha)

            ElseIf pstrGrupo = "Z10" Then
                LeituraGrupoZ10(pNotaFiscal, aLinha)

            ElseIf pstrGrupo = "ZA" Then
                LeituraGrupoZA(pNotaFiscal, aLinha)

            ElseIf pstrGrupo = "ZB" Then
                LeituraGrupoZB(pNotaFiscal, aLinha)

            ElseIf pstrGrupo = "ZC01" Then
                LeituraGrupoZC01(pNotaFiscal, aLinha)

            ElseIf pstrGrupo = "ZC04" Then
                LeituraGrupoZC04(pNotaFiscal, aLinha)

            ElseIf pstrGrupo = "ZC10" Then
                LeituraGrupoZC10(pNotaFiscal, aLinha)

            ElseIf pstrGrupo = "ZD" Then
                LeituraGrupoZD(pNotaFiscal, aLinha)

            End If

        Catch exp As Exception
            ' As in the other dispatchers, only the message of the inner exception reaches the
            ' caller.
            Throw New Exception(exp.Message)

        End Try

    End Sub

#End Region

End Class
