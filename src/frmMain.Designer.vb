Option Explicit On
Option Strict On

Imports System.Threading
Imports Microsoft.Win32
Imports System.ServiceProcess
Imports dotNetFreak.WinControls

Partial Public Class frmMain
    Inherits Form

#Region " Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        Me.cmdAbout = New System.Windows.Forms.Button
        Me.cmdAdminLogin = New System.Windows.Forms.Button
        Me.cmdUpdateWebsite = New System.Windows.Forms.Button
        Me.frmUpdates = New System.Windows.Forms.GroupBox
        Me.cmdApplyUpdate = New System.Windows.Forms.Button
        Me.cmdBrowse = New System.Windows.Forms.Button
        Me.txtFileName = New System.Windows.Forms.TextBox
        Me.lblUpdateFile = New System.Windows.Forms.Label
        Me.timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.cmdExit = New System.Windows.Forms.Button
        Me.frameApache = New System.Windows.Forms.GroupBox
        Me.lblHTTPS = New System.Windows.Forms.Label
        Me.lblHTTP = New System.Windows.Forms.Label
        Me.btnSSLPort = New System.Windows.Forms.Button
        Me.txtSSLPort = New System.Windows.Forms.TextBox
        Me.cmdPortSet = New System.Windows.Forms.Button
        Me.txtPort = New System.Windows.Forms.TextBox
        Me.cmdApacheStart = New System.Windows.Forms.Button
        Me.cmdApacheStop = New System.Windows.Forms.Button
        Me.lblPort = New System.Windows.Forms.Label
        Me.lblApacheStatus = New System.Windows.Forms.Label
        Me.frameMySQL = New System.Windows.Forms.GroupBox
        Me.cmdMySQLStop = New System.Windows.Forms.Button
        Me.cmdMySQLStart = New System.Windows.Forms.Button
        Me.lblMySQLStatus = New System.Windows.Forms.Label
        Me.Image1 = New System.Windows.Forms.PictureBox
        Me.lblInstall = New System.Windows.Forms.Label
        Me.mainMenu = New System.Windows.Forms.MainMenu
        Me.mnuFile = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.mnuLanguage = New System.Windows.Forms.MenuItem
        Me.lstStatus = New System.Windows.Forms.ListBox
        Me.barStatus = New dotNetFreak.WinControls.StatusBarEx
        Me.pnlStatus = New dotNetFreak.WinControls.StatusBarPanels.LabelPanel
        Me.lblAppPath = New System.Windows.Forms.Label
        Me.tCheckUpdate = New System.Windows.Forms.Timer(Me.components)
        Me.frmUpdates.SuspendLayout()
        Me.frameApache.SuspendLayout()
        Me.frameMySQL.SuspendLayout()
        CType(Me.pnlStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdAbout
        '
        Me.cmdAbout.AccessibleDescription = resources.GetString("cmdAbout.AccessibleDescription")
        Me.cmdAbout.AccessibleName = resources.GetString("cmdAbout.AccessibleName")
        Me.cmdAbout.Anchor = CType(resources.GetObject("cmdAbout.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.cmdAbout.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAbout.BackgroundImage = CType(resources.GetObject("cmdAbout.BackgroundImage"), System.Drawing.Image)
        Me.cmdAbout.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAbout.Dock = CType(resources.GetObject("cmdAbout.Dock"), System.Windows.Forms.DockStyle)
        Me.cmdAbout.Enabled = CType(resources.GetObject("cmdAbout.Enabled"), Boolean)
        Me.cmdAbout.FlatStyle = CType(resources.GetObject("cmdAbout.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.cmdAbout.Font = CType(resources.GetObject("cmdAbout.Font"), System.Drawing.Font)
        Me.cmdAbout.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAbout.Image = CType(resources.GetObject("cmdAbout.Image"), System.Drawing.Image)
        Me.cmdAbout.ImageAlign = CType(resources.GetObject("cmdAbout.ImageAlign"), System.Drawing.ContentAlignment)
        Me.cmdAbout.ImageIndex = CType(resources.GetObject("cmdAbout.ImageIndex"), Integer)
        Me.cmdAbout.ImeMode = CType(resources.GetObject("cmdAbout.ImeMode"), System.Windows.Forms.ImeMode)
        Me.cmdAbout.Location = CType(resources.GetObject("cmdAbout.Location"), System.Drawing.Point)
        Me.cmdAbout.Name = "cmdAbout"
        Me.cmdAbout.RightToLeft = CType(resources.GetObject("cmdAbout.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.cmdAbout.Size = CType(resources.GetObject("cmdAbout.Size"), System.Drawing.Size)
        Me.cmdAbout.TabIndex = CType(resources.GetObject("cmdAbout.TabIndex"), Integer)
        Me.cmdAbout.Text = resources.GetString("cmdAbout.Text")
        Me.cmdAbout.TextAlign = CType(resources.GetObject("cmdAbout.TextAlign"), System.Drawing.ContentAlignment)
        Me.cmdAbout.Visible = CType(resources.GetObject("cmdAbout.Visible"), Boolean)
        '
        'cmdAdminLogin
        '
        Me.cmdAdminLogin.AccessibleDescription = resources.GetString("cmdAdminLogin.AccessibleDescription")
        Me.cmdAdminLogin.AccessibleName = resources.GetString("cmdAdminLogin.AccessibleName")
        Me.cmdAdminLogin.Anchor = CType(resources.GetObject("cmdAdminLogin.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.cmdAdminLogin.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAdminLogin.BackgroundImage = CType(resources.GetObject("cmdAdminLogin.BackgroundImage"), System.Drawing.Image)
        Me.cmdAdminLogin.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAdminLogin.Dock = CType(resources.GetObject("cmdAdminLogin.Dock"), System.Windows.Forms.DockStyle)
        Me.cmdAdminLogin.Enabled = CType(resources.GetObject("cmdAdminLogin.Enabled"), Boolean)
        Me.cmdAdminLogin.FlatStyle = CType(resources.GetObject("cmdAdminLogin.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.cmdAdminLogin.Font = CType(resources.GetObject("cmdAdminLogin.Font"), System.Drawing.Font)
        Me.cmdAdminLogin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAdminLogin.Image = CType(resources.GetObject("cmdAdminLogin.Image"), System.Drawing.Image)
        Me.cmdAdminLogin.ImageAlign = CType(resources.GetObject("cmdAdminLogin.ImageAlign"), System.Drawing.ContentAlignment)
        Me.cmdAdminLogin.ImageIndex = CType(resources.GetObject("cmdAdminLogin.ImageIndex"), Integer)
        Me.cmdAdminLogin.ImeMode = CType(resources.GetObject("cmdAdminLogin.ImeMode"), System.Windows.Forms.ImeMode)
        Me.cmdAdminLogin.Location = CType(resources.GetObject("cmdAdminLogin.Location"), System.Drawing.Point)
        Me.cmdAdminLogin.Name = "cmdAdminLogin"
        Me.cmdAdminLogin.RightToLeft = CType(resources.GetObject("cmdAdminLogin.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.cmdAdminLogin.Size = CType(resources.GetObject("cmdAdminLogin.Size"), System.Drawing.Size)
        Me.cmdAdminLogin.TabIndex = CType(resources.GetObject("cmdAdminLogin.TabIndex"), Integer)
        Me.cmdAdminLogin.Text = resources.GetString("cmdAdminLogin.Text")
        Me.cmdAdminLogin.TextAlign = CType(resources.GetObject("cmdAdminLogin.TextAlign"), System.Drawing.ContentAlignment)
        Me.cmdAdminLogin.Visible = CType(resources.GetObject("cmdAdminLogin.Visible"), Boolean)
        '
        'cmdUpdateWebsite
        '
        Me.cmdUpdateWebsite.AccessibleDescription = resources.GetString("cmdUpdateWebsite.AccessibleDescription")
        Me.cmdUpdateWebsite.AccessibleName = resources.GetString("cmdUpdateWebsite.AccessibleName")
        Me.cmdUpdateWebsite.Anchor = CType(resources.GetObject("cmdUpdateWebsite.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.cmdUpdateWebsite.BackColor = System.Drawing.SystemColors.Control
        Me.cmdUpdateWebsite.BackgroundImage = CType(resources.GetObject("cmdUpdateWebsite.BackgroundImage"), System.Drawing.Image)
        Me.cmdUpdateWebsite.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdUpdateWebsite.Dock = CType(resources.GetObject("cmdUpdateWebsite.Dock"), System.Windows.Forms.DockStyle)
        Me.cmdUpdateWebsite.Enabled = CType(resources.GetObject("cmdUpdateWebsite.Enabled"), Boolean)
        Me.cmdUpdateWebsite.FlatStyle = CType(resources.GetObject("cmdUpdateWebsite.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.cmdUpdateWebsite.Font = CType(resources.GetObject("cmdUpdateWebsite.Font"), System.Drawing.Font)
        Me.cmdUpdateWebsite.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdUpdateWebsite.Image = CType(resources.GetObject("cmdUpdateWebsite.Image"), System.Drawing.Image)
        Me.cmdUpdateWebsite.ImageAlign = CType(resources.GetObject("cmdUpdateWebsite.ImageAlign"), System.Drawing.ContentAlignment)
        Me.cmdUpdateWebsite.ImageIndex = CType(resources.GetObject("cmdUpdateWebsite.ImageIndex"), Integer)
        Me.cmdUpdateWebsite.ImeMode = CType(resources.GetObject("cmdUpdateWebsite.ImeMode"), System.Windows.Forms.ImeMode)
        Me.cmdUpdateWebsite.Location = CType(resources.GetObject("cmdUpdateWebsite.Location"), System.Drawing.Point)
        Me.cmdUpdateWebsite.Name = "cmdUpdateWebsite"
        Me.cmdUpdateWebsite.RightToLeft = CType(resources.GetObject("cmdUpdateWebsite.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.cmdUpdateWebsite.Size = CType(resources.GetObject("cmdUpdateWebsite.Size"), System.Drawing.Size)
        Me.cmdUpdateWebsite.TabIndex = CType(resources.GetObject("cmdUpdateWebsite.TabIndex"), Integer)
        Me.cmdUpdateWebsite.Text = resources.GetString("cmdUpdateWebsite.Text")
        Me.cmdUpdateWebsite.TextAlign = CType(resources.GetObject("cmdUpdateWebsite.TextAlign"), System.Drawing.ContentAlignment)
        Me.cmdUpdateWebsite.Visible = CType(resources.GetObject("cmdUpdateWebsite.Visible"), Boolean)
        '
        'frmUpdates
        '
        Me.frmUpdates.AccessibleDescription = resources.GetString("frmUpdates.AccessibleDescription")
        Me.frmUpdates.AccessibleName = resources.GetString("frmUpdates.AccessibleName")
        Me.frmUpdates.Anchor = CType(resources.GetObject("frmUpdates.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.frmUpdates.BackColor = System.Drawing.SystemColors.Control
        Me.frmUpdates.BackgroundImage = CType(resources.GetObject("frmUpdates.BackgroundImage"), System.Drawing.Image)
        Me.frmUpdates.Controls.Add(Me.cmdApplyUpdate)
        Me.frmUpdates.Controls.Add(Me.cmdBrowse)
        Me.frmUpdates.Controls.Add(Me.txtFileName)
        Me.frmUpdates.Controls.Add(Me.lblUpdateFile)
        Me.frmUpdates.Dock = CType(resources.GetObject("frmUpdates.Dock"), System.Windows.Forms.DockStyle)
        Me.frmUpdates.Enabled = CType(resources.GetObject("frmUpdates.Enabled"), Boolean)
        Me.frmUpdates.Font = CType(resources.GetObject("frmUpdates.Font"), System.Drawing.Font)
        Me.frmUpdates.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmUpdates.ImeMode = CType(resources.GetObject("frmUpdates.ImeMode"), System.Windows.Forms.ImeMode)
        Me.frmUpdates.Location = CType(resources.GetObject("frmUpdates.Location"), System.Drawing.Point)
        Me.frmUpdates.Name = "frmUpdates"
        Me.frmUpdates.RightToLeft = CType(resources.GetObject("frmUpdates.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.frmUpdates.Size = CType(resources.GetObject("frmUpdates.Size"), System.Drawing.Size)
        Me.frmUpdates.TabIndex = CType(resources.GetObject("frmUpdates.TabIndex"), Integer)
        Me.frmUpdates.TabStop = False
        Me.frmUpdates.Text = resources.GetString("frmUpdates.Text")
        Me.frmUpdates.Visible = CType(resources.GetObject("frmUpdates.Visible"), Boolean)
        '
        'cmdApplyUpdate
        '
        Me.cmdApplyUpdate.AccessibleDescription = resources.GetString("cmdApplyUpdate.AccessibleDescription")
        Me.cmdApplyUpdate.AccessibleName = resources.GetString("cmdApplyUpdate.AccessibleName")
        Me.cmdApplyUpdate.Anchor = CType(resources.GetObject("cmdApplyUpdate.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.cmdApplyUpdate.BackColor = System.Drawing.SystemColors.Control
        Me.cmdApplyUpdate.BackgroundImage = CType(resources.GetObject("cmdApplyUpdate.BackgroundImage"), System.Drawing.Image)
        Me.cmdApplyUpdate.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdApplyUpdate.Dock = CType(resources.GetObject("cmdApplyUpdate.Dock"), System.Windows.Forms.DockStyle)
        Me.cmdApplyUpdate.Enabled = CType(resources.GetObject("cmdApplyUpdate.Enabled"), Boolean)
        Me.cmdApplyUpdate.FlatStyle = CType(resources.GetObject("cmdApplyUpdate.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.cmdApplyUpdate.Font = CType(resources.GetObject("cmdApplyUpdate.Font"), System.Drawing.Font)
        Me.cmdApplyUpdate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdApplyUpdate.Image = CType(resources.GetObject("cmdApplyUpdate.Image"), System.Drawing.Image)
        Me.cmdApplyUpdate.ImageAlign = CType(resources.GetObject("cmdApplyUpdate.ImageAlign"), System.Drawing.ContentAlignment)
        Me.cmdApplyUpdate.ImageIndex = CType(resources.GetObject("cmdApplyUpdate.ImageIndex"), Integer)
        Me.cmdApplyUpdate.ImeMode = CType(resources.GetObject("cmdApplyUpdate.ImeMode"), System.Windows.Forms.ImeMode)
        Me.cmdApplyUpdate.Location = CType(resources.GetObject("cmdApplyUpdate.Location"), System.Drawing.Point)
        Me.cmdApplyUpdate.Name = "cmdApplyUpdate"
        Me.cmdApplyUpdate.RightToLeft = CType(resources.GetObject("cmdApplyUpdate.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.cmdApplyUpdate.Size = CType(resources.GetObject("cmdApplyUpdate.Size"), System.Drawing.Size)
        Me.cmdApplyUpdate.TabIndex = CType(resources.GetObject("cmdApplyUpdate.TabIndex"), Integer)
        Me.cmdApplyUpdate.Text = resources.GetString("cmdApplyUpdate.Text")
        Me.cmdApplyUpdate.TextAlign = CType(resources.GetObject("cmdApplyUpdate.TextAlign"), System.Drawing.ContentAlignment)
        Me.cmdApplyUpdate.Visible = CType(resources.GetObject("cmdApplyUpdate.Visible"), Boolean)
        '
        'cmdBrowse
        '
        Me.cmdBrowse.AccessibleDescription = resources.GetString("cmdBrowse.AccessibleDescription")
        Me.cmdBrowse.AccessibleName = resources.GetString("cmdBrowse.AccessibleName")
        Me.cmdBrowse.Anchor = CType(resources.GetObject("cmdBrowse.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.cmdBrowse.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBrowse.BackgroundImage = CType(resources.GetObject("cmdBrowse.BackgroundImage"), System.Drawing.Image)
        Me.cmdBrowse.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBrowse.Dock = CType(resources.GetObject("cmdBrowse.Dock"), System.Windows.Forms.DockStyle)
        Me.cmdBrowse.Enabled = CType(resources.GetObject("cmdBrowse.Enabled"), Boolean)
        Me.cmdBrowse.FlatStyle = CType(resources.GetObject("cmdBrowse.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.cmdBrowse.Font = CType(resources.GetObject("cmdBrowse.Font"), System.Drawing.Font)
        Me.cmdBrowse.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBrowse.Image = CType(resources.GetObject("cmdBrowse.Image"), System.Drawing.Image)
        Me.cmdBrowse.ImageAlign = CType(resources.GetObject("cmdBrowse.ImageAlign"), System.Drawing.ContentAlignment)
        Me.cmdBrowse.ImageIndex = CType(resources.GetObject("cmdBrowse.ImageIndex"), Integer)
        Me.cmdBrowse.ImeMode = CType(resources.GetObject("cmdBrowse.ImeMode"), System.Windows.Forms.ImeMode)
        Me.cmdBrowse.Location = CType(resources.GetObject("cmdBrowse.Location"), System.Drawing.Point)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.RightToLeft = CType(resources.GetObject("cmdBrowse.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.cmdBrowse.Size = CType(resources.GetObject("cmdBrowse.Size"), System.Drawing.Size)
        Me.cmdBrowse.TabIndex = CType(resources.GetObject("cmdBrowse.TabIndex"), Integer)
        Me.cmdBrowse.Text = resources.GetString("cmdBrowse.Text")
        Me.cmdBrowse.TextAlign = CType(resources.GetObject("cmdBrowse.TextAlign"), System.Drawing.ContentAlignment)
        Me.cmdBrowse.Visible = CType(resources.GetObject("cmdBrowse.Visible"), Boolean)
        '
        'txtFileName
        '
        Me.txtFileName.AcceptsReturn = True
        Me.txtFileName.AccessibleDescription = resources.GetString("txtFileName.AccessibleDescription")
        Me.txtFileName.AccessibleName = resources.GetString("txtFileName.AccessibleName")
        Me.txtFileName.Anchor = CType(resources.GetObject("txtFileName.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.txtFileName.AutoSize = CType(resources.GetObject("txtFileName.AutoSize"), Boolean)
        Me.txtFileName.BackColor = System.Drawing.SystemColors.Window
        Me.txtFileName.BackgroundImage = CType(resources.GetObject("txtFileName.BackgroundImage"), System.Drawing.Image)
        Me.txtFileName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFileName.Dock = CType(resources.GetObject("txtFileName.Dock"), System.Windows.Forms.DockStyle)
        Me.txtFileName.Enabled = CType(resources.GetObject("txtFileName.Enabled"), Boolean)
        Me.txtFileName.Font = CType(resources.GetObject("txtFileName.Font"), System.Drawing.Font)
        Me.txtFileName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFileName.ImeMode = CType(resources.GetObject("txtFileName.ImeMode"), System.Windows.Forms.ImeMode)
        Me.txtFileName.Location = CType(resources.GetObject("txtFileName.Location"), System.Drawing.Point)
        Me.txtFileName.MaxLength = CType(resources.GetObject("txtFileName.MaxLength"), Integer)
        Me.txtFileName.Multiline = CType(resources.GetObject("txtFileName.Multiline"), Boolean)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.PasswordChar = CType(resources.GetObject("txtFileName.PasswordChar"), Char)
        Me.txtFileName.RightToLeft = CType(resources.GetObject("txtFileName.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.txtFileName.ScrollBars = CType(resources.GetObject("txtFileName.ScrollBars"), System.Windows.Forms.ScrollBars)
        Me.txtFileName.Size = CType(resources.GetObject("txtFileName.Size"), System.Drawing.Size)
        Me.txtFileName.TabIndex = CType(resources.GetObject("txtFileName.TabIndex"), Integer)
        Me.txtFileName.Text = resources.GetString("txtFileName.Text")
        Me.txtFileName.TextAlign = CType(resources.GetObject("txtFileName.TextAlign"), System.Windows.Forms.HorizontalAlignment)
        Me.txtFileName.Visible = CType(resources.GetObject("txtFileName.Visible"), Boolean)
        Me.txtFileName.WordWrap = CType(resources.GetObject("txtFileName.WordWrap"), Boolean)
        '
        'lblUpdateFile
        '
        Me.lblUpdateFile.AccessibleDescription = resources.GetString("lblUpdateFile.AccessibleDescription")
        Me.lblUpdateFile.AccessibleName = resources.GetString("lblUpdateFile.AccessibleName")
        Me.lblUpdateFile.Anchor = CType(resources.GetObject("lblUpdateFile.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.lblUpdateFile.AutoSize = CType(resources.GetObject("lblUpdateFile.AutoSize"), Boolean)
        Me.lblUpdateFile.BackColor = System.Drawing.SystemColors.Control
        Me.lblUpdateFile.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUpdateFile.Dock = CType(resources.GetObject("lblUpdateFile.Dock"), System.Windows.Forms.DockStyle)
        Me.lblUpdateFile.Enabled = CType(resources.GetObject("lblUpdateFile.Enabled"), Boolean)
        Me.lblUpdateFile.Font = CType(resources.GetObject("lblUpdateFile.Font"), System.Drawing.Font)
        Me.lblUpdateFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUpdateFile.Image = CType(resources.GetObject("lblUpdateFile.Image"), System.Drawing.Image)
        Me.lblUpdateFile.ImageAlign = CType(resources.GetObject("lblUpdateFile.ImageAlign"), System.Drawing.ContentAlignment)
        Me.lblUpdateFile.ImageIndex = CType(resources.GetObject("lblUpdateFile.ImageIndex"), Integer)
        Me.lblUpdateFile.ImeMode = CType(resources.GetObject("lblUpdateFile.ImeMode"), System.Windows.Forms.ImeMode)
        Me.lblUpdateFile.Location = CType(resources.GetObject("lblUpdateFile.Location"), System.Drawing.Point)
        Me.lblUpdateFile.Name = "lblUpdateFile"
        Me.lblUpdateFile.RightToLeft = CType(resources.GetObject("lblUpdateFile.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.lblUpdateFile.Size = CType(resources.GetObject("lblUpdateFile.Size"), System.Drawing.Size)
        Me.lblUpdateFile.TabIndex = CType(resources.GetObject("lblUpdateFile.TabIndex"), Integer)
        Me.lblUpdateFile.Text = resources.GetString("lblUpdateFile.Text")
        Me.lblUpdateFile.TextAlign = CType(resources.GetObject("lblUpdateFile.TextAlign"), System.Drawing.ContentAlignment)
        Me.lblUpdateFile.Visible = CType(resources.GetObject("lblUpdateFile.Visible"), Boolean)
        '
        'timer1
        '
        Me.timer1.Interval = 1000
        '
        'cmdExit
        '
        Me.cmdExit.AccessibleDescription = resources.GetString("cmdExit.AccessibleDescription")
        Me.cmdExit.AccessibleName = resources.GetString("cmdExit.AccessibleName")
        Me.cmdExit.Anchor = CType(resources.GetObject("cmdExit.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.cmdExit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExit.BackgroundImage = CType(resources.GetObject("cmdExit.BackgroundImage"), System.Drawing.Image)
        Me.cmdExit.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdExit.Dock = CType(resources.GetObject("cmdExit.Dock"), System.Windows.Forms.DockStyle)
        Me.cmdExit.Enabled = CType(resources.GetObject("cmdExit.Enabled"), Boolean)
        Me.cmdExit.FlatStyle = CType(resources.GetObject("cmdExit.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.cmdExit.Font = CType(resources.GetObject("cmdExit.Font"), System.Drawing.Font)
        Me.cmdExit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdExit.Image = CType(resources.GetObject("cmdExit.Image"), System.Drawing.Image)
        Me.cmdExit.ImageAlign = CType(resources.GetObject("cmdExit.ImageAlign"), System.Drawing.ContentAlignment)
        Me.cmdExit.ImageIndex = CType(resources.GetObject("cmdExit.ImageIndex"), Integer)
        Me.cmdExit.ImeMode = CType(resources.GetObject("cmdExit.ImeMode"), System.Windows.Forms.ImeMode)
        Me.cmdExit.Location = CType(resources.GetObject("cmdExit.Location"), System.Drawing.Point)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.RightToLeft = CType(resources.GetObject("cmdExit.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.cmdExit.Size = CType(resources.GetObject("cmdExit.Size"), System.Drawing.Size)
        Me.cmdExit.TabIndex = CType(resources.GetObject("cmdExit.TabIndex"), Integer)
        Me.cmdExit.Text = resources.GetString("cmdExit.Text")
        Me.cmdExit.TextAlign = CType(resources.GetObject("cmdExit.TextAlign"), System.Drawing.ContentAlignment)
        Me.cmdExit.Visible = CType(resources.GetObject("cmdExit.Visible"), Boolean)
        '
        'frameApache
        '
        Me.frameApache.AccessibleDescription = resources.GetString("frameApache.AccessibleDescription")
        Me.frameApache.AccessibleName = resources.GetString("frameApache.AccessibleName")
        Me.frameApache.Anchor = CType(resources.GetObject("frameApache.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.frameApache.BackColor = System.Drawing.SystemColors.Control
        Me.frameApache.BackgroundImage = CType(resources.GetObject("frameApache.BackgroundImage"), System.Drawing.Image)
        Me.frameApache.Controls.Add(Me.lblHTTPS)
        Me.frameApache.Controls.Add(Me.lblHTTP)
        Me.frameApache.Controls.Add(Me.btnSSLPort)
        Me.frameApache.Controls.Add(Me.txtSSLPort)
        Me.frameApache.Controls.Add(Me.cmdPortSet)
        Me.frameApache.Controls.Add(Me.txtPort)
        Me.frameApache.Controls.Add(Me.cmdApacheStart)
        Me.frameApache.Controls.Add(Me.cmdApacheStop)
        Me.frameApache.Controls.Add(Me.lblPort)
        Me.frameApache.Controls.Add(Me.lblApacheStatus)
        Me.frameApache.Dock = CType(resources.GetObject("frameApache.Dock"), System.Windows.Forms.DockStyle)
        Me.frameApache.Enabled = CType(resources.GetObject("frameApache.Enabled"), Boolean)
        Me.frameApache.Font = CType(resources.GetObject("frameApache.Font"), System.Drawing.Font)
        Me.frameApache.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frameApache.ImeMode = CType(resources.GetObject("frameApache.ImeMode"), System.Windows.Forms.ImeMode)
        Me.frameApache.Location = CType(resources.GetObject("frameApache.Location"), System.Drawing.Point)
        Me.frameApache.Name = "frameApache"
        Me.frameApache.RightToLeft = CType(resources.GetObject("frameApache.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.frameApache.Size = CType(resources.GetObject("frameApache.Size"), System.Drawing.Size)
        Me.frameApache.TabIndex = CType(resources.GetObject("frameApache.TabIndex"), Integer)
        Me.frameApache.TabStop = False
        Me.frameApache.Text = resources.GetString("frameApache.Text")
        Me.frameApache.Visible = CType(resources.GetObject("frameApache.Visible"), Boolean)
        '
        'lblHTTPS
        '
        Me.lblHTTPS.AccessibleDescription = resources.GetString("lblHTTPS.AccessibleDescription")
        Me.lblHTTPS.AccessibleName = resources.GetString("lblHTTPS.AccessibleName")
        Me.lblHTTPS.Anchor = CType(resources.GetObject("lblHTTPS.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.lblHTTPS.AutoSize = CType(resources.GetObject("lblHTTPS.AutoSize"), Boolean)
        Me.lblHTTPS.Dock = CType(resources.GetObject("lblHTTPS.Dock"), System.Windows.Forms.DockStyle)
        Me.lblHTTPS.Enabled = CType(resources.GetObject("lblHTTPS.Enabled"), Boolean)
        Me.lblHTTPS.Font = CType(resources.GetObject("lblHTTPS.Font"), System.Drawing.Font)
        Me.lblHTTPS.Image = CType(resources.GetObject("lblHTTPS.Image"), System.Drawing.Image)
        Me.lblHTTPS.ImageAlign = CType(resources.GetObject("lblHTTPS.ImageAlign"), System.Drawing.ContentAlignment)
        Me.lblHTTPS.ImageIndex = CType(resources.GetObject("lblHTTPS.ImageIndex"), Integer)
        Me.lblHTTPS.ImeMode = CType(resources.GetObject("lblHTTPS.ImeMode"), System.Windows.Forms.ImeMode)
        Me.lblHTTPS.Location = CType(resources.GetObject("lblHTTPS.Location"), System.Drawing.Point)
        Me.lblHTTPS.Name = "lblHTTPS"
        Me.lblHTTPS.RightToLeft = CType(resources.GetObject("lblHTTPS.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.lblHTTPS.Size = CType(resources.GetObject("lblHTTPS.Size"), System.Drawing.Size)
        Me.lblHTTPS.TabIndex = CType(resources.GetObject("lblHTTPS.TabIndex"), Integer)
        Me.lblHTTPS.Text = resources.GetString("lblHTTPS.Text")
        Me.lblHTTPS.TextAlign = CType(resources.GetObject("lblHTTPS.TextAlign"), System.Drawing.ContentAlignment)
        Me.lblHTTPS.Visible = CType(resources.GetObject("lblHTTPS.Visible"), Boolean)
        '
        'lblHTTP
        '
        Me.lblHTTP.AccessibleDescription = resources.GetString("lblHTTP.AccessibleDescription")
        Me.lblHTTP.AccessibleName = resources.GetString("lblHTTP.AccessibleName")
        Me.lblHTTP.Anchor = CType(resources.GetObject("lblHTTP.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.lblHTTP.AutoSize = CType(resources.GetObject("lblHTTP.AutoSize"), Boolean)
        Me.lblHTTP.Dock = CType(resources.GetObject("lblHTTP.Dock"), System.Windows.Forms.DockStyle)
        Me.lblHTTP.Enabled = CType(resources.GetObject("lblHTTP.Enabled"), Boolean)
        Me.lblHTTP.Font = CType(resources.GetObject("lblHTTP.Font"), System.Drawing.Font)
        Me.lblHTTP.Image = CType(resources.GetObject("lblHTTP.Image"), System.Drawing.Image)
        Me.lblHTTP.ImageAlign = CType(resources.GetObject("lblHTTP.ImageAlign"), System.Drawing.ContentAlignment)
        Me.lblHTTP.ImageIndex = CType(resources.GetObject("lblHTTP.ImageIndex"), Integer)
        Me.lblHTTP.ImeMode = CType(resources.GetObject("lblHTTP.ImeMode"), System.Windows.Forms.ImeMode)
        Me.lblHTTP.Location = CType(resources.GetObject("lblHTTP.Location"), System.Drawing.Point)
        Me.lblHTTP.Name = "lblHTTP"
        Me.lblHTTP.RightToLeft = CType(resources.GetObject("lblHTTP.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.lblHTTP.Size = CType(resources.GetObject("lblHTTP.Size"), System.Drawing.Size)
        Me.lblHTTP.TabIndex = CType(resources.GetObject("lblHTTP.TabIndex"), Integer)
        Me.lblHTTP.Text = resources.GetString("lblHTTP.Text")
        Me.lblHTTP.TextAlign = CType(resources.GetObject("lblHTTP.TextAlign"), System.Drawing.ContentAlignment)
        Me.lblHTTP.Visible = CType(resources.GetObject("lblHTTP.Visible"), Boolean)
        '
        'btnSSLPort
        '
        Me.btnSSLPort.AccessibleDescription = resources.GetString("btnSSLPort.AccessibleDescription")
        Me.btnSSLPort.AccessibleName = resources.GetString("btnSSLPort.AccessibleName")
        Me.btnSSLPort.Anchor = CType(resources.GetObject("btnSSLPort.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.btnSSLPort.BackColor = System.Drawing.SystemColors.Control
        Me.btnSSLPort.BackgroundImage = CType(resources.GetObject("btnSSLPort.BackgroundImage"), System.Drawing.Image)
        Me.btnSSLPort.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnSSLPort.Dock = CType(resources.GetObject("btnSSLPort.Dock"), System.Windows.Forms.DockStyle)
        Me.btnSSLPort.Enabled = CType(resources.GetObject("btnSSLPort.Enabled"), Boolean)
        Me.btnSSLPort.FlatStyle = CType(resources.GetObject("btnSSLPort.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.btnSSLPort.Font = CType(resources.GetObject("btnSSLPort.Font"), System.Drawing.Font)
        Me.btnSSLPort.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnSSLPort.Image = CType(resources.GetObject("btnSSLPort.Image"), System.Drawing.Image)
        Me.btnSSLPort.ImageAlign = CType(resources.GetObject("btnSSLPort.ImageAlign"), System.Drawing.ContentAlignment)
        Me.btnSSLPort.ImageIndex = CType(resources.GetObject("btnSSLPort.ImageIndex"), Integer)
        Me.btnSSLPort.ImeMode = CType(resources.GetObject("btnSSLPort.ImeMode"), System.Windows.Forms.ImeMode)
        Me.btnSSLPort.Location = CType(resources.GetObject("btnSSLPort.Location"), System.Drawing.Point)
        Me.btnSSLPort.Name = "btnSSLPort"
        Me.btnSSLPort.RightToLeft = CType(resources.GetObject("btnSSLPort.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.btnSSLPort.Size = CType(resources.GetObject("btnSSLPort.Size"), System.Drawing.Size)
        Me.btnSSLPort.TabIndex = CType(resources.GetObject("btnSSLPort.TabIndex"), Integer)
        Me.btnSSLPort.Text = resources.GetString("btnSSLPort.Text")
        Me.btnSSLPort.TextAlign = CType(resources.GetObject("btnSSLPort.TextAlign"), System.Drawing.ContentAlignment)
        Me.btnSSLPort.Visible = CType(resources.GetObject("btnSSLPort.Visible"), Boolean)
        '
        'txtSSLPort
        '
        Me.txtSSLPort.AcceptsReturn = True
        Me.txtSSLPort.AccessibleDescription = resources.GetString("txtSSLPort.AccessibleDescription")
        Me.txtSSLPort.AccessibleName = resources.GetString("txtSSLPort.AccessibleName")
        Me.txtSSLPort.Anchor = CType(resources.GetObject("txtSSLPort.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.txtSSLPort.AutoSize = CType(resources.GetObject("txtSSLPort.AutoSize"), Boolean)
        Me.txtSSLPort.BackColor = System.Drawing.SystemColors.Window
        Me.txtSSLPort.BackgroundImage = CType(resources.GetObject("txtSSLPort.BackgroundImage"), System.Drawing.Image)
        Me.txtSSLPort.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSSLPort.Dock = CType(resources.GetObject("txtSSLPort.Dock"), System.Windows.Forms.DockStyle)
        Me.txtSSLPort.Enabled = CType(resources.GetObject("txtSSLPort.Enabled"), Boolean)
        Me.txtSSLPort.Font = CType(resources.GetObject("txtSSLPort.Font"), System.Drawing.Font)
        Me.txtSSLPort.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSSLPort.ImeMode = CType(resources.GetObject("txtSSLPort.ImeMode"), System.Windows.Forms.ImeMode)
        Me.txtSSLPort.Location = CType(resources.GetObject("txtSSLPort.Location"), System.Drawing.Point)
        Me.txtSSLPort.MaxLength = CType(resources.GetObject("txtSSLPort.MaxLength"), Integer)
        Me.txtSSLPort.Multiline = CType(resources.GetObject("txtSSLPort.Multiline"), Boolean)
        Me.txtSSLPort.Name = "txtSSLPort"
        Me.txtSSLPort.PasswordChar = CType(resources.GetObject("txtSSLPort.PasswordChar"), Char)
        Me.txtSSLPort.RightToLeft = CType(resources.GetObject("txtSSLPort.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.txtSSLPort.ScrollBars = CType(resources.GetObject("txtSSLPort.ScrollBars"), System.Windows.Forms.ScrollBars)
        Me.txtSSLPort.Size = CType(resources.GetObject("txtSSLPort.Size"), System.Drawing.Size)
        Me.txtSSLPort.TabIndex = CType(resources.GetObject("txtSSLPort.TabIndex"), Integer)
        Me.txtSSLPort.Text = resources.GetString("txtSSLPort.Text")
        Me.txtSSLPort.TextAlign = CType(resources.GetObject("txtSSLPort.TextAlign"), System.Windows.Forms.HorizontalAlignment)
        Me.txtSSLPort.Visible = CType(resources.GetObject("txtSSLPort.Visible"), Boolean)
        Me.txtSSLPort.WordWrap = CType(resources.GetObject("txtSSLPort.WordWrap"), Boolean)
        '
        'cmdPortSet
        '
        Me.cmdPortSet.AccessibleDescription = resources.GetString("cmdPortSet.AccessibleDescription")
        Me.cmdPortSet.AccessibleName = resources.GetString("cmdPortSet.AccessibleName")
        Me.cmdPortSet.Anchor = CType(resources.GetObject("cmdPortSet.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.cmdPortSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPortSet.BackgroundImage = CType(resources.GetObject("cmdPortSet.BackgroundImage"), System.Drawing.Image)
        Me.cmdPortSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPortSet.Dock = CType(resources.GetObject("cmdPortSet.Dock"), System.Windows.Forms.DockStyle)
        Me.cmdPortSet.Enabled = CType(resources.GetObject("cmdPortSet.Enabled"), Boolean)
        Me.cmdPortSet.FlatStyle = CType(resources.GetObject("cmdPortSet.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.cmdPortSet.Font = CType(resources.GetObject("cmdPortSet.Font"), System.Drawing.Font)
        Me.cmdPortSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPortSet.Image = CType(resources.GetObject("cmdPortSet.Image"), System.Drawing.Image)
        Me.cmdPortSet.ImageAlign = CType(resources.GetObject("cmdPortSet.ImageAlign"), System.Drawing.ContentAlignment)
        Me.cmdPortSet.ImageIndex = CType(resources.GetObject("cmdPortSet.ImageIndex"), Integer)
        Me.cmdPortSet.ImeMode = CType(resources.GetObject("cmdPortSet.ImeMode"), System.Windows.Forms.ImeMode)
        Me.cmdPortSet.Location = CType(resources.GetObject("cmdPortSet.Location"), System.Drawing.Point)
        Me.cmdPortSet.Name = "cmdPortSet"
        Me.cmdPortSet.RightToLeft = CType(resources.GetObject("cmdPortSet.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.cmdPortSet.Size = CType(resources.GetObject("cmdPortSet.Size"), System.Drawing.Size)
        Me.cmdPortSet.TabIndex = CType(resources.GetObject("cmdPortSet.TabIndex"), Integer)
        Me.cmdPortSet.Text = resources.GetString("cmdPortSet.Text")
        Me.cmdPortSet.TextAlign = CType(resources.GetObject("cmdPortSet.TextAlign"), System.Drawing.ContentAlignment)
        Me.cmdPortSet.Visible = CType(resources.GetObject("cmdPortSet.Visible"), Boolean)
        '
        'txtPort
        '
        Me.txtPort.AcceptsReturn = True
        Me.txtPort.AccessibleDescription = resources.GetString("txtPort.AccessibleDescription")
        Me.txtPort.AccessibleName = resources.GetString("txtPort.AccessibleName")
        Me.txtPort.Anchor = CType(resources.GetObject("txtPort.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.txtPort.AutoSize = CType(resources.GetObject("txtPort.AutoSize"), Boolean)
        Me.txtPort.BackColor = System.Drawing.SystemColors.Window
        Me.txtPort.BackgroundImage = CType(resources.GetObject("txtPort.BackgroundImage"), System.Drawing.Image)
        Me.txtPort.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPort.Dock = CType(resources.GetObject("txtPort.Dock"), System.Windows.Forms.DockStyle)
        Me.txtPort.Enabled = CType(resources.GetObject("txtPort.Enabled"), Boolean)
        Me.txtPort.Font = CType(resources.GetObject("txtPort.Font"), System.Drawing.Font)
        Me.txtPort.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPort.ImeMode = CType(resources.GetObject("txtPort.ImeMode"), System.Windows.Forms.ImeMode)
        Me.txtPort.Location = CType(resources.GetObject("txtPort.Location"), System.Drawing.Point)
        Me.txtPort.MaxLength = CType(resources.GetObject("txtPort.MaxLength"), Integer)
        Me.txtPort.Multiline = CType(resources.GetObject("txtPort.Multiline"), Boolean)
        Me.txtPort.Name = "txtPort"
        Me.txtPort.PasswordChar = CType(resources.GetObject("txtPort.PasswordChar"), Char)
        Me.txtPort.RightToLeft = CType(resources.GetObject("txtPort.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.txtPort.ScrollBars = CType(resources.GetObject("txtPort.ScrollBars"), System.Windows.Forms.ScrollBars)
        Me.txtPort.Size = CType(resources.GetObject("txtPort.Size"), System.Drawing.Size)
        Me.txtPort.TabIndex = CType(resources.GetObject("txtPort.TabIndex"), Integer)
        Me.txtPort.Text = resources.GetString("txtPort.Text")
        Me.txtPort.TextAlign = CType(resources.GetObject("txtPort.TextAlign"), System.Windows.Forms.HorizontalAlignment)
        Me.txtPort.Visible = CType(resources.GetObject("txtPort.Visible"), Boolean)
        Me.txtPort.WordWrap = CType(resources.GetObject("txtPort.WordWrap"), Boolean)
        '
        'cmdApacheStart
        '
        Me.cmdApacheStart.AccessibleDescription = resources.GetString("cmdApacheStart.AccessibleDescription")
        Me.cmdApacheStart.AccessibleName = resources.GetString("cmdApacheStart.AccessibleName")
        Me.cmdApacheStart.Anchor = CType(resources.GetObject("cmdApacheStart.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.cmdApacheStart.BackColor = System.Drawing.SystemColors.Control
        Me.cmdApacheStart.BackgroundImage = CType(resources.GetObject("cmdApacheStart.BackgroundImage"), System.Drawing.Image)
        Me.cmdApacheStart.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdApacheStart.Dock = CType(resources.GetObject("cmdApacheStart.Dock"), System.Windows.Forms.DockStyle)
        Me.cmdApacheStart.Enabled = CType(resources.GetObject("cmdApacheStart.Enabled"), Boolean)
        Me.cmdApacheStart.FlatStyle = CType(resources.GetObject("cmdApacheStart.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.cmdApacheStart.Font = CType(resources.GetObject("cmdApacheStart.Font"), System.Drawing.Font)
        Me.cmdApacheStart.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdApacheStart.Image = CType(resources.GetObject("cmdApacheStart.Image"), System.Drawing.Image)
        Me.cmdApacheStart.ImageAlign = CType(resources.GetObject("cmdApacheStart.ImageAlign"), System.Drawing.ContentAlignment)
        Me.cmdApacheStart.ImageIndex = CType(resources.GetObject("cmdApacheStart.ImageIndex"), Integer)
        Me.cmdApacheStart.ImeMode = CType(resources.GetObject("cmdApacheStart.ImeMode"), System.Windows.Forms.ImeMode)
        Me.cmdApacheStart.Location = CType(resources.GetObject("cmdApacheStart.Location"), System.Drawing.Point)
        Me.cmdApacheStart.Name = "cmdApacheStart"
        Me.cmdApacheStart.RightToLeft = CType(resources.GetObject("cmdApacheStart.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.cmdApacheStart.Size = CType(resources.GetObject("cmdApacheStart.Size"), System.Drawing.Size)
        Me.cmdApacheStart.TabIndex = CType(resources.GetObject("cmdApacheStart.TabIndex"), Integer)
        Me.cmdApacheStart.Text = resources.GetString("cmdApacheStart.Text")
        Me.cmdApacheStart.TextAlign = CType(resources.GetObject("cmdApacheStart.TextAlign"), System.Drawing.ContentAlignment)
        Me.cmdApacheStart.Visible = CType(resources.GetObject("cmdApacheStart.Visible"), Boolean)
        '
        'cmdApacheStop
        '
        Me.cmdApacheStop.AccessibleDescription = resources.GetString("cmdApacheStop.AccessibleDescription")
        Me.cmdApacheStop.AccessibleName = resources.GetString("cmdApacheStop.AccessibleName")
        Me.cmdApacheStop.Anchor = CType(resources.GetObject("cmdApacheStop.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.cmdApacheStop.BackColor = System.Drawing.SystemColors.Control
        Me.cmdApacheStop.BackgroundImage = CType(resources.GetObject("cmdApacheStop.BackgroundImage"), System.Drawing.Image)
        Me.cmdApacheStop.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdApacheStop.Dock = CType(resources.GetObject("cmdApacheStop.Dock"), System.Windows.Forms.DockStyle)
        Me.cmdApacheStop.Enabled = CType(resources.GetObject("cmdApacheStop.Enabled"), Boolean)
        Me.cmdApacheStop.FlatStyle = CType(resources.GetObject("cmdApacheStop.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.cmdApacheStop.Font = CType(resources.GetObject("cmdApacheStop.Font"), System.Drawing.Font)
        Me.cmdApacheStop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdApacheStop.Image = CType(resources.GetObject("cmdApacheStop.Image"), System.Drawing.Image)
        Me.cmdApacheStop.ImageAlign = CType(resources.GetObject("cmdApacheStop.ImageAlign"), System.Drawing.ContentAlignment)
        Me.cmdApacheStop.ImageIndex = CType(resources.GetObject("cmdApacheStop.ImageIndex"), Integer)
        Me.cmdApacheStop.ImeMode = CType(resources.GetObject("cmdApacheStop.ImeMode"), System.Windows.Forms.ImeMode)
        Me.cmdApacheStop.Location = CType(resources.GetObject("cmdApacheStop.Location"), System.Drawing.Point)
        Me.cmdApacheStop.Name = "cmdApacheStop"
        Me.cmdApacheStop.RightToLeft = CType(resources.GetObject("cmdApacheStop.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.cmdApacheStop.Size = CType(resources.GetObject("cmdApacheStop.Size"), System.Drawing.Size)
        Me.cmdApacheStop.TabIndex = CType(resources.GetObject("cmdApacheStop.TabIndex"), Integer)
        Me.cmdApacheStop.Text = resources.GetString("cmdApacheStop.Text")
        Me.cmdApacheStop.TextAlign = CType(resources.GetObject("cmdApacheStop.TextAlign"), System.Drawing.ContentAlignment)
        Me.cmdApacheStop.Visible = CType(resources.GetObject("cmdApacheStop.Visible"), Boolean)
        '
        'lblPort
        '
        Me.lblPort.AccessibleDescription = resources.GetString("lblPort.AccessibleDescription")
        Me.lblPort.AccessibleName = resources.GetString("lblPort.AccessibleName")
        Me.lblPort.Anchor = CType(resources.GetObject("lblPort.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.lblPort.AutoSize = CType(resources.GetObject("lblPort.AutoSize"), Boolean)
        Me.lblPort.BackColor = System.Drawing.SystemColors.Control
        Me.lblPort.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPort.Dock = CType(resources.GetObject("lblPort.Dock"), System.Windows.Forms.DockStyle)
        Me.lblPort.Enabled = CType(resources.GetObject("lblPort.Enabled"), Boolean)
        Me.lblPort.Font = CType(resources.GetObject("lblPort.Font"), System.Drawing.Font)
        Me.lblPort.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPort.Image = CType(resources.GetObject("lblPort.Image"), System.Drawing.Image)
        Me.lblPort.ImageAlign = CType(resources.GetObject("lblPort.ImageAlign"), System.Drawing.ContentAlignment)
        Me.lblPort.ImageIndex = CType(resources.GetObject("lblPort.ImageIndex"), Integer)
        Me.lblPort.ImeMode = CType(resources.GetObject("lblPort.ImeMode"), System.Windows.Forms.ImeMode)
        Me.lblPort.Location = CType(resources.GetObject("lblPort.Location"), System.Drawing.Point)
        Me.lblPort.Name = "lblPort"
        Me.lblPort.RightToLeft = CType(resources.GetObject("lblPort.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.lblPort.Size = CType(resources.GetObject("lblPort.Size"), System.Drawing.Size)
        Me.lblPort.TabIndex = CType(resources.GetObject("lblPort.TabIndex"), Integer)
        Me.lblPort.Text = resources.GetString("lblPort.Text")
        Me.lblPort.TextAlign = CType(resources.GetObject("lblPort.TextAlign"), System.Drawing.ContentAlignment)
        Me.lblPort.Visible = CType(resources.GetObject("lblPort.Visible"), Boolean)
        '
        'lblApacheStatus
        '
        Me.lblApacheStatus.AccessibleDescription = resources.GetString("lblApacheStatus.AccessibleDescription")
        Me.lblApacheStatus.AccessibleName = resources.GetString("lblApacheStatus.AccessibleName")
        Me.lblApacheStatus.Anchor = CType(resources.GetObject("lblApacheStatus.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.lblApacheStatus.AutoSize = CType(resources.GetObject("lblApacheStatus.AutoSize"), Boolean)
        Me.lblApacheStatus.BackColor = System.Drawing.SystemColors.Control
        Me.lblApacheStatus.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblApacheStatus.Dock = CType(resources.GetObject("lblApacheStatus.Dock"), System.Windows.Forms.DockStyle)
        Me.lblApacheStatus.Enabled = CType(resources.GetObject("lblApacheStatus.Enabled"), Boolean)
        Me.lblApacheStatus.Font = CType(resources.GetObject("lblApacheStatus.Font"), System.Drawing.Font)
        Me.lblApacheStatus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblApacheStatus.Image = CType(resources.GetObject("lblApacheStatus.Image"), System.Drawing.Image)
        Me.lblApacheStatus.ImageAlign = CType(resources.GetObject("lblApacheStatus.ImageAlign"), System.Drawing.ContentAlignment)
        Me.lblApacheStatus.ImageIndex = CType(resources.GetObject("lblApacheStatus.ImageIndex"), Integer)
        Me.lblApacheStatus.ImeMode = CType(resources.GetObject("lblApacheStatus.ImeMode"), System.Windows.Forms.ImeMode)
        Me.lblApacheStatus.Location = CType(resources.GetObject("lblApacheStatus.Location"), System.Drawing.Point)
        Me.lblApacheStatus.Name = "lblApacheStatus"
        Me.lblApacheStatus.RightToLeft = CType(resources.GetObject("lblApacheStatus.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.lblApacheStatus.Size = CType(resources.GetObject("lblApacheStatus.Size"), System.Drawing.Size)
        Me.lblApacheStatus.TabIndex = CType(resources.GetObject("lblApacheStatus.TabIndex"), Integer)
        Me.lblApacheStatus.Text = resources.GetString("lblApacheStatus.Text")
        Me.lblApacheStatus.TextAlign = CType(resources.GetObject("lblApacheStatus.TextAlign"), System.Drawing.ContentAlignment)
        Me.lblApacheStatus.Visible = CType(resources.GetObject("lblApacheStatus.Visible"), Boolean)
        '
        'frameMySQL
        '
        Me.frameMySQL.AccessibleDescription = resources.GetString("frameMySQL.AccessibleDescription")
        Me.frameMySQL.AccessibleName = resources.GetString("frameMySQL.AccessibleName")
        Me.frameMySQL.Anchor = CType(resources.GetObject("frameMySQL.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.frameMySQL.BackColor = System.Drawing.SystemColors.Control
        Me.frameMySQL.BackgroundImage = CType(resources.GetObject("frameMySQL.BackgroundImage"), System.Drawing.Image)
        Me.frameMySQL.Controls.Add(Me.cmdMySQLStop)
        Me.frameMySQL.Controls.Add(Me.cmdMySQLStart)
        Me.frameMySQL.Controls.Add(Me.lblMySQLStatus)
        Me.frameMySQL.Dock = CType(resources.GetObject("frameMySQL.Dock"), System.Windows.Forms.DockStyle)
        Me.frameMySQL.Enabled = CType(resources.GetObject("frameMySQL.Enabled"), Boolean)
        Me.frameMySQL.Font = CType(resources.GetObject("frameMySQL.Font"), System.Drawing.Font)
        Me.frameMySQL.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frameMySQL.ImeMode = CType(resources.GetObject("frameMySQL.ImeMode"), System.Windows.Forms.ImeMode)
        Me.frameMySQL.Location = CType(resources.GetObject("frameMySQL.Location"), System.Drawing.Point)
        Me.frameMySQL.Name = "frameMySQL"
        Me.frameMySQL.RightToLeft = CType(resources.GetObject("frameMySQL.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.frameMySQL.Size = CType(resources.GetObject("frameMySQL.Size"), System.Drawing.Size)
        Me.frameMySQL.TabIndex = CType(resources.GetObject("frameMySQL.TabIndex"), Integer)
        Me.frameMySQL.TabStop = False
        Me.frameMySQL.Text = resources.GetString("frameMySQL.Text")
        Me.frameMySQL.Visible = CType(resources.GetObject("frameMySQL.Visible"), Boolean)
        '
        'cmdMySQLStop
        '
        Me.cmdMySQLStop.AccessibleDescription = resources.GetString("cmdMySQLStop.AccessibleDescription")
        Me.cmdMySQLStop.AccessibleName = resources.GetString("cmdMySQLStop.AccessibleName")
        Me.cmdMySQLStop.Anchor = CType(resources.GetObject("cmdMySQLStop.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.cmdMySQLStop.BackColor = System.Drawing.SystemColors.Control
        Me.cmdMySQLStop.BackgroundImage = CType(resources.GetObject("cmdMySQLStop.BackgroundImage"), System.Drawing.Image)
        Me.cmdMySQLStop.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdMySQLStop.Dock = CType(resources.GetObject("cmdMySQLStop.Dock"), System.Windows.Forms.DockStyle)
        Me.cmdMySQLStop.Enabled = CType(resources.GetObject("cmdMySQLStop.Enabled"), Boolean)
        Me.cmdMySQLStop.FlatStyle = CType(resources.GetObject("cmdMySQLStop.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.cmdMySQLStop.Font = CType(resources.GetObject("cmdMySQLStop.Font"), System.Drawing.Font)
        Me.cmdMySQLStop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdMySQLStop.Image = CType(resources.GetObject("cmdMySQLStop.Image"), System.Drawing.Image)
        Me.cmdMySQLStop.ImageAlign = CType(resources.GetObject("cmdMySQLStop.ImageAlign"), System.Drawing.ContentAlignment)
        Me.cmdMySQLStop.ImageIndex = CType(resources.GetObject("cmdMySQLStop.ImageIndex"), Integer)
        Me.cmdMySQLStop.ImeMode = CType(resources.GetObject("cmdMySQLStop.ImeMode"), System.Windows.Forms.ImeMode)
        Me.cmdMySQLStop.Location = CType(resources.GetObject("cmdMySQLStop.Location"), System.Drawing.Point)
        Me.cmdMySQLStop.Name = "cmdMySQLStop"
        Me.cmdMySQLStop.RightToLeft = CType(resources.GetObject("cmdMySQLStop.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.cmdMySQLStop.Size = CType(resources.GetObject("cmdMySQLStop.Size"), System.Drawing.Size)
        Me.cmdMySQLStop.TabIndex = CType(resources.GetObject("cmdMySQLStop.TabIndex"), Integer)
        Me.cmdMySQLStop.Text = resources.GetString("cmdMySQLStop.Text")
        Me.cmdMySQLStop.TextAlign = CType(resources.GetObject("cmdMySQLStop.TextAlign"), System.Drawing.ContentAlignment)
        Me.cmdMySQLStop.Visible = CType(resources.GetObject("cmdMySQLStop.Visible"), Boolean)
        '
        'cmdMySQLStart
        '
        Me.cmdMySQLStart.AccessibleDescription = resources.GetString("cmdMySQLStart.AccessibleDescription")
        Me.cmdMySQLStart.AccessibleName = resources.GetString("cmdMySQLStart.AccessibleName")
        Me.cmdMySQLStart.Anchor = CType(resources.GetObject("cmdMySQLStart.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.cmdMySQLStart.BackColor = System.Drawing.SystemColors.Control
        Me.cmdMySQLStart.BackgroundImage = CType(resources.GetObject("cmdMySQLStart.BackgroundImage"), System.Drawing.Image)
        Me.cmdMySQLStart.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdMySQLStart.Dock = CType(resources.GetObject("cmdMySQLStart.Dock"), System.Windows.Forms.DockStyle)
        Me.cmdMySQLStart.Enabled = CType(resources.GetObject("cmdMySQLStart.Enabled"), Boolean)
        Me.cmdMySQLStart.FlatStyle = CType(resources.GetObject("cmdMySQLStart.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.cmdMySQLStart.Font = CType(resources.GetObject("cmdMySQLStart.Font"), System.Drawing.Font)
        Me.cmdMySQLStart.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdMySQLStart.Image = CType(resources.GetObject("cmdMySQLStart.Image"), System.Drawing.Image)
        Me.cmdMySQLStart.ImageAlign = CType(resources.GetObject("cmdMySQLStart.ImageAlign"), System.Drawing.ContentAlignment)
        Me.cmdMySQLStart.ImageIndex = CType(resources.GetObject("cmdMySQLStart.ImageIndex"), Integer)
        Me.cmdMySQLStart.ImeMode = CType(resources.GetObject("cmdMySQLStart.ImeMode"), System.Windows.Forms.ImeMode)
        Me.cmdMySQLStart.Location = CType(resources.GetObject("cmdMySQLStart.Location"), System.Drawing.Point)
        Me.cmdMySQLStart.Name = "cmdMySQLStart"
        Me.cmdMySQLStart.RightToLeft = CType(resources.GetObject("cmdMySQLStart.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.cmdMySQLStart.Size = CType(resources.GetObject("cmdMySQLStart.Size"), System.Drawing.Size)
        Me.cmdMySQLStart.TabIndex = CType(resources.GetObject("cmdMySQLStart.TabIndex"), Integer)
        Me.cmdMySQLStart.Text = resources.GetString("cmdMySQLStart.Text")
        Me.cmdMySQLStart.TextAlign = CType(resources.GetObject("cmdMySQLStart.TextAlign"), System.Drawing.ContentAlignment)
        Me.cmdMySQLStart.Visible = CType(resources.GetObject("cmdMySQLStart.Visible"), Boolean)
        '
        'lblMySQLStatus
        '
        Me.lblMySQLStatus.AccessibleDescription = resources.GetString("lblMySQLStatus.AccessibleDescription")
        Me.lblMySQLStatus.AccessibleName = resources.GetString("lblMySQLStatus.AccessibleName")
        Me.lblMySQLStatus.Anchor = CType(resources.GetObject("lblMySQLStatus.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.lblMySQLStatus.AutoSize = CType(resources.GetObject("lblMySQLStatus.AutoSize"), Boolean)
        Me.lblMySQLStatus.BackColor = System.Drawing.SystemColors.Control
        Me.lblMySQLStatus.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMySQLStatus.Dock = CType(resources.GetObject("lblMySQLStatus.Dock"), System.Windows.Forms.DockStyle)
        Me.lblMySQLStatus.Enabled = CType(resources.GetObject("lblMySQLStatus.Enabled"), Boolean)
        Me.lblMySQLStatus.Font = CType(resources.GetObject("lblMySQLStatus.Font"), System.Drawing.Font)
        Me.lblMySQLStatus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMySQLStatus.Image = CType(resources.GetObject("lblMySQLStatus.Image"), System.Drawing.Image)
        Me.lblMySQLStatus.ImageAlign = CType(resources.GetObject("lblMySQLStatus.ImageAlign"), System.Drawing.ContentAlignment)
        Me.lblMySQLStatus.ImageIndex = CType(resources.GetObject("lblMySQLStatus.ImageIndex"), Integer)
        Me.lblMySQLStatus.ImeMode = CType(resources.GetObject("lblMySQLStatus.ImeMode"), System.Windows.Forms.ImeMode)
        Me.lblMySQLStatus.Location = CType(resources.GetObject("lblMySQLStatus.Location"), System.Drawing.Point)
        Me.lblMySQLStatus.Name = "lblMySQLStatus"
        Me.lblMySQLStatus.RightToLeft = CType(resources.GetObject("lblMySQLStatus.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.lblMySQLStatus.Size = CType(resources.GetObject("lblMySQLStatus.Size"), System.Drawing.Size)
        Me.lblMySQLStatus.TabIndex = CType(resources.GetObject("lblMySQLStatus.TabIndex"), Integer)
        Me.lblMySQLStatus.Text = resources.GetString("lblMySQLStatus.Text")
        Me.lblMySQLStatus.TextAlign = CType(resources.GetObject("lblMySQLStatus.TextAlign"), System.Drawing.ContentAlignment)
        Me.lblMySQLStatus.Visible = CType(resources.GetObject("lblMySQLStatus.Visible"), Boolean)
        '
        'Image1
        '
        Me.Image1.AccessibleDescription = resources.GetString("Image1.AccessibleDescription")
        Me.Image1.AccessibleName = resources.GetString("Image1.AccessibleName")
        Me.Image1.Anchor = CType(resources.GetObject("Image1.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.Image1.BackColor = System.Drawing.Color.Transparent
        Me.Image1.BackgroundImage = CType(resources.GetObject("Image1.BackgroundImage"), System.Drawing.Image)
        Me.Image1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image1.Dock = CType(resources.GetObject("Image1.Dock"), System.Windows.Forms.DockStyle)
        Me.Image1.Enabled = CType(resources.GetObject("Image1.Enabled"), Boolean)
        Me.Image1.Font = CType(resources.GetObject("Image1.Font"), System.Drawing.Font)
        Me.Image1.Image = CType(resources.GetObject("Image1.Image"), System.Drawing.Image)
        Me.Image1.ImeMode = CType(resources.GetObject("Image1.ImeMode"), System.Windows.Forms.ImeMode)
        Me.Image1.Location = CType(resources.GetObject("Image1.Location"), System.Drawing.Point)
        Me.Image1.Name = "Image1"
        Me.Image1.RightToLeft = CType(resources.GetObject("Image1.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.Image1.Size = CType(resources.GetObject("Image1.Size"), System.Drawing.Size)
        Me.Image1.SizeMode = CType(resources.GetObject("Image1.SizeMode"), System.Windows.Forms.PictureBoxSizeMode)
        Me.Image1.TabIndex = CType(resources.GetObject("Image1.TabIndex"), Integer)
        Me.Image1.TabStop = False
        Me.Image1.Text = resources.GetString("Image1.Text")
        Me.Image1.Visible = CType(resources.GetObject("Image1.Visible"), Boolean)
        '
        'lblInstall
        '
        Me.lblInstall.AccessibleDescription = resources.GetString("lblInstall.AccessibleDescription")
        Me.lblInstall.AccessibleName = resources.GetString("lblInstall.AccessibleName")
        Me.lblInstall.Anchor = CType(resources.GetObject("lblInstall.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.lblInstall.AutoSize = CType(resources.GetObject("lblInstall.AutoSize"), Boolean)
        Me.lblInstall.BackColor = System.Drawing.SystemColors.Control
        Me.lblInstall.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInstall.Dock = CType(resources.GetObject("lblInstall.Dock"), System.Windows.Forms.DockStyle)
        Me.lblInstall.Enabled = CType(resources.GetObject("lblInstall.Enabled"), Boolean)
        Me.lblInstall.Font = CType(resources.GetObject("lblInstall.Font"), System.Drawing.Font)
        Me.lblInstall.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInstall.Image = CType(resources.GetObject("lblInstall.Image"), System.Drawing.Image)
        Me.lblInstall.ImageAlign = CType(resources.GetObject("lblInstall.ImageAlign"), System.Drawing.ContentAlignment)
        Me.lblInstall.ImageIndex = CType(resources.GetObject("lblInstall.ImageIndex"), Integer)
        Me.lblInstall.ImeMode = CType(resources.GetObject("lblInstall.ImeMode"), System.Windows.Forms.ImeMode)
        Me.lblInstall.Location = CType(resources.GetObject("lblInstall.Location"), System.Drawing.Point)
        Me.lblInstall.Name = "lblInstall"
        Me.lblInstall.RightToLeft = CType(resources.GetObject("lblInstall.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.lblInstall.Size = CType(resources.GetObject("lblInstall.Size"), System.Drawing.Size)
        Me.lblInstall.TabIndex = CType(resources.GetObject("lblInstall.TabIndex"), Integer)
        Me.lblInstall.Text = resources.GetString("lblInstall.Text")
        Me.lblInstall.TextAlign = CType(resources.GetObject("lblInstall.TextAlign"), System.Drawing.ContentAlignment)
        Me.lblInstall.Visible = CType(resources.GetObject("lblInstall.Visible"), Boolean)
        '
        'mainMenu
        '
        Me.mainMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuLanguage})
        Me.mainMenu.RightToLeft = CType(resources.GetObject("mainMenu.RightToLeft"), System.Windows.Forms.RightToLeft)
        '
        'mnuFile
        '
        Me.mnuFile.Enabled = CType(resources.GetObject("mnuFile.Enabled"), Boolean)
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuExit})
        Me.mnuFile.Shortcut = CType(resources.GetObject("mnuFile.Shortcut"), System.Windows.Forms.Shortcut)
        Me.mnuFile.ShowShortcut = CType(resources.GetObject("mnuFile.ShowShortcut"), Boolean)
        Me.mnuFile.Text = resources.GetString("mnuFile.Text")
        Me.mnuFile.Visible = CType(resources.GetObject("mnuFile.Visible"), Boolean)
        '
        'mnuExit
        '
        Me.mnuExit.Enabled = CType(resources.GetObject("mnuExit.Enabled"), Boolean)
        Me.mnuExit.Index = 0
        Me.mnuExit.Shortcut = CType(resources.GetObject("mnuExit.Shortcut"), System.Windows.Forms.Shortcut)
        Me.mnuExit.ShowShortcut = CType(resources.GetObject("mnuExit.ShowShortcut"), Boolean)
        Me.mnuExit.Text = resources.GetString("mnuExit.Text")
        Me.mnuExit.Visible = CType(resources.GetObject("mnuExit.Visible"), Boolean)
        '
        'mnuLanguage
        '
        Me.mnuLanguage.Enabled = CType(resources.GetObject("mnuLanguage.Enabled"), Boolean)
        Me.mnuLanguage.Index = 1
        Me.mnuLanguage.Shortcut = CType(resources.GetObject("mnuLanguage.Shortcut"), System.Windows.Forms.Shortcut)
        Me.mnuLanguage.ShowShortcut = CType(resources.GetObject("mnuLanguage.ShowShortcut"), Boolean)
        Me.mnuLanguage.Text = resources.GetString("mnuLanguage.Text")
        Me.mnuLanguage.Visible = CType(resources.GetObject("mnuLanguage.Visible"), Boolean)
        '
        'lstStatus
        '
        Me.lstStatus.AccessibleDescription = resources.GetString("lstStatus.AccessibleDescription")
        Me.lstStatus.AccessibleName = resources.GetString("lstStatus.AccessibleName")
        Me.lstStatus.Anchor = CType(resources.GetObject("lstStatus.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.lstStatus.BackgroundImage = CType(resources.GetObject("lstStatus.BackgroundImage"), System.Drawing.Image)
        Me.lstStatus.ColumnWidth = CType(resources.GetObject("lstStatus.ColumnWidth"), Integer)
        Me.lstStatus.Dock = CType(resources.GetObject("lstStatus.Dock"), System.Windows.Forms.DockStyle)
        Me.lstStatus.Enabled = CType(resources.GetObject("lstStatus.Enabled"), Boolean)
        Me.lstStatus.Font = CType(resources.GetObject("lstStatus.Font"), System.Drawing.Font)
        Me.lstStatus.HorizontalExtent = CType(resources.GetObject("lstStatus.HorizontalExtent"), Integer)
        Me.lstStatus.HorizontalScrollbar = CType(resources.GetObject("lstStatus.HorizontalScrollbar"), Boolean)
        Me.lstStatus.ImeMode = CType(resources.GetObject("lstStatus.ImeMode"), System.Windows.Forms.ImeMode)
        Me.lstStatus.IntegralHeight = CType(resources.GetObject("lstStatus.IntegralHeight"), Boolean)
        Me.lstStatus.ItemHeight = CType(resources.GetObject("lstStatus.ItemHeight"), Integer)
        Me.lstStatus.Location = CType(resources.GetObject("lstStatus.Location"), System.Drawing.Point)
        Me.lstStatus.Name = "lstStatus"
        Me.lstStatus.RightToLeft = CType(resources.GetObject("lstStatus.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.lstStatus.ScrollAlwaysVisible = CType(resources.GetObject("lstStatus.ScrollAlwaysVisible"), Boolean)
        Me.lstStatus.Size = CType(resources.GetObject("lstStatus.Size"), System.Drawing.Size)
        Me.lstStatus.TabIndex = CType(resources.GetObject("lstStatus.TabIndex"), Integer)
        Me.lstStatus.UseTabStops = False
        Me.lstStatus.Visible = CType(resources.GetObject("lstStatus.Visible"), Boolean)
        '
        'barStatus
        '
        Me.barStatus.AccessibleDescription = resources.GetString("barStatus.AccessibleDescription")
        Me.barStatus.AccessibleName = resources.GetString("barStatus.AccessibleName")
        Me.barStatus.Anchor = CType(resources.GetObject("barStatus.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.barStatus.BackgroundImage = CType(resources.GetObject("barStatus.BackgroundImage"), System.Drawing.Image)
        Me.barStatus.BorderColor = System.Drawing.SystemColors.ControlDark
        Me.barStatus.Dock = CType(resources.GetObject("barStatus.Dock"), System.Windows.Forms.DockStyle)
        Me.barStatus.Enabled = CType(resources.GetObject("barStatus.Enabled"), Boolean)
        Me.barStatus.Font = CType(resources.GetObject("barStatus.Font"), System.Drawing.Font)
        Me.barStatus.GripperColor = System.Drawing.SystemColors.Control
        Me.barStatus.ImeMode = CType(resources.GetObject("barStatus.ImeMode"), System.Windows.Forms.ImeMode)
        Me.barStatus.Location = CType(resources.GetObject("barStatus.Location"), System.Drawing.Point)
        Me.barStatus.Name = "barStatus"
        Me.barStatus.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.pnlStatus})
        Me.barStatus.Renderer = CType(resources.GetObject("barStatus.Renderer"), dotNetFreak.WinControls.StatusBarRenderers.IStatusBarExRenderer)
        Me.barStatus.RightToLeft = CType(resources.GetObject("barStatus.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.barStatus.ShowPanels = True
        Me.barStatus.Size = CType(resources.GetObject("barStatus.Size"), System.Drawing.Size)
        Me.barStatus.SizingGrip = False
        Me.barStatus.TabIndex = CType(resources.GetObject("barStatus.TabIndex"), Integer)
        Me.barStatus.Text = resources.GetString("barStatus.Text")
        Me.barStatus.Visible = CType(resources.GetObject("barStatus.Visible"), Boolean)
        '
        'pnlStatus
        '
        Me.pnlStatus.Alignment = CType(resources.GetObject("pnlStatus.Alignment"), System.Windows.Forms.HorizontalAlignment)
        Me.pnlStatus.BackColor = System.Drawing.SystemColors.Control
        Me.pnlStatus.BorderColor = System.Drawing.SystemColors.ControlDark
        Me.pnlStatus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlStatus.Icon = CType(resources.GetObject("pnlStatus.Icon"), System.Drawing.Icon)
        Me.pnlStatus.MinWidth = CType(resources.GetObject("pnlStatus.MinWidth"), Integer)
        Me.pnlStatus.Text = resources.GetString("pnlStatus.Text")
        Me.pnlStatus.ToolTipText = resources.GetString("pnlStatus.ToolTipText")
        Me.pnlStatus.Width = CType(resources.GetObject("pnlStatus.Width"), Integer)
        '
        'lblAppPath
        '
        Me.lblAppPath.AccessibleDescription = resources.GetString("lblAppPath.AccessibleDescription")
        Me.lblAppPath.AccessibleName = resources.GetString("lblAppPath.AccessibleName")
        Me.lblAppPath.Anchor = CType(resources.GetObject("lblAppPath.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.lblAppPath.AutoSize = CType(resources.GetObject("lblAppPath.AutoSize"), Boolean)
        Me.lblAppPath.Dock = CType(resources.GetObject("lblAppPath.Dock"), System.Windows.Forms.DockStyle)
        Me.lblAppPath.Enabled = CType(resources.GetObject("lblAppPath.Enabled"), Boolean)
        Me.lblAppPath.Font = CType(resources.GetObject("lblAppPath.Font"), System.Drawing.Font)
        Me.lblAppPath.Image = CType(resources.GetObject("lblAppPath.Image"), System.Drawing.Image)
        Me.lblAppPath.ImageAlign = CType(resources.GetObject("lblAppPath.ImageAlign"), System.Drawing.ContentAlignment)
        Me.lblAppPath.ImageIndex = CType(resources.GetObject("lblAppPath.ImageIndex"), Integer)
        Me.lblAppPath.ImeMode = CType(resources.GetObject("lblAppPath.ImeMode"), System.Windows.Forms.ImeMode)
        Me.lblAppPath.Location = CType(resources.GetObject("lblAppPath.Location"), System.Drawing.Point)
        Me.lblAppPath.Name = "lblAppPath"
        Me.lblAppPath.RightToLeft = CType(resources.GetObject("lblAppPath.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.lblAppPath.Size = CType(resources.GetObject("lblAppPath.Size"), System.Drawing.Size)
        Me.lblAppPath.TabIndex = CType(resources.GetObject("lblAppPath.TabIndex"), Integer)
        Me.lblAppPath.Text = resources.GetString("lblAppPath.Text")
        Me.lblAppPath.TextAlign = CType(resources.GetObject("lblAppPath.TextAlign"), System.Drawing.ContentAlignment)
        Me.lblAppPath.Visible = CType(resources.GetObject("lblAppPath.Visible"), Boolean)
        '
        'tCheckUpdate
        '
        Me.tCheckUpdate.Interval = 14400000
        '
        'frmMain
        '
        Me.AccessibleDescription = resources.GetString("$this.AccessibleDescription")
        Me.AccessibleName = resources.GetString("$this.AccessibleName")
        Me.AutoScaleBaseSize = CType(resources.GetObject("$this.AutoScaleBaseSize"), System.Drawing.Size)
        Me.AutoScroll = CType(resources.GetObject("$this.AutoScroll"), Boolean)
        Me.AutoScrollMargin = CType(resources.GetObject("$this.AutoScrollMargin"), System.Drawing.Size)
        Me.AutoScrollMinSize = CType(resources.GetObject("$this.AutoScrollMinSize"), System.Drawing.Size)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = CType(resources.GetObject("$this.ClientSize"), System.Drawing.Size)
        Me.Controls.Add(Me.lstStatus)
        Me.Controls.Add(Me.lblAppPath)
        Me.Controls.Add(Me.lblInstall)
        Me.Controls.Add(Me.barStatus)
        Me.Controls.Add(Me.cmdAbout)
        Me.Controls.Add(Me.cmdAdminLogin)
        Me.Controls.Add(Me.cmdUpdateWebsite)
        Me.Controls.Add(Me.frmUpdates)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.frameApache)
        Me.Controls.Add(Me.frameMySQL)
        Me.Controls.Add(Me.Image1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Enabled = CType(resources.GetObject("$this.Enabled"), Boolean)
        Me.Font = CType(resources.GetObject("$this.Font"), System.Drawing.Font)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.ImeMode = CType(resources.GetObject("$this.ImeMode"), System.Windows.Forms.ImeMode)
        Me.Location = CType(resources.GetObject("$this.Location"), System.Drawing.Point)
        Me.MaximizeBox = False
        Me.MaximumSize = CType(resources.GetObject("$this.MaximumSize"), System.Drawing.Size)
        Me.Menu = Me.mainMenu
        Me.MinimizeBox = False
        Me.MinimumSize = CType(resources.GetObject("$this.MinimumSize"), System.Drawing.Size)
        Me.Name = "frmMain"
        Me.RightToLeft = CType(resources.GetObject("$this.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.StartPosition = CType(resources.GetObject("$this.StartPosition"), System.Windows.Forms.FormStartPosition)
        Me.Text = resources.GetString("$this.Text")
        Me.frmUpdates.ResumeLayout(False)
        Me.frameApache.ResumeLayout(False)
        Me.frameMySQL.ResumeLayout(False)
        CType(Me.pnlStatus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
