' Builds the access key of an invoice held in a DataSet and drives the conversion of an invoice
' model into that DataSet, one lettered group at a time. Gera_cNF, Gera_cDV and Gera_Chave must
' run in that order: Gera_cDV reads the cNF that Gera_cNF may fill, and Gera_Chave reads both.
' GrupoNotaFiscal and GrupoItemFiscal call the Converte methods in a fixed order, either directly
' or through the small Grupo helpers, and only for groups whose text is non-empty. Every Grupo
' method catches any exception and throws a new one that keeps only the message.
Imports SollaVia.Modelos
Imports System.Math

Partial Public Class NotaFiscalXmlBLL

    ''' <summary>
    ''' Collapses whitespace after each closing bracket, so "&lt;a&gt;   &lt;b /&gt;" becomes
    ''' "&lt;a&gt;&lt;b/&gt;". Text content is affected too: "&lt;x&gt; abc&lt;/x&gt;" becomes
    ''' "&lt;x&gt;abc&lt;/x&gt;".
    ''' </summary>
    Private Function Limpa_EspacoTag(ByVal pstrTexto As String) As String

        Dim mstrTexto As String = pstrTexto

        ' Each Replace pass removes only one space per occurrence, because replaced text is not
        ' rescanned. A run of three spaces after ">" therefore needs three passes, which is why
        ' this is a loop and not a single call.
        While mstrTexto.IndexOf("> ") > -1
            mstrTexto = mstrTexto.Replace("> ", ">")
        End While
        ' This runs once, so only one space before "/>" is removed. " />" becomes "/>", but two
        ' spaces before "/>" still leave one.
        mstrTexto = mstrTexto.Replace(" />", "/>")

        Return mstrTexto

    End Function

    ''' <summary>
    ''' Writes the full key into infNFe.Id as "NFe" followed by 43 digits and the check digit. The
    ''' digits are cUF, two year digits and two month digits taken from dhEmi, then CNPJ(14), mod,
    ''' serie(3), nNF(9), tpEmis(1), cNF(8) and cDV. The digit part must match, in order and
    ''' padding, the string that Gera_cDV builds.
    ''' </summary>
    Private Sub Gera_Chave(ByVal pdsNFe As DataSet)

        ' With dhEmi in the form yyyy-MM-dd..., Substring(2, 2) takes the last two digits of the
        ' year and Substring(5, 2) takes the month. Each padded field prefixes as many zeros as
        ' its width, then takes Substring(valueLength, width), which is the rightmost width
        ' characters. For example, serie "1" gives "0001".Substring(1, 3) = "001". A value longer
        ' than its width keeps only its rightmost digits: nNF "1234567890" yields "234567890".
        pdsNFe.Tables("infNFe").Rows(0)("Id") = "NFe" & pdsNFe.Tables("ide").Rows(0)("cUF").ToString() &
                                                pdsNFe.Tables("ide").Rows(0)("dhEmi").ToString().Substring(2, 2) &
                                                pdsNFe.Tables("ide").Rows(0)("dhEmi").ToString().Substring(5, 2) &
                                                Convert.ToString("00000000000000" + pdsNFe.Tables("emit").Rows(0)("CNPJ")).Substring(pdsNFe.Tables("emit").Rows(0)("CNPJ").ToString().Length, 14) &
                                                pdsNFe.Tables("ide").Rows(0)("mod").ToString() &
                                                Convert.ToString("000" + pdsNFe.Tables("ide").Rows(0)("serie")).Substring(pdsNFe.Tables("ide").Rows(0)("serie").ToString().Length, 3) &
                                                Convert.ToString("000000000" + pdsNFe.Tables("ide").Rows(0)("nNF")).Substring(pdsNFe.Tables("ide").Rows(0)("nNF").ToString().Length, 9) &
                                                Convert.ToString("0" + pdsNFe.Tables("ide").Rows(0)("tpEmis")).Substring(pdsNFe.Tables("ide").Rows(0)("tpEmis").ToString().Length, 1) &
                                                Convert.ToString("00000000" + pdsNFe.Tables("ide").Rows(0)("cNF")).Substring(pdsNFe.Tables("ide").Rows(0)("cNF").ToString().Length, 8) &
                                                Convert.ToString(pdsNFe.Tables("ide").Rows(0)("cDV"))
    End Sub

    ''' <summary>
    ''' Fills cNF only when it holds "0", using the lot text left-padded to 8 digits. For example,
    ''' lot "123" becomes "00000123", and a lot longer than 8 characters keeps its rightmost 8.
    ''' </summary>
    Private Sub Gera_cNF(ByVal pdsNFe As DataSet, ByVal pstrLote As String)

        If pdsNFe.Tables("ide").Rows(0)("cNF") = "0" Then
            pdsNFe.Tables("ide").Rows(0)("cNF") = Convert.ToString("00000000" + pstrLote).Substring(pstrLote.ToString().Length, 8)
        End If

    End Sub

    ''' <summary>
    ''' Computes cDV only when it holds "0", so a digit that was already supplied is kept. It must
    ''' run after Gera_cNF because the key includes cNF.
    ''' </summary>
    Private Sub Gera_cDV(ByVal pdsNFe As DataSet)

        If pdsNFe.Tables("ide").Rows(0)("cDV") = "0" Then

            ' cUF and mod are appended without padding. GerarDigito demands exactly 43 characters,
            ' so together these two fields must contribute 4 characters for the check to pass.
            Dim lstrChave As String = pdsNFe.Tables("ide").Rows(0)("cUF").ToString() &
                                      pdsNFe.Tables("ide").Rows(0)("dhEmi").ToString().Substring(2, 2) &
                                      pdsNFe.Tables("ide").Rows(0)("dhEmi").ToString().Substring(5, 2) &
                                      Convert.ToString("00000000000000" + pdsNFe.Tables("emit").Rows(0)("CNPJ")).Substring(pdsNFe.Tables("emit").Rows(0)("CNPJ").ToString().Length, 14) &
                                      pdsNFe.Tables("ide").Rows(0)("mod").ToString()

            ' Appends the same padded serie, nNF, tpEmis and cNF fields that Gera_Chave uses, with
            ' no check digit at the end.
            lstrChave = lstrChave &
                        Convert.ToString("000" + pdsNFe.Tables("ide").Rows(0)("serie")).Substring(pdsNFe.Tables("ide").Rows(0)("serie").ToString().Length, 3) &
                        Convert.ToString("000000000" + pdsNFe.Tables("ide").Rows(0)("nNF")).Substring(pdsNFe.Tables("ide").Rows(0)("nNF").ToString().Length, 9) &
                        Convert.ToString("0" + pdsNFe.Tables("ide").Rows(0)("tpEmis")).Substring(pdsNFe.Tables("ide").Rows(0)("tpEmis").ToString().Length, 1) &
                        Convert.ToString("00000000" + pdsNFe.Tables("ide").Rows(0)("cNF")).Substring(pdsNFe.Tables("ide").Rows(0)("cNF").ToString().Length, 8)

            pdsNFe.Tables("ide").Rows(0)("cDV") = GerarDigito(lstrChave)

        End If

    End Sub

    ''' <summary>
    ''' Computes a modulo-11 check digit over the 43-digit key. Any "NFe" prefix is stripped first,
    ''' so the same routine accepts either the bare digits or an Id-style string.
    ''' </summary>
    Private Function GerarDigito(ByVal pchave As String) As Integer

        pchave = pchave.Replace("NFe", "")

        ' The length test runs before any digit is read. A wrong field width anywhere in the key
        ' shows up here as an exception that reports the actual length.
        If pchave.Length <> 43 Then
            Throw New Exception("Erro na composição da chave para obter o DV (" & pchave.Length.ToString() & ")")
        End If

        Dim x As Integer = 0
        Dim y As Integer = -1

        Try
            For i As Integer = 0 To 42
                ' The weight string cycles 2 to 9 from the right end, so the last key digit is
                ' multiplied by 2, the one before it by 3, and so on. A non-digit character makes
                ' Convert.ToInt32 throw, which lands in the Catch below.
                x = x + (Convert.ToInt32(pchave.Substring(i, 1)) * Convert.ToInt32("4329876543298765432987654329876543298765432".Substring(i, 1)))
            Next

            ' Take r = x Mod 11. The digit is 11 - r, except that r of 0 or 1 (which would give 11
            ' or 10) yields 0. For example, x = 200 gives r = 2 and a digit of 9, while x = 199
            ' gives r = 1 and a digit of 0.
            y = 11 - (x Mod 11)
            If (x Mod 11) < 2 Then
                y = 0
            End If
        Catch
            y = -1
            ' Any failure inside the loop surfaces only as this generic message; the original
            ' exception is not attached.
            Throw New Exception("Erro no cálculo do DV")
        End Try

        Return y
    End Function

    ''' <summary>
    ''' Fills the invoice-level groups in letter order: A, B, C, D, E, F, G, W, X, Y, Z. Groups A, D
    ''' and F are converted directly, and the others go through their helpers. The order decides
    ''' which rows and tables exist when each later converter runs.
    ''' </summary>
    Private Sub GrupoNotaFiscal(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet)

        Try
            ' In VB, a Nothing string compares equal to String.Empty, so a group left as Nothing
            ' is skipped the same way an empty one is.
            If pNotaFiscal.A_Grupo <> String.Empty Then ConverteA_XML(pNotaFiscal, pdsNFe)
            GrupoB(pNotaFiscal, pdsNFe)

            GrupoC(pNotaFiscal, pdsNFe)

            If pNotaFiscal.D_Grupo <> String.Empty Then ConverteD_XML(pNotaFiscal, pdsNFe)
            GrupoE(pNotaFiscal, pdsNFe)

            If pNotaFiscal.F_Grupo <> String.Empty Then ConverteF_XML(pNotaFiscal, pdsNFe)
            GrupoG(pNotaFiscal, pdsNFe)

            GrupoW(pNotaFiscal, pdsNFe)

            GrupoX(pNotaFiscal, pdsNFe)

            GrupoY(pNotaFiscal, pdsNFe)

            GrupoZ(pNotaFiscal, pdsNFe)

        Catch ex As Exception
            ' Rethrowing as a new Exception keeps the message but drops the original type, stack
            ' trace and inner exception.
            Throw New Exception(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Runs the item-level groups for each item in list order, passing the item index so each
    ''' converter works on that item. Within an item the sequence is H, I, I80, J, K, L, M, N, O, P,
    ''' Q, R, S, T, U, UA, UB. An empty item list does nothing.
    ''' </summary>
    Private Sub GrupoItemFiscal(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet)

        Try
            For i As Integer = 0 To pNotaFiscal.ItensNF.Count - 1
                If pNotaFiscal.ItensNF(i).H_Grupo <> String.Empty Then ConverteH_XML(pNotaFiscal, pdsNFe, i)
                GrupoI(pNotaFiscal, pdsNFe, i)

                If pNotaFiscal.ItensNF(i).I80_Grupo <> String.Empty Then ConverteI80_XML(pNotaFiscal, pdsNFe, i)
                If pNotaFiscal.ItensNF(i).J_Grupo <> String.Empty Then ConverteJ_XML(pNotaFiscal, pdsNFe, i)
                If pNotaFiscal.ItensNF(i).K_Grupo <> String.Empty Then ConverteK_XML(pNotaFiscal, pdsNFe, i)
                GrupoL(pNotaFiscal, pdsNFe, i)

                If pNotaFiscal.ItensNF(i).M_Grupo <> String.Empty Then ConverteM_XML(pNotaFiscal, pdsNFe, i)
                GrupoN(pNotaFiscal, pdsNFe, i)
                GrupoO(pNotaFiscal, pdsNFe, i)

                If pNotaFiscal.ItensNF(i).P_Grupo <> String.Empty Then ConverteP_XML(pNotaFiscal, pdsNFe, i)
                GrupoQ(pNotaFiscal, pdsNFe, i)

                If pNotaFiscal.ItensNF(i).R_Grupo <> String.Empty Then ConverteR_XML(pNotaFiscal, pdsNFe, i)

                GrupoS(pNotaFiscal, pdsNFe, i)

                If pNotaFiscal.ItensNF(i).T_Grupo <> String.Empty Then ConverteT_XML(pNotaFiscal, pdsNFe, i)

                If pNotaFiscal.ItensNF(i).U_Grupo <> String.Empty Then ConverteU_XML(pNotaFiscal, pdsNFe, i)
                If pNotaFiscal.ItensNF(i).UA_Grupo <> String.Empty Then ConverteUA_XML(pNotaFiscal, pdsNFe, i)
                ' The UB converter is gated by the UB12_Grupo field, not by a field named UB.
                If pNotaFiscal.ItensNF(i).UB12_Grupo <> String.Empty Then ConverteUB_XML(pNotaFiscal, pdsNFe, i)
            Next
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Fills group B and its references. BA is converted only when there are no NotaRef2D entries.
    ''' Each NotaRef entry then gets BA02, followed by BA03, BA10 and BA19, and finally each
    ''' NotaRef2D entry gets BA20.
    ''' </summary>
    Private Sub GrupoB(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet)

        Try
            If pNotaFiscal.B_Grupo <> String.Empty Then ConverteB_XML(pNotaFiscal, pdsNFe)

            ' And evaluates both operands, so NotaRef2D.Count is read even when BA_Grupo is empty,
            ' and NotaRef2D must not be Nothing.
            If pNotaFiscal.BA_Grupo <> String.Empty And pNotaFiscal.NotaRef2D.Count = 0 Then ConverteBA_XML(pNotaFiscal, pdsNFe)

            Dim i As Integer
            For i = 0 To pNotaFiscal.NotaRef.Count - 1
                If pNotaFiscal.NotaRef(i).BA02_Grupo <> String.Empty Then ConverteBA02_XML(pNotaFiscal, pdsNFe, i)
            Next

            If pNotaFiscal.BA03_Grupo <> String.Empty Then ConverteBA03_XML(pNotaFiscal, pdsNFe)
            If pNotaFiscal.BA10_Grupo <> String.Empty Then ConverteBA10_XML(pNotaFiscal, pdsNFe)
            If pNotaFiscal.BA19_Grupo <> String.Empty Then ConverteBA19_XML(pNotaFiscal, pdsNFe)

            For i = 0 To pNotaFiscal.NotaRef2D.Count - 1
                If pNotaFiscal.NotaRef2D(i).BA20_Grupo <> String.Empty Then ConverteBA20_XML(pNotaFiscal, pdsNFe, i)
            Next

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Sub

    Private Sub GrupoC(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet)

        Try
            If pNotaFiscal.C_Grupo <> String.Empty Then ConverteC_XML(pNotaFiscal, pdsNFe)
            If pNotaFiscal.C05_Grupo <> String.Empty Then ConverteC05_XML(pNotaFiscal, pdsNFe)

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Sub

    Private Sub GrupoE(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet)

        Try
            If pNotaFiscal.E_Grupo <> String.Empty Then ConverteE_XML(pNotaFiscal, pdsNFe)
            If pNotaFiscal.E05_Grupo <> String.Empty Then ConverteE05_XML(pNotaFiscal, pdsNFe)

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Converts G, then one GA group for each AutAcessoXML entry that has text, passing that
    ''' entry's index.
    ''' </summary>
    Private Sub GrupoG(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet)

        Try
            If pNotaFiscal.G_Grupo <> String.Empty Then ConverteG_XML(pNotaFiscal, pdsNFe)

            For i As Integer = 0 To pNotaFiscal.AutAcessoXML.Count - 1
                If pNotaFiscal.AutAcessoXML(i).GA_Grupo <> String.Empty Then ConverteGA_XML(pNotaFiscal, pdsNFe, i)
            Next

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Sub

    Private Sub GrupoI(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet, ByVal piItem As Integer)

        Try
            If pNotaFiscal.ItensNF(piItem).I_Grupo <> String.Empty Then ConverteI_XML(pNotaFiscal, pdsNFe, piItem)

            Dim i As Integer
            Dim j As Integer
            Dim l As Integer

            For i = 0 To pNotaFiscal.ItensNF(piItem).DeclaracaoImportacao.Count - 1
                If pNotaFiscal.ItensNF(piItem).DeclaracaoImportacao(i).I18_Grupo <> String.Empty Then
                    ConverteI18_XML(pNotaFiscal, pdsNFe, piItem, i)

                    For j = 0 To pNotaFiscal.ItensNF(piItem).DeclaracaoImportacao(i).Adicoes.Count - 1
                        If pNotaFiscal.ItensNF(piItem).DeclaracaoImportacao(i).Adicoes(j).I25_Grupo <> String.Empty Then ConverteI25_XML(pNotaFiscal, pdsNFe, piItem, i, j)
                    Next
                End If
            Next

            For l = 0 To pNotaFiscal.ItensNF(piItem).DeclaracaoExportacao.Count - 1
                If pNotaFiscal.ItensNF(piItem).DeclaracaoExportacao(l).I50_Grupo <> String.Empty Then
                    ConverteI50_XML(pNotaFiscal, pdsNFe, piItem, l)

                    ' The variable i is reused as the inner index here; this is harmless because
                    ' the import loop has already finished.
                    For i = 0 To pNotaFiscal.ItensNF(piItem).DeclaracaoExportacao(l).ExpIndireta.Count - 1
                        If pNotaFiscal.ItensNF(piItem).DeclaracaoExportacao(l).ExpIndireta(i).I52_Grupo <> String.Empty Then ConverteI52_XML(pNotaFiscal, pdsNFe, piItem, l, i)
                    Next
                End If
            Next

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' L, LA, LA07 and LB are each converted whenever their text is non-empty; none excludes
    ''' another.
    ''' </summary>
    Private Sub GrupoL(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet, ByVal piItem As Integer)

        Try
            If pNotaFiscal.ItensNF(piItem).L_Grupo <> String.Empty Then ConverteL_XML(pNotaFiscal, pdsNFe, piItem)
            If pNotaFiscal.ItensNF(piItem).LA_Grupo <> String.Empty Then ConverteLA_XML(pNotaFiscal, pdsNFe, piItem)
            If pNotaFiscal.ItensNF(piItem).LA07_Grupo <> String.Empty Then ConverteLA07_XML(pNotaFiscal, pdsNFe, piItem)
            If pNotaFiscal.ItensNF(piItem).LB_Grupo <> String.Empty Then ConverteLB_XML(pNotaFiscal, pdsNFe, piItem)

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' No single variant is chosen: every N group with text is converted in the listed order, so an
    ''' item that fills two variants gets both.
    ''' </summary>
    Private Sub GrupoN(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet, ByVal piItem As Integer)

        Try
            If pNotaFiscal.ItensNF(piItem).N_Grupo <> String.Empty Then ConverteN_XML(pNotaFiscal, pdsNFe, piItem)
            If pNotaFiscal.ItensNF(piItem).N02_Grupo <> String.Empty Then ConverteN02_XML(pNotaFiscal, pdsNFe, piItem)
            If pNotaFiscal.ItensNF(piItem).N03_Grupo <> String.Empty Then ConverteN03_XML(pNotaFiscal, pdsNFe, piItem)
            If pNotaFiscal.ItensNF(piItem).N04_Grupo <> String.Empty Then ConverteN04_XML(pNotaFiscal, pdsNFe, piItem)
            If pNotaFiscal.ItensNF(piItem).N05_Grupo <> String.Empty Then ConverteN05_XML(pNotaFiscal, pdsNFe, piItem)
            If pNotaFiscal.ItensNF(piItem).N06_Grupo <> String.Empty Then ConverteN06_XML(pNotaFiscal, pdsNFe, piItem)
            If pNotaFiscal.ItensNF(piItem).N07_Grupo <> String.Empty Then ConverteN07_XML(pNotaFiscal, pdsNFe, piItem)
            If pNotaFiscal.ItensNF(piItem).N08_Grupo <> String.Empty Then ConverteN08_XML(pNotaFiscal, pdsNFe, piItem)
            If pNotaFiscal.ItensNF(piItem).N08a_Grupo <> String.Empty Then ConverteN08a_XML(pNotaFiscal, pdsNFe, piItem)
            If pNotaFiscal.ItensNF(piItem).N09_Grupo <> String.Empty Then ConverteN09_XML(pNotaFiscal, pdsNFe, piItem)
            If pNotaFiscal.ItensNF(piItem).N10_Grupo <> String.Empty Then ConverteN10_XML(pNotaFiscal, pdsNFe, piItem)
            If pNotaFiscal.ItensNF(piItem).N10a_Grupo <> String.Empty Then ConverteN10a_XML(pNotaFiscal, pdsNFe, piItem)
            If pNotaFiscal.ItensNF(piItem).N10b_Grupo <> String.Empty Then ConverteN10b_XML(pNotaFiscal, pdsNFe, piItem)
            If pNotaFiscal.ItensNF(piItem).N10c_Grupo <> String.Empty Then ConverteN10c_XML(pNotaFiscal, pdsNFe, piItem)
            If pNotaFiscal.ItensNF(piItem).N10d_Grupo <> String.Empty Then ConverteN10d_XML(pNotaFiscal, pdsNFe, piItem)
            If pNotaFiscal.ItensNF(piItem).N10e_Grupo <> String.Empty Then ConverteN10e_XML(pNotaFiscal, pdsNFe, piItem)
            If pNotaFiscal.ItensNF(piItem).N10f_Grupo <> String.Empty Then ConverteN10f_XML(pNotaFiscal, pdsNFe, piItem)
            If pNotaFiscal.ItensNF(piItem).N10g_Grupo <> String.Empty Then ConverteN10g_XML(pNotaFiscal, pdsNFe, piItem)
            If pNotaFiscal.ItensNF(piItem).N10h_Grupo <> String.Empty Then ConverteN10h_XML(pNotaFiscal, pdsNFe, piItem)
            If pNotaFiscal.ItensNF(piItem).NA_Grupo <> String.Empty Then ConverteNA_XML(pNotaFiscal, pdsNFe, piItem)

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' O, O07 and O08 are independent checks, converted in that order when present.
    ''' </summary>
    Private Sub GrupoO(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet, ByVal piItem As Integer)

        Try
            If pNotaFiscal.ItensNF(piItem).O_Grupo <> String.Empty Then ConverteO_XML(pNotaFiscal, pdsNFe, piItem)
            If pNotaFiscal.ItensNF(piItem).O07_Grupo <> String.Empty Then ConverteO07_XML(pNotaFiscal, pdsNFe, piItem)
            If pNotaFiscal.ItensNF(piItem).O08_Grupo <> String.Empty Then ConverteO08_XML(pNotaFiscal, pdsNFe, piItem)

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Each Q variant with text is converted, in the listed order, with no exclusivity between
    ''' them.
    ''' </summary>
    Private Sub GrupoQ(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet, ByVal piItem As Integer)

        Try
            If pNotaFiscal.ItensNF(piItem).Q_Grupo <> String.Empty Then ConverteQ_XML(pNotaFiscal, pdsNFe, piItem)
            If pNotaFiscal.ItensNF(piItem).Q02_Grupo <> String.Empty Then ConverteQ02_XML(pNotaFiscal, pdsNFe, piItem)
            If pNotaFiscal.ItensNF(piItem).Q03_Grupo <> String.Empty Then ConverteQ03_XML(pNotaFiscal, pdsNFe, piItem)
            If pNotaFiscal.ItensNF(piItem).Q04_Grupo <> String.Empty Then ConverteQ04_XML(pNotaFiscal, pdsNFe, piItem)
            If pNotaFiscal.ItensNF(piItem).Q05_Grupo <> String.Empty Then ConverteQ05_XML(pNotaFiscal, pdsNFe, piItem)

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' S and its variants are handled like Q: every non-empty one is converted, in order.
    ''' </summary>
    Private Sub GrupoS(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet, ByVal piItem As Integer)

        Try
            If pNotaFiscal.ItensNF(piItem).S_Grupo <> String.Empty Then ConverteS_XML(pNotaFiscal, pdsNFe, piItem)
            If pNotaFiscal.ItensNF(piItem).S02_Grupo <> String.Empty Then ConverteS02_XML(pNotaFiscal, pdsNFe, piItem)
            If pNotaFiscal.ItensNF(piItem).S03_Grupo <> String.Empty Then ConverteS03_XML(pNotaFiscal, pdsNFe, piItem)
            If pNotaFiscal.ItensNF(piItem).S04_Grupo <> String.Empty Then ConverteS04_XML(pNotaFiscal, pdsNFe, piItem)
            If pNotaFiscal.ItensNF(piItem).S05_Grupo <> String.Empty Then ConverteS05_XML(pNotaFiscal, pdsNFe, piItem)

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Converts the invoice-level W groups W, W02, W03, W17 and W23, each independently and in that
    ''' order.
    ''' </summary>
    Private Sub GrupoW(ByVal pNotaFiscal As NotaFiscalInfo, ByVal pdsNFe As DataSet)

        Try
            If pNotaFiscal.W_Grupo <> String.Empty Then ConverteW_XML(pNotaFiscal, pdsNFe)
            If pNotaFiscal.W02_Grupo <> String.Empty Then ConverteW02_XML(pNotaFiscal, pdsNFe)

            If pNotaFiscal.W03_Grupo <> String.Empty Then ConverteW03_XML(pNotaFiscal, pdsNFe)

            If pNotaFiscal.W17_Grupo <> String.Empty Then ConverteW17_XML(pNotaFiscal, pdsNFe)

            If pNotaFiscal.W23_Grupo <> String.Empty Then ConverteW23_XML(pNotaFiscal, pdsNFe)

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Sub

End Class
