' Fills an NF-e DataSet from a NotaFiscalInfo, with one private Sub for each block of the totals
' and transport sections: ICMS totals, IBS/CBS totals, ISSQN totals, tax withholding, carrier,
' transport retention, vehicle and trailer. Each Sub builds DataRows for the table named after the
' XML element and writes amounts as invariant-culture strings. Rows are linked by fixed key
' values. The total blocks use total_Id 1, the transport children use transp_Id 0, and the IBS/CBS
' groups use the id read from the single IBSCBSTot row. Optional groups are added only when the
' sum of their amounts is positive, and many fields are set only when positive or non-empty, so
' zero values leave their columns unset. Every Sub rethrows a failure as a new Exception whose
' message names that Sub.
Imports SollaVia.Modelos
Imports System.Globalization

Partial Public Class NotaFiscalXmlBLL

#Region "W02: 	dados referentes aos valores totais da NF-e."
    ''' <summary>
    ''' Writes the one ICMSTot row unconditionally, and every amount except vTotTrib is stored even
    ''' when it is zero. Invariant formatting keeps a dot as the decimal separator, so 1234.5
    ''' becomes "1234.5" rather than "1234,5" under a Brazilian culture setting.
    ''' </summary>
    Private Sub ConverteW02_XML(ByVal pNotaFiscal As NotaFiscalInfo, _
                                ByVal pdsNFe As DataSet)

        Try
            '-----------------------------------------------------------------------------------------
            'Totais
            Dim drItem As DataRow

            drItem = pdsNFe.Tables("ICMSTot").NewRow

            ' The key 1 ties this row to the parent total row with that id. ConverteW17_XML and
            ' ConverteW23_XML use the same key, so the ICMS, ISSQN and withholding rows share one
            ' total parent.
            drItem("total_Id") = 1
            drItem("vBC") = pNotaFiscal.W02_vBC.ToString(CultureInfo.InvariantCulture)
            drItem("vICMS") = pNotaFiscal.W02_vICMS.ToString(CultureInfo.InvariantCulture)
            drItem("vICMSDeson") = pNotaFiscal.W02_vICMSDeson.ToString(CultureInfo.InvariantCulture)
            drItem("vFCP") = pNotaFiscal.W02_vFCP.ToString(CultureInfo.InvariantCulture)
            drItem("vFCPUFDest") = pNotaFiscal.W02_vFCPUFDest.ToString(CultureInfo.InvariantCulture)
            drItem("vICMSUFDest") = pNotaFiscal.W02_vICMSUFDest.ToString(CultureInfo.InvariantCulture)
            drItem("vICMSUFRemet") = pNotaFiscal.W02_vICMSUFRemet.ToString(CultureInfo.InvariantCulture)
            drItem("vBCST") = pNotaFiscal.W02_vBCST.ToString(CultureInfo.InvariantCulture)
            drItem("vST") = pNotaFiscal.W02_vST.ToString(CultureInfo.InvariantCulture)
            drItem("vFCPST") = pNotaFiscal.W02_vFCPST.ToString(CultureInfo.InvariantCulture)
            drItem("vFCPSTRet") = pNotaFiscal.W02_vFCPSTRet.ToString(CultureInfo.InvariantCulture)
            drItem("qBCMono") = pNotaFiscal.W02_qBCMono.ToString(CultureInfo.InvariantCulture)
            drItem("vICMSMono") = pNotaFiscal.W02_vICMSMono.ToString(CultureInfo.InvariantCulture)
            drItem("qBCMonoReten") = pNotaFiscal.W02_qBCMonoReten.ToString(CultureInfo.InvariantCulture)
            drItem("vICMSMonoReten") = pNotaFiscal.W02_vICMSMonoReten.ToString(CultureInfo.InvariantCulture)
            drItem("qBCMonoRet") = pNotaFiscal.W02_qBCMonoRet.ToString(CultureInfo.InvariantCulture)
            drItem("vICMSMonoRet") = pNotaFiscal.W02_vICMSMonoRet.ToString(CultureInfo.InvariantCulture)
            drItem("vProd") = pNotaFiscal.W02_vProd.ToString(CultureInfo.InvariantCulture)
            drItem("vFrete") = pNotaFiscal.W02_vFrete.ToString(CultureInfo.InvariantCulture)
            drItem("vSeg") = pNotaFiscal.W02_vSeg.ToString(CultureInfo.InvariantCulture)
            drItem("vDesc") = pNotaFiscal.W02_vDesc.ToString(CultureInfo.InvariantCulture)
            drItem("vII") = pNotaFiscal.W02_vII.ToString(CultureInfo.InvariantCulture)
            drItem("vIPI") = pNotaFiscal.W02_vIPI.ToString(CultureInfo.InvariantCulture)
            drItem("vIPIDevol") = pNotaFiscal.W02_vIPIDevol.ToString(CultureInfo.InvariantCulture)
            drItem("vPIS") = pNotaFiscal.W02_vPIS.ToString(CultureInfo.InvariantCulture)
            drItem("vCOFINS") = pNotaFiscal.W02_vCOFINS.ToString(CultureInfo.InvariantCulture)
            drItem("vOutro") = pNotaFiscal.W02_vOutro.ToString(CultureInfo.InvariantCulture)
            drItem("vNF") = pNotaFiscal.W02_vNF.ToString(CultureInfo.InvariantCulture)

            ' vTotTrib is optional: a zero or negative value leaves the column unset instead of
            ' writing "0".
            If pNotaFiscal.W02_vTotTrib > 0 Then
                drItem("vTotTrib") = pNotaFiscal.W02_vTotTrib.ToString(CultureInfo.InvariantCulture)
            End If

            pdsNFe.Tables("ICMSTot").Rows.Add(drItem)

        Catch ex As Exception
            ' Only the message text of the caught exception survives in the new one. It is
            ' prefixed with the Sub name and Err.Number, which VB fills from the exception caught
            ' here.
            Throw New Exception("Sub: ConverteW02_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        Finally

        End Try

    End Sub
#End Region

#Region "W03: bloco que reune os grupos de totalizadores da reforma tributária"
    ''' <summary>
    ''' Builds the IBS/CBS totals. It writes one IBSCBSTot parent row, then the optional gIBS,
    ''' gIBSUF, gIBSMun, gCBS and gMono rows, each linked to that parent through IBSCBSTot_Id.
    ''' </summary>
    Private Sub ConverteW03_XML(ByVal pNotaFiscal As NotaFiscalInfo, _
                                ByVal pdsNFe As DataSet)
        Try
            '-----------------------------------------------------------------------------------------
            ' 1. Garantir existência das tabelas/colunas no DataSet para evitar exceptions
            EnsureSchemaTotais(pdsNFe)

            ' 2. Configurar IBSCBSTot (totais globais)
            Dim drTot As DataRow = Nothing
            Dim dtTot As DataTable = pdsNFe.Tables("IBSCBSTot")
            ' Only the first IBSCBSTot row is used. If one already exists, its vBCIBSCBS is
            ' overwritten rather than a second parent row being added.
            If dtTot.Rows.Count = 0 Then
                drTot = dtTot.NewRow()
                drTot("vBCIBSCBS") = pNotaFiscal.W34_vBCIBSCBS.ToString(CultureInfo.InvariantCulture)
                ' As demais tags do grupo são OPCIONAIS.
                ' Não adicionamos (nem nulas) para evitar sujeira no XML
                dtTot.Rows.Add(drTot)
            Else
                drTot = dtTot.Rows(0)
                drTot("vBCIBSCBS") = pNotaFiscal.W34_vBCIBSCBS.ToString(CultureInfo.InvariantCulture)
            End If
            ' IBSCBSTot_Id is never assigned in this Sub, so its value comes from the table column
            ' itself. Convert.ToInt16 throws if the value is DBNull or outside the Short range,
            ' and the Catch below rewraps that error.
            Dim idTot As Short = Convert.ToInt16(drTot("IBSCBSTot_Id"))

            ' 3. IBS - Agrupamento (W04-W30)
            '    Conforme XSD/Guia, gIBS é composto por: gIBSUF (Estadual) e gIBSMun (Municipal), E AINDA envolve cálculos de
            '       - vDif (diferimento)
            '       - vDevTrib (devolução)
            '       - vIBS (imposto total)
            Dim bFoiAdicionadoIBS As Boolean = False
            Dim drIBS As DataRow = Nothing
            ' gIBS is written only when these three amounts sum above zero, and values can cancel:
            ' 5 + (-5) + 0 skips the group. The W37 and W42 amounts do not count toward this test.
            ' When the sum is not positive, the state and municipal details still get a zeroed
            ' gIBS parent if their own amounts sum above zero.
            If (pNotaFiscal.W36_vIBS + pNotaFiscal.W36_vCredPres + pNotaFiscal.W36_vCredPresCondSus) > 0 Then

                ' 4. Configurar gIBS (detalhamento por esfera)
                Dim dtGIBS As DataTable = pdsNFe.Tables("gIBS_Tot")
                drIBS = dtGIBS.NewRow()
                drIBS("IBSCBSTot_Id") = idTot
                ' gIBS_Id is fixed at 0, and the state and municipal rows read it back from this
                ' row, so all three rows share the id 0.
                drIBS("gIBS_Id") = 0
                drIBS("vIBS") = pNotaFiscal.W36_vIBS.ToString(CultureInfo.InvariantCulture)
                drIBS("vCredPres") = pNotaFiscal.W36_vCredPres.ToString(CultureInfo.InvariantCulture)
                drIBS("vCredPresCondSus") = pNotaFiscal.W36_vCredPresCondSus.ToString(CultureInfo.InvariantCulture)
                dtGIBS.Rows.Add(drIBS)

                bFoiAdicionadoIBS = True
            End If

            ' This branch runs whenever gIBS was just written, even if all six W37 and W42 amounts
            ' are zero, and also when those six sum above zero. The state and municipal rows are
            ' always added as a pair. With W37_vIBSUF = 3 and every W42 value zero, a gIBSMun row
            ' of zeros is still written.
            If bFoiAdicionadoIBS OrElse (pNotaFiscal.W37_vDif + pNotaFiscal.W37_vDevTrib + pNotaFiscal.W37_vIBSUF + pNotaFiscal.W42_vDif + pNotaFiscal.W42_vDevTrib + pNotaFiscal.W42_vIBSMun) > 0 Then

                ' 5. Configurar gIBSUF_Tot (Detalhamento Estadual)
                If drIBS Is Nothing Then
                    ' Precisamos criar o pai gIBS para o detalhamento estadual
                    Dim dtGIBS As DataTable = pdsNFe.Tables("gIBS_Tot")
                    ' Example: W36 values of 5, -5 and 0 with W37_vIBSUF = 3 reach this point,
                    ' producing a gIBS row of literal "0.00" amounts above a state row showing 3.
                    drIBS = dtGIBS.NewRow()
                    drIBS("IBSCBSTot_Id") = idTot
                    drIBS("gIBS_Id") = 0
                    drIBS("vIBS") = "0.00"
                    drIBS("vCredPres") = "0.00"
                    drIBS("vCredPresCondSus") = "0.00"
                    dtGIBS.Rows.Add(drIBS)

                    bFoiAdicionadoIBS = True
                End If
                ' The id is read back from the row instead of repeating the literal 0, so both
                ' detail rows follow whatever id the gIBS row holds.
                Dim idIBS As Short = Convert.ToInt16(drIBS("gIBS_Id"))

                ' configura o detalhe estadual
                Dim dtUF As DataTable = pdsNFe.Tables("gIBSUF_Tot")
                Dim drUF As DataRow = dtUF.NewRow()
                drUF("gIBS_Id") = idIBS
                drUF("vDif") = pNotaFiscal.W37_vDif.ToString(CultureInfo.InvariantCulture)
                drUF("vDevTrib") = pNotaFiscal.W37_vDevTrib.ToString(CultureInfo.InvariantCulture)
                drUF("vIBSUF") = pNotaFiscal.W37_vIBSUF.ToString(CultureInfo.InvariantCulture)
                dtUF.Rows.Add(drUF)

                ' 6. Configurar gIBSMun_Tot (Detalhamento Municipal)
                If drIBS Is Nothing Then
                    ' Precisamos criar o pai gIBS para o detalhamento municipal
                    Dim dtGIBS As DataTable = pdsNFe.Tables("gIBS_Tot")
                    drIBS = dtGIBS.NewRow()
                    drIBS("IBSCBSTot_Id") = idTot
                    drIBS("vIBS") = "0.00"
                    drIBS("vCredPres") = "0.00"
                    drIBS("vCredPresCondSus") = "0.00"
                    dtGIBS.Rows.Add(drIBS)

                    bFoiAdicionadoIBS = True
                End If
                ' The municipal row reuses idIBS from the state step, so both detail rows hang
                ' under the same gIBS row.
                Dim dtMun As DataTable = pdsNFe.Tables("gIBSMun_Tot")
                Dim drMun As DataRow = dtMun.NewRow()

                drMun("gIBS_Id") = idIBS
                drMun("vDif") = pNotaFiscal.W42_vDif.ToString(CultureInfo.InvariantCulture)
                drMun("vDevTrib") = pNotaFiscal.W42_vDevTrib.ToString(CultureInfo.InvariantCulture)
                drMun("vIBSMun") = pNotaFiscal.W42_vIBSMun.ToString(CultureInfo.InvariantCulture)

                dtMun.Rows.Add(drMun)
            End If

            ' 7. CBS - Controle adicionado via W18 - W47
            If (pNotaFiscal.W50_vDif + pNotaFiscal.W50_vDevTrib + pNotaFiscal.W50_vCBS + pNotaFiscal.W50_vCredPres + pNotaFiscal.W50_vCredPresCondSus) > 0 Then
                Dim dtCBS As DataTable = pdsNFe.Tables("gCBS_Tot")
                Dim drCBS As DataRow = dtCBS.NewRow()
                drCBS("IBSCBSTot_Id") = idTot
                drCBS("gCBS_Id") = 0 ' Único gCBS por padrão
                drCBS("vDif") = pNotaFiscal.W50_vDif.ToString(CultureInfo.InvariantCulture)
                drCBS("vDevTrib") = pNotaFiscal.W50_vDevTrib.ToString(CultureInfo.InvariantCulture)
                drCBS("vCBS") = pNotaFiscal.W50_vCBS.ToString(CultureInfo.InvariantCulture)
                drCBS("vCredPres") = pNotaFiscal.W50_vCredPres.ToString(CultureInfo.InvariantCulture)
                drCBS("vCredPresCondSus") = pNotaFiscal.W50_vCredPresCondSus.ToString(CultureInfo.InvariantCulture)
                dtCBS.Rows.Add(drCBS)
            End If

            ' 9. Monofásico - Controle adicionado via W53 - W57
            If (pNotaFiscal.W57_vIBSMono + pNotaFiscal.W57_vCBSMono + pNotaFiscal.W57_vIBSMonoReten + pNotaFiscal.W57_vCBSMonoReten + pNotaFiscal.W57_vIBSMonoRet + pNotaFiscal.W57_vCBSMonoRet) > 0 Then
                Dim dtGMono As DataTable = pdsNFe.Tables("gMono_Tot")
                Dim drGMono As DataRow = dtGMono.NewRow()
                drGMono("IBSCBSTot_Id") = idTot
                drGMono("vIBSMono") = pNotaFiscal.W57_vIBSMono.ToString(CultureInfo.InvariantCulture)
                drGMono("vCBSMono") = pNotaFiscal.W57_vCBSMono.ToString(CultureInfo.InvariantCulture)
                drGMono("vIBSMonoReten") = pNotaFiscal.W57_vIBSMonoReten.ToString(CultureInfo.InvariantCulture)
                drGMono("vCBSMonoReten") = pNotaFiscal.W57_vCBSMonoReten.ToString(CultureInfo.InvariantCulture)
                drGMono("vIBSMonoRet") = pNotaFiscal.W57_vIBSMonoRet.ToString(CultureInfo.InvariantCulture)
                drGMono("vCBSMonoRet") = pNotaFiscal.W57_vCBSMonoRet.ToString(CultureInfo.InvariantCulture)
                dtGMono.Rows.Add(drGMono)
            End If

        Catch ex As Exception
            Throw New Exception("Sub: ConverteW03_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try
    End Sub
#End Region

#Region "W17: ISSQNTot - Dados de ISSQN Totais"
    Private Sub ConverteW17_XML(ByVal pNotaFiscal As NotaFiscalInfo, _
                                ByVal pdsNFe As DataSet)
        Try
            '-----------------------------------------------------------------------------------------
            'Totais de ISSQN
            Dim drItem As DataRow

            ' Only these five values decide whether the group exists. vDeducao, vOutro,
            ' vDescIncond, vDescCond, vISSRet and cRegTrib are not part of the test, so a note
            ' with only vDeducao = 10 gets no ISSQNtot row.
            If pNotaFiscal.W17_vServ + pNotaFiscal.W17_vBC + pNotaFiscal.W17_vISS + pNotaFiscal.W17_vPIS + pNotaFiscal.W17_vCOFINS > 0 Then
                drItem = pdsNFe.Tables("ISSQNtot").NewRow
                drItem("total_Id") = 1
                ' Inside the group each amount is written only when positive. With vServ = 100 and
                ' the rest zero, the row holds vServ and dCompet and none of the other summed
                ' fields.
                If pNotaFiscal.W17_vServ > 0 Then drItem("vServ") = pNotaFiscal.W17_vServ.ToString(CultureInfo.InvariantCulture)
                If pNotaFiscal.W17_vBC > 0 Then drItem("vBC") = pNotaFiscal.W17_vBC.ToString(CultureInfo.InvariantCulture)
                If pNotaFiscal.W17_vISS > 0 Then drItem("vISS") = pNotaFiscal.W17_vISS.ToString(CultureInfo.InvariantCulture)
                If pNotaFiscal.W17_vPIS > 0 Then drItem("vPIS") = pNotaFiscal.W17_vPIS.ToString(CultureInfo.InvariantCulture)
                If pNotaFiscal.W17_vCOFINS > 0 Then drItem("vCOFINS") = pNotaFiscal.W17_vCOFINS.ToString(CultureInfo.InvariantCulture)
                ' dCompet is always written once the group exists, as year-month-day separated by
                ' dashes.
                drItem("dCompet") = pNotaFiscal.W17_dCompet.ToString("yyyy-MM-dd")
                If pNotaFiscal.W17_vDeducao > 0 Then drItem("vDeducao") = pNotaFiscal.W17_vDeducao.ToString(CultureInfo.InvariantCulture)
                If pNotaFiscal.W17_vOutro > 0 Then drItem("vOutro") = pNotaFiscal.W17_vOutro.ToString(CultureInfo.InvariantCulture)
                If pNotaFiscal.W17_vDescIncond > 0 Then drItem("vDescIncond") = pNotaFiscal.W17_vDescIncond.ToString(CultureInfo.InvariantCulture)
                If pNotaFiscal.W17_vDescCond > 0 Then drItem("vDescCond") = pNotaFiscal.W17_vDescCond.ToString(CultureInfo.InvariantCulture)
                If pNotaFiscal.W17_vISSRet > 0 Then drItem("vISSRet") = pNotaFiscal.W17_vISSRet.ToString(CultureInfo.InvariantCulture)
                ' A cRegTrib of 0 counts as absent and leaves the column unset.
                If pNotaFiscal.W17_cRegTrib > 0 Then drItem("cRegTrib") = pNotaFiscal.W17_cRegTrib.ToString(CultureInfo.InvariantCulture)
                pdsNFe.Tables("ISSQNtot").Rows.Add(drItem)
            End If


        Catch ex As Exception
            Throw New Exception("Sub: ConverteW17_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        Finally

        End Try

    End Sub
#End Region

#Region "W23: retTrib - Dados de retenção de tributos"
    Private Sub ConverteW23_XML(ByVal pNotaFiscal As NotaFiscalInfo, _
                                ByVal pdsNFe As DataSet)
        Try
            '-----------------------------------------------------------------------------------------
            'Dados de retenção de tributos
            Dim drItem As DataRow

            ' Six amounts decide whether the group exists, and vRetPrev is not among them.
            ' vRetPrev = 7 with the other six at zero yields no retTrib row at all.
            If pNotaFiscal.W23_vRetPIS + pNotaFiscal.W23_vRetCOFINS + pNotaFiscal.W23_vRetCSLL + pNotaFiscal.W23_vBCIRRF + pNotaFiscal.W23_vIRRF + pNotaFiscal.W23_vBCRetPrev > 0 Then
                drItem = pdsNFe.Tables("retTrib").NewRow
                ' The same total_Id 1 as ICMSTot and ISSQNtot, so this row joins that same total
                ' parent.
                drItem("total_Id") = 1
                If pNotaFiscal.W23_vRetPIS > 0 Then drItem("vRetPIS") = pNotaFiscal.W23_vRetPIS.ToString(CultureInfo.InvariantCulture)
                If pNotaFiscal.W23_vRetCOFINS > 0 Then drItem("vRetCOFINS") = pNotaFiscal.W23_vRetCOFINS.ToString(CultureInfo.InvariantCulture)
                If pNotaFiscal.W23_vRetCSLL > 0 Then drItem("vRetCSLL") = pNotaFiscal.W23_vRetCSLL.ToString(CultureInfo.InvariantCulture)
                If pNotaFiscal.W23_vBCIRRF > 0 Then drItem("vBCIRRF") = pNotaFiscal.W23_vBCIRRF.ToString(CultureInfo.InvariantCulture)
                If pNotaFiscal.W23_vIRRF > 0 Then drItem("vIRRF") = pNotaFiscal.W23_vIRRF.ToString(CultureInfo.InvariantCulture)
                If pNotaFiscal.W23_vBCRetPrev > 0 Then drItem("vBCRetPrev") = pNotaFiscal.W23_vBCRetPrev.ToString(CultureInfo.InvariantCulture)
                If pNotaFiscal.W23_vRetPrev > 0 Then drItem("vRetPrev") = pNotaFiscal.W23_vRetPrev.ToString(CultureInfo.InvariantCulture)

                pdsNFe.Tables("retTrib").Rows.Add(drItem)
            End If

        Catch ex As Exception
            Throw New Exception("Sub: ConverteW23_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        Finally

        End Try

    End Sub
#End Region

#Region "X: Transp - Dados do Transporte"
    ''' <summary>
    ''' Adds the transport parent row that the carrier, retention, vehicle and trailer rows below
    ''' attach to.
    ''' </summary>
    Private Sub ConverteX_XML(ByVal pNotaFiscal As NotaFiscalInfo, _
                                ByVal pdsNFe As DataSet)
        Try
            '-----------------------------------------------------------------------------------------
            'Modalidade do Frete
            Dim drItem As DataRow

            drItem = pdsNFe.Tables("transp").NewRow

            ' transp_Id 0 is the key used by the transporta, retTransp, veicTransp and reboque
            ' rows in this file, so they nest under this row. infNFe_Id 0 links it to the root row
            ' with that id.
            drItem("transp_Id") = 0
            drItem("infNFe_Id") = 0
            ' modFrete, vagao and balsa are stored as they come, with no empty check and no
            ' culture formatting.
            drItem("modFrete") = pNotaFiscal.X_modFrete
            drItem("vagao") = pNotaFiscal.X25a_vagao
            drItem("balsa") = pNotaFiscal.X25b_balsa

            pdsNFe.Tables("transp").Rows.Add(drItem)

        Catch ex As Exception
            Throw New Exception("Sub: ConverteX_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        Finally

        End Try

    End Sub

    Private Sub ConverteX03_XML(ByVal pNotaFiscal As NotaFiscalInfo, _
                                ByVal pdsNFe As DataSet)
        Try
            '-----------------------------------------------------------------------------------------
            'Dados da Transportadora
            Dim drItem As DataRow

            drItem = pdsNFe.Tables("transporta").NewRow

            ' Each call adds one carrier row under the transp row keyed 0.
            drItem("transp_Id") = 0

            ' VB string comparison treats Nothing as equal to String.Empty, so a field that is
            ' Nothing or empty leaves its column unset.
            If pNotaFiscal.X03_xNome <> String.Empty Then drItem("xNome") = pNotaFiscal.X03_xNome
            If pNotaFiscal.X03_IE <> String.Empty Then drItem("IE") = pNotaFiscal.X03_IE
            If pNotaFiscal.X03_xEnder <> String.Empty Then drItem("xEnder") = pNotaFiscal.X03_xEnder
            If pNotaFiscal.X03_UF <> String.Empty Then drItem("UF") = pNotaFiscal.X03_UF
            If pNotaFiscal.X03_xMun <> String.Empty Then drItem("xMun") = pNotaFiscal.X03_xMun
            ' CNPJ and CPF are gated on X04_Grupo and X05_Grupo, not on the number fields. A
            ' non-empty group value writes whatever X04_CNPJ or X05_CPF holds.
            If pNotaFiscal.X04_Grupo <> String.Empty Then drItem("CNPJ") = pNotaFiscal.X04_CNPJ
            If pNotaFiscal.X05_Grupo <> String.Empty Then drItem("CPF") = pNotaFiscal.X05_CPF


            pdsNFe.Tables("transporta").Rows.Add(drItem)

        Catch ex As Exception
            Throw New Exception("Sub: ConverteX03_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        Finally

        End Try

    End Sub

    Private Sub ConverteX11_XML(ByVal pNotaFiscal As NotaFiscalInfo, _
                                ByVal pdsNFe As DataSet)
        Try
            '-----------------------------------------------------------------------------------------
            'Dados de ICMS da retenção do transporte
            Dim drItem As DataRow

            drItem = pdsNFe.Tables("retTransp").NewRow

            drItem("transp_Id") = 0
            ' Every retTransp field is written unconditionally. The four amounts use invariant
            ' formatting, while CFOP and cMunFG are assigned as they are.
            drItem("vServ") = pNotaFiscal.X11_vServ.ToString(CultureInfo.InvariantCulture)
            drItem("vBCRet") = pNotaFiscal.X11_vBCRet.ToString(CultureInfo.InvariantCulture)
            drItem("pICMSRet") = pNotaFiscal.X11_pICMSRet.ToString(CultureInfo.InvariantCulture)
            drItem("vICMSRet") = pNotaFiscal.X11_vICMSRet.ToString(CultureInfo.InvariantCulture)
            drItem("CFOP") = pNotaFiscal.X11_CFOP
            drItem("cMunFG") = pNotaFiscal.X11_cMunFG

            pdsNFe.Tables("retTransp").Rows.Add(drItem)

        Catch ex As Exception
            Throw New Exception("Sub: ConverteX11_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        Finally

        End Try

    End Sub

    Private Sub ConverteX18_XML(ByVal pNotaFiscal As NotaFiscalInfo, _
                                ByVal pdsNFe As DataSet)
        Try
            '-----------------------------------------------------------------------------------------
            'Dados do Transporte
            Dim drItem As DataRow

            drItem = pdsNFe.Tables("veicTransp").NewRow

            drItem("transp_Id") = 0
            ' placa and UF are always assigned, even when empty. Only RNTC is skipped when it is
            ' empty or Nothing.
            drItem("placa") = pNotaFiscal.X18_placa
            drItem("UF") = pNotaFiscal.X18_UF
            If pNotaFiscal.X18_RNTC <> String.Empty Then drItem("RNTC") = pNotaFiscal.X18_RNTC


            pdsNFe.Tables("veicTransp").Rows.Add(drItem)

        Catch ex As Exception
            Throw New Exception("Sub: ConverteX18_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        Finally

        End Try

    End Sub

    Private Sub ConverteX22_XML(ByVal pNotaFiscal As NotaFiscalInfo, _
                                ByVal pdsNFe As DataSet)

        Try
            '-----------------------------------------------------------------------------------------
            'Dados do Reboque
            Dim drItem As DataRow

            ' Mirrors the vehicle row for a trailer. Each call adds another reboque row under the
            ' same transp_Id 0, so several trailers come from several calls.
            drItem = pdsNFe.Tables("reboque").NewRow

            drItem("transp_Id") = 0
            drItem("placa") = pNotaFiscal.X22_placa
            drItem("UF") = pNotaFiscal.X22_UF
            ' As with the vehicle, an RNTC that is Nothing or empty is left out, while placa and
            ' UF are always set.
            If pNotaFiscal.X22_RNTC <> String.Empty Then drItem("RNTC") = pNotaFiscal.X22_RNTC

            pdsNFe.Tables("reboque").Rows.Add(drItem)

        Catch ex As Exception
            Throw New Exception("Sub: ConverteX22_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        Finally

        End Try

    End Sub
#End Region


End Class
