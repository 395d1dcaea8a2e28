' Declares the controls and state of a Windows Forms window that has a menu and a toolbar, a
' background worker, a monitoring grid, and log tabs for success and error entries. Each log tab
' has a date picker and a grid. The constructor builds every designer control through
' InitializeComponent. Dispose then releases the component container and the notify icon before
' handing off to the base form.
Imports System.Net.Mail
Imports System.Threading.Thread
Imports SollaVia.BLL
Imports SollaVia.Modelos
Imports DevExpress
Imports System.Xml.Serialization
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MonitorNfe
    Inherits System.Windows.Forms.Form

    'Requerido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Menu items mirror the toolbar buttons declared below by name, for example mnuPararServico
    ''' and tsbPararServico. WithEvents lets handlers attach to either one through Handles clauses.
    ''' </summary>
    Friend WithEvents mnuMonitorNFe As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPararServico As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuIniciarServico As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuConfigurarDiretorio As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuConfigurarServidor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSair As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Declared WithEvents so its DoWork, ProgressChanged and RunWorkerCompleted events can be
    ''' wired with Handles clauses instead of AddHandler.
    ''' </summary>
    Friend WithEvents Gerenciadorbw As System.ComponentModel.BackgroundWorker
    Friend WithEvents menuToolStrip As ToolStrip
    Friend WithEvents tsbMonitorNFe As ToolStripButton
    Friend WithEvents tsbPararServico As ToolStripButton
    Friend WithEvents tsbIniciarServico As ToolStripButton
    Friend WithEvents tsbSeparador1 As ToolStripSeparator
    Friend WithEvents tsbConfigurarDiretorio As ToolStripButton
    Friend WithEvents tsbConfigurarServidor As ToolStripButton
    Friend WithEvents tsbSeparador2 As ToolStripSeparator
    Friend WithEvents tsbSair As ToolStripButton
    Friend WithEvents tsbConfigurarCertificado As ToolStripButton
    Friend WithEvents mnuConfigurarCertificado As ToolStripMenuItem
    Friend WithEvents tsbConfigurarComunicacao As ToolStripButton
    Friend WithEvents mnuConfigurarComunicacao As ToolStripMenuItem
    Friend WithEvents monitorTabControl As TabControl
    Friend WithEvents monitorTabPage As TabPage
    Friend WithEvents logTabPage As TabPage
    ''' <summary>
    ''' This tab control sits inside logTabPage and separates success entries from error entries,
    ''' each filtered by its own date picker.
    ''' </summary>
    Friend WithEvents logTabControl As TabControl
    Friend WithEvents sucessoTabPage As TabPage
    Friend WithEvents logsucessoDateTimePicker As DateTimePicker
    Friend WithEvents logsucessoLabel As Label
    Friend WithEvents sucessoDataGridView As DataGridView
    Friend WithEvents erroTabPage As TabPage
    Friend WithEvents logerroDateTimePicker As DateTimePicker
    Friend WithEvents logerroLabel As Label
    Friend WithEvents erroDataGridView As DataGridView
    Friend WithEvents monitoramentoDataGridView As DataGridView
    Friend WithEvents gridImageList As ImageList
    Friend WithEvents tsbSobre As ToolStripButton
    Friend WithEvents mnuSobre As ToolStripMenuItem
    Friend WithEvents tsbVisualizaDanfe As ToolStripButton
    Friend WithEvents tsbSeparador3 As ToolStripSeparator
    Friend WithEvents mnuVisualizaDanfe As ToolStripMenuItem
    Friend WithEvents mnuSep3 As ToolStripSeparator
    Friend WithEvents mnuConfigurarNotificacao As ToolStripMenuItem
    Friend WithEvents mnuConfigurarEmail As ToolStripMenuItem
    Friend WithEvents tsbConfigurarNotificacao As ToolStripButton
    Friend WithEvents tsbConfigurarEmail As ToolStripButton

    ''' <summary>
    ''' Both flags start False, so a new form is neither allowed to close nor marked as running
    ''' until code sets them.
    ''' </summary>
    Private blnPodeFechar As Boolean = False
    Private Monitoramento As MonitoramentoInfo
    Private blnEmExecucao As Boolean = False
    ''' <summary>
    ''' Created by the field initializer, so it exists before the constructor body calls
    ''' InitializeComponent.
    ''' </summary>
    Private menuNfex As New ContextMenuStrip

    ''' <summary>
    ''' InitializeComponent must run before any control field is touched, because it is what assigns
    ''' them.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally runs the base form's cleanup even if releasing the components throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
                ' The notify icon is released inside the same check, so it is skipped when
                ' disposing is False or components is Nothing.
                msgNotifyIcon.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
