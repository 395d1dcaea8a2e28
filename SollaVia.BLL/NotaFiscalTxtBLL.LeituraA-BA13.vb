' Copies the fields of split text lines of a fiscal note into model objects, with one reader per
' group code. The GrupoL, GrupoN, GrupoO, GrupoQ, GrupoR, GrupoS and GrupoT routines take a group
' code already read from a line and pass the split fields to the matching item reader, which works
' on the shared ItensNF list. Codes they don't recognise are ignored. The LeituraGrupoA to
' LeituraGrupoBA13 readers fill header fields of a NotaFiscalInfo, or append to a NotaRef list, by
' fixed field position, with position 0 holding the group code. Every routine catches any failure
' and rethrows it as a new plain Exception built from the message text.
Imports SollaVia.DAL
Imports SollaVia.Modelos

Partial Public Class NotaFiscalTxtBLL

    ''' <summary>
    ''' Routes an L-family code to its item reader by exact match on the whole code; pstrVersao is
    ''' accepted but none of these four readers receive it.
    ''' </summary>
    Private Sub GrupoL(ByVal pstrGrupo As String, ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array, ByVal pstrVersao As String)
        Try

            Select Case pstrGrupo
                Case "L"
                    LeituraGrupoL(plstItensNF, aLinha)
                Case "LA"
                    LeituraGrupoLA(plstItensNF, aLinha)
                Case "LA07"
                    LeituraGrupoLA07(plstItensNF, aLinha)
                Case "LB"
                    LeituraGrupoLB(plstItensNF, aLinha)
                    'quando não houver grupo a ser montado
                Case Else
                    ' An unrecognised code leaves the item list untouched and raises no error, so
                    ' a line from another family passes through harmlessly.
                    Exit Select
            End Select

        Catch ex As Exception
            ' Only the message survives the rethrow: the caller gets a plain Exception without the
            ' original type or stack trace, though any "Sub: ..." prefix added by a reader stays
            ' in the text.
            Throw New Exception(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' The version string goes to most N readers, but LeituraGrupoN, N06 and N10a to N10d are
    ''' called with just the list and the fields.
    ''' </summary>
    Private Sub GrupoN(ByVal pstrGrupo As String, ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array, ByVal pstrVersao As String)
        Try

            Select Case pstrGrupo
                Case "N"
                    LeituraGrupoN(plstItensNF, aLinha)
                Case "NA"
                    LeituraGrupoNA(plstItensNF, aLinha, pstrVersao)
                Case "N02"
                    LeituraGrupoN02(plstItensNF, aLinha, pstrVersao)
                Case "N03"
                    LeituraGrupoN03(plstItensNF, aLinha, pstrVersao)
                Case "N04"
                    LeituraGrupoN04(plstItensNF, aLinha, pstrVersao)

                Case "N05"
                    LeituraGrupoN05(plstItensNF, aLinha, pstrVersao)
                Case "N06"
                    LeituraGrupoN06(plstItensNF, aLinha)
                Case "N07"
                    LeituraGrupoN07(plstItensNF, aLinha, pstrVersao)
                Case "N08"
                    LeituraGrupoN08(plstItensNF, aLinha, pstrVersao)
                Case "N08a"
                    LeituraGrupoN08a(plstItensNF, aLinha, pstrVersao)
                Case "N09"
                    LeituraGrupoN09(plstItensNF, aLinha, pstrVersao)
                Case "N10"
                    LeituraGrupoN10(plstItensNF, aLinha, pstrVersao)
                Case "N10a"
                    LeituraGrupoN10a(plstItensNF, aLinha)
                Case "N10b"
                    LeituraGrupoN10b(plstItensNF, aLinha)
                Case "N10c"
                    LeituraGrupoN10c(plstItensNF, aLinha)
                Case "N10d"
                    LeituraGrupoN10d(plstItensNF, aLinha)
                Case "N10e"
                    LeituraGrupoN10e(plstItensNF, aLinha, pstrVersao)
                Case "N10f"
                    LeituraGrupoN10f(plstItensNF, aLinha, pstrVersao)
                Case "N10g"
                    LeituraGrupoN10g(plstItensNF, aLinha, pstrVersao)
                Case "N10h"
                    LeituraGrupoN10h(plstItensNF, aLinha, pstrVersao)
                    'quando não houver grupo a ser montado
                Case Else
                    Exit Select
            End Select

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Case order has no effect here because each code matches at most one case; of these readers
    ''' only LeituraGrupoO receives the version.
    ''' </summary>
    Private Sub GrupoO(ByVal pstrGrupo As String, ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array, ByVal pstrVersao As String)
        Try

            Select Case pstrGrupo
                Case "O"
                    LeituraGrupoO(plstItensNF, aLinha, pstrVersao)
                Case "O07"
                    LeituraGrupoO07(plstItensNF, aLinha)
                Case "O10"
                    LeituraGrupoO10(plstItensNF, aLinha)
                Case "O11"
                    LeituraGrupoO11(plstItensNF, aLinha)
                Case "O08"
                    LeituraGrupoO08(plstItensNF, aLinha)
                Case Else
                    'quando não houver grupo a ser montado
                    Exit Select
            End Select

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' The Q, R, S and T dispatchers take no version parameter, so their readers never see it.
    ''' </summary>
    Private Sub GrupoQ(ByVal pstrGrupo As String, ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array)
        Try
            Select Case pstrGrupo
                Case "Q"
                    LeituraGrupoQ(plstItensNF, aLinha)
                Case "Q02"
                    LeituraGrupoQ02(plstItensNF, aLinha)
                Case "Q03"
                    LeituraGrupoQ03(plstItensNF, aLinha)
                Case "Q04"
                    LeituraGrupoQ04(plstItensNF, aLinha)
                Case "Q05"
                    LeituraGrupoQ05(plstItensNF, aLinha)
                Case "Q07"
                    LeituraGrupoQ07(plstItensNF, aLinha)
                Case "Q10"
                    LeituraGrupoQ10(plstItensNF, aLinha)
                    'quando não houver grupo a ser montado
                Case Else
                    Exit Select
            End Select

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Sub

    Private Sub GrupoR(ByVal pstrGrupo As String, ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array)
        Try
            Select Case pstrGrupo
                Case "R"
                    LeituraGrupoR(plstItensNF, aLinha)
                Case "R02"
                    LeituraGrupoR02(plstItensNF, aLinha)
                Case "R04"
                    LeituraGrupoR04(plstItensNF, aLinha)
                ' Unknown R codes are ignored, the same as in the other dispatchers.
                Case Else
                    Exit Select
            End Select

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Sub

    Private Sub GrupoS(ByVal pstrGrupo As String, ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array)
        Try
            Select Case pstrGrupo
                Case "S"
                    LeituraGrupoS(plstItensNF, aLinha)
                Case "S02"
                    LeituraGrupoS02(plstItensNF, aLinha)
                Case "S03"
                    LeituraGrupoS03(plstItensNF, aLinha)
                Case "S04"
                    LeituraGrupoS04(plstItensNF, aLinha)
                Case "S05"
                    LeituraGrupoS05(plstItensNF, aLinha)
                Case "S07"
                    LeituraGrupoS07(plstItensNF, aLinha)
                Case "S09"
                    LeituraGrupoS09(plstItensNF, aLinha)
                Case Else
                    Exit Select
            End Select

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Sub

    Private Sub GrupoT(ByVal pstrGrupo As String, ByRef plstItensNF As List(Of ItensNF), ByRef aLinha As Array)
        Try
            Select Case pstrGrupo
                Case "T"
                    LeituraGrupoT(plstItensNF, aLinha)
                Case "T02"
                    LeituraGrupoT02(plstItensNF, aLinha)
                Case "T04"
                    LeituraGrupoT04(plstItensNF, aLinha)
                Case Else
                    Exit Select
            End Select

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Fills the opening A fields of the note: the group code, a decimal version number and the Id
    ''' text, from positions 0 to 2.
    ''' </summary>
    Private Sub LeituraGrupoA(ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array)
        Try


            pNotaFiscal.A_Grupo = aLinha(0)
            ' Turns dots into commas before conversion, and Convert.ToDecimal then parses with the
            ' current culture, so "4.00" becomes "4,00" and reads as 4.00 only where the comma is
            ' the decimal separator.
            pNotaFiscal.A_Versao = Convert.ToDecimal(aLinha(1).ToString().Replace(".", ","))
            pNotaFiscal.A_Id = aLinha(2)

        Catch ex As Exception
            ' The message takes the form "Sub: LeituraGrupoA - Número: <Err.Number> - Descrição:
            ' <original message>", which names the failing reader for whoever catches it.
            Throw New Exception("Sub: LeituraGrupoA - Número: " & Err.Number.ToString() & " - Descrição: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reads positions 0 to 23, so a B line with fewer fields fails with an index error that is
    ''' wrapped below; pstrVersao is not used in this body.
    ''' </summary>
    Private Sub LeituraGrupoB(ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array, ByVal pstrVersao As String)
        Try
            pNotaFiscal.B_Grupo = aLinha(0)
            pNotaFiscal.B_cUF = aLinha(1)

            ' Optional fields are assigned only when non-empty, so an empty field leaves the
            ' property at whatever value it already had.
            If aLinha(2) <> String.Empty Then
                pNotaFiscal.B_cNF = aLinha(2)
            End If

            pNotaFiscal.B_natOp = aLinha(3)
            pNotaFiscal.B_mod = aLinha(4)
            pNotaFiscal.B_serie = aLinha(5)
            pNotaFiscal.B_nNF = aLinha(6)

            ' Emission time is required: an empty or unparseable value makes Convert.ToDateTime
            ' throw. If the local time zone reports daylight saving for the parsed instant, the
            ' offset text "-03:00" is rewritten to "-02:00", so "...T10:00:00-03:00" becomes
            ' "...T10:00:00-02:00". Other offsets are left as they are.
            If System.TimeZoneInfo.Local.IsDaylightSavingTime(Convert.ToDateTime(aLinha(7))) Then
                pNotaFiscal.B_dhEmi = Replace(aLinha(7), "-03:00", "-02:00")
            Else
                pNotaFiscal.B_dhEmi = aLinha(7)
            End If

            ' Departure/entry time is optional and gets the same daylight-saving offset rewrite as
            ' the emission time when present.
            If aLinha(8) <> String.Empty Then
                If System.TimeZoneInfo.Local.IsDaylightSavingTime(Convert.ToDateTime(aLinha(8))) Then
                    pNotaFiscal.B_dhSaiEnt = Replace(aLinha(8), "-03:00", "-02:00")
                Else
                    pNotaFiscal.B_dhSaiEnt = aLinha(8)
                End If
            End If


            pNotaFiscal.B_tpNF = aLinha(9)
            pNotaFiscal.B_idDest = aLinha(10)
            pNotaFiscal.B_cMunFG = aLinha(11)
            pNotaFiscal.B_tpImp = aLinha(12)
            pNotaFiscal.B_tpEmis = aLinha(13)

            If aLinha(14) <> String.Empty Then
                pNotaFiscal.B_cDV = aLinha(14)
            End If

            pNotaFiscal.B_tpAmb = aLinha(15)
            pNotaFiscal.B_finNFe = aLinha(16)
            pNotaFiscal.B_indFinal = aLinha(17)
            pNotaFiscal.B_indPres = aLinha(18)
            ' IIf evaluates both branches and returns Object, so an empty field stores 0 and any
            ' other text is converted to the property's type on assignment.
            pNotaFiscal.B_procEmi = IIf(aLinha(19) = String.Empty, 0, aLinha(19))
            pNotaFiscal.B_indIntermed = aLinha(20)
            pNotaFiscal.B_verProc = aLinha(21)

            ' Contingency time is optional and uses the same offset rewrite; a non-empty value
            ' that is not a valid date throws here.
            If aLinha(22) <> String.Empty Then
                If System.TimeZoneInfo.Local.IsDaylightSavingTime(Convert.ToDateTime(aLinha(22))) Then
                    pNotaFiscal.B_dhCont = Replace(aLinha(22), "-03:00", "-02:00")
                Else
                    pNotaFiscal.B_dhCont = aLinha(22)
                End If
            End If

            If aLinha(23) <> String.Empty Then
                pNotaFiscal.B_xJust = aLinha(23)
            End If

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoB - Número: " & Err.Number.ToString() & " - Descrição: " & ex.Message)
        End Try

    End Sub

    Private Sub LeituraGrupoBA(ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array)
        Try

            ' Group BA carries no data of its own; only its code is recorded.
            pNotaFiscal.BA_Grupo = aLinha(0)

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoBA - N�mero: " & Err.Number.ToString() & " - Descri��o: " & ex.Message)
        End Try

    End Sub

    Private Sub LeituraGrupoBA02(ByRef plstNotaRef As List(Of NotaRef), ByRef aLinha As Array)
        Try

            ' Each BA02 line appends a new reference, so repeated lines build up a list in file
            ' order rather than overwriting one entry.
            Dim NotaRef As New NotaRef
            plstNotaRef.Add(NotaRef)

            ' Count - 1 addresses the entry just added, because Add places it at the end of the
            ' list.
            plstNotaRef(plstNotaRef.Count - 1).BA02_Grupo = aLinha(0)
            plstNotaRef(plstNotaRef.Count - 1).BA02_refNFe = aLinha(1)

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoBA02 - N�mero: " & Err.Number.ToString() & " - Descri��o: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Copies seven positional fields, 0 to 6, straight into the BA03 properties with no empty
    ''' checks, so every position must be present.
    ''' </summary>
    Private Sub LeituraGrupoBA03(ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array)
        Try

            pNotaFiscal.BA03_Grupo = aLinha(0)
            pNotaFiscal.BA03_cUF = aLinha(1)
            pNotaFiscal.BA03_AAMM = aLinha(2)
            pNotaFiscal.BA03_CNPJ = aLinha(3)
            pNotaFiscal.BA03_mod = aLinha(4)
            pNotaFiscal.BA03_serie = aLinha(5)
            pNotaFiscal.BA03_nNF = aLinha(6)


        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoBA03 - Número: " & Err.Number.ToString() & " - Descrição: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Same seven-field layout as BA03, except that position 3 holds the IE value instead of a
    ''' CNPJ.
    ''' </summary>
    Private Sub LeituraGrupoBA10(ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array)
        Try

            pNotaFiscal.BA10_Grupo = aLinha(0)
            pNotaFiscal.BA10_cUF = aLinha(1)
            pNotaFiscal.BA10_AAMM = aLinha(2)
            pNotaFiscal.BA10_IE = aLinha(3)
            pNotaFiscal.BA10_mod = aLinha(4)
            pNotaFiscal.BA10_serie = aLinha(5)
            pNotaFiscal.BA10_nNF = aLinha(6)

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoBA10 - Número: " & Err.Number.ToString() & " - Descrição: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Reads just two positions: the group code and the CNPJ.
    ''' </summary>
    Private Sub LeituraGrupoBA13(ByRef pNotaFiscal As NotaFiscalInfo, ByRef aLinha As Array)
        Try

            pNotaFiscal.BA13_Grupo = aLinha(0)
            pNotaFiscal.BA13_CNPJ = aLinha(1)

        Catch ex As Exception
            Throw New Exception("Sub: LeituraGrupoBA13 - Número: " & Err.Number.ToString() & " - Descrição: " & ex.Message)
        End Try

    End Sub

End Class
