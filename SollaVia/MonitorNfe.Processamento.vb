' Checks the application's configuration before processing starts and then runs one pass of
' invoice processing, with the tray icon and its notifications reporting each stage. At startup
' the server, licence, folder, communication and certificate checks run in that order, and the
' first one that fails stops the chain before the background worker starts. The licence, folder,
' communication and certificate checks share one pattern: validate the stored setting, and if it
' is missing, pause the shared timer, open the matching modal settings form, validate again and
' log the result. The processing routine runs the two file scans and the reprocessing first, then
' takes each queued notes file through reading, schema lookup, TXT-to-XML conversion, signing,
' submission and, when the status is accepted, saving of the return.
Imports System.IO
Imports System.Globalization
Imports SollaVia.Modelos
Imports SollaVia.BLL

Partial Public Class MonitorNfe

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True when the licence is both configured and released. If no licence setting exists,
    ''' the user is sent to the licence form, and the return depends on validating again after the
    ''' form closes. If a setting already exists, no form is shown and the answer comes from
    ''' LicencaLiberada.
    ''' </summary>
    Private Function VerificaLicenca() As Boolean

        Try

            'Primeiro verifica se o usuário preencheu a configuração de licença
            Dim objConfigLicencaBLL As New ConfigLicencaBLL

            If objConfigLicencaBLL.ValidaConfigLicenca() = False Then

                NotificacaoSistema(0, "Verificando a Licença do Sistema", enuNotificacaoSistema.Informacao)
                ' The icon files come from a Resources folder under the current working directory,
                ' not under the executable's folder, so the process must start in the folder that
                ' holds Resources, or the Icon constructor throws and the error is rethrown below.
                msgNotifyIcon.Icon = New System.Drawing.Icon(Directory.GetCurrentDirectory() & Path.DirectorySeparatorChar & "Resources" & Path.DirectorySeparatorChar & "configurando.ico")
                ' The timer is switched off while the modal form is open so that it cannot fire
                ' while the user is still configuring. It is switched back on as soon as the form
                ' closes, whatever the user did there.
                verificacaoTimer.Enabled = False

                NotificacaoSistema(0, "Ativar a licença de uso", enuNotificacaoSistema.Informacao)

                'Abre a tela de ativação da licença
                ConfigLicenca.ShowDialog()

                verificacaoTimer.Enabled = True

                Dim objLogSistemaInfo As New LogSistemaInfo
                Dim objLogSistemaBLL As New LogSistemaBLL
                ' Validation runs a second time because the dialog is the only place where the
                ' setting changes here. If the user closes it without activating, the setting
                ' stays invalid and this branch returns False.
                If objConfigLicencaBLL.ValidaConfigLicenca() = False Then

                    NotificacaoSistema(0, "É obrigatório ativar a licença de uso", enuNotificacaoSistema.Aviso)
                    msgNotifyIcon.Icon = New System.Drawing.Icon(Directory.GetCurrentDirectory() & Path.DirectorySeparatorChar & "Resources" & Path.DirectorySeparatorChar & "aviso.ico")

                    ' Only Erro records this failure. The success branch below also writes to the
                    ' database through BancoDados.
                    objLogSistemaInfo.Hora = Date.Now.ToLongTimeString
                    objLogSistemaInfo.Descricao = "Não foi ativado a licença de uso do sistema"
                    objLogSistemaBLL.Erro(objLogSistemaInfo)

                    Return False

                Else
                    'Se o retorno for verdadeiro indica que a licença foi ativada com sucesso.
                    MessageBox.Show("Licença ativada com sucesso", RalvatraInfo.Sistema, MessageBoxButtons.OK, MessageBoxIcon.Information)

                    ' ID 1000 marks a successful licence activation in the log. The communication
                    ' success entry further down uses the same ID.
                    objLogSistemaInfo.ID = 1000
                    objLogSistemaInfo.Hora = Date.Now.ToLongTimeString
                    objLogSistemaInfo.Descricao = "Ativação de licença de uso do sistema realizado com sucesso"
                    objLogSistemaBLL.Sucesso(objLogSistemaInfo)
                    objLogSistemaBLL.BancoDados(objLogSistemaInfo)

                End If

                Return True
            Else

                ' When a setting is already present, the result is whatever LicencaLiberada
                ' reports. A False result also switches the tray icon to the error image and shows
                ' an error notification.
                Dim retorno As Boolean = objConfigLicencaBLL.LicencaLiberada

                If retorno = False Then
                    NotificacaoSistema(0, "Licença de uso do sistema inválido", enuNotificacaoSistema.Erro)
                    msgNotifyIcon.Icon = New System.Drawing.Icon(Directory.GetCurrentDirectory() & Path.DirectorySeparatorChar & "Resources" & Path.DirectorySeparatorChar & "erro.ico")
                End If

                Return retorno
            End If

        Catch ex As Exception
            ' Any exception, including one from loading an icon or from the dialog, is rethrown
            ' with the function name put in front of its message. That text is what InicializaNFe
            ' finally writes to the error log.
            Throw New Exception("Function: VerificaLicenca - " & ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Follows the same flow as the licence check, applied to the folder settings. When the setting
    ''' is already valid it returns True at once, with no further test of the folders themselves.
    ''' </summary>
    Private Function VerificaDiretorio() As Boolean

        Try

            'Primeiro verifica se o usuário preencheu a configuração de diretórios
            Dim objConfigDirBLL As New ConfigDiretorioBLL

            If objConfigDirBLL.ValidaConfigDiretorio() = False Then

                NotificacaoSistema(0, "Verificando o Diretório onde está armazenado TXT da NF-e", enuNotificacaoSistema.Informacao)
                msgNotifyIcon.Icon = New System.Drawing.Icon(Directory.GetCurrentDirectory() & Path.DirectorySeparatorChar & "Resources" & Path.DirectorySeparatorChar & "configurando.ico")
                verificacaoTimer.Enabled = False

                NotificacaoSistema(0, "Configurar os Diretórios", enuNotificacaoSistema.Informacao)
                'Abre a tela de configuração de diretórios
                ConfigDiretorio.ShowDialog()

                verificacaoTimer.Enabled = True

                Dim objLogSistemaInfo As New LogSistemaInfo
                Dim objLogSistemaBLL As New LogSistemaBLL
                ' This second validation is the only thing that decides between the warning branch
                ' and the success branch after the dialog closes.
                If objConfigDirBLL.ValidaConfigDiretorio() = False Then

                    NotificacaoSistema(0, "É obrigatório configurar os diretórios", enuNotificacaoSistema.Aviso)
                    msgNotifyIcon.Icon = New System.Drawing.Icon(Directory.GetCurrentDirectory() & Path.DirectorySeparatorChar & "Resources" & Path.DirectorySeparatorChar & "aviso.ico")

                    objLogSistemaInfo.Hora = Date.Now.ToLongTimeString
                    objLogSistemaInfo.Descricao = "Não foram configurados os diretórios de armazenamento do TXT da NF-e"
                    objLogSistemaBLL.Erro(objLogSistemaInfo)

                    Return False

                Else
                    'Se o retorno for verdadeiro indica que o diretório foi cadastrado com sucesso.
                    MessageBox.Show("Diretórios configurados com sucesso", RalvatraInfo.Sistema, MessageBoxButtons.OK, MessageBoxIcon.Information)

                    ' ID 1010 marks a successful folder configuration. The entry goes to both the
                    ' success log and the database.
                    objLogSistemaInfo.ID = 1010
                    objLogSistemaInfo.Hora = Date.Now.ToLongTimeString
                    objLogSistemaInfo.Descricao = "Configuração dos diretórios de armazenamento do TXT da NF-e realizado com sucesso"
                    objLogSistemaBLL.Sucesso(objLogSistemaInfo)
                    objLogSistemaBLL.BancoDados(objLogSistemaInfo)

                End If
            End If

            ' Reached both when the setting was valid from the start and when the dialog made it
            ' valid.
            Return True

        Catch ex As Exception
            Throw New Exception("Function: VerificaDiretorio - " & ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Follows the same flow for the server-communication setting. Here the failure entry carries
    ''' ID 1146 and is written to the database as well as to the error log.
    ''' </summary>
    Private Function VerificaComunicacao() As Boolean

        Try
            'Verifica se foi validado a comunicação com o servidor
            Dim objConfigComuBLL As New ConfigComunicacaoBLL

            If objConfigComuBLL.ValidaConfigComunicacao() = False Then

                NotificacaoSistema(0, "Verificando a comunicação com o servidor", enuNotificacaoSistema.Informacao)
                msgNotifyIcon.Icon = New System.Drawing.Icon(Directory.GetCurrentDirectory() & Path.DirectorySeparatorChar & "Resources" & Path.DirectorySeparatorChar & "configurando.ico")
                verificacaoTimer.Enabled = False

                NotificacaoSistema(0, "Configurar a Comunicação com o servidor", enuNotificacaoSistema.Informacao)
                'Abre a tela de configuração da comunicação
                ConfigComunicacao.ShowDialog()

                verificacaoTimer.Enabled = True

                Dim objLogSistemaInfo As New LogSistemaInfo
                Dim objLogSistemaBLL As New LogSistemaBLL
                ' If the setting is still invalid after the dialog, the method returns False and
                ' InicializaNFe stops before the certificate check.
                If objConfigComuBLL.ValidaConfigComunicacao() = False Then

                    NotificacaoSistema(0, "É obrigatório verificar a comunicação com o servidor", enuNotificacaoSistema.Aviso)
                    msgNotifyIcon.Icon = New System.Drawing.Icon(Directory.GetCurrentDirectory() & Path.DirectorySeparatorChar & "Resources" & Path.DirectorySeparatorChar & "aviso.ico")

                    objLogSistemaInfo.ID = 1146
                    objLogSistemaInfo.Hora = Date.Now.ToLongTimeString
                    objLogSistemaInfo.Descricao = "Não foi verificado a comunicação com o servidor"
                    objLogSistemaBLL.Erro(objLogSistemaInfo)
                    objLogSistemaBLL.BancoDados(objLogSistemaInfo)

                    Return False

                Else
                    'Se o retorno for verdadeiro indica que a comunicação foi validada com sucesso.
                    MessageBox.Show("Comunicação com o servidor executado com sucesso", RalvatraInfo.Sistema, MessageBoxButtons.OK, MessageBoxIcon.Information)

                    ' The success entry reuses ID 1000, the same ID as a licence activation.
                    objLogSistemaInfo.ID = 1000
                    objLogSistemaInfo.Hora = Date.Now.ToLongTimeString
                    objLogSistemaInfo.Descricao = "Comunicação com o servidor executado com sucesso"
                    objLogSistemaBLL.Sucesso(objLogSistemaInfo)
                    objLogSistemaBLL.BancoDados(objLogSistemaInfo)

                End If
            End If

            Return True

        Catch ex As Exception
            Throw New Exception("Function: VerificaComunicacao - " & ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Follows the same flow for the digital certificate setting. A failure is logged with ID 1105
    ''' and a success with ID 1005, and both go to the database.
    ''' </summary>
    Private Function VerificaCertificado() As Boolean

        Try

            'Verifica se foi selecionado algum Certificado Digital
            Dim objConfigCertDigBLL As New ConfigCertificadoBLL

            If objConfigCertDigBLL.ValidaConfigCertificado() = False Then

                NotificacaoSistema(0, "Verificando o Certificado Digital", enuNotificacaoSistema.Informacao)
                msgNotifyIcon.Icon = New System.Drawing.Icon(Directory.GetCurrentDirectory() & Path.DirectorySeparatorChar & "Resources" & Path.DirectorySeparatorChar & "configurando.ico")
                verificacaoTimer.Enabled = False

                NotificacaoSistema(0, "Configurar o Certificado Digital", enuNotificacaoSistema.Informacao)
                'Abre a tela de configuração de certificados
                ConfigCertificado.ShowDialog()

                verificacaoTimer.Enabled = True

                Dim objLogSistemaInfo As New LogSistemaInfo
                Dim objLogSistemaBLL As New LogSistemaBLL
                ' Validating again after the dialog decides the return. False here is the last way
                ' startup can stop before the worker begins.
                If objConfigCertDigBLL.ValidaConfigCertificado() = False Then

                    NotificacaoSistema(0, "É obrigatório configurar o certificado digital", enuNotificacaoSistema.Aviso)
                    msgNotifyIcon.Icon = New System.Drawing.Icon(Directory.GetCurrentDirectory() & Path.DirectorySeparatorChar & "Resources" & Path.DirectorySeparatorChar & "aviso.ico")

                    objLogSistemaInfo.ID = 1105
                    objLogSistemaInfo.Hora = Date.Now.ToLongTimeString
                    objLogSistemaInfo.Descricao = "Não foi configurado o certificado digital"
                    objLogSistemaBLL.Erro(objLogSistemaInfo)
                    objLogSistemaBLL.BancoDados(objLogSistemaInfo)

                    Return False

                Else
                    'Se o retorno for verdadeiro indica que o certificado foi cadastrado com sucesso.
                    MessageBox.Show("Certificado digital configurado com sucesso", RalvatraInfo.Sistema, MessageBoxButtons.OK, MessageBoxIcon.Information)

                    objLogSistemaInfo.ID = 1005
                    objLogSistemaInfo.Hora = Date.Now.ToLongTimeString
                    objLogSistemaInfo.Descricao = "Certificado digital configurado com sucesso"
                    objLogSistemaBLL.Sucesso(objLogSistemaInfo)
                    objLogSistemaBLL.BancoDados(objLogSistemaInfo)

                End If

            End If

            Return True

        Catch ex As Exception
            Throw New Exception("Function: VerificaCertificado - " & ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Builds the NF-e schema folder from the environment code and the layout version. pstrtpAmb is
    ''' compared with the number 1, so the string is converted to a number for the test: "1" picks
    ''' Producao and any other number picks Homologacao. For example, ("1", "4.00") gives &lt;app
    ''' folder&gt;\Schemas\Producao\4.00, and ("2", "4.00") gives &lt;app
    ''' folder&gt;\Schemas\Homologacao\4.00.
    ''' </summary>
    Private Function RetornaDiretorioSchemas(ByVal pstrtpAmb As String, ByVal pstrVersao As String) As String

        Try

            Dim vstrDiretorio As String

            ' The base is the executable's folder from My.Application.Info.DirectoryPath. The icon
            ' paths and the envio queue use the current working directory instead, so the two can
            ' point to different places.
            vstrDiretorio = My.Application.Info.DirectoryPath & Path.DirectorySeparatorChar & "Schemas" & Path.DirectorySeparatorChar
            If pstrtpAmb = 1 Then : vstrDiretorio = vstrDiretorio & "Producao"
            Else : vstrDiretorio = vstrDiretorio & "Homologacao" : End If

            ' No trailing separator is added, so callers append Path.DirectorySeparatorChar before
            ' a file name, as ProcessandoNFe does with "nfe_v" & version & ".xsd".
            vstrDiretorio = vstrDiretorio & Path.DirectorySeparatorChar & pstrVersao

            Return vstrDiretorio

        Catch ex As Exception
            Throw New Exception("Function: RetornaDiretorioSchemas - " & ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Overload for recipient manifestation schemas. ConsultaNFDest and DownloadNFe share the
    ''' NFeDistDFe folder, and EventoManifestaDestinat gets its own folder. Any other value returns
    ''' the ManifestacaoDestinatario folder itself, ending in a separator.
    ''' </summary>
    Private Function RetornaDiretorioSchemas(ByVal pTipoManifestacaoDestinatario As enuTipoManifestacaoDestinatario) As String

        Try

            Dim vstrDiretorio As String

            vstrDiretorio = My.Application.Info.DirectoryPath & Path.DirectorySeparatorChar & "Schemas" & Path.DirectorySeparatorChar & "ManifestacaoDestinatario" & Path.DirectorySeparatorChar
            If pTipoManifestacaoDestinatario = enuTipoManifestacaoDestinatario.ConsultaNFDest Or pTipoManifestacaoDestinatario = enuTipoManifestacaoDestinatario.DownloadNFe Then : vstrDiretorio = vstrDiretorio & "NFeDistDFe"
            ElseIf pTipoManifestacaoDestinatario = enuTipoManifestacaoDestinatario.EventoManifestaDestinat Then : vstrDiretorio = vstrDiretorio & "EventoManifestaDestinat"
            End If

            Return vstrDiretorio

        Catch ex As Exception
            Throw New Exception("Function: RetornaDiretorioSchemas - " & ex.Message)
        End Try

    End Function


    ''' <summary>
    ''' Overload for CTe schemas. ComprovanteEntrega maps to Schemas\CTe\CTeDistDFe and Desacordo
    ''' maps to Schemas\CTe\CTe. Any other value returns Schemas\CTe with its trailing separator.
    ''' </summary>
    Private Function RetornaDiretorioSchemas(ByVal pTipoCTe As enuTipoCTe) As String

        Try

            Dim vstrDiretorio As String

            vstrDiretorio = My.Application.Info.DirectoryPath & Path.DirectorySeparatorChar & "Schemas" & Path.DirectorySeparatorChar & "CTe" & Path.DirectorySeparatorChar
            If pTipoCTe = enuTipoCTe.ComprovanteEntrega Then : vstrDiretorio = vstrDiretorio & "CTeDistDFe"
            ElseIf pTipoCTe = enuTipoCTe.Desacordo Then : vstrDiretorio = vstrDiretorio & "CTe"
            End If

            Return vstrDiretorio

        Catch ex As Exception
            Throw New Exception("Function: RetornaDiretorioSchemas - " & ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Maps a monitoring column name and its status code to an image from the given list by fixed
    ''' index. Each column owns its own block of indexes: convertidoxml uses 0 to 2, assinado 3 to
    ''' 5, enviadorfb 6 to 9, retornorfb 10 to 13, and status uses 14 to 18, with "5" mapped to 20.
    ''' For example, ("assinado", "2") returns Images(5). An unknown column or code returns Nothing,
    ''' and status "5" needs the list to hold at least 21 images.
    ''' </summary>
    Private Function RetornaImagemMonitoramento(ByVal pstrCampo As String, ByVal pstrValor As String, ByVal pimgImagem As ImageList) As Image

        Try

            Dim imgImagem As Image = Nothing

            ' The comparisons are exact and case-sensitive, so a column name in different casing
            ' falls through and Nothing is returned.
            If pstrCampo = "convertidoxml" Then
                If pstrValor = "0" Then
                    imgImagem = pimgImagem.Images(0)
                ElseIf pstrValor = "1" Then
                    imgImagem = pimgImagem.Images(1)
                ElseIf pstrValor = "2" Then
                    imgImagem = pimgImagem.Images(2)
                End If

            ElseIf pstrCampo = "assinado" Then
                If pstrValor = "0" Then
                    imgImagem = pimgImagem.Images(3)
                ElseIf pstrValor = "1" Then
                    imgImagem = pimgImagem.Images(4)
                ElseIf pstrValor = "2" Then
                    imgImagem = pimgImagem.Images(5)
                End If

            ElseIf pstrCampo = "enviadorfb" Then
                If pstrValor = "0" Then
                    imgImagem = pimgImagem.Images(6)
                ElseIf pstrValor = "1" Then
                    imgImagem = pimgImagem.Images(7)
                ElseIf pstrValor = "2" Then
                    imgImagem = pimgImagem.Images(8)
                ElseIf pstrValor = "3" Then
                    imgImagem = pimgImagem.Images(9)
                End If

            ElseIf pstrCampo = "retornorfb" Then
                If pstrValor = "0" Then
                    imgImagem = pimgImagem.Images(10)
                ElseIf pstrValor = "1" Then
                    imgImagem = pimgImagem.Images(11)
                ElseIf pstrValor = "2" Then
                    imgImagem = pimgImagem.Images(12)
                ElseIf pstrValor = "3" Then
                    imgImagem = pimgImagem.Images(13)
                End If

            ElseIf pstrCampo = "status" Then
                If pstrValor = "0" Then
                    imgImagem = pimgImagem.Images(14)
                ElseIf pstrValor = "1" Then
                    imgImagem = pimgImagem.Images(15)
                ElseIf pstrValor = "2" Then
                    imgImagem = pimgImagem.Images(16)
                ElseIf pstrValor = "3" Then
                    imgImagem = pimgImagem.Images(17)
                ElseIf pstrValor = "4" Then
                    imgImagem = pimgImagem.Images(18)
                ElseIf pstrValor = "5" Then
                    imgImagem = pimgImagem.Images(20)
                End If

            End If

            Return imgImagem

        Catch ex As Exception
            Throw New Exception("Function: RetornaImagemMonitoramento - " & ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Assigns menu images in sequence and skips menu positions 3, 9 and 12, so menu positions 4 to
    ''' 8 get images 3 to 7 and positions 13 and 14 get images 10 and 11. Inserting or removing a
    ''' menu item shifts these positions, so the pairs here must change with the menu.
    ''' </summary>
    Private Sub MenuIcone()

        'Ícones do menu de NFe
        menuNfe.Items(0).Image = menuImageList.Images(0)
        menuNfe.Items(1).Image = menuImageList.Images(1)
        menuNfe.Items(2).Image = menuImageList.Images(2)
        menuNfe.Items(4).Image = menuImageList.Images(3)
        menuNfe.Items(5).Image = menuImageList.Images(4)
        menuNfe.Items(6).Image = menuImageList.Images(5)
        menuNfe.Items(7).Image = menuImageList.Images(6)
        menuNfe.Items(8).Image = menuImageList.Images(7)
        menuNfe.Items(10).Image = menuImageList.Images(8)
        menuNfe.Items(11).Image = menuImageList.Images(9)
        menuNfe.Items(13).Image = menuImageList.Images(10)
        menuNfe.Items(14).Image = menuImageList.Images(11)

    End Sub

    ''' <summary>
    ''' Builds the tray tooltip from the client name and the timer's Tag, which InicializaNFe sets
    ''' to "Ativo" before running the checks.
    ''' </summary>
    Private Sub StatusNotificacao()

        Dim textoNotificacao As String = "Cliente: [" + RalvatraInfo.nome + "]" +
            ControlChars.NewLine + "Serviço: [" + verificacaoTimer.Tag + "]"
        ' NotifyIcon.Text does not accept text longer than 63 characters. A 70-character result
        ' therefore keeps only its first 63 characters, which can cut off the end of the service
        ' line.
        If textoNotificacao.Length > 63 Then textoNotificacao = textoNotificacao.Substring(0, 63)
        msgNotifyIcon.Text = textoNotificacao

    End Sub

    ''' <summary>
    ''' Runs the whole start-up sequence only when the background worker is idle, so a repeated call
    ''' while a pass is running does nothing.
    ''' </summary>
    Private Sub InicializaNFe()

        Try

            ' The IsBusy test also means RunWorkerAsync below is never called on a worker that is
            ' already running.
            If Gerenciadorbw.IsBusy = False Then
                NotificacaoSistema(1000, "Buscando as configurações do SollaVia Service", enuNotificacaoSistema.Informacao)
                msgNotifyIcon.Icon = New System.Drawing.Icon(Directory.GetCurrentDirectory() & Path.DirectorySeparatorChar & "Resources" & Path.DirectorySeparatorChar & "buscando.ico")

                ' The Tag is set before the checks run, so StatusNotificacao shows "Ativo" once
                ' every check has passed.
                verificacaoTimer.Tag = "Ativo"

                'Verifica se o servidor foi autenticado.
                If VerificaServer() = False Then Exit Sub

                'Verifica se foi validado a licença de uso do sistema
                If VerificaLicenca() = False Then Exit Sub

                'Verificando se foi selecionado os diretórios de armazenamento do TXT
                If VerificaDiretorio() = False Then Exit Sub

                'Verifica se foi validado a comunicação com o servidor
                If VerificaComunicacao() = False Then Exit Sub

                'Verifica se foi selecionado algum Certificado Digital
                If VerificaCertificado() = False Then Exit Sub

                'Quando tudo for configurado, atualiza o texto do Ícone do sistema
                StatusNotificacao()

                ' Reached only when every check returned True. A False from any check leaves the
                ' worker stopped and keeps the icon and notification that the check set.
                NotificacaoSistema(1000, "Configurações do SollaVia Service ativada com sucesso", enuNotificacaoSistema.Informacao)
                msgNotifyIcon.Icon = New System.Drawing.Icon(Directory.GetCurrentDirectory() & Path.DirectorySeparatorChar & "Resources" & Path.DirectorySeparatorChar & "iniciar.ico")

                'Chama o Background que ira monitorar os arquivos
                Gerenciadorbw.RunWorkerAsync()

            End If

        Catch ex As Exception

            ' Exceptions end here. They are written to the error log with the current time and are
            ' not rethrown, so a start-up failure leaves the worker unstarted without closing the
            ' form.
            Dim objLogSistemaInfo As New LogSistemaInfo
            objLogSistemaInfo.Hora = Date.Now.ToLongTimeString
            objLogSistemaInfo.Descricao = ex.Message

            Dim objLogSistemaBLL As New LogSistemaBLL
            objLogSistemaBLL.Erro(objLogSistemaInfo)

        End Try

    End Sub

    ''' <summary>
    ''' Does one processing pass. It returns quietly when the folder setting is invalid, runs both
    ''' file scans and the reprocessing, and then converts and submits the queued notes files. Any
    ''' exception sets the error icon, shows its message in a notification and is rethrown to the
    ''' caller.
    ''' </summary>
    Private Sub ProcessandoNFe()
        Try

            ' The empty ConfigDiretorioInfo is passed to BuscaConfigDiretorio and replaced by the
            ' object it returns, which supplies every folder used below.
            Dim objConfigDirInfo As New ConfigDiretorioInfo
            Dim objConfigDirBLL As New ConfigDiretorioBLL

            Dim objLogSistemaInfo As New LogSistemaInfo
            Dim objLogSistemaBLL As New LogSistemaBLL


            'Caso o diretório não tenha sido configurado anteriormente sai na apresentação da mensagem
            If objConfigDirBLL.ValidaConfigDiretorio() = False Then Exit Sub

            'Se foi configurado então carrega o objeto objConfigDirInfo com os diretórios do sistema
            objConfigDirInfo = objConfigDirBLL.BuscaConfigDiretorio(objConfigDirInfo)

            '--- ARQUIVOS TXT ---
            'Cancela o arquivo de TXT caso tenha imagem do DANFE, ou seja, o arquivo já foi transmitido
            BuscaArquivos(objConfigDirInfo, True)
            '--- FIM: ARQUIVOS TXT ---

            '--- ARQUIVOS XML ---
            'Reprocessa o arquivo XML esta processado para a empresa
            BuscaArquivos(objConfigDirInfo, False)
            '--- FIM: ARQUIVOS XML ---

            Try
                'Reprocessa os arquivos cancelados
                ReprocessandoNFe(objConfigDirInfo)

            Catch ex As Exception
                ' A reprocessing failure switches the icon to the error image and rethrows only
                ' the message, which skips the rest of the pass, including the conversion job.
                msgNotifyIcon.Icon = New System.Drawing.Icon(Directory.GetCurrentDirectory() & Path.DirectorySeparatorChar & "Resources" & Path.DirectorySeparatorChar & "erro.ico")
                Throw New Exception(ex.Message)
            End Try

            '------------------------------------------------------------------------------
            '------------------------------------------------------------------------------
            'INICIO: JOB da NOTA FISCAL
            '------------------------------------------------------------------------------
            '------------------------------------------------------------------------------
            'Busca os arquivos existentes para processamento

            NotificacaoSistema(1000, "Buscando arquivos TXT para conversão.", enuNotificacaoSistema.Informacao)

            ' The conversion job runs only if the configured output folder exists. Otherwise the
            ' pass ends after the scans and the reprocessing, and the envio queue is left
            ' untouched.
            If Directory.Exists(objConfigDirInfo.diretorio_saida) Then

                msgNotifyIcon.Icon = New System.Drawing.Icon(Directory.GetCurrentDirectory() & Path.DirectorySeparatorChar & "Resources" & Path.DirectorySeparatorChar & "processando.ico")

                'Cria o Diretório de Envio caso não exista
                If Directory.Exists(Directory.GetCurrentDirectory & Path.DirectorySeparatorChar & "envio") = False Then
                    ' envio is created under the current working directory, which is also where
                    ' the queue files below are read from.
                    Directory.CreateDirectory(Directory.GetCurrentDirectory & Path.DirectorySeparatorChar & "envio")
                End If

                'Caso tenha algum e-mail ainda para ser enviado
                Dim objEmailBLL As New EmailBLL
                ' Pending e-mails are handled once per pass, before any file is converted.
                objEmailBLL.IncluirEmail()

                'Agora faz os processos de conversão
                Dim arquivos As String() = Directory.GetFiles(Directory.GetCurrentDirectory & Path.DirectorySeparatorChar & "envio", "*.notasfiscais", SearchOption.TopDirectoryOnly)

                ' Only *.notasfiscais files directly inside envio are taken, in the order
                ' Directory.GetFiles returns them.
                For Each nomeArquivo As String In arquivos

                    ' New objects are created for each file so that no items, duplicates,
                    ' references or payments carry over from the previous file. LeituraTXT fills
                    ' all of them.
                    Dim objNotaFiscalInfo As New NotaFiscalInfo
                    Dim objItensNFInfo As New List(Of ItensNF)
                    Dim objDuplicatasNFInfo As New List(Of DuplicatasNF)
                    Dim objDeclaracaoImportacaoInfo As New List(Of DeclaracaoImportacao)
                    Dim objAdicoesInfo As New List(Of Adicoes)
                    Dim objDeclaracaoExportacaoInfo As New List(Of DeclaracaoExportacao)
                    Dim objExpIndiretaInfo As New List(Of ExpIndireta)
                    Dim objAutAcessoXMLInfo As New List(Of AutAcessoXML)
                    Dim objNotaRefInfo As New List(Of NotaRef)
                    Dim objNotaRef2DInfo As New List(Of NotaRef2D)
                    Dim objCodigoNVEInfo As New List(Of CodigoNVE)
                    Dim objFormaPagtoNFInfo As New List(Of FormaPagtoNF)

                    Try

                        LeituraTXT(nomeArquivo, objNotaFiscalInfo, objItensNFInfo, objDuplicatasNFInfo, objCodigoNVEInfo, objDeclaracaoImportacaoInfo, objAdicoesInfo,
                               objDeclaracaoExportacaoInfo, objExpIndiretaInfo, objAutAcessoXMLInfo, objNotaRefInfo, objNotaRef2DInfo, objFormaPagtoNFInfo)

                        ' The invariant culture keeps a dot as the decimal separator, so a version
                        ' such as 4.00 is not written as 4,00 under a comma-decimal regional
                        ' setting. The same text serves as the schema folder name and as part of
                        ' the xsd file name.
                        Dim versaoNotaFiscal As String = objNotaFiscalInfo.A_Versao.ToString(CultureInfo.InvariantCulture)

                        'Verifica se o arquivo SCHEMAS(XSD) existe do emissor da NF-e
                        If File.Exists(RetornaDiretorioSchemas(objNotaFiscalInfo.B_tpAmb, versaoNotaFiscal) & Path.DirectorySeparatorChar & "nfe_v" & versaoNotaFiscal & ".xsd") Then

                            ' Both XML strings start empty and are handed in turn to conversion,
                            ' signing and submission.
                            Dim strXMLSemAssinatura As String = String.Empty
                            Dim strXMLAssinado As String = String.Empty

                            Try
                                'Inicia processo de leitura e validação
                                'Fazendo a conversão do TXT para XML
                                ConverteTXTtoXML(nomeArquivo, objConfigDirInfo, objNotaFiscalInfo, RetornaDiretorioSchemas(objNotaFiscalInfo.B_tpAmb, versaoNotaFiscal), versaoNotaFiscal, strXMLSemAssinatura, strXMLAssinado)

                            Catch ex As Exception
                                Throw New Exception(ex.Message)
                            End Try

                            ' Signing receives the note's number and series together with the XML
                            ' produced by the conversion step.
                            Try
                                'Assinatura do arquivo XML
                                AssinarXML(0, nomeArquivo, objConfigDirInfo, objNotaFiscalInfo.B_nNF, objNotaFiscalInfo.B_serie, strXMLSemAssinatura, strXMLAssinado)

                            Catch ex As Exception
                                Throw New Exception(ex.Message)
                            End Try

                            ' The status code starts empty. The return is saved only when it holds
                            ' "100" or "150" after submission.
                            Dim strCodigoStatus As String = String.Empty

                            Try
                                'Envia para validação da Sefaz o arquivo XML
                                ValidacaoEnvioXMLWebService(nomeArquivo, objConfigDirInfo, objNotaFiscalInfo.B_nNF, objNotaFiscalInfo.B_serie,
                                                            RetornaDiretorioSchemas(objNotaFiscalInfo.B_tpAmb, versaoNotaFiscal), versaoNotaFiscal, strXMLSemAssinatura, strXMLAssinado,
                                                            objNotaFiscalInfo.B_tpAmb, objNotaFiscalInfo.B_cUF, "1", 0, strCodigoStatus, objNotaFiscalInfo.B_mod)

                            Catch ex As Exception
                                Throw New Exception(ex.Message)
                            End Try

                            ' Any other status skips saving without raising an error, so the loop
                            ' moves on to the next file.
                            Try
                                'Se a NF-e foi autorizada grava o arquivo
                                If strCodigoStatus = "100" Or strCodigoStatus = "150" Then : RetornoXMLWebService(nomeArquivo, objConfigDirInfo, objNotaFiscalInfo.B_nNF, objNotaFiscalInfo.B_serie, strXMLSemAssinatura, strXMLAssinado, versaoNotaFiscal,
                                objNotaFiscalInfo.B_tpAmb, objNotaFiscalInfo.B_cUF, "1", String.Empty, 0, objNotaFiscalInfo.B_mod) : End If

                            Catch ex As Exception
                                Throw New Exception(ex.Message)
                            End Try

                        Else
                            ' A missing schema is logged as a conversion error for this file's
                            ' number and series, and the exception that follows sends control to
                            ' the file-level handler.
                            LogNFe(Path.GetFileNameWithoutExtension(nomeArquivo), objNotaFiscalInfo.B_nNF, objNotaFiscalInfo.B_serie, "1", enuTipoLogNFe.ErroConvertidoXML)
                            Throw New Exception("O arquivo [" & RetornaDiretorioSchemas(objNotaFiscalInfo.B_tpAmb, versaoNotaFiscal) & Path.DirectorySeparatorChar & "nfe_v" & versaoNotaFiscal & ".xsd] não existe!")
                        End If

                    Catch ex As Exception

                        ' On any failure for this file, the queue file is deleted before the
                        ' exception is rethrown, so it is not picked up again on the next pass.
                        ' The rethrow also leaves the loop, so later files wait for a later pass.
                        File.Delete(nomeArquivo)
                        Throw New Exception(ex.Message)
                    End Try

                Next
                '------------------------------------------------------------------------------
                '------------------------------------------------------------------------------
                'FINALIZA JOB da NOTA FISCAL
                '------------------------------------------------------------------------------
                '------------------------------------------------------------------------------

                msgNotifyIcon.Icon = New System.Drawing.Icon(Directory.GetCurrentDirectory() & Path.DirectorySeparatorChar & "Resources" & Path.DirectorySeparatorChar & "iniciar.ico")

            End If

        Catch ex As Exception
            ' The last handler shows the message, switches to the error icon and rethrows, so the
            ' caller sees every failure of the pass.
            NotificacaoSistema(0, ex.Message, enuNotificacaoSistema.Erro)
            msgNotifyIcon.Icon = New System.Drawing.Icon(Directory.GetCurrentDirectory() & Path.DirectorySeparatorChar & "Resources" & Path.DirectorySeparatorChar & "erro.ico")
            Throw New Exception(ex.Message)

        End Try

    End Sub

End Class
