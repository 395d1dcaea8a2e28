' Routes one already-split line of a TXT invoice layout into the in-memory invoice model, using
' the line's group code and its array of fields. LeituraTXT is the entry point and is called once
' per line. Header groups pass through NotaFiscal to a handler that fills the NotaFiscalInfo or
' one of its document-wide lists, and item groups go to an ItensNF overload. Group H opens a new
' item and replaces the per-item lists, so within each item H has to come before that item's other
' groups. Group codes outside both dispatch lists are ignored without error.
Imports SollaVia.Modelos
Imports System.Globalization

Partial Public Class NotaFiscalTxtBLL

#Region "Atributos"
    ''' <summary>
    ''' Version text shared with the handlers that take a version; it is overwritten at the start of
    ''' every LeituraTXT call, so it always reflects A_Versao as it stands when that line is read.
    ''' </summary>
    Dim strVersao As String = String.Empty
#End Region


    ''' <summary>
    ''' All list parameters are ByRef, so replacing a list here (as group H does) changes the
    ''' caller's own variable. The caller must therefore pass the same variables on every line for
    ''' entries to accumulate across lines. aLinha holds the fields of the current line and is
    ''' passed unchanged to whichever handler matches.
    ''' </summary>
    Public Sub LeituraTXT(ByRef pNotaFiscal As NotaFiscalInfo,
            ByRef plstItensNF As List(Of ItensNF),
            ByRef plstDuplicatasNF As List(Of DuplicatasNF),
            ByRef plstCodigoNVE As List(Of CodigoNVE),
            ByRef plstDeclaracaoImportacao As List(Of DeclaracaoImportacao),
            ByRef plstAdicoes As List(Of Adicoes),
            ByRef plstDeclaracaoExportacao As List(Of DeclaracaoExportacao),
            ByRef plstExpIndireta As List(Of ExpIndireta),
            ByRef plstAutAcessoXML As List(Of AutAcessoXML),
            ByRef plstNotaRef As List(Of NotaRef),
            ByRef plstNotaRef2D As List(Of NotaRef2D),
            ByRef plstFormaPagtoNF As List(Of FormaPagtoNF),
            pstrGrupo As String, ByRef aLinha As Array)

        Try

            ' Formatting with the invariant culture keeps the version text independent of the
            ' machine's regional settings, such as a comma decimal separator under a pt-BR
            ' culture.
            strVersao = pNotaFiscal.A_Versao.ToString(CultureInfo.InvariantCulture)

            'Grupos da NFe e NFCe
            If pstrGrupo = "A" _
            Or pstrGrupo = "B" _
            Or pstrGrupo = "BA" _
            Or pstrGrupo = "BA02" _
            Or pstrGrupo = "BA03" _
            Or pstrGrupo = "BA10" _
            Or pstrGrupo = "BA13" _
            Or pstrGrupo = "BA14" _
            Or pstrGrupo = "BA19" _
            Or pstrGrupo = "BA20" _
            Or pstrGrupo = "C" _
            Or pstrGrupo = "C02" _
            Or pstrGrupo = "C02a" _
            Or pstrGrupo = "C05" _
            Or pstrGrupo = "D" _
            Or pstrGrupo = "E" _
            Or pstrGrupo = "E02" _
            Or pstrGrupo = "E03" _
            Or pstrGrupo = "E03a" _
            Or pstrGrupo = "E05" _
            Or pstrGrupo = "F" _
            Or pstrGrupo = "F02" _
            Or pstrGrupo = "F02a" _
            Or pstrGrupo = "G" _
            Or pstrGrupo = "G02" _
            Or pstrGrupo = "G02a" _
            Or pstrGrupo = "GA" _
            Or pstrGrupo = "GA02" _
            Or pstrGrupo = "GA03" _
            Or pstrGrupo = "W" _
            Or pstrGrupo = "W02" _
            Or pstrGrupo = "W03" _
            Or pstrGrupo = "W17" _
            Or pstrGrupo = "W23" _
            Or pstrGrupo = "X" _
            Or pstrGrupo = "X03" _
            Or pstrGrupo = "X04" _
            Or pstrGrupo = "X05" _
            Or pstrGrupo = "X11" _
            Or pstrGrupo = "X18" _
            Or pstrGrupo = "X22" _
            Or pstrGrupo = "X25a" _
            Or pstrGrupo = "X25b" _
            Or pstrGrupo = "X26" _
            Or pstrGrupo = "X33" _
            Or pstrGrupo = "Y" _
            Or pstrGrupo = "Y02" _
            Or pstrGrupo = "Y07" _
            Or pstrGrupo = "YA" _
            Or pstrGrupo = "YA01" _
            Or pstrGrupo = "YA01a" _
            Or pstrGrupo = "YA04" _
            Or pstrGrupo = "YB01" _
            Or pstrGrupo = "Z" _
            Or pstrGrupo = "Z04" _
            Or pstrGrupo = "Z10" _
            Or pstrGrupo = "ZA" _
            Or pstrGrupo = "ZB" _
            Or pstrGrupo = "ZC01" _
            Or pstrGrupo = "ZC04" _
            Or pstrGrupo = "ZC10" _
            Or pstrGrupo = "ZD" Then
                ' The invoice and its document-wide lists (DuplicatasNF, AutAcessoXML, NotaRef,
                ' NotaRef2D, FormaPagtoNF) are passed together so NotaFiscal can hand each group
                ' the lists it needs.
                NotaFiscal(pstrGrupo, pNotaFiscal, aLinha, plstDuplicatasNF, plstAutAcessoXML, plstNotaRef, plstNotaRef2D, plstFormaPagtoNF, strVersao)

                'Grupos das Itens
            ElseIf pstrGrupo = "H" _
            Or pstrGrupo = "I" _
            Or pstrGrupo = "I05a" _
            Or pstrGrupo = "I05c" _
            Or pstrGrupo = "I18" _
            Or pstrGrupo = "I25" _
            Or pstrGrupo = "I50" _
            Or pstrGrupo = "I52" _
            Or pstrGrupo = "I80" _
            Or pstrGrupo = "J" _
            Or pstrGrupo = "K" _
            Or pstrGrupo = "L" _
            Or pstrGrupo = "LA" _
            Or pstrGrupo = "LA07" _
            Or pstrGrupo = "LB" _
            Or pstrGrupo = "M" _
            Or pstrGrupo = "N" _
            Or pstrGrupo = "NA" _
            Or pstrGrupo = "N02" _
            Or pstrGrupo = "N03" _
            Or pstrGrupo = "N04" _
            Or pstrGrupo = "N05" _
            Or pstrGrupo = "N06" _
            Or pstrGrupo = "N07" _
            Or pstrGrupo = "N08" _
            Or pstrGrupo = "N08a" _
            Or pstrGrupo = "N09" _
            Or pstrGrupo = "N10" _
            Or pstrGrupo = "N10a" _
            Or pstrGrupo = "N10b" _
            Or pstrGrupo = "N10c" _
            Or pstrGrupo = "N10d" _
            Or pstrGrupo = "N10e" _
            Or pstrGrupo = "N10f" _
            Or pstrGrupo = "N10g" _
            Or pstrGrupo = "N10h" _
            Or pstrGrupo = "O" _
            Or pstrGrupo = "O07" _
            Or pstrGrupo = "O10" _
            Or pstrGrupo = "O11" _
            Or pstrGrupo = "O08" _
            Or pstrGrupo = "P" _
            Or pstrGrupo = "Q" _
            Or pstrGrupo = "Q02" _
            Or pstrGrupo = "Q03" _
            Or pstrGrupo = "Q04" _
            Or pstrGrupo = "Q05" _
            Or pstrGrupo = "Q07" _
            Or pstrGrupo = "Q10" _
            Or pstrGrupo = "R" _
            Or pstrGrupo = "R02" _
            Or pstrGrupo = "R04" _
            Or pstrGrupo = "S" _
            Or pstrGrupo = "S02" _
            Or pstrGrupo = "S03" _
            Or pstrGrupo = "S04" _
            Or pstrGrupo = "S05" _
            Or pstrGrupo = "S07" _
            Or pstrGrupo = "S09" _
            Or pstrGrupo = "T" _
            Or pstrGrupo = "T02" _
            Or pstrGrupo = "T04" _
            Or pstrGrupo = "U" _
            Or pstrGrupo = "UA" _
            Or pstrGrupo = "UA03" _
            Or pstrGrupo = "UB12" _
            Or pstrGrupo = "UB15" _
            Or pstrGrupo = "UB17" _
            Or pstrGrupo = "UB36" _
            Or pstrGrupo = "UB55" Then

                ' Only H creates an item object; the other item groups go to the overload that
                ' receives the per-item lists created in this branch.
                If pstrGrupo = "H" Then

                    ' A fresh instance for each H line, so consecutive items never share field
                    ' values.
                    Dim pItensNF As ItensNF = New ItensNF

                    'Instanciar as listas de registros que serão preenchidos posteriormente
                    plstDeclaracaoImportacao = New List(Of DeclaracaoImportacao)
                    ' Because these parameters are ByRef, the caller's variables now point to new
                    ' empty lists; the previous item's lists are not cleared, only replaced, so
                    ' anything still referencing them keeps their entries.
                    plstAdicoes = New List(Of Adicoes)
                    plstDeclaracaoExportacao = New List(Of DeclaracaoExportacao)
                    plstExpIndireta = New List(Of ExpIndireta)
                    plstCodigoNVE = New List(Of CodigoNVE)

                    ' This overload reads the H fields into pItensNF and then appends it to
                    ' plstItensNF.
                    ItensNF(pstrGrupo, pItensNF, aLinha, plstItensNF)
                Else
                    ' Non-H item groups receive the per-item lists and the version text, so they
                    ' depend on an earlier H line having created those lists.
                    ItensNF(pstrGrupo, aLinha, plstItensNF, plstCodigoNVE, plstDeclaracaoImportacao, plstAdicoes, plstDeclaracaoExportacao, plstExpIndireta, strVersao)
                End If

            End If
        Catch ex As Exception
            ' Callers get a plain Exception with the same message, whatever the type of the
            ' exception that was caught.
            Throw New Exception(ex.Message)
        End Try

    End Sub

