' Keeps a per-record monitoring log in monitoramento_nfe.xml, a DataSet with one table named
' monitoramento whose 19 columns are created without a type and so hold text. AtualizarLogNFe
' inserts or updates a row, saves the file and then calls ReorganizaLogNFe, which rebuilds the
' file with its rows sorted newest first. BuscaLogNFe first calls ValidaColunasLogNFe, so an older
' file that lacks some columns is migrated before it is read. Rows are found either by nota and
' serie or, for unnumbered records, by arquivotxt with nota and serie at 0. Each method rethrows a
' failure as a plain Exception whose message starts with the method name; the original exception
' object is not attached.
Imports System.IO
Imports SollaVia.Modelos

Public Class LogNFeDAL : Implements ILogNFe

    ''' <summary>
    ''' Saves the state of one log record. When any of the six operation flags (consultanfedest,
    ''' downloadnfe, eventomanifestadestinat, inutilizacao, desacordocte, comprovanteentregacte) is
    ''' nonzero, the row is looked up by arquivotxt; otherwise it is looked up by pintNota and
    ''' pintSerie. Those two parameters are used only for the lookup, while the stored nota and
    ''' serie come from plognfe.
    ''' </summary>
    Public Sub AtualizarLogNFe(plognfe As Modelos.LogNFeInfo, pintNota As Integer, pintSerie As Integer) Implements ILogNFe.AtualizarLogNFe
        Try
            Dim tab As String = "monitoramento"
            Dim ds As New DataSet
            ds = DataBase.RetornaXMLConfiguracao("monitoramento_nfe", "monitoramento_nfe.xml")
            Dim dtv As DataView

            ' When the set has no monitoramento table, it is built here with the same 19 columns
            ' listed in ReorganizaLogNFe and ValidaColunasLogNFe. These lists must stay identical,
            ' because ValidaColunasLogNFe rebuilds the file whenever one of the 19 names is
            ' missing.
            If ds.Tables.IndexOf(tab) >= 0 Then
            Else
                Dim dt As New DataTable(tab)
                dt.Columns.Add("downloadnfe")
                dt.Columns.Add("eventomanifestadestinat")
                dt.Columns.Add("consultanfedest")
                dt.Columns.Add("cartacorrecao")
                dt.Columns.Add("cancelada")
                dt.Columns.Add("inutilizacao")
                dt.Columns.Add("tentativa")
                dt.Columns.Add("datahora")
                dt.Columns.Add("arquivotxt")
                dt.Columns.Add("nota")
                dt.Columns.Add("serie")
                dt.Columns.Add("ambientews")
                dt.Columns.Add("convertidoxml")
                dt.Columns.Add("assinado")
                dt.Columns.Add("enviadorfb")
                dt.Columns.Add("retornorfb")
                dt.Columns.Add("status")
                dt.Columns.Add("desacordocte")
                dt.Columns.Add("comprovanteentregacte")
                ds.Tables.Add(dt)
            End If
            dtv = ds.Tables("monitoramento").DefaultView
            ' For example, a record with downloadnfe = 1 matches on arquivotxt only, while one
            ' with all six flags at 0, pintNota = 15 and pintSerie = 1 uses the filter "nota = 15
            ' and serie = 1".
            If Not (plognfe.consultanfedest = 0 And plognfe.downloadnfe = 0 And plognfe.eventomanifestadestinat = 0 And plognfe.inutilizacao = 0 And plognfe.desacordocte = 0 And plognfe.comprovanteentregacte = 0) Then
                dtv.RowFilter = "arquivotxt = '" & plognfe.arquivotxt.ToString & "'"
            Else
                dtv.RowFilter = "nota = " & pintNota & " and serie = " & pintSerie
            End If
            ' A new row is added when nothing matched, and also whenever pintNota is 0 and all six
            ' flags are 0, even if earlier rows with nota 0 exist. In every other case only the
            ' first matching row is overwritten, and any further matches are left as they are.
            If dtv.Count = 0 Or (pintNota = 0 And plognfe.consultanfedest = 0 And plognfe.downloadnfe = 0 And plognfe.eventomanifestadestinat = 0 And plognfe.inutilizacao = 0 And plognfe.desacordocte = 0 And plognfe.comprovanteentregacte = 0) Then
                Dim dr As DataRow = ds.Tables(tab).NewRow
                dr.Item("downloadnfe") = plognfe.downloadnfe
                dr.Item("eventomanifestadestinat") = plognfe.eventomanifestadestinat
                dr.Item("consultanfedest") = plognfe.consultanfedest
                dr.Item("cartacorrecao") = plognfe.cartacorrecao
                dr.Item("cancelada") = plognfe.cancelada
                dr.Item("inutilizacao") = plognfe.inutilizacao
                dr.Item("tentativa") = plognfe.tentativa
                dr.Item("datahora") = plognfe.datahora
                dr.Item("arquivotxt") = plognfe.arquivotxt
                dr.Item("nota") = plognfe.nota
                dr.Item("serie") = plognfe.serie
                dr.Item("ambientews") = plognfe.ambientews
                dr.Item("convertidoxml") = plognfe.convertidoxml
                dr.Item("assinado") = plognfe.assinado
                dr.Item("enviadorfb") = plognfe.enviadorfb
                dr.Item("retornorfb") = plognfe.retornorfb
                dr.Item("status") = plognfe.status
                dr.Item("desacordocte") = plognfe.desacordocte
                dr.Item("comprovanteentregacte") = plognfe.comprovanteentregacte
                ds.Tables(tab).Rows.Add(dr)
            Else
                ' Writing through the DataRowView changes the underlying table row, which is the
                ' row saved below.
                dtv(0).Item("downloadnfe") = plognfe.downloadnfe
                dtv(0).Item("eventomanifestadestinat") = plognfe.eventomanifestadestinat
                dtv(0).Item("consultanfedest") = plognfe.consultanfedest
                dtv(0).Item("cartacorrecao") = plognfe.cartacorrecao
                dtv(0).Item("cancelada") = plognfe.cancelada
                dtv(0).Item("inutilizacao") = plognfe.inutilizacao
                dtv(0).Item("tentativa") = plognfe.tentativa
                dtv(0).Item("datahora") = plognfe.datahora
                dtv(0).Item("arquivotxt") = plognfe.arquivotxt
                dtv(0).Item("nota") = plognfe.nota
                dtv(0).Item("serie") = plognfe.serie
                dtv(0).Item("ambientews") = plognfe.ambientews
                dtv(0).Item("convertidoxml") = plognfe.convertidoxml
                dtv(0).Item("assinado") = plognfe.assinado
                dtv(0).Item("enviadorfb") = plognfe.enviadorfb
                dtv(0).Item("retornorfb") = plognfe.retornorfb
                dtv(0).Item("status") = plognfe.status
                dtv(0).Item("desacordocte") = plognfe.desacordocte
                dtv(0).Item("comprovanteentregacte") = plognfe.comprovanteentregacte
            End If
            ' The file is written before ReorganizaLogNFe runs, because that method reads the
            ' saved file back from disk to sort it.
            DataBase.GravaXMLConfiguracao(ds, "monitoramento_nfe.xml")
            ReorganizaLogNFe()
        Catch ex As Exception
            Throw New Exception("Sub AtualizarLogNFe - " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Fills plogNFe from the log and returns the same instance; if the file does not exist, the
    ''' instance is returned untouched. Two lookups run in order, and when both find a row the
    ''' second one wins because it overwrites the same fields. arquivotxt, cartacorrecao, cancelada
    ''' and the six flag fields are never read back into plogNFe.
    ''' </summary>
    Public Function BuscaLogNFe(plogNFe As Modelos.LogNFeInfo, pintNota As Integer, pintSerie As Integer) As Modelos.LogNFeInfo Implements ILogNFe.BuscaLogNFe
        Try
            Dim dtv As DataView
            ' Migrates the file to the full column set first, so an older file gains any missing
            ' column before it is read below.
            ValidaColunasLogNFe()

            'Busca pela nota
            Dim ds As New DataSet
            ds.DataSetName = "monitoramento_nfe"
            'Carrega arquivos XML
            If System.IO.File.Exists("monitoramento_nfe.xml") = True Then
                ds.ReadXml("monitoramento_nfe.xml")
            Else
                Return plogNFe
            End If
            If Not ds.Tables("monitoramento") Is Nothing Then
                ' A pintNota of 0 skips the numbered lookup. Values are copied only when exactly
                ' one row has that nota and serie; zero or several matches leave plogNFe
                ' unchanged.
                If pintNota <> 0 Then
                    dtv = ds.Tables("monitoramento").DefaultView
                    dtv.RowFilter = "nota = " & pintNota & " and serie = " & pintSerie
                    If dtv.Count = 1 Then
                        plogNFe.datahora = dtv(0).Item("datahora")
                        plogNFe.nota = dtv(0).Item("nota")
                        plogNFe.serie = dtv(0).Item("serie")
                        plogNFe.ambientews = dtv(0).Item("ambientews")
                        plogNFe.convertidoxml = dtv(0).Item("convertidoxml")
                        plogNFe.assinado = dtv(0).Item("assinado")
                        plogNFe.enviadorfb = dtv(0).Item("enviadorfb")
                        plogNFe.retornorfb = dtv(0).Item("retornorfb")
                        plogNFe.status = dtv(0).Item("status")
                        plogNFe.tentativa = dtv(0).Item("tentativa")
                    End If
                End If

                'Busca pelo arquivo
                dtv = ds.Tables("monitoramento").DefaultView
                ' The second lookup targets unnumbered rows for the same text file and runs
                ' whatever pintNota is; it relies on arquivotxt, which the first lookup never
                ' changes.
                dtv.RowFilter = "nota = 0 and serie = 0 and arquivotxt = '" & plogNFe.arquivotxt & "'"
                If dtv.Count = 1 Then
                    ' Columns read from XML hold text, so the flags are compared with the string
                    ' "0". An unnumbered row with no flag set is deleted instead of being copied.
                    If dtv(0).Item("consultanfedest") = "0" And dtv(0).Item("downloadnfe") = "0" And dtv(0).Item("eventomanifestadestinat") = "0" And dtv(0).Item("inutilizacao") = "0" And dtv(0).Item("desacordocte") = "0" And dtv(0).Item("comprovanteentregacte") = "0" Then
                        dtv.Delete(0)
                    Else
                        If dtv.Count = 1 Then
                            plogNFe.datahora = dtv(0).Item("datahora")
                            plogNFe.nota = dtv(0).Item("nota")
                            plogNFe.serie = dtv(0).Item("serie")
                            plogNFe.ambientews = dtv(0).Item("ambientews")
                            plogNFe.convertidoxml = dtv(0).Item("convertidoxml")
                            plogNFe.assinado = dtv(0).Item("assinado")
                            plogNFe.enviadorfb = dtv(0).Item("enviadorfb")
                            plogNFe.retornorfb = dtv(0).Item("retornorfb")
                            plogNFe.status = dtv(0).Item("status")
                            plogNFe.tentativa = dtv(0).Item("tentativa")
                        End If
                    End If
                    ' The file is rewritten whenever exactly one unnumbered row matched, which
                    ' persists the deletion above; the rewrite also happens on the copy branch.
                    DataBase.GravaXMLConfiguracao(ds, "monitoramento_nfe.xml")
                End If
            End If
            Return plogNFe
        Catch ex As Exception
            Throw New Exception("Function BuscaLogNFe - " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Removes the row that matches all three of notafiscal, serie and arquivo. It deletes only
    ''' when exactly one row matches, so zero or several matches leave the file as it is.
    ''' </summary>
    Public Sub ExcluirLogNFe(pmonitoramento As MonitoramentoInfo) Implements ILogNFe.ExcluirLogNFe
        Try
            Dim ds As New DataSet
            Dim dtv As DataView
            ds.DataSetName = "monitoramento_nfe"
            'Carrega arquivos XML
            If System.IO.File.Exists("monitoramento_nfe.xml") = True Then
                ds.ReadXml("monitoramento_nfe.xml")
            End If
            ' Covers both a missing file and a file without the monitoramento table.
            If ds.Tables("monitoramento") Is Nothing Then
                Return
            End If
            dtv = ds.Tables("monitoramento").DefaultView
            dtv.RowFilter = "nota = " & pmonitoramento.notafiscal.ToString & " and serie = " & pmonitoramento.serie.ToString & " and arquivotxt = '" & pmonitoramento.arquivo & "'"
            If dtv.Count = 1 Then
                dtv.Delete(0)
                DataBase.GravaXMLConfiguracao(ds, "monitoramento_nfe.xml")
            End If
        Catch ex As Exception
            Throw New Exception("Sub ExcluirLogNFe - " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Rewrites monitoramento_nfe.xml with its rows sorted by datahora, newest first. The current
    ''' file is first moved aside to tmpmonitoramento_nfe.xml and a fresh set is obtained. The
    ''' temporary rows are then copied into it in sorted order, and the temporary file is removed.
    ''' movido records whether the move happened, so that a failure can put the old file back.
    ''' </summary>
    Private Sub ReorganizaLogNFe()
        Dim movido As Boolean = False
        Try
            If File.Exists("monitoramento_nfe.xml") Then
                If File.Exists("tmpmonitoramento_nfe.xml") Then
                    File.Delete("tmpmonitoramento_nfe.xml")
                End If
                File.Copy("monitoramento_nfe.xml", "tmpmonitoramento_nfe.xml", True)
                File.Delete("monitoramento_nfe.xml")
                movido = True
            End If

            Dim tab As String = "monitoramento"
            Dim ds As New DataSet
            ds = DataBase.RetornaXMLConfiguracao("monitoramento_nfe", "monitoramento_nfe.xml")

            If ds.Tables.IndexOf(tab) >= 0 Then
            Else
                Dim dt As New DataTable(tab)
                dt.Columns.Add("downloadnfe")
                dt.Columns.Add("eventomanifestadestinat")
                dt.Columns.Add("consultanfedest")
                dt.Columns.Add("cartacorrecao")
                dt.Columns.Add("cancelada")
                dt.Columns.Add("inutilizacao")
                dt.Columns.Add("tentativa")
                dt.Columns.Add("datahora")
                dt.Columns.Add("arquivotxt")
                dt.Columns.Add("nota")
                dt.Columns.Add("serie")
                dt.Columns.Add("ambientews")
                dt.Columns.Add("convertidoxml")
                dt.Columns.Add("assinado")
                dt.Columns.Add("enviadorfb")
                dt.Columns.Add("retornorfb")
                dt.Columns.Add("status")
                dt.Columns.Add("desacordocte")
                dt.Columns.Add("comprovanteentregacte")
                ds.Tables.Add(dt)
            End If

            Dim dstmp As New DataSet
            dstmp = DataBase.RetornaXMLConfiguracao("monitoramento_nfe", "tmpmonitoramento_nfe.xml")
            ' ordem is a sort key added only to the temporary table. The target table has no such
            ' column, so the key is not saved.
            dstmp.Tables(tab).Columns.Add("ordem")

            Dim dtv As DataView = dstmp.Tables("monitoramento").DefaultView
            For i As Integer = 0 To dtv.Table.Rows.Count - 1
                ' The key is built in two passes from a datahora laid out as dd/MM/yyyy HH:mm:ss.
                ' Removing '/', ':' and spaces gives ddMMyyyyHHmmss, and the substrings at 4, 2, 0
                ' and 8 are then reordered into yyyyMMddHHmmss, whose text order matches time
                ' order. A datahora shorter than 14 characters after stripping makes Substring
                ' throw, and the catch block then restores the old file.
                dtv(i)("ordem") = dtv(i)("datahora").ToString.Replace("/", String.Empty).Replace(":", String.Empty).Replace(" ", String.Empty)
                dtv(i)("ordem") = dtv(i)("ordem").ToString.Substring(4, 4) & dtv(i)("ordem").ToString.Substring(2, 2) & dtv(i)("ordem").ToString.Substring(0, 2) & dtv(i)("ordem").ToString.Substring(8, 6)
            Next
            ' Sorting descending on the text key puts the most recent record first, and dtv(i) in
            ' the next loop follows this sorted order. The loop above ran before any sort, so
            ' there the view and table order matched.
            dtv.Sort = "ordem desc"
            For i As Integer = 0 To dtv.Table.Rows.Count - 1
                Dim dr As DataRow = ds.Tables(tab).NewRow
                dr.Item("downloadnfe") = dtv(i)("downloadnfe")
                dr.Item("eventomanifestadestinat") = dtv(i)("eventomanifestadestinat")
                dr.Item("consultanfedest") = dtv(i)("consultanfedest")
                dr.Item("cartacorrecao") = dtv(i)("cartacorrecao")
                dr.Item("cancelada") = dtv(i)("cancelada")
                dr.Item("inutilizacao") = dtv(i)("inutilizacao")
                dr.Item("tentativa") = dtv(i)("tentativa")
                dr.Item("datahora") = dtv(i)("datahora")
                dr.Item("arquivotxt") = dtv(i)("arquivotxt")
                dr.Item("nota") = dtv(i)("nota")
                dr.Item("serie") = dtv(i)("serie")
                dr.Item("ambientews") = dtv(i)("ambientews")
                dr.Item("convertidoxml") = dtv(i)("convertidoxml")
                dr.Item("assinado") = dtv(i)("assinado")
                dr.Item("enviadorfb") = dtv(i)("enviadorfb")
                dr.Item("retornorfb") = dtv(i)("retornorfb")
                dr.Item("status") = dtv(i)("status")
                dr.Item("desacordocte") = dtv(i)("desacordocte")
                dr.Item("comprovanteentregacte") = dtv(i)("comprovanteentregacte")
                ds.Tables(tab).Rows.Add(dr)
            Next

            DataBase.GravaXMLConfiguracao(ds, "monitoramento_nfe.xml")

            ' The temporary copy is removed only after the new file has been written; if anything
            ' earlier throws, the catch block copies it back over the main file.
            File.Delete("tmpmonitoramento_nfe.xml")
        Catch ex As Exception
            ' movido is false when no file existed at the start, so there is nothing to restore.
            ' After a restore the temporary file itself stays on disk.
            If movido AndAlso File.Exists("tmpmonitoramento_nfe.xml") Then
                File.Copy("tmpmonitoramento_nfe.xml", "monitoramento_nfe.xml", True)
            End If
            Throw New Exception("Sub ReorganizaLogNFe - " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Migrates monitoramento_nfe.xml when its table lacks any of the 19 expected columns. The file
    ''' is moved to backupmonitoramento_nfe.xml and a fresh table is built. Every backup row is then
    ''' copied with defaults for the missing columns, and the backup is deleted after the new file
    ''' is saved.
    ''' </summary>
    Public Sub ValidaColunasLogNFe() Implements ILogNFe.ValidaColunasLogNFe
        Try
            Dim tab As String = "monitoramento"
            Dim ds As New DataSet
            ds = DataBase.RetornaXMLConfiguracao("monitoramento_nfe", "monitoramento_nfe.xml")
            ' IndexOf(tab) = 0 holds only when monitoramento is the first table of the set. When
            ' the table is missing, IndexOf returns -1 and nothing is migrated.
            If ds.Tables.IndexOf(tab) = 0 Then
                If Not (ds.Tables(tab).Columns.Contains("desacordocte") AndAlso ds.Tables(tab).Columns.Contains("comprovanteentregacte") AndAlso ds.Tables(tab).Columns.Contains("downloadnfe") AndAlso ds.Tables(tab).Columns.Contains("eventomanifestadestinat") AndAlso ds.Tables(tab).Columns.Contains("consultanfedest") AndAlso ds.Tables(tab).Columns.Contains("cartacorrecao") AndAlso ds.Tables(tab).Columns.Contains("cancelada") AndAlso ds.Tables(tab).Columns.Contains("inutilizacao") AndAlso ds.Tables(tab).Columns.Contains("tentativa") AndAlso ds.Tables(tab).Columns.Contains("datahora") AndAlso ds.Tables(tab).Columns.Contains("arquivotxt") AndAlso ds.Tables(tab).Columns.Contains("nota") AndAlso ds.Tables(tab).Columns.Contains("serie") AndAlso ds.Tables(tab).Columns.Contains("ambientews") AndAlso ds.Tables(tab).Columns.Contains("convertidoxml") AndAlso ds.Tables(tab).Columns.Contains("assinado") AndAlso ds.Tables(tab).Columns.Contains("enviadorfb") AndAlso ds.Tables(tab).Columns.Contains("retornorfb")) OrElse Not ds.Tables(tab).Columns.Contains("status") Then
                    If File.Exists("monitoramento_nfe.xml") Then
                        If File.Exists("backupmonitoramento_nfe.xml") Then
                            File.Delete("backupmonitoramento_nfe.xml")
                        End If
                        File.Copy("monitoramento_nfe.xml", "backupmonitoramento_nfe.xml", True)
                        File.Delete("monitoramento_nfe.xml")
                    End If
                    Dim nds As New DataSet
                    nds = DataBase.RetornaXMLConfiguracao("monitoramento_nfe", "monitoramento_nfe.xml")

                    If nds.Tables.IndexOf(tab) >= 0 Then
                    Else
                        Dim dt As New DataTable(tab)
                        dt.Columns.Add("downloadnfe")
                        dt.Columns.Add("eventomanifestadestinat")
                        dt.Columns.Add("consultanfedest")
                        dt.Columns.Add("cartacorrecao")
                        dt.Columns.Add("cancelada")
                        dt.Columns.Add("inutilizacao")
                        dt.Columns.Add("tentativa")
                        dt.Columns.Add("datahora")
                        dt.Columns.Add("arquivotxt")
                        dt.Columns.Add("nota")
                        dt.Columns.Add("serie")
                        dt.Columns.Add("ambientews")
                        dt.Columns.Add("convertidoxml")
                        dt.Columns.Add("assinado")
                        dt.Columns.Add("enviadorfb")
                        dt.Columns.Add("retornorfb")
                        dt.Columns.Add("status")
                        dt.Columns.Add("desacordocte")
                        dt.Columns.Add("comprovanteentregacte")
                        nds.Tables.Add(dt)
                    End If
                    Dim dsbackup As New DataSet
                    dsbackup = DataBase.RetornaXMLConfiguracao("monitoramento_nfe", "backupmonitoramento_nfe.xml")
                    Dim backupdtv As DataView = dsbackup.Tables("monitoramento").DefaultView
                    For i As Integer = 0 To backupdtv.Table.Rows.Count - 1
                        Dim dr As DataRow = nds.Tables(tab).NewRow
                        ' Each column is copied only when the backup has it; a missing one gets a
                        ' default. Most columns default to 0, cancelada, tentativa and arquivotxt
                        ' default to an empty string, and datahora defaults to the current time.
                        ' For example, a file without desacordocte and comprovanteentregacte gets
                        ' 0 in both for every row.
                        If dsbackup.Tables(tab).Columns.Contains("downloadnfe") Then
                            dr.Item("downloadnfe") = backupdtv(i)("downloadnfe")
                        Else
                            dr.Item("downloadnfe") = 0
                        End If
                        If dsbackup.Tables(tab).Columns.Contains("eventomanifestadestinat") Then
                            dr.Item("eventomanifestadestinat") = backupdtv(i)("eventomanifestadestinat")
                        Else
                            dr.Item("eventomanifestadestinat") = 0
                        End If
                        If dsbackup.Tables(tab).Columns.Contains("consultanfedest") Then
                            dr.Item("consultanfedest") = backupdtv(i)("consultanfedest")
                        Else
                            dr.Item("consultanfedest") = 0
                        End If
                        If dsbackup.Tables(tab).Columns.Contains("cartacorrecao") Then
                            dr.Item("cartacorrecao") = backupdtv(i)("cartacorrecao")
                        Else
                            dr.Item("cartacorrecao") = 0
                        End If
                        If dsbackup.Tables(tab).Columns.Contains("cancelada") Then
                            dr.Item("cancelada") = backupdtv(i)("cancelada")
                        Else
                            dr.Item("cancelada") = String.Empty
                        End If
                        If dsbackup.Tables(tab).Columns.Contains("inutilizacao") Then
                            dr.Item("inutilizacao") = backupdtv(i)("inutilizacao")
                        Else
                            dr.Item("inutilizacao") = 0
                        End If
                        If dsbackup.Tables(tab).Columns.Contains("tentativa") Then
                            dr.Item("tentativa") = backupdtv(i)("tentativa")
                        Else
                            dr.Item("tentativa") = String.Empty
                        End If
                        If dsbackup.Tables(tab).Columns.Contains("datahora") Then
                            dr.Item("datahora") = backupdtv(i)("datahora")
                        Else
                            ' ReorganizaLogNFe later reads datahora by character position,
                            ' expecting the dd/MM/yyyy HH:mm:ss layout.
                            dr.Item("datahora") = Now
                        End If
                        If dsbackup.Tables(tab).Columns.Contains("arquivotxt") Then
                            dr.Item("arquivotxt") = backupdtv(i)("arquivotxt")
                        Else
                            dr.Item("arquivotxt") = String.Empty
                        End If
                        If dsbackup.Tables(tab).Columns.Contains("nota") Then
                            dr.Item("nota") = backupdtv(i)("nota")
                        Else
                            dr.Item("nota") = 0
                        End If
                        If dsbackup.Tables(tab).Columns.Contains("serie") Then
                            dr.Item("serie") = backupdtv(i)("serie")
                        Else
                            dr.Item("serie") = 0
                        End If
                        If dsbackup.Tables(tab).Columns.Contains("ambientews") Then
                            dr.Item("ambientews") = backupdtv(i)("ambientews")
                        Else
                            dr.Item("ambientews") = 0
                        End If
                        If dsbackup.Tables(tab).Columns.Contains("convertidoxml") Then
                            dr.Item("convertidoxml") = backupdtv(i)("convertidoxml")
                        Else
                            dr.Item("convertidoxml") = 0
                        End If
                        If dsbackup.Tables(tab).Columns.Contains("assinado") Then
                            dr.Item("assinado") = backupdtv(i)("assinado")
                        Else
                            dr.Item("assinado") = 0
                        End If
                        If dsbackup.Tables(tab).Columns.Contains("enviadorfb") Then
                            dr.Item("enviadorfb") = backupdtv(i)("enviadorfb")
                        Else
                            dr.Item("enviadorfb") = 0
                        End If
                        If dsbackup.Tables(tab).Columns.Contains("retornorfb") Then
                            dr.Item("retornorfb") = backupdtv(i)("retornorfb")
                        Else
                            dr.Item("retornorfb") = 0
                        End If
                        If dsbackup.Tables(tab).Columns.Contains("status") Then
                            dr.Item("status") = backupdtv(i)("status")
                        Else
                            dr.Item("status") = 0
                        End If
                        If dsbackup.Tables(tab).Columns.Contains("desacordocte") Then
                            dr.Item("desacordocte") = backupdtv(i)("desacordocte")
                        Else
                            dr.Item("desacordocte") = 0
                        End If
                        If dsbackup.Tables(tab).Columns.Contains("comprovanteentregacte") Then
                            dr.Item("comprovanteentregacte") = backupdtv(i)("comprovanteentregacte")
                        Else
                            dr.Item("comprovanteentregacte") = 0
                        End If
                        nds.Tables(tab).Rows.Add(dr)
                    Next

                    ' The new file is saved before the backup is deleted. If the save throws, the
                    ' backup file stays in place and the exception is rethrown with the method
                    ' name.
                    DataBase.GravaXMLConfiguracao(nds, "monitoramento_nfe.xml")
                    File.Delete("backupmonitoramento_nfe.xml")
                End If
            End If
        Catch ex As Exception
            Throw New Exception("Sub ValidaColunasLogNFe - " & ex.Message)
        End Try
    End Sub

End Class
