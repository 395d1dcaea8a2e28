' Each Converte method appends one row to a named table of the NFe DataSet it is given, copying
' values from the NotaFiscalInfo. Optional values are written only when non-empty or positive;
' otherwise the column keeps its default. Numbers are written as invariant-culture text. Fixed id
' values link related rows: vol_Id 1 for vol and lacres, cobr_Id 0 for cobr, fat and dup, pag_Id 0
' for pag and detpag, infAdic_Id 1 for infAdic, obsCont and procRef, cana_Id 0 for cana, forDia
' and deduc. The tables must already exist when these methods run, and EnsureTable, EnsurePk and
' EnsureCol can create missing tables, keys and columns beforehand.
Imports SollaVia.Modelos
Imports System.Data
Imports System.Globalization
Imports DevExpress.XtraReports.UI
Imports DevExpress.Office.Utils
Imports System.Drawing
Imports DevExpress.XtraRichEdit.Layout
Imports DevExpress.ReportServer.Printing
Imports SollaVia.DAL
Imports System.Linq

Partial Public Class NotaFiscalXmlBLL

#Region "Bloco X"

    ''' <summary>
    ''' Adds the single vol row under transp_Id 0. The vol_Id of 1 is the value that ConverteX33_XML
    ''' reuses for lacres.
    ''' </summary>
    Private Sub ConverteX26_XML(pNotaFiscal As NotaFiscalInfo, pdsNFe As DataSet)

        Try

            ' Tables(name) gives Nothing for a missing table, so this line raises an error, and
            ' the Catch below rethrows it.
            Dim row As DataRow = pdsNFe.Tables("vol").NewRow

            row("transp_Id") = 0
            row("vol_Id") = 1
            ' A quantity of zero or less leaves qVol unset instead of writing "0".
            If pNotaFiscal.X26_qVol > 0 Then
                row("qVol") = pNotaFiscal.X26_qVol
            End If
            If pNotaFiscal.X26_esp <> String.Empty Then
                row("esp") = pNotaFiscal.X26_esp
            End If
            If pNotaFiscal.X26_marca <> String.Empty Then
                row("marca") = pNotaFiscal.X26_marca
            End If
            If pNotaFiscal.X26_nVol <> String.Empty Then
                row("nVol") = pNotaFiscal.X26_nVol
            End If
            ' Both weights are always written. Invariant culture gives a dot decimal separator, so
            ' 12.5 becomes "12.5" even under a comma culture such as pt-BR.
            row("pesoL") = pNotaFiscal.X26_pesoL.ToString(CultureInfo.InvariantCulture)
            row("pesoB") = pNotaFiscal.X26_pesoB.ToString(CultureInfo.InvariantCulture)
            pdsNFe.Tables("vol").Rows.Add(row)

        Catch ex As Exception
            ' The new exception holds only the method name, Err.Number and the message text, so
            ' the original exception's type and stack trace are not carried forward. Every method
            ' in this file follows this pattern.
            Throw New Exception("Sub: ConverteX26_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Writes one seal number under vol_Id 1, the value ConverteX26_XML gives the volume row.
    ''' nLacre is copied as is, with no empty check.
    ''' </summary>
    Private Sub ConverteX33_XML(pNotaFiscal As NotaFiscalInfo, pdsNFe As DataSet)

        Try

            Dim row As DataRow = pdsNFe.Tables("lacres").NewRow

            row("vol_Id") = 1
            row("nLacre") = pNotaFiscal.X33_nLacre
            pdsNFe.Tables("lacres").Rows.Add(row)

        Catch ex As Exception
            Throw New Exception("Sub: ConverteX33_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try

    End Sub

#End Region

#Region "Bloco Y"

    ''' <summary>
    ''' Adds only the cobr row with its ids; its invoice and instalment rows come from
    ''' ConverteY02_XML and ConverteY07_XML under the same cobr_Id 0.
    ''' </summary>
    Private Sub ConverteY_XML(pNotaFiscal As NotaFiscalInfo, pdsNFe As DataSet)

        Try

            Dim row As DataRow = pdsNFe.Tables("cobr").NewRow

            row("cobr_Id") = 0
            row("infNFe_Id") = 0
            pdsNFe.Tables("cobr").Rows.Add(row)

        Catch ex As Exception
            Throw New Exception("Sub: ConverteY_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try

    End Sub

    Private Sub ConverteY02_XML(pNotaFiscal As NotaFiscalInfo, pdsNFe As DataSet)

        Try

            Dim row As DataRow = pdsNFe.Tables("fat").NewRow

            row("cobr_Id") = 0
            If pNotaFiscal.Y02_nFat <> String.Empty Then
                row("nFat") = pNotaFiscal.Y02_nFat
            End If
            ' The three invoice amounts are written even when zero, unlike nFat, which is skipped
            ' when empty.
            row("vOrig") = pNotaFiscal.Y02_vOrig.ToString(CultureInfo.InvariantCulture)
            row("vDesc") = pNotaFiscal.Y02_vDesc.ToString(CultureInfo.InvariantCulture)
            row("vLiq") = pNotaFiscal.Y02_vLiq.ToString(CultureInfo.InvariantCulture)
            pdsNFe.Tables("fat").Rows.Add(row)

        Catch ex As Exception
            Throw New Exception("Sub: ConverteY02_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' pItem indexes DuplicatasNF, so an index out of range raises an error that is wrapped by the
    ''' Catch. Callers call this once per instalment, and every row shares cobr_Id 0.
    ''' </summary>
    Private Sub ConverteY07_XML(pNotaFiscal As NotaFiscalInfo, pdsNFe As DataSet, pItem As Integer)

        Try

            Dim row As DataRow = pdsNFe.Tables("dup").NewRow

            row("cobr_Id") = 0
            If pNotaFiscal.DuplicatasNF(pItem).Y07_nDup <> String.Empty Then
                row("nDup") = pNotaFiscal.DuplicatasNF(pItem).Y07_nDup
            End If
            ' Year 1 is the year of an unset Date (its default value), so only a real due date is
            ' written, as four-digit year, month and day joined by hyphens.
            If pNotaFiscal.DuplicatasNF(pItem).Y07_dVenc.Year > 1 Then
                row("dVenc") = pNotaFiscal.DuplicatasNF(pItem).Y07_dVenc.ToString("yyyy-MM-dd")
            End If
            ' A value of zero is skipped here, whereas Y02 always writes its amounts.
            If pNotaFiscal.DuplicatasNF(pItem).Y07_vDup > 0 Then
                row("vDup") = pNotaFiscal.DuplicatasNF(pItem).Y07_vDup.ToString(CultureInfo.InvariantCulture)
            End If
            pdsNFe.Tables("dup").Rows.Add(row)

        Catch ex As Exception
            Throw New Exception("Sub: ConverteY07_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try

    End Sub

#End Region

#Region "Bloco YA"

    ''' <summary>
    ''' Fills pag with a single payment type and amount taken from the note itself. ConverteYA01_XML
    ''' instead adds a pag row with ids only, for detailed entries in detpag.
    ''' </summary>
    Private Sub ConverteYA_XML(pNotaFiscal As NotaFiscalInfo, pdsNFe As DataSet)

        Try

            Dim row As DataRow = pdsNFe.Tables("pag").NewRow

            row("pag_Id") = 0
            row("infNFe_Id") = 0
            row("tPag") = pNotaFiscal.YA_tPag
            ' vPag is written even when zero.
            row("vPag") = pNotaFiscal.YA_vPag.ToString(CultureInfo.InvariantCulture)
            pdsNFe.Tables("pag").Rows.Add(row)

        Catch ex As Exception
            Throw New Exception("Sub: ConverteYA_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Adds an empty pag row under pag_Id 0, the id that every detpag row from ConverteYA01a_XML
    ''' points to.
    ''' </summary>
    Private Sub ConverteYA01_XML(pNotaFiscal As NotaFiscalInfo, pdsNFe As DataSet)

        Try

            Dim row As DataRow = pdsNFe.Tables("pag").NewRow

            row("pag_id") = 0
            row("infNFe_Id") = 0
            pdsNFe.Tables("pag").Rows.Add(row)

        Catch ex As Exception
            Throw New Exception("Sub: ConverteYA01_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Called once per entry of FormaPagtoNF. The text fields are optional, but vPag is always
    ''' written in invariant culture.
    ''' </summary>
    Private Sub ConverteYA01a_XML(pNotaFiscal As NotaFiscalInfo, pdsNFe As DataSet, pItem As Integer)

        Try

            Dim row As DataRow = pdsNFe.Tables("detpag").NewRow

            row("pag_Id") = 0
            If pNotaFiscal.FormaPagtoNF(pItem).YA01a_indPag <> String.Empty Then
                row("indPag") = pNotaFiscal.FormaPagtoNF(pItem).YA01a_indPag
            End If
            If pNotaFiscal.FormaPagtoNF(pItem).YA01a_tPag <> String.Empty Then
                row("tPag") = pNotaFiscal.FormaPagtoNF(pItem).YA01a_tPag
            End If
            If pNotaFiscal.FormaPagtoNF(pItem).YA01a_xPag <> String.Empty Then
                row("xPag") = pNotaFiscal.FormaPagtoNF(pItem).YA01a_xPag
            End If
            row("vPag") = pNotaFiscal.FormaPagtoNF(pItem).YA01a_vPag.ToString(CultureInfo.InvariantCulture)

            pdsNFe.Tables("detpag").Rows.Add(row)

        Catch ex As Exception
            Throw New Exception("Sub: ConverteYA01a_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Unlike the other child rows, the link here is the item index: detpag_Id takes pItem. The
    ''' card row therefore matches a detpag row only if that row carries the same index value as its
    ''' id.
    ''' </summary>
    Private Sub ConverteYA04_XML(pNotaFiscal As NotaFiscalInfo, pdsNFe As DataSet, pItem As Integer)

        Try

            Dim row As DataRow = pdsNFe.Tables("card").NewRow

            row("detpag_Id") = pItem
            If pNotaFiscal.FormaPagtoNF(pItem).YA04_tpIntegra <> String.Empty Then
                row("tpIntegra") = pNotaFiscal.FormaPagtoNF(pItem).YA04_tpIntegra
            End If
            If pNotaFiscal.FormaPagtoNF(pItem).YA04_CNPJ <> String.Empty Then
                row("CNPJ") = pNotaFiscal.FormaPagtoNF(pItem).YA04_CNPJ
            End If
            If pNotaFiscal.FormaPagtoNF(pItem).YA04_tBand <> String.Empty Then
                row("tBand") = pNotaFiscal.FormaPagtoNF(pItem).YA04_tBand
            End If
            If pNotaFiscal.FormaPagtoNF(pItem).YA04_cAut <> String.Empty Then
                row("cAut") = pNotaFiscal.FormaPagtoNF(pItem).YA04_cAut
            End If

            pdsNFe.Tables("card").Rows.Add(row)

        Catch ex As Exception
            Throw New Exception("Sub: ConverteYA04_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try

    End Sub

#End Region

#Region "Bloco YB"

    ''' <summary>
    ''' Both intermediary fields are optional, so the row is added even when both are empty and
    ''' holds only infNFe_Id 0.
    ''' </summary>
    Private Sub ConverteYB01_XML(pNotaFiscal As NotaFiscalInfo, pdsNFe As DataSet)

        Try

            Dim row As DataRow = pdsNFe.Tables("infIntermed").NewRow

            row("infNFe_Id") = 0
            If pNotaFiscal.YB01_CNPJ <> String.Empty Then
                row("CNPJ") = pNotaFiscal.YB01_CNPJ
            End If
            If pNotaFiscal.YB01_idCadIntTran <> String.Empty Then
                row("idCadIntTran") = pNotaFiscal.YB01_idCadIntTran
            End If

            pdsNFe.Tables("infIntermed").Rows.Add(row)

        Catch ex As Exception
            Throw New Exception("Sub: ConverteYB01_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try

    End Sub

#End Region

#Region "Bloco Z"

    ''' <summary>
    ''' infAdic_Id 1 is the value that ConverteZ04_XML and ConverteZ10_XML write into their rows.
    ''' </summary>
    Private Sub ConverteZ_XML(pNotaFiscal As NotaFiscalInfo, pdsNFe As DataSet)

        Try

            Dim row As DataRow = pdsNFe.Tables("infAdic").NewRow

            row("infAdic_Id") = 1
            row("infNFe_Id") = 0
            If pNotaFiscal.Z_infAdFisco <> String.Empty Then
                row("infAdFisco") = pNotaFiscal.Z_infAdFisco
            End If
            If pNotaFiscal.Z_infCpl <> String.Empty Then
                row("infCpl") = pNotaFiscal.Z_infCpl
            End If

            pdsNFe.Tables("infAdic").Rows.Add(row)

        Catch ex As Exception
            Throw New Exception("Sub: ConverteZ_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Adds one observation row under infAdic_Id 1. xCampo and xTexto are copied without empty
    ''' checks.
    ''' </summary>
    Private Sub ConverteZ04_XML(pNotaFiscal As NotaFiscalInfo, pdsNFe As DataSet)

        Try

            Dim row As DataRow = pdsNFe.Tables("obsCont").NewRow

            row("infAdic_Id") = 1
            row("xCampo") = pNotaFiscal.Z04_xCampo
            row("xTexto") = pNotaFiscal.Z04_xTexto
            pdsNFe.Tables("obsCont").Rows.Add(row)

        Catch ex As Exception
            Throw New Exception("Sub: ConverteZ04_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Copies the process number and its indicator as they are, under infAdic_Id 1.
    ''' </summary>
    Private Sub ConverteZ10_XML(pNotaFiscal As NotaFiscalInfo, pdsNFe As DataSet)

        Try

            Dim row As DataRow = pdsNFe.Tables("procRef").NewRow

            row("infAdic_Id") = 1
            row("nProc") = pNotaFiscal.Z10_nProc
            row("indProc") = pNotaFiscal.Z10_indProc
            pdsNFe.Tables("procRef").Rows.Add(row)

        Catch ex As Exception
            Throw New Exception("Sub: ConverteZ10_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try

    End Sub

#End Region

#Region "Bloco ZA"

    ''' <summary>
    ''' Export fields are written unconditionally, so the caller decides whether this block applies.
    ''' </summary>
    Private Sub ConverteZA_XML(pNotaFiscal As NotaFiscalInfo, pdsNFe As DataSet)

        Try

            Dim row As DataRow = pdsNFe.Tables("exporta").NewRow

            row("infNFe_Id") = 0
            row("UFSaidaPais") = pNotaFiscal.ZA_UFSaidaPais
            row("xLocExporta") = pNotaFiscal.ZA_xLocExporta
            row("xLocDespacho") = pNotaFiscal.ZA_xLocDespacho

            pdsNFe.Tables("exporta").Rows.Add(row)

        Catch ex As Exception
            Throw New Exception("Sub: ConverteZA_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try

    End Sub

#End Region

#Region "Bloco ZB"

    ''' <summary>
    ''' Every purchase field is optional, and the row is added even when all three are empty.
    ''' </summary>
    Private Sub ConverteZB_XML(pNotaFiscal As NotaFiscalInfo, pdsNFe As DataSet)

        Try

            Dim row As DataRow = pdsNFe.Tables("compra").NewRow

            row("infNFe_Id") = 0
            If pNotaFiscal.ZB_xNEmp <> String.Empty Then
                row("xNEmp") = pNotaFiscal.ZB_xNEmp
            End If
            If pNotaFiscal.ZB_xPed <> String.Empty Then
                row("xPed") = pNotaFiscal.ZB_xPed
            End If
            If pNotaFiscal.ZB_xCont <> String.Empty Then
                row("xCont") = pNotaFiscal.ZB_xCont
            End If

            pdsNFe.Tables("compra").Rows.Add(row)

        Catch ex As Exception
            Throw New Exception("Sub: ConverteZB_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try

    End Sub

#End Region

#Region "Bloco ZC"

    ''' <summary>
    ''' cana_Id 0 is shared with the forDia and deduc rows from ConverteZC04_XML and
    ''' ConverteZC10_XML.
    ''' </summary>
    Private Sub ConverteZC01_XML(pNotaFiscal As NotaFiscalInfo, pdsNFe As DataSet)

        Try

            Dim row As DataRow = pdsNFe.Tables("cana").NewRow

            row("infNFe_Id") = 0
            row("cana_Id") = 0
            If pNotaFiscal.ZC01_safra <> String.Empty Then
                row("safra") = pNotaFiscal.ZC01_safra
            End If
            If pNotaFiscal.ZC01_ref <> String.Empty Then
                row("ref") = pNotaFiscal.ZC01_ref
            End If
            pdsNFe.Tables("cana").Rows.Add(row)

        Catch ex As Exception
            Throw New Exception("Sub: ConverteZC01_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try

    End Sub

    Private Sub ConverteZC04_XML(pNotaFiscal As NotaFiscalInfo, pdsNFe As DataSet)

        Try

            Dim row As DataRow = pdsNFe.Tables("forDia").NewRow

            row("cana_Id") = 0
            ' Each quantity is written only when above zero. A zero leaves its column at its
            ' default rather than writing "0".
            If pNotaFiscal.ZC04_dia > 0 Then
                row("dia") = pNotaFiscal.ZC04_dia
            End If
            If pNotaFiscal.ZC04_qtde > 0 Then
                row("qtde") = pNotaFiscal.ZC04_qtde.ToString(CultureInfo.InvariantCulture)
            End If
            If pNotaFiscal.ZC04_qTotMes > 0 Then
                row("qTotMes") = pNotaFiscal.ZC04_qTotMes.ToString(CultureInfo.InvariantCulture)
            End If
            If pNotaFiscal.ZC04_qTotAnt > 0 Then
                row("qTotAnt") = pNotaFiscal.ZC04_qTotAnt.ToString(CultureInfo.InvariantCulture)
            End If
            If pNotaFiscal.ZC04_qTotGer > 0 Then
                row("qTotGer") = pNotaFiscal.ZC04_qTotGer.ToString(CultureInfo.InvariantCulture)
            End If
            pdsNFe.Tables("forDia").Rows.Add(row)

        Catch ex As Exception
            Throw New Exception("Sub: ConverteZC04_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try

    End Sub

    Private Sub ConverteZC10_XML(pNotaFiscal As NotaFiscalInfo, pdsNFe As DataSet)

        Try

            Dim row As DataRow = pdsNFe.Tables("deduc").NewRow

            row("cana_Id") = 0
            If pNotaFiscal.ZC10_xDed <> String.Empty Then
                row("xDed") = pNotaFiscal.ZC10_xDed
            End If
            ' Each deduction amount follows the same rule: zero or negative values are left out.
            If pNotaFiscal.ZC10_vDed > 0 Then
                row("vDed") = pNotaFiscal.ZC10_vDed.ToString(CultureInfo.InvariantCulture)
            End If
            If pNotaFiscal.ZC10_vFor > 0 Then
                row("vFor") = pNotaFiscal.ZC10_vFor.ToString(CultureInfo.InvariantCulture)
            End If
            If pNotaFiscal.ZC10_vTotDed > 0 Then
                row("vTotDed") = pNotaFiscal.ZC10_vTotDed.ToString(CultureInfo.InvariantCulture)
            End If
            If pNotaFiscal.ZC10_vLiqFor > 0 Then
                row("vLiqFor") = pNotaFiscal.ZC10_vLiqFor.ToString(CultureInfo.InvariantCulture)
            End If

            pdsNFe.Tables("deduc").Rows.Add(row)

        Catch ex As Exception
            Throw New Exception("Sub: ConverteZC10_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try

    End Sub


#End Region

#Region "Bloco ZD"

    ''' <summary>
    ''' The responsible-party fields are written unconditionally. ToString with the invariant
    ''' culture returns the text as it is when the value is already a string.
    ''' </summary>
    Private Sub ConverteZD_XML(pNotaFiscal As NotaFiscalInfo, pdsNFe As DataSet)

        Try

            Dim row As DataRow = pdsNFe.Tables("infRespTec").NewRow

            row("infNFe_Id") = 0
            row("CNPJ") = pNotaFiscal.ZD_CNPJ.ToString(CultureInfo.InvariantCulture)
            row("xContato") = pNotaFiscal.ZD_xContato.ToString(CultureInfo.InvariantCulture)
            row("email") = pNotaFiscal.ZD_email.ToString(CultureInfo.InvariantCulture)
            row("fone") = pNotaFiscal.ZD_fone.ToString(CultureInfo.InvariantCulture)
            ' The CSRT id and its hash are written only together, and only when the id is
            ' positive. With an id of 0, neither column is set.
            If pNotaFiscal.ZD_idCSRT > 0 Then
                row("idCSRT") = pNotaFiscal.ZD_idCSRT.ToString(CultureInfo.InvariantCulture)
                row("hashCSRT") = pNotaFiscal.ZD_hashCSRT.ToString(CultureInfo.InvariantCulture)
            End If
            pdsNFe.Tables("infRespTec").Rows.Add(row)

        Catch ex As Exception
            Throw New Exception("Sub: ConverteZD_XML - Número: " & Err.Number & " - Descrição: " & ex.Message)
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Returns the table named name, or adds an empty table of that name when none matches.
    ''' Repeated calls with the same name therefore return the same instance.
    ''' </summary>
    Private Function EnsureTable(ds As DataSet, name As String) As DataTable
        ' busca tabela (caso já exista)
        Dim t As DataTable = ds.Tables.Cast(Of DataTable)() _
                               .FirstOrDefault(Function(x) x.TableName = name)
        ' The lookup compares TableName with =, so a match depends on the exact name that the
        ' string comparison accepts.
        If t Is Nothing Then
            t = ds.Tables.Add(name)
        End If
        Return t
    End Function

    ''' <summary>
    ''' Makes sure pkName exists as an Integer column and is unique. A column that already exists
    ''' keeps its own type.
    ''' </summary>
    Private Sub EnsurePk(t As DataTable, pkName As String)
        ' cria coluna se não existir
        If Not t.Columns.Contains(pkName) Then
            t.Columns.Add(pkName, GetType(Integer))
        End If
        Dim dc As DataColumn = t.Columns(pkName)
        ' define PK se ainda não definida
        If t.PrimaryKey Is Nothing OrElse t.PrimaryKey.Length = 0 Then
            t.PrimaryKey = New DataColumn() {dc}
        End If
        ' This runs whether or not the key was set here. It raises an error if the column already
        ' holds duplicate values.
        dc.Unique = True
    End Sub

    ''' <summary>
    ''' Adds a column only when it is missing. An existing column keeps its type and ColumnMapping
    ''' even if typ or mapping differ.
    ''' </summary>
    Private Sub EnsureCol(t As DataTable,
                          col As String,
                          typ As Type,
                          Optional mapping As MappingType = MappingType.Element)
        ' se não existir, cria e já define o ColumnMapping
        If Not t.Columns.Contains(col) Then
            Dim dc As DataColumn = t.Columns.Add(col, typ)
            ' With the default Element mapping, DataSet XML output writes the value as a child
            ' element. Attribute mapping writes it as an attribute of the row element instead.
            dc.ColumnMapping = mapping
        End If
    End Sub


End Class