#Region "Nota Fiscal"

#Region "Processamento"
    ''' <summary>
    ''' Second-level dispatch for header groups: A and D go straight to a reading method, while
    ''' every other family goes to a Grupo handler that also receives the exact code so it can tell
    ''' its subgroups apart.
    ''' </summary>
    Private Sub NotaFiscal(pstrGrupo As String, ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array,
                           ByRef plstDuplicatasNF As List(Of DuplicatasNF), ByRef plstAutAcessoXML As List(Of AutAcessoXML),
                           ByRef plstNotaRef As List(Of NotaRef), ByRef plstNotaRef2D As List(Of NotaRef2D),
                           ByRef plstFormaPagtoNF As List(Of FormaPagtoNF), pstrVersao As String)
        Try

            ' These conditions mirror LeituraTXT's header list; a code added there but not here
            ' passes through with no effect.
            If pstrGrupo = "A" Then
                LeituraGrupoA(pNotaFiscal, aLinha)

            ElseIf pstrGrupo = "B" _
            Or pstrGrupo = "BA" _
            Or pstrGrupo = "BA02" _
            Or pstrGrupo = "BA03" _
            Or pstrGrupo = "BA10" _
            Or pstrGrupo = "BA13" _
            Or pstrGrupo = "BA14" _
            Or pstrGrupo = "BA19" _
            Or pstrGrupo = "BA20" Then
                ' B and every BA subgroup share one handler, which is the only one given the
                ' NotaRef and NotaRef2D lists and the version text.
                GrupoB(pstrGrupo, pNotaFiscal, plstNotaRef, plstNotaRef2D, aLinha, pstrVersao)

            ElseIf pstrGrupo = "C" _
            Or pstrGrupo = "C02" _
            Or pstrGrupo = "C02a" _
            Or pstrGrupo = "C05" Then
                ' C and its subgroups update only fields of the invoice itself; no list is passed.
                GrupoC(pstrGrupo, pNotaFiscal, aLinha)

            ElseIf pstrGrupo = "D" Then
                LeituraGrupoD(pNotaFiscal, aLinha)

            ElseIf pstrGrupo = "E" _
            Or pstrGrupo = "E02" _
            Or pstrGrupo = "E03" _
            Or pstrGrupo = "E03a" _
            Or pstrGrupo = "E05" Then
                ' E and its subgroups, like C, receive only the invoice and the line.
                GrupoE(pstrGrupo, pNotaFiscal, aLinha)

            ElseIf pstrGrupo = "F" _
            Or pstrGrupo = "F02" _
            Or pstrGrupo = "F02a" Then
                GrupoF(pstrGrupo, pNotaFiscal, aLinha)

            ElseIf pstrGrupo = "G" _
            Or pstrGrupo = "G02" _
            Or pstrGrupo = "G02a" _
            Or pstrGrupo = "GA" _
            Or pstrGrupo = "GA02" _
            Or pstrGrupo = "GA03" Then
                ' G and the GA subgroups share a handler; it alone receives plstAutAcessoXML.
                GrupoG(pstrGrupo, pNotaFiscal, plstAutAcessoXML, aLinha)

            ElseIf pstrGrupo = "W" _
            Or pstrGrupo = "W02" _
            Or pstrGrupo = "W03" _
            Or pstrGrupo = "W17" _
            Or pstrGrupo = "W23" Then
                ' W groups also receive the version text, as do the B and Y handlers.
                GrupoW(pstrGrupo, pNotaFiscal, aLinha, pstrVersao)

            ElseIf pstrGrupo = "X" _
            Or pstrGrupo = "X03" _
            Or pstrGrupo = "X04" _
            Or pstrGrupo = "X05" _
            Or pstrGrupo = "X11" _
            Or pstrGrupo = "X18" _
            Or pstrGrupo = "X22" _
            Or pstrGrupo = "X25a" _
            Or pstrGrupo = "X25b" _
            Or pstrGrupo = "X26" _
            Or pstrGrupo = "X33" Then
                ' X and its lettered subgroups write only to the invoice.
                GrupoX(pstrGrupo, pNotaFiscal, aLinha)

            ElseIf pstrGrupo = "Y" _
            Or pstrGrupo = "Y02" _
            Or pstrGrupo = "Y07" _
            Or pstrGrupo = "YA" _
            Or pstrGrupo = "YA01" _
            Or pstrGrupo = "YA01a" _
            Or pstrGrupo = "YA04" _
            Or pstrGrupo = "YB01" Then
                ' Y, YA and YB01 share a handler that receives both the DuplicatasNF and
                ' FormaPagtoNF lists along with the version.
                GrupoY(pstrGrupo, pNotaFiscal, aLinha, plstDuplicatasNF, plstFormaPagtoNF, pstrVersao)

            ElseIf pstrGrupo = "Z" _
            Or pstrGrupo = "Z04" _
            Or pstrGrupo = "Z10" _
            Or pstrGrupo = "ZA" _
            Or pstrGrupo = "ZB" _
            Or pstrGrupo = "ZC01" _
            Or pstrGrupo = "ZC04" _
            Or pstrGrupo = "ZC10" _
            Or pstrGrupo = "ZD" Then
                ' Z, ZA, ZB, the ZC subgroups and ZD are handled together and write only to the
                ' invoice.
                GrupoZ(pstrGrupo, pNotaFiscal, aLinha)

            End If

        Catch ex As Exception
            ' Same wrapping as in LeituraTXT: only the message travels up.
            Throw New Exception(ex.Message)
        End Try
    End Sub

#End Region

#End Region

#Region "Itens da Nota Fiscal"

#Region "Processamento"
    ''' <summary>
    ''' This overload acts only on group H; for any other code it does nothing. pItensNF is the new
    ''' instance created by LeituraTXT.
    ''' </summary>
    Private Sub ItensNF(pstrGrupo As String, pItensNF As ItensNF, ByRef aLinha As Array,
                        ByRef plstItensNF As List(Of ItensNF))

        Try

            If pstrGrupo = "H" Then
                ' Fills the item from the H fields before it is added to the list.
                LeituraGrupoH(pItensNF, aLinha)
                ' The item is appended only after reading succeeds, so an exception in
                ' LeituraGrupoH leaves a partly filled item out of plstItensNF.
                plstItensNF.Add(pItensNF)
            End If

        Catch ex As Exception
            ' Rethrows with the message only, matching the other dispatch methods.
            Throw New Exception(ex.Message)
        End Try
    End Sub

#End Region

#End Region

End Class
