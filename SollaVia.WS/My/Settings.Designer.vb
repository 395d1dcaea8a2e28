Namespace My
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "16.10.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
        
#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
    Private Shared addedHandler As Boolean

    Private Shared addedHandlerLockObject As New Object

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Shared Sub AutoSaveSettings(sender As Global.System.Object, e As Global.System.EventArgs)
        If My.Application.SaveMySettingsOnExit Then
            My.Settings.Save()
        End If
    End Sub
#End If
#End Region
        
        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                
#If _MyType = "WindowsForms" Then
               If Not addedHandler Then
                    SyncLock addedHandlerLockObject
                        If Not addedHandler Then
                            AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                            addedHandler = True
                        End If
                    End SyncLock
                End If
#End If
                Return defaultInstance
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("http://api.microsofttranslator.com/V1/soap.svc")>  _
        Public ReadOnly Property SollaVia_WS_Bing_Tradutor_SoapService() As String
            Get
                Return CType(Me("SollaVia_WS_Bing_Tradutor_SoapService"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://homologacao.nfe.fazenda.sp.gov.br/ws/nferecepcaoevento4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_RecepcaoEvento4_nfe_homologcacao_sp_NfeRecepcaoEvento4() As String
            Get
                Return CType(Me("SollaVia_WS_RecepcaoEvento4_nfe_homologcacao_sp_NfeRecepcaoEvento4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://homologacao.nfe.fazenda.sp.gov.br/ws/nferetautorizacao4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NFeRetAutorizacao4_nfe_homolocacao_sp_NfeRetAutorizacao4() As String
            Get
                Return CType(Me("SollaVia_WS_NFeRetAutorizacao4_nfe_homolocacao_sp_NfeRetAutorizacao4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://nfe-homologacao.svrs.rs.gov.br/ws/NfeStatusServico/NfeStatusServico4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NfeStatusServico4_nfe_homologacao_svrs_NfeStatusServico4() As String
            Get
                Return CType(Me("SollaVia_WS_NfeStatusServico4_nfe_homologacao_svrs_NfeStatusServico4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://hom.nfe.fazenda.gov.br/NFERecepcaoEvento4/NFERecepcaoEvento4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NFeEventoDest4_nfe_homologacao_an_RecepcaoEvento4() As String
            Get
                Return CType(Me("SollaVia_WS_NFeEventoDest4_nfe_homologacao_an_RecepcaoEvento4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://homologacao.nfe.fazenda.sp.gov.br/ws/nfeconsulta4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NFeConsulta4_nfe_homologacao_sp_NfeConsulta4() As String
            Get
                Return CType(Me("SollaVia_WS_NFeConsulta4_nfe_homologacao_sp_NfeConsulta4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://nfe-homologacao.svrs.rs.gov.br/ws/NfeConsulta/NfeConsulta4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NFeConsulta4_nfe_homologacao_svrs_NfeConsulta4() As String
            Get
                Return CType(Me("SollaVia_WS_NFeConsulta4_nfe_homologacao_svrs_NfeConsulta4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://homologacao.nfe.fazenda.sp.gov.br/ws/nfeinutilizacao4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NfeInutilizacao4_nfe_homologacao_sp_NfeInutilizacao41() As String
            Get
                Return CType(Me("SollaVia_WS_NfeInutilizacao4_nfe_homologacao_sp_NfeInutilizacao41"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://homologacao.nfe.fazenda.sp.gov.br/ws/nfestatusservico4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NfeStatusServico4_nfe_homologacao_sp_NfeStatusServico41() As String
            Get
                Return CType(Me("SollaVia_WS_NfeStatusServico4_nfe_homologacao_sp_NfeStatusServico41"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://homologacao.nfe.fazenda.sp.gov.br/ws/nferecepcaoevento4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_RecepcaoEvento4_nfe_homologacao_sp_RecepcaoEvento() As String
            Get
                Return CType(Me("SollaVia_WS_RecepcaoEvento4_nfe_homologacao_sp_RecepcaoEvento"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://nfe-homologacao.svrs.rs.gov.br/ws/nfeinutilizacao/nfeinutilizacao4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NfeInutilizacao4_nfe_homologacao_svrs_NfeInutilizacao4() As String
            Get
                Return CType(Me("SollaVia_WS_NfeInutilizacao4_nfe_homologacao_svrs_NfeInutilizacao4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://nfe.fazenda.sp.gov.br/ws/recepcaoevento.asmx")>  _
        Public ReadOnly Property SollaVia_WS_RecepcaoEvento4_nfe_producao_sp_RecepcaoEvento4() As String
            Get
                Return CType(Me("SollaVia_WS_RecepcaoEvento4_nfe_producao_sp_RecepcaoEvento4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://nfe.fazenda.sp.gov.br/ws/nfestatusservico2.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NFeAutorizacao3_nfe_producao_sp_NfeStatusServico2() As String
            Get
                Return CType(Me("SollaVia_WS_NFeAutorizacao3_nfe_producao_sp_NfeStatusServico2"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://nfe.fazenda.sp.gov.br/ws/nferecepcaoevento4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_RecepcaoEvento4_nfe_producao_sp_NFeRecepcaoEvento4() As String
            Get
                Return CType(Me("SollaVia_WS_RecepcaoEvento4_nfe_producao_sp_NFeRecepcaoEvento4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://nfce.fazenda.sp.gov.br/ws/NFeRecepcaoEvento4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_RecepcaoEvento4_nfce_producao_sp_NFeRecepcaoEvento4() As String
            Get
                Return CType(Me("SollaVia_WS_RecepcaoEvento4_nfce_producao_sp_NFeRecepcaoEvento4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://nfe.svrs.rs.gov.br/ws/NfeAutorizacao/NFeAutorizacao4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NFeAutorizacao4_nfe_producao_svrs_NFeAutorizacao4() As String
            Get
                Return CType(Me("SollaVia_WS_NFeAutorizacao4_nfe_producao_svrs_NFeAutorizacao4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://www.sefazvirtual.fazenda.gov.br/NFeAutorizacao4/NFeAutorizacao4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NFeAutorizacao4_nfe_producao_svan_NFeAutorizacao4() As String
            Get
                Return CType(Me("SollaVia_WS_NFeAutorizacao4_nfe_producao_svan_NFeAutorizacao4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://homologacao.nfe.fazenda.sp.gov.br/ws/nferecepcaoevento4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_RecepcaoEvento4_nfe_homologacao_sp_NFeRecepcaoEvento4() As String
            Get
                Return CType(Me("SollaVia_WS_RecepcaoEvento4_nfe_homologacao_sp_NFeRecepcaoEvento4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://homologacao.nfce.fazenda.sp.gov.br/ws/NFeRecepcaoEvento4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_RecepcaoEvento4_nfce_homologacao_sp_NFeRecepcaoEvento4() As String
            Get
                Return CType(Me("SollaVia_WS_RecepcaoEvento4_nfce_homologacao_sp_NFeRecepcaoEvento4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://nfe-homologacao.svrs.rs.gov.br/ws/NfeAutorizacao/NFeAutorizacao4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NFeAutorizacao4_nfe_homologacao_svrs_NFeAutorizacao4() As String
            Get
                Return CType(Me("SollaVia_WS_NFeAutorizacao4_nfe_homologacao_svrs_NFeAutorizacao4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://hom.sefazvirtual.fazenda.gov.br/NFeAutorizacao4/NFeAutorizacao4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NFeAutorizacao4_nfe_homologacao_svan_NFeAutorizacao4() As String
            Get
                Return CType(Me("SollaVia_WS_NFeAutorizacao4_nfe_homologacao_svan_NFeAutorizacao4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://nfe.fazenda.sp.gov.br/ws/nfeconsultaprotocolo4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NFeConsulta4_nfe_producao_sp_NFeConsultaProtocolo4() As String
            Get
                Return CType(Me("SollaVia_WS_NFeConsulta4_nfe_producao_sp_NFeConsultaProtocolo4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://nfe.svrs.rs.gov.br/ws/NfeConsulta/NfeConsulta4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NFeConsulta4_nfe_producao_svrs_NFeConsultaProtocolo4() As String
            Get
                Return CType(Me("SollaVia_WS_NFeConsulta4_nfe_producao_svrs_NFeConsultaProtocolo4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://www.sefazvirtual.fazenda.gov.br/NFeConsultaProtocolo4/NFeConsultaProtocolo4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NFeConsulta4_nfe_producao_svan_NFeConsultaProtocolo4() As String
            Get
                Return CType(Me("SollaVia_WS_NFeConsulta4_nfe_producao_svan_NFeConsultaProtocolo4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://www.svc.fazenda.gov.br/NFeConsultaProtocolo4/NFeConsultaProtocolo4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NFeConsulta4_nfe_producao_svcan_NFeConsultaProtocolo4() As String
            Get
                Return CType(Me("SollaVia_WS_NFeConsulta4_nfe_producao_svcan_NFeConsultaProtocolo4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://homologacao.nfe.fazenda.sp.gov.br/ws/nfeconsultaprotocolo4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NFeConsulta4_nfe_homologacao_sp_NFeConsultaProtocolo4() As String
            Get
                Return CType(Me("SollaVia_WS_NFeConsulta4_nfe_homologacao_sp_NFeConsultaProtocolo4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://hom.sefazvirtual.fazenda.gov.br/NFeConsultaProtocolo4/NFeConsultaProtocolo4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NFeConsulta4_nfe_homologacao_svan_NFeConsultaProtocolo4() As String
            Get
                Return CType(Me("SollaVia_WS_NFeConsulta4_nfe_homologacao_svan_NFeConsultaProtocolo4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://nfe-homologacao.svrs.rs.gov.br/ws/NfeConsulta/NfeConsulta4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NFeConsulta4_nfe_homologacao_svrs_NFeConsultaProtocolo4() As String
            Get
                Return CType(Me("SollaVia_WS_NFeConsulta4_nfe_homologacao_svrs_NFeConsultaProtocolo4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://hom.svc.fazenda.gov.br/NFeConsultaProtocolo4/NFeConsultaProtocolo4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NFeConsulta4_nfe_homologacao_svcan_NFeConsultaProtocolo4() As String
            Get
                Return CType(Me("SollaVia_WS_NFeConsulta4_nfe_homologacao_svcan_NFeConsultaProtocolo4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://nfe.fazenda.sp.gov.br/ws/nfeinutilizacao4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NfeInutilizacao4_nfe_producao_sp_NFeInutilizacao4() As String
            Get
                Return CType(Me("SollaVia_WS_NfeInutilizacao4_nfe_producao_sp_NFeInutilizacao4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://nfce.fazenda.sp.gov.br/ws/NFeInutilizacao4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NfeInutilizacao4_nfce_producao_sp_NFeInutilizacao4() As String
            Get
                Return CType(Me("SollaVia_WS_NfeInutilizacao4_nfce_producao_sp_NFeInutilizacao4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://homologacao.nfe.fazenda.sp.gov.br/ws/nfeinutilizacao4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NfeInutilizacao4_nfe_homologacao_sp_NFeInutilizacao4() As String
            Get
                Return CType(Me("SollaVia_WS_NfeInutilizacao4_nfe_homologacao_sp_NFeInutilizacao4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://homologacao.nfce.fazenda.sp.gov.br/ws/NFeInutilizacao4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NfeInutilizacao4_nfce_homologacao_sp_NFeInutilizacao4() As String
            Get
                Return CType(Me("SollaVia_WS_NfeInutilizacao4_nfce_homologacao_sp_NFeInutilizacao4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://hom.sefazvirtual.fazenda.gov.br/NFeInutilizacao4/NFeInutilizacao4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NfeInutilizacao4_nfe_homologacao_svan_NFeInutilizacao4() As String
            Get
                Return CType(Me("SollaVia_WS_NfeInutilizacao4_nfe_homologacao_svan_NFeInutilizacao4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://hom.nfe.fazenda.gov.br/NFeRecepcaoEvento4/NFeRecepcaoEvento4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NFeEventoDest4_nfe_homologacao_an_NFeRecepcaoEvento4() As String
            Get
                Return CType(Me("SollaVia_WS_NFeEventoDest4_nfe_homologacao_an_NFeRecepcaoEvento4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://www.nfe.fazenda.gov.br/NFeRecepcaoEvento4/NFeRecepcaoEvento4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NFeEventoDest4_nfe_producao_an_NFeRecepcaoEvento4() As String
            Get
                Return CType(Me("SollaVia_WS_NFeEventoDest4_nfe_producao_an_NFeRecepcaoEvento4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://nfe.fazenda.sp.gov.br/ws/nfeautorizacao4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NFeAutorizacao4_nfe_producao_sp_NFeAutorizacao4() As String
            Get
                Return CType(Me("SollaVia_WS_NFeAutorizacao4_nfe_producao_sp_NFeAutorizacao4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://nfce.fazenda.sp.gov.br/ws/NFeAutorizacao4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NFeAutorizacao4_nfce_producao_sp_NFeAutorizacao4() As String
            Get
                Return CType(Me("SollaVia_WS_NFeAutorizacao4_nfce_producao_sp_NFeAutorizacao4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://www.svc.fazenda.gov.br/NFeAutorizacao4/NFeAutorizacao4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NFeAutorizacao4_nfe_producao_svcan_NFeAutorizacao4() As String
            Get
                Return CType(Me("SollaVia_WS_NFeAutorizacao4_nfe_producao_svcan_NFeAutorizacao4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://homologacao.nfe.fazenda.sp.gov.br/ws/nfeautorizacao4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NFeAutorizacao4_nfe_homologacao_sp_NFeAutorizacao4() As String
            Get
                Return CType(Me("SollaVia_WS_NFeAutorizacao4_nfe_homologacao_sp_NFeAutorizacao4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://homologacao.nfce.fazenda.sp.gov.br/ws/NFeAutorizacao4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NFeAutorizacao4_nfce_homologacao_sp_NFeAutorizacao4() As String
            Get
                Return CType(Me("SollaVia_WS_NFeAutorizacao4_nfce_homologacao_sp_NFeAutorizacao4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://hom.svc.fazenda.gov.br/NFeAutorizacao4/NFeAutorizacao4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NFeAutorizacao4_nfe_homologacao_svcan_NFeAutorizacao4() As String
            Get
                Return CType(Me("SollaVia_WS_NFeAutorizacao4_nfe_homologacao_svcan_NFeAutorizacao4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://nfe.fazenda.sp.gov.br/ws/nferetautorizacao4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NFeRetAutorizacao4_nfe_producao_sp_NFeRetAutorizacao4() As String
            Get
                Return CType(Me("SollaVia_WS_NFeRetAutorizacao4_nfe_producao_sp_NFeRetAutorizacao4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://nfce.fazenda.sp.gov.br/ws/NFeRetAutorizacao4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NFeRetAutorizacao4_nfce_producao_sp_NFeRetAutorizacao4() As String
            Get
                Return CType(Me("SollaVia_WS_NFeRetAutorizacao4_nfce_producao_sp_NFeRetAutorizacao4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://nfe.svrs.rs.gov.br/ws/NfeRetAutorizacao/NFeRetAutorizacao4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NFeRetAutorizacao4_nfe_producao_svrs_NFeRetAutorizacao4() As String
            Get
                Return CType(Me("SollaVia_WS_NFeRetAutorizacao4_nfe_producao_svrs_NFeRetAutorizacao4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://www.sefazvirtual.fazenda.gov.br/NFeRetAutorizacao4/NFeRetAutorizacao4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NFeRetAutorizacao4_nfe_producao_svan_NFeRetAutorizacao4() As String
            Get
                Return CType(Me("SollaVia_WS_NFeRetAutorizacao4_nfe_producao_svan_NFeRetAutorizacao4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://www.svc.fazenda.gov.br/NFeRetAutorizacao4/NFeRetAutorizacao4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NFeRetAutorizacao4_nfe_producao_svcan_NFeRetAutorizacao4() As String
            Get
                Return CType(Me("SollaVia_WS_NFeRetAutorizacao4_nfe_producao_svcan_NFeRetAutorizacao4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://homologacao.nfe.fazenda.sp.gov.br/ws/nferetautorizacao4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NFeRetAutorizacao4_nfe_homologacao_sp_NFeRetAutorizacao4() As String
            Get
                Return CType(Me("SollaVia_WS_NFeRetAutorizacao4_nfe_homologacao_sp_NFeRetAutorizacao4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://homologacao.nfce.fazenda.sp.gov.br/ws/NFeRetAutorizacao4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NFeRetAutorizacao4_nfce_homologacao_sp_NFeRetAutorizacao4() As String
            Get
                Return CType(Me("SollaVia_WS_NFeRetAutorizacao4_nfce_homologacao_sp_NFeRetAutorizacao4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://nfe-homologacao.svrs.rs.gov.br/ws/NfeRetAutorizacao/NFeRetAutorizacao4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NFeRetAutorizacao4_nfe_homologacao_svrs_NFeRetAutorizacao4() As String
            Get
                Return CType(Me("SollaVia_WS_NFeRetAutorizacao4_nfe_homologacao_svrs_NFeRetAutorizacao4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://hom.sefazvirtual.fazenda.gov.br/NFeRetAutorizacao4/NFeRetAutorizacao4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NFeRetAutorizacao4_nfe_homologacao_svan_NFeRetAutorizacao4() As String
            Get
                Return CType(Me("SollaVia_WS_NFeRetAutorizacao4_nfe_homologacao_svan_NFeRetAutorizacao4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://hom.svc.fazenda.gov.br/NFeRetAutorizacao4/NFeRetAutorizacao4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NFeRetAutorizacao4_nfe_homologacao_svcan_NFeRetAutorizacao4() As String
            Get
                Return CType(Me("SollaVia_WS_NFeRetAutorizacao4_nfe_homologacao_svcan_NFeRetAutorizacao4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://nfe.fazenda.sp.gov.br/ws/nfestatusservico4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NfeStatusServico4_nfe_producao_sp_NFeStatusServico4() As String
            Get
                Return CType(Me("SollaVia_WS_NfeStatusServico4_nfe_producao_sp_NFeStatusServico4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://nfe.svrs.rs.gov.br/ws/NfeStatusServico/NfeStatusServico4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NfeStatusServico4_nfe_producao_svrs_NfeStatusServico4() As String
            Get
                Return CType(Me("SollaVia_WS_NfeStatusServico4_nfe_producao_svrs_NfeStatusServico4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://www.sefazvirtual.fazenda.gov.br/NFeStatusServico4/NFeStatusServico4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NfeStatusServico4_nfe_producao_svan_NFeStatusServico4() As String
            Get
                Return CType(Me("SollaVia_WS_NfeStatusServico4_nfe_producao_svan_NFeStatusServico4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://www.svc.fazenda.gov.br/NFeStatusServico4/NFeStatusServico4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NfeStatusServico4_nfe_producao_svcan_NFeStatusServico4() As String
            Get
                Return CType(Me("SollaVia_WS_NfeStatusServico4_nfe_producao_svcan_NFeStatusServico4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://homologacao.nfe.fazenda.sp.gov.br/ws/nfestatusservico4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NfeStatusServico4_nfe_homologacao_sp_NFeStatusServico4() As String
            Get
                Return CType(Me("SollaVia_WS_NfeStatusServico4_nfe_homologacao_sp_NFeStatusServico4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://hom.sefazvirtual.fazenda.gov.br/NFeStatusServico4/NFeStatusServico4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NfeStatusServico4_nfe_homologacao_svan_NFeStatusServico4() As String
            Get
                Return CType(Me("SollaVia_WS_NfeStatusServico4_nfe_homologacao_svan_NFeStatusServico4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://hom.svc.fazenda.gov.br/NFeStatusServico4/NFeStatusServico4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NfeStatusServico4_nfe_homologacao_svcan_NFeStatusServico4() As String
            Get
                Return CType(Me("SollaVia_WS_NfeStatusServico4_nfe_homologacao_svcan_NFeStatusServico4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://nfe.svrs.rs.gov.br/ws/nfeinutilizacao/nfeinutilizacao4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NfeInutilizacao4_nfe_producao_svrs_NFeInutilizacao4() As String
            Get
                Return CType(Me("SollaVia_WS_NfeInutilizacao4_nfe_producao_svrs_NFeInutilizacao4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://nfce.fazenda.sp.gov.br/ws/NFeStatusServico4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NfeStatusServico4_nfce_producao_sp_NFeStatusServico4() As String
            Get
                Return CType(Me("SollaVia_WS_NfeStatusServico4_nfce_producao_sp_NFeStatusServico4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://homologacao.nfce.fazenda.sp.gov.br/ws/NFeStatusServico4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NfeStatusServico4_nfce_homologacao_sp_NFeStatusServico4() As String
            Get
                Return CType(Me("SollaVia_WS_NfeStatusServico4_nfce_homologacao_sp_NFeStatusServico4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://www.sefazvirtual.fazenda.gov.br/NFeInutilizacao4/NFeInutilizacao4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NfeInutilizacao4_nfe_producao_svan_NFeInutilizacao4() As String
            Get
                Return CType(Me("SollaVia_WS_NfeInutilizacao4_nfe_producao_svan_NFeInutilizacao4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://www1.nfe.fazenda.gov.br/NFeDistribuicaoDFe/NFeDistribuicaoDFe.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NFeDistribuicaoDFe_nfe_producao_an_NFeDistribuicaoDFe() As String
            Get
                Return CType(Me("SollaVia_WS_NFeDistribuicaoDFe_nfe_producao_an_NFeDistribuicaoDFe"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://hom.nfe.fazenda.gov.br/NFeDistribuicaoDFe/NFeDistribuicaoDFe.asmx")>  _
        Public ReadOnly Property SollaVia_WS_NFeDistribuicaoDFe_nfe_homologacao_an_NFeDistribuicaoDFe() As String
            Get
                Return CType(Me("SollaVia_WS_NFeDistribuicaoDFe_nfe_homologacao_an_NFeDistribuicaoDFe"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://hom1.cte.fazenda.gov.br/CTeDistribuicaoDFe/CTeDistribuicaoDFe.asmx")>  _
        Public ReadOnly Property SollaVia_WS_CTeDistribuicaoDFe_cte_homologacao_an_CTeDistribuicaoDFe() As String
            Get
                Return CType(Me("SollaVia_WS_CTeDistribuicaoDFe_cte_homologacao_an_CTeDistribuicaoDFe"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://www1.cte.fazenda.gov.br/CTeDistribuicaoDFe/CTeDistribuicaoDFe.asmx")>  _
        Public ReadOnly Property SollaVia_WS_CTeDistribuicaoDFe_cte_producao_an_CTeDistribuicaoDFe() As String
            Get
                Return CType(Me("SollaVia_WS_CTeDistribuicaoDFe_cte_producao_an_CTeDistribuicaoDFe"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://nfe.fazenda.sp.gov.br/cteweb/services/cteRecepcaoEvento.asmx")>  _
        Public ReadOnly Property SollaVia_WS_CTeRecepcaoEvento_cte_producao_sp_CteRecepcaoEvento() As String
            Get
                Return CType(Me("SollaVia_WS_CTeRecepcaoEvento_cte_producao_sp_CteRecepcaoEvento"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://homologacao.nfe.fazenda.sp.gov.br/cteweb/services/cteRecepcaoEvento.asmx")>  _
        Public ReadOnly Property SollaVia_WS_CTeRecepcaoEvento_cte_homologacao_sp_CteRecepcaoEvento() As String
            Get
                Return CType(Me("SollaVia_WS_CTeRecepcaoEvento_cte_homologacao_sp_CteRecepcaoEvento"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://nfe.svrs.rs.gov.br/ws/recepcaoevento/recepcaoevento4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_RecepcaoEvento4_nfe_producao_svrs_NFeRecepcaoEvento4() As String
            Get
                Return CType(Me("SollaVia_WS_RecepcaoEvento4_nfe_producao_svrs_NFeRecepcaoEvento4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://www.sefazvirtual.fazenda.gov.br/NFeRecepcaoEvento4/NFeRecepcaoEvento4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_RecepcaoEvento4_nfe_producao_svan_NFeRecepcaoEvento4() As String
            Get
                Return CType(Me("SollaVia_WS_RecepcaoEvento4_nfe_producao_svan_NFeRecepcaoEvento4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://nfe-homologacao.svrs.rs.gov.br/ws/recepcaoevento/recepcaoevento4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_RecepcaoEvento4_nfe_homologacao_svrs_NFeRecepcaoEvento4() As String
            Get
                Return CType(Me("SollaVia_WS_RecepcaoEvento4_nfe_homologacao_svrs_NFeRecepcaoEvento4"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.WebServiceUrl),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://hom.sefazvirtual.fazenda.gov.br/NFeRecepcaoEvento4/NFeRecepcaoEvento4.asmx")>  _
        Public ReadOnly Property SollaVia_WS_RecepcaoEvento4_nfe_homologacao_svan_NFeRecepcaoEvento4() As String
            Get
                Return CType(Me("SollaVia_WS_RecepcaoEvento4_nfe_homologacao_svan_NFeRecepcaoEvento4"),String)
            End Get
        End Property
    End Class
End Namespace

Namespace My
    
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.SollaVia.WS.My.MySettings
            Get
                Return Global.SollaVia.WS.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
