' Event handlers and helpers for the main configuration window, which starts and stops the local
' web server and database services, applies update files, rewrites the web server's listen port
' and switches the interface language. A timer tick polls both service states, relabels the status
' fields and enables each start/stop button and the admin login to match. Every handler that
' drives a service stops that timer first and restarts it afterwards, so the tick cannot overwrite
' its "starting" or "stopping" text while the blocking call runs. All visible text comes from the
' language lookup by key, so the load handler sets up the language engine before filling any
' caption. A shared busy flag, set around a manual update, makes the closing handler refuse to
' close.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the About message from localized strings and the running assembly's product version,
    ''' separated by carriage returns.
    ''' </summary>
    Private Sub cmdAbout_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAbout.Click
        Dim sVer As String = Application.ProductVersion
        MsgBox(clsLanguageInterface.GetListItem("27df5168-a895-4837-b0d9-b00f44ea8ce7") & vbCr & "v" & sVer & vbCr & vbCr & "(c) 2004-2006 Fabrikam Software" & vbCr & clsLanguageInterface.GetListItem("71a3a3cc-b17b-4a77-87b7-45fb3f4af31e"), MsgBoxStyle.Information, clsLanguageInterface.GetListItem("18d58cb7-e246-4887-87ec-72e72367828d"))
    End Sub

    Private Sub cmdAdminLogin_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAdminLogin.Click

        ' if SSL is enabled, see if the port is alive

        Dim bSSLOn = False

        ' The HTTPS port is probed only when the SSL component is present; otherwise bSSLOn stays
        ' False and the plain HTTP login is used.
        If General.bSSLPresent Then
            ' check if SSL is active or not
            Try

                Dim reader As System.Net.WebClient
                Dim responseData As String
                reader = New System.Net.WebClient
                ' The body is decoded as ASCII and must equal "On" exactly, so a reply such as
                ' "On" followed by a newline counts as off, as does any WebException such as a
                ' refused connection.
                responseData = System.Text.Encoding.ASCII.GetString(reader.DownloadData("https://" & General.sServerName & ":" & General.sSSLPort & "/ServerCheck.php"))
                If responseData = "On" Then
                    bSSLOn = True
                Else
                    bSSLOn = False
                End If
            Catch ex As System.Net.WebException
                ' failed if SSL is not active
                bSSLOn = False
            End Try

            ' see if we should direct the user to the SSL login screen
        End If
        ' The HTTPS URL uses the configured server name and SSL port, while the fallback goes to
        ' localhost on the active HTTP port; both carry the current language and country ids as
        ' lid and cid, e.g. lid=eng&cid=us.
        If bSSLOn Then
            OpenBrowser("https://" & General.sServerName & ":" & General.sSSLPort & "/adminLogin.php?lid=" & clsLanguageInterface.CurrentLanguageID & "&cid=" & clsLanguageInterface.CurrentCountryID)
        Else
            OpenBrowser("http://localhost:" & General.activePort & "/adminLogin.php?lid=" & clsLanguageInterface.CurrentLanguageID & "&cid=" & clsLanguageInterface.CurrentCountryID)
        End If

    End Sub

    Private Sub cmdApacheStart_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdApacheStart.Click
        ' Polling is paused so the tick cannot replace the "starting" text while
        ' StartApacheAndWait blocks the UI thread.
        timer1.Stop()
        lblApacheStatus.Text = clsLanguageInterface.GetListItem("2516cf3e-e93c-4a4a-b999-41aac7e6cf91") ' starting...
        ' Pumps pending messages so the new label text is painted before the blocking call.
        Application.DoEvents()
        Try
            StartApacheAndWait()
        Catch ex As Exception
            MessageBox.Show(clsLanguageInterface.GetListItem("86189e1d-8455-4d02-bd09-f034ff1549e9"), clsLanguageInterface.GetListItem("fec5bac2-e997-4b1e-826a-86a661537460"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            'Unable to start Apache
        End Try
        ' The timer is restarted whether the start succeeded or failed, so the next tick shows the
        ' real service state.
        timer1.Start()
    End Sub

    Private Sub cmdApacheStop_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdApacheStop.Click
        timer1.Stop() 'Stopping timer so lblApacheStatus doesn't get reset to "Stopped"
        lblApacheStatus.Text = clsLanguageInterface.GetListItem("e63edc4a-57c2-4d85-990a-6f7585af6e73") ' stopping...
        Application.DoEvents()
        Try
            StopApacheAndWait()
        Catch ex As Exception
            MessageBox.Show(clsLanguageInterface.GetListItem("508593f8-e25e-4246-babe-268f401a3928"), clsLanguageInterface.GetListItem("fec5bac2-e997-4b1e-826a-86a661537460"), MessageBoxButtons.OK, MessageBoxIcon.Error) 'Unable to stop Apache
        End Try
        timer1.Start()
    End Sub

    ''' <summary>
    ''' Swaps the version panel for a progress panel and sets bBusy, which makes frmMain_Closing
    ''' cancel any close while Updates.CheckFile processes the chosen file.
    ''' </summary>
    Private Sub cmdApplyUpdate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdApplyUpdate.Click
        timer1.Stop()
        AddProgressBarPanel()
        bBusy = True
        Updates.CheckFile(txtFileName.Text, Updates.UpgradeType.Manual, "")
        bBusy = False
        ' Puts the version panel back and rewrites its build text in the current language.
        AddServerVersionPanel()
        UpdateVersionPanel(clsLanguageInterface.GetListItem("3005babf-3f10-4413-a493-f8b73323bb50") & " " & thisVersionAndBuild)
        timer1.Start()
    End Sub

    Private Sub cmdBrowse_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBrowse.Click
        Dim openFN As New OpenFileDialog

        ' Filter entries are description|pattern pairs: the first limits the list to .tupd files,
        ' the second shows every file.
        openFN.Filter = clsLanguageInterface.GetListItem("e2992a08-1a33-4458-83a8-72d9e5650e8e") & " (*.tupd)|*.tupd|" & "All Files (*.*)|*.*"
        openFN.Title = clsLanguageInterface.GetListItem("2a86777d-03ff-457f-816d-fbbf86d1a28a") ' "Select an Update file"
        Try
            If openFN.ShowDialog() = DialogResult.OK Then
                ' Setting the text raises txtFileName_TextChanged, which enables Apply Update only
                ' for an existing file.
                txtFileName.Text = openFN.FileName
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same pattern as the web server start: pause polling, show "starting", block
    ''' until done, report failure, resume polling.
    ''' </summary>
    Private Sub cmdMySQLStart_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMySQLStart.Click
        timer1.Stop()
        lblMySQLStatus.Text = clsLanguageInterface.GetListItem("2516cf3e-e93c-4a4a-b999-41aac7e6cf91")
        Application.DoEvents()
        Try
            StartMySQLAndWait()
        Catch ex As Exception
            MessageBox.Show(clsLanguageInterface.GetListItem("610d5bef-743d-434b-a7b3-3848aeeb1d79"), clsLanguageInterface.GetListItem("fec5bac2-e997-4b1e-826a-86a661537460"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        timer1.Start()
    End Sub

    Private Sub cmdPortSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPortSet.Click
        Dim FileW As String
        Dim Start As Integer
        Dim Finish As Integer
        Dim sStatus


        ' Val reads only the leading number, so "8080abc" counts as 8080 and an empty box gives 0,
        ' which fails the 1025 to 32767 range.
        If Val(txtPort.Text) >= 1025 And Val(txtPort.Text) <= 32767 Then
            FileW = loadString(basePath & "\Apache2\conf\httpd.conf")
            ' Searching for a line feed followed by "Listen" finds the first directive that starts
            ' a line; Start points at that line feed.
            Start = InStr(FileW, vbLf & "Listen")
            ' Finish is the line feed that ends the Listen line.
            Finish = InStr(Start + 1, FileW, vbLf)
            ' The Mid statement overwrites characters in place without changing the string's
            ' length, starting just after the line feed; the port is space-padded to five
            ' characters, so 8080 is written as "Listen  8080".
            Mid(FileW, Start + 1, Finish - Start - 2) = "Listen " & Strings.Right("     " & CStr(CInt(Val(txtPort.Text))), 5)
            saveString(basePath & "\Apache2\conf\httpd.conf", FileW)
            ' activePort is what cmdAdminLogin_Click uses for the plain HTTP login URL.
            activePort = CInt(Val(txtPort.Text))

            sStatus = clsLanguageInterface.GetListItem("2c2181ea-cd5e-48a7-b6ba-8862bc88c959") 'configuration written

            AddStatus(sStatus)

            ' Stop Apache
            StopApacheAndWait()

            ' The new port takes effect only through a restart; if the service is not fully
            ' Stopped, the failure is shown for two seconds and the start is skipped, although the
            ' file has already been saved.
            If Not Apache2ServiceStatus() = ServiceProcess.ServiceControllerStatus.Stopped Then
                ' exit, something is wrong
                sStatus = clsLanguageInterface.GetListItem("16ceec57-db1d-4cf6-9b6e-e5eac96066e1") ' restart failed
                AddStatus(sStatus)
                System.Threading.Thread.Sleep(2000) ' so we can read the message for 2 seconds
                HideStatus()
                ClearStatus()
                Exit Sub
            End If

            ' A second check follows: the service must reach Running, otherwise the same failure
            ' message is shown.
            StartApacheAndWait()

            If Not Apache2ServiceStatus() = ServiceProcess.ServiceControllerStatus.Running Then
                ' exit, something is wrong
                sStatus = clsLanguageInterface.GetListItem("16ceec57-db1d-4cf6-9b6e-e5eac96066e1") ' restart failed
                AddStatus(sStatus)
                System.Threading.Thread.Sleep(2000) ' so we can read the message for 2 seconds
                HideStatus()
                ClearStatus()
                Exit Sub
            End If
            sStatus = clsLanguageInterface.GetListItem("6dbeb857-ac9d-4681-9f66-79bbf28495ab") ' restarted successfully
            AddStatus(sStatus)
            System.Threading.Thread.Sleep(2000) ' so we can read the message for 2 seconds
            HideStatus()
            ClearStatus()

        Else
            MsgBox(clsLanguageInterface.GetListItem("dee1a57b-0547-4ba7-830c-9f54d1354519"), MsgBoxStyle.Exclamation, clsLanguageInterface.GetListItem("fec5bac2-e997-4b1e-826a-86a661537460")) 'use a port between 1025 and 32767
        End If
    End Sub

    Private Sub cmdUpdateWebsite_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdUpdateWebsite.Click
        Dim pCodeConf As String
        Dim sProdName As String
        Dim sAppPath As String
        Dim sMsg As Object

        ' Any exception in this block, including a failed registry read or update check, is
        ' reported with the same "latest version" message as a genuine no-update result.
        Try
            ' prompt the user if they wish to update the database
            pCodeConf = mdlRegistry.QueryValue(Microsoft.Win32.RegistryHive.LocalMachine, "Software\Plexus\Products\" & strProductCode, "ProductCode")
            oUpdateCheck.ProductCode = pCodeConf

            oUpdateCheck.CheckForUpdate()
            If oUpdateCheck.CheckForUpdate() Then

                sProdName = "{5BFAFF26-A34F-4960-8E64-EB2DCB52E26A}"
                sAppPath = mdlRegistry.QueryValue(Microsoft.Win32.RegistryHive.LocalMachine, "Software\Plexus\Products\" & sProdName, "ApplicationLocation")
                ' An empty updater location means no updater is registered, so nothing is offered.
                If Not sAppPath = vbNullString Then
                    sMsg = clsLanguageInterface.GetListItem("440c2080-11d1-47ee-bde3-a65f5ee9fa1f") 'An Update is available. Apply Update?
                    ' Button2 makes No the default, so pressing Enter declines the update.
                    If MessageBox.Show(Me, sMsg, clsLanguageInterface.GetListItem("abd0fd74-a0df-4b40-a3d3-4ae94bc3d6d6"), MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.Yes Then
                        ' Passes the product code after /c and this executable's full path after
                        ' /a, each in quotes so paths with spaces stay single arguments.
                        RunUpdater("/c " & """" & pCodeConf & """" & " /a " & """" & Application.ExecutablePath & """")
                    End If
                End If

            Else
                sMsg = clsLanguageInterface.GetListItem("bde6bea6-0d21-4149-9001-46612ef29648") 'You are already running the lastest version!
                MessageBox.Show(Me, sMsg, clsLanguageInterface.GetListItem("abd0fd74-a0df-4b40-a3d3-4ae94bc3d6d6"), MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            End If
        Catch
            sMsg = clsLanguageInterface.GetListItem("bde6bea6-0d21-4149-9001-46612ef29648")  'You are already running the lastest version!
            MessageBox.Show(Me, sMsg, clsLanguageInterface.GetListItem("abd0fd74-a0df-4b40-a3d3-4ae94bc3d6d6"), MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
        End Try

    End Sub

    ''' <summary>
    ''' Looks up the updater's location, launches it with the given arguments and then closes this
    ''' form, which runs frmMain_Closing; if Process.Start throws, the error is swallowed and the
    ''' form stays open.
    ''' </summary>
    Function RunUpdater(ByVal CommandLineArgs As String) As Boolean
        Dim sAppPath As String
        Dim sProdName As String

        sProdName = "{5BFAFF26-A34F-4960-8E64-EB2DCB52E26A}"
        sAppPath = mdlRegistry.QueryValue(Microsoft.Win32.RegistryHive.LocalMachine, "Software\Plexus\Products\" & sProdName, "ApplicationLocation")

        ' run update routine
        Try
            Process.Start(sAppPath, CommandLineArgs)

            Me.Close()

        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Shows "stopping" while StopMySQLAndWait blocks, reports a failure in a message box and
    ''' resumes polling in every case.
    ''' </summary>
    Private Sub cmdMySQLStop_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMySQLStop.Click
        StopMySQL()

        timer1.Stop() 'Stopping timer so lblMySQLStatus doesn't get reset to "Stopped"
        lblMySQLStatus.Text = clsLanguageInterface.GetListItem("e63edc4a-57c2-4d85-990a-6f7585af6e73") ' stopping...
        Application.DoEvents()
        Try
            StopMySQLAndWait()
        Catch ex As Exception
            MessageBox.Show(clsLanguageInterface.GetListItem("79068aa9-6a18-4609-837a-67becd19a95a"), clsLanguageInterface.GetListItem("fec5bac2-e997-4b1e-826a-86a661537460"), MessageBoxButtons.OK, MessageBoxIcon.Error) 'Unable to stop MySQL Database, MySQL will reboot machine
        End Try

        timer1.Start()
    End Sub

    Private Sub timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles timer1.Tick
        ' Slots 1 to 7 match the numeric values of ServiceControllerStatus (Stopped = 1 through
        ' Paused = 7), so a status indexes its label directly; slot 0, "Unknown", covers a value
        ' of 0.
        Dim sStatus(0 To 7) As String
        Dim Apache2Status As Integer
        Dim MySQLStatus As Integer

        ' first load up the status messages from the language engine
        sStatus(0) = clsLanguageInterface.GetListItem("b8732403-744c-4726-9ba8-934d015a3cb1") 'Unknown
        sStatus(1) = clsLanguageInterface.GetListItem("731e3471-6465-4e1e-9261-6fe2ee34ccea") 'Stopped
        sStatus(2) = clsLanguageInterface.GetListItem("2516cf3e-e93c-4a4a-b999-41aac7e6cf91") 'Starting ...
        sStatus(3) = clsLanguageInterface.GetListItem("e63edc4a-57c2-4d85-990a-6f7585af6e73") 'Stopping ...
        sStatus(4) = clsLanguageInterface.GetListItem("2a697dea-58c4-46b1-9835-befe01a02d4f") 'Running
        sStatus(5) = clsLanguageInterface.GetListItem("38e17c08-d3c9-4737-8d37-a89d1a6d32ad") 'Resuming ...
        sStatus(6) = clsLanguageInterface.GetListItem("7294cb6c-4601-4763-8b15-11cfcf936f14") 'Pausing ...
        sStatus(7) = clsLanguageInterface.GetListItem("de7af539-0b60-4ed0-9841-6a48516e77d7") 'Paused

        ' code to get an idea of the systems status
        Apache2Status = Apache2ServiceStatus()
        MySQLStatus = MySQLServiceStatus()

        globals.mainForm.lblApacheStatus.Text = sStatus(Apache2Status)
        globals.mainForm.lblMySQLStatus.Text = sStatus(MySQLStatus)

        Dim sSCStatus As String

        ' The admin login is enabled only when both services are Running; any other pair,
        ' including pending states, disables it and shows the stopped summary.
        If Apache2Status = ServiceProcess.ServiceControllerStatus.Running And MySQLStatus = ServiceProcess.ServiceControllerStatus.Running Then
            ' everything is working
            sSCStatus = clsLanguageInterface.GetListItem("5cfb6288-fc4b-47fd-aaaa-5f4a5fd36ebd") 'Running
            cmdAdminLogin.Enabled = True
        Else
            ' something isn't working
            sSCStatus = clsLanguageInterface.GetListItem("46510614-dab3-48ab-96a3-0d7420cd93ed") 'Stopped
            cmdAdminLogin.Enabled = False
        End If

        pnlStatus.Text = clsLanguageInterface.GetListItem("bc008fdf-edc2-4c93-b45b-30429b18566b") & " " & sSCStatus ' System: Stopped/Running
        ' set status messages
        If Apache2Status = ServiceProcess.ServiceControllerStatus.Running Then
            cmdApacheStop.Enabled = True
            cmdApacheStart.Enabled = False
        ElseIf Apache2Status = ServiceProcess.ServiceControllerStatus.Stopped Then
            cmdApacheStop.Enabled = False
            cmdApacheStart.Enabled = True
        End If
        If MySQLStatus = ServiceProcess.ServiceControllerStatus.Running Then
            cmdMySQLStop.Enabled = True
            cmdMySQLStart.Enabled = False
        ElseIf MySQLStatus = ServiceProcess.ServiceControllerStatus.Stopped Then
            cmdMySQLStop.Enabled = False
            cmdMySQLStart.Enabled = True
        End If

        ' Lets the label and button changes paint before the tick returns.
        Application.DoEvents()
    End Sub

    Private Sub txtFileName_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFileName.TextChanged
        ' File.Exists returns False for an empty or malformed path rather than throwing, so
        ' clearing the box disables Apply Update.
        cmdApplyUpdate.Enabled = System.IO.File.Exists(txtFileName.Text)
    End Sub

    ''' <summary>
    ''' Language setup must succeed before any caption is filled, because all text comes from the
    ''' lookup; if it fails, a fixed English message is shown and the application exits.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Load Language Information
        If Me.SetupLanguageEngineAndMenus() Then
            'populate text in text boxes
            initLanguageValues()
            'populate text in messages
            refreshLanguageValues()
            'init some strings
            obvarixWebsite = clsLanguageInterface.GetListItem("d24e26e3-845c-4ea7-a61a-66e85accf501")
            ' The website and update URLs are also read from the language table, so they follow
            ' the language chosen at load.
            updateWebsite = clsLanguageInterface.GetListItem("fcdf3243-dda0-466b-a121-9d33e4de7091")
            updateURL = clsLanguageInterface.GetListItem("95ff1b92-7771-4e1c-92f4-cbadfa0705d5")
            ' get things started and also figure out what OS we are running so we can disable service controls if applicable
            FirstLoad()
        Else
            MsgBox("Failed to setup language engine")
            System.Windows.Forms.Application.Exit()
        End If


    End Sub

    ''' <summary>
    ''' Both status labels show the "none" text until the first timer tick replaces them.
    ''' </summary>
    Public Sub initLanguageValues()

        lblMySQLStatus.Text = clsLanguageInterface.GetListItem("1a78d252-0ac7-44b9-93be-30fe3fd96ae1") ' "(none)"
        lblApacheStatus.Text = clsLanguageInterface.GetListItem("1a78d252-0ac7-44b9-93be-30fe3fd96ae1") ' "(none)"


    End Sub

    ''' <summary>
    ''' Reapplies every caption; it runs at load and again after each successful language switch.
    ''' </summary>
    Public Sub refreshLanguageValues()
        Me.Text = clsLanguageInterface.GetListItem("abd0fd74-a0df-4b40-a3d3-4ae94bc3d6d6") 'Config Tool for:
        Me.lblInstall.Text = clsLanguageInterface.GetListItem("cbdfdb6a-edec-44aa-99c1-951d9f989435") ' Install Location:
        ' Recomputed after the caption changes, so the path label always starts 10 pixels past the
        ' install label's current width.
        Me.lblAppPath.Left = Me.lblInstall.Left + Me.lblInstall.Width + 10
        Me.frameMySQL.Text = clsLanguageInterface.GetListItem("ae43f475-1e4e-47cb-a3ba-5e6d5c821547") '"MySQL Database"
        Me.frameApache.Text = clsLanguageInterface.GetListItem("6b50e8a5-a06d-40f2-8adf-1899115dac47") '"Apache Web Server"
        Me.cmdMySQLStart.Text = clsLanguageInterface.GetListItem("aae91514-c7cc-470e-8ff1-ff6c3bed6372") ' "Start"
        Me.cmdMySQLStop.Text = clsLanguageInterface.GetListItem("151c2628-6450-4bba-991c-01e58738b5a5") ' "Stop"
        Me.cmdApacheStart.Text = clsLanguageInterface.GetListItem("65944bd3-d580-4435-8e41-43de5bc52ffd") ' "Start"
        Me.cmdApacheStop.Text = clsLanguageInterface.GetListItem("dc2c20a7-4e83-4ace-877b-8681bba10066") ' "Stop"
        Me.lblPort.Text = clsLanguageInterface.GetListItem("ef5f1578-c4b7-4357-8b38-939bc4978ba7") ' "Server Port"
        Me.cmdPortSet.Text = clsLanguageInterface.GetListItem("2ffa2c8f-129b-4ea6-8d7e-3bc7218ad302") ' "Update"
        Me.cmdAdminLogin.Text = clsLanguageInterface.GetListItem("c81bc2aa-cc3c-4194-b1a3-7927c076e9dc") ' "Administrative Login"
        Me.cmdUpdateWebsite.Text = clsLanguageInterface.GetListItem("ca26b774-99de-4951-b0ca-62880e30af08") ' "Update Server"
        Me.cmdAbout.Text = clsLanguageInterface.GetListItem("b4ed70ed-ebb4-4e9d-897f-f3b5b4111679") ' "About"
        Me.cmdExit.Text = clsLanguageInterface.GetListItem("050d3202-7698-4fc3-97a3-46ca70c180ba") ' "Exit"
        Me.cmdBrowse.Text = clsLanguageInterface.GetListItem("420a418b-f11c-4ae2-8232-c7c783962e64") '"Browse..."
        Me.cmdApplyUpdate.Text = clsLanguageInterface.GetListItem("9a5a9b7b-d83d-4ea2-9dd8-3e215ba3f437") '"Apply Update"
        Me.lblUpdateFile.Text = clsLanguageInterface.GetListItem("68295083-cee0-452f-baba-eb8e8ea460b6") '"Update File"
        frmUpdates.Text = clsLanguageInterface.GetListItem("8ba2b27b-828e-42c9-98a7-1006405eae55") 'Updates
        Me.btnSSLPort.Text = clsLanguageInterface.GetListItem("2ffa2c8f-129b-4ea6-8d7e-3bc7218ad302") ' "Update"
        Me.lblHTTP.Text = clsLanguageInterface.GetListItem("10e26418-040a-4a18-a87d-d7440f3ad4d8") ' "HTTP (Web) Port"
        Me.lblHTTPS.Text = clsLanguageInterface.GetListItem("fbd0e21d-df60-48f0-a26a-8f902b5a7294") ' "HTTPS (Web Admin) Port"

        'language
        Me.mainMenu.MenuItems(0).Text = clsLanguageInterface.GetListItem("f68f70fa-4958-47f5-ac7e-762e2203dccb") 'File
        Me.mainMenu.MenuItems(0).MenuItems(0).Text = clsLanguageInterface.GetListItem("19d17884-df71-4e62-bcc6-5afc33082259") 'Exit
        ' SetupLanguageEngineAndMenus removes the language menu when one or no language is
        ' installed, so index 1 is touched only if it still exists.
        If Me.mainMenu.MenuItems.Count > 1 Then
            Me.mainMenu.MenuItems(1).Text = clsLanguageInterface.GetListItem("7ddbf6be-eaee-484f-8976-54c23c58844c") 'Language
        End If

    End Sub

    ''' <summary>
    ''' Clears every check so LanguageItem_Click can leave exactly one item checked.
    ''' </summary>
    Private Sub UncheckMenuLanguages()
        Dim iItem As Integer
        For iItem = 0 To Me.mnuLanguage.MenuItems.Count - 1 Step 1
            Me.mnuLanguage.MenuItems(iItem).Checked = False
        Next
    End Sub

    ''' <summary>
    ''' Attached at runtime to each language item; the item's Index is its position in the language
    ''' menu, which was built in the engine's language order and so selects the language to load.
    ''' </summary>
    Private Sub LanguageItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim mLangItem As MenuItem = CType(eventSender, MenuItem)
        ' uncheck everything
        UncheckMenuLanguages()
        mLangItem.Checked = True 'check only current item
        ' set current language
        clsLanguageInterface.CurrentLanguageName = mLangItem.Text
        ' load language
        If LoadValuesForALanguage(mLangItem.Index) Then
            ' we have a good language
            refreshLanguageValues()
            ' update version string
            Dim bV As String = clsLanguageInterface.GetListItem("3005babf-3f10-4413-a493-f8b73323bb50") & " " & General.thisVersionAndBuild ' "Build"
            ' Rebuilds the build text in the new language; if loading fails, the captions keep the
            ' previous language.
            UpdateVersionPanel(bV)
        End If
    End Sub

    ''' <summary>
    ''' Reads the saved language id, country id and name from the current user's registry,
    ''' defaulting each missing value to eng, us and English (United States).
    ''' </summary>
    Function SetupLanguageEngineAndMenus() As Boolean
        clsLanguageInterface.CurrentLanguageID = mdlRegistry.QueryValue(Microsoft.Win32.RegistryHive.CurrentUser, "Software\Plexus\ConfigTool\Language", "LanguageID")
        clsLanguageInterface.CurrentCountryID = mdlRegistry.QueryValue(Microsoft.Win32.RegistryHive.CurrentUser, "Software\Plexus\ConfigTool\Language", "CountryID")
        clsLanguageInterface.CurrentLanguageName = mdlRegistry.QueryValue(Microsoft.Win32.RegistryHive.CurrentUser, "Software\Plexus\ConfigTool\Language", "LanguageName")

        If CurrentLanguageID = vbNullString Then clsLanguageInterface.CurrentLanguageID = "eng"
        If CurrentCountryID = vbNullString Then clsLanguageInterface.CurrentCountryID = "us"
        If CurrentLanguageName = vbNullString Then clsLanguageInterface.CurrentLanguageName = "English (United States)"

        'Need to setup interface so elements are disabled appropriately
        If clsLanguageInterface.SetUpEngineInterface() And mLanguageAssignment.SetAllLanguageValues() Then
            Dim intMax As Integer, intMenu As Integer
            Dim newItem As MenuItem
            Dim newItems() As MenuItem
            ' at least eng-us will be built in (and installed)
            intMax = clsLanguageInterface.GetNumberOfLanguages() - 1

            ' One slot per installed language, indexed 0 to intMax.
            ReDim newItems(intMax)
            ' With one or no languages, no items are built and the top-level language menu is
            ' removed instead.
            If clsLanguageInterface.GetNumberOfLanguages() <= 1 Then
                ' no languages
                ' what in the world is going on with the install?
                Me.MainMenu.MenuItems.RemoveAt(1) ' remove language menu
            Else
                For intMenu = 0 To intMax
                    newItem = New MenuItem
                    newItem.Text = clsLanguageInterface.GetLanguageName(intMenu)
                    newItem.Index = intMenu
                    AddHandler newItem.Click, AddressOf LanguageItem_Click
                    ' An item is checked only when its name equals the current name, so a saved
                    ' name matching no language leaves every item unchecked.
                    If newItem.Text = clsLanguageInterface.CurrentLanguageName Then
                        newItem.Checked = True
                    End If

                    newItems(intMenu) = newItem
                Next
                ' All items are added in one call after the loop, in engine order.
                Me.mnuLanguage.MenuItems.AddRange(newItems)
            End If
            SetupLanguageEngineAndMenus = True

        Else
            SetupLanguageEngineAndMenus = False
        End If

    End Function

    ''' <summary>
    ''' Both exit routes call Close, so the busy check and registry save in frmMain_Closing always
    ''' run.
    ''' </summary>
    Private Sub MenuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        ' me.close also fires the closing event...

        ' we want to fire the close even so we can tweak it for progress bars, etc

        Close()
    End Sub

    Private Sub cmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click
        Close()
    End Sub

    Private Sub frmMain_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' While an update is applied, the close is cancelled and the window stays open.
        If bBusy Then
            e.Cancel = True
            Exit Sub
        End If
        ' Settings are written on every close that is allowed through.
        WriteRegistryData()
        ' Mono's Application.Exit raises this event again, so the handler is removed first.
        RemoveHandler Me.Closing, AddressOf frmMain_Closing
        Application.Exit()
    End Sub


    Public Sub AddProgressBarPanel()
        ' The progress panel takes the version panel's place; AddServerVersionPanel puts the
        ' version panel back afterwards.
        If barStatus.Panels.Contains(pnlVersion) Then barStatus.Panels.RemoveAt(barStatus.Panels.IndexOf(pnlVersion))
        ' A fresh progress panel is created on each call, starting at 0; Spring sizing gives it
        ' the width left after the status panel, which is fixed at 300.
        pnlProgress = New dotNetFreak.WinControls.StatusBarPanels.ProgressBarPanel
        pnlProgress.BackColor = SystemColors.Control
        pnlProgress.BarColor = SystemColors.Highlight
        pnlProgress.BorderColor = SystemColors.ControlDark
        pnlProgress.ForeColor = SystemColors.ControlText
        pnlProgress.Value = 0
        pnlProgress.AutoSize = StatusBarPanelAutoSize.Spring
        pnlStatus.Width = 300
        barStatus.Panels.Add(pnlProgress)
    End Sub
End Class
