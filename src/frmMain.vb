' Declares the main window's state and lifecycle. The constructor publishes the instance through
' globals.mainForm and then builds the controls. Dispose releases the designer's component
' container before the base form cleans up. The fields hold start/stop buttons with status labels,
' HTTP and HTTPS port boxes, an update-file picker, a status list, a status bar with label and
' progress panels, and two timers.
#Region "Option Explicit"

Option Strict Off
Option Explicit On 

Imports System.Security.Permissions
Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports System.Threading
Imports System.ServiceProcess
Imports Microsoft.Win32
Imports Chilkat
Imports PLEngineLib
Imports System.Web.HttpUtility
Imports System.Windows.Forms.ProgressBar
Imports System.Security.Cryptography
Imports dotNetFreak.WinControls.StatusBarPanels
Imports dotNetFreak.WinControls
Imports Plexus

#End Region

#Region " System.Net.Sockets Namespace "
Imports System.Net.Sockets

#End Region

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Public strBaseURL As String
    Public pnlProgress As dotNetFreak.WinControls.StatusBarPanels.ProgressBarPanel
    Public pnlVersion As dotNetFreak.WinControls.StatusBarPanels.LabelPanel
    ''' <summary>
    ''' Starts False on every new instance; it is Public, so any code holding the form can read or
    ''' change it.
    ''' </summary>
    Public bChecking As Boolean = False

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' globals.mainForm is assigned before InitializeComponent, so anything reached while the
    ''' controls are being built already finds this instance there.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        globals.mainForm = Me
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Disposing is True only on an explicit Dispose call; on the finalizer path, managed
        ' components are left alone.
        If Disposing Then
            ' The container can be Nothing when no designer component needed it, so it is checked
            ' before use.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base form is disposed on both paths, after the components.
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers attach through Handles clauses. Public access exposes these
    ''' controls to code that reaches the form through globals.mainForm.
    ''' </summary>
    Public WithEvents cmdAbout As Button
    Public WithEvents cmdAdminLogin As Button
    Public WithEvents cmdUpdateWebsite As Button
    Public WithEvents cmdApplyUpdate As Button
    Public WithEvents cmdBrowse As Button
    Public WithEvents txtFileName As TextBox
    Public WithEvents frmUpdates As GroupBox
    Public WithEvents timer1 As System.Windows.Forms.Timer
    Public WithEvents cmdExit As Button
    Public WithEvents cmdPortSet As Button
    Public WithEvents txtPort As TextBox
    Public WithEvents cmdApacheStart As Button
    Public WithEvents lblApacheStatus As Label
    Public WithEvents frameApache As GroupBox
    Public WithEvents cmdMySQLStart As Button
    Public WithEvents lblMySQLStatus As Label
    Public WithEvents frameMySQL As GroupBox
    Public WithEvents Image1 As PictureBox
    Public WithEvents lblInstall As Label
    Public WithEvents cmdMySQLStop As Button
    Public WithEvents lblPort As Label
    Public WithEvents lblUpdateFile As Label
    Friend WithEvents mainMenu As System.Windows.Forms.MainMenu
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLanguage As System.Windows.Forms.MenuItem
    Friend WithEvents lstStatus As System.Windows.Forms.ListBox
    Friend WithEvents barStatus As dotNetFreak.WinControls.StatusBarEx
    Friend WithEvents pnlStatus As dotNetFreak.WinControls.StatusBarPanels.LabelPanel
    Public WithEvents btnSSLPort As System.Windows.Forms.Button
    Public WithEvents txtSSLPort As System.Windows.Forms.TextBox
    Friend WithEvents lblHTTP As System.Windows.Forms.Label
    Friend WithEvents lblHTTPS As System.Windows.Forms.Label
    Friend WithEvents lblAppPath As System.Windows.Forms.Label
    Public WithEvents cmdApacheStop As System.Windows.Forms.Button
    Friend WithEvents tCheckUpdate As System.Windows.Forms.Timer
#End Region


End Class
