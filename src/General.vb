' Runs the configuration tool's startup and holds its shared state. main runs frmMain, and
' FirstLoad finds the install folder by stripping a trailing CONFIG folder from the startup path.
' It then reads the SSL and HTTP ports from the Apache2 conf files and chooses a mode from the
' command line. With -I or -U it runs CheckFile as an install or uninstall and queues an exit;
' otherwise it shows the window and calls getServerVersions, which runs checkForLatestVersion on a
' background thread that uses Invoke for all prompts and windows. The oUpdateCheck handlers pass
' download progress to DownloadForm and install the finished file.
Imports dotNetFreak.WinControls.StatusBarEx
Imports System.Threading
Imports Microsoft.Win32


Module General

    Public ConfigData As SortedList
    Public basePath As String
    ''' <summary>
    ''' FirstLoad replaces this starting value with the number on httpd.conf's Listen line whenever
    ''' that file has content.
    ''' </summary>
    Public activePort As Integer = 27185
    Public bSSLPresent As Boolean
    Public sServerName As String
    Public sSSLPort As Integer
    Public thisVersionAndBuild As String

    Public thisLatestVersionAndBuild As String
    Public obvarixWebsite As String = clsLanguageInterface.GetListItem("d24e26e3-845c-4ea7-a61a-66e85accf501")
    Public updateWebsite As String = clsLanguageInterface.GetListItem("fcdf3243-dda0-466b-a121-9d33e4de7091")
    Public updateURL As String = clsLanguageInterface.GetListItem("95ff1b92-7771-4e1c-92f4-cbadfa0705d5")
    ''' <summary>
    ''' Declared WithEvents so that the two Handles subs at the end of the module receive its
    ''' progress and completion events.
    ''' </summary>
    Public WithEvents oUpdateCheck As New UpdaterCheck

    ''' <summary>
    ''' WinForms needs a single-threaded apartment; Application.Run returns only when the message
    ''' loop ends.
    ''' </summary>
    <STAThread()> _
    Public Sub main()
        Application.EnableVisualStyles()
        Application.DoEvents()
        Application.Run(New frmMain)
    End Sub

    Public Sub ReadRegistryData()

        ' ConfigData must already hold a list before this runs, because the value is stored under
        ' the "DataPath" key.
        ConfigData.Item("DataPath") = QueryValue(RegistryHive.CurrentUser, "Software\Plexus\Obvarix", "DataPath")

    End Sub

    Public Sub WriteRegistryData()

        ' The key is created before the three values are written beneath it.
        Call CreateNewKey(RegistryHive.CurrentUser, "Software\Plexus\ConfigTool\Language")
        Call SetKeyValue(RegistryHive.CurrentUser, "Software\Plexus\ConfigTool\Language", "LanguageID", clsLanguageInterface.CurrentLanguageID)
        Call SetKeyValue(RegistryHive.CurrentUser, "Software\Plexus\ConfigTool\Language", "CountryID", clsLanguageInterface.CurrentCountryID)
        Call SetKeyValue(RegistryHive.CurrentUser, "Software\Plexus\ConfigTool\Language", "LanguageName", clsLanguageInterface.CurrentLanguageName)

    End Sub

    Public Sub FirstLoad()

        ' Each failing statement is reported through showError and the method carries on with the
        ' next one, so a value a failed step would have set keeps its earlier contents.
        On Error GoTo ErrorHandler

        basePath = Application.StartupPath
        Dim sEndPath As String = strDirSep & "CONFIG"

        ' With a backslash separator, the startup path "C:\App\Config" becomes "C:\APP\CONFIG",
        ' whose last seven characters match "\CONFIG".
        If Strings.Right(UCase(basePath), Len(sEndPath)) <> sEndPath Then
            ' The raise jumps to ErrorHandler, whose Resume Next lands on Environment.Exit (Resume Next
            ' passes over an End statement). The message is shown and then the program stops. The
            ' folder test ignores case.
            Err.Raise(vbObjectError + 999, clsLanguageInterface.GetListItem("fec5bac2-e997-4b1e-826a-86a661537460"), clsLanguageInterface.GetListItem("32a413b0-fcee-4876-a781-e75676410832"))
            Environment.Exit(0)
        End If

        ' Continuing the example, 13 - 7 = 6 characters are kept, giving "C:\App"; the config
        ' paths below add their own leading backslash.
        basePath = Mid(basePath, 1, Len(basePath) - Len(sEndPath))
        mainForm.lblAppPath.Text = basePath

        Dim data As String = loadString(basePath & "\Apache2\conf\ssl.conf")

        ' An empty result from loadString means no SSL setup, and the HTTPS controls are hidden.
        If data.Length > 0 Then
            bSSLPresent = True

            Dim pServerName As Integer = data.IndexOf("ServerName")
            Dim pServerNameEnd As Integer = data.IndexOf(":", pServerName)
            ' IndexOf is zero-based but Mid$ is one-based: the +2 skips the space and converts.
            ' For "ServerName host:443" at index 0, the colon is at 15 and the start is 12, so
            ' Mid$ takes four characters, "host".
            Dim pServerNameStart As Integer = pServerName + "ServerName".Length + 2
            sServerName = Mid$(data, pServerNameStart, pServerNameEnd - pServerNameStart + 1)

            ' With CR LF line endings in that example, the LF is at 20, so three characters are
            ' taken from position 17, giving "443".
            Dim sVal As String = Mid$(data, pServerNameEnd + 2, data.IndexOf(vbLf, pServerNameEnd) - pServerNameEnd - 2)
            sSSLPort = Val(sVal)
            mainForm.txtSSLPort.Text = sSSLPort.ToString

        Else
            mainForm.txtSSLPort.Visible = False
            mainForm.btnSSLPort.Visible = False
            mainForm.lblHTTPS.Visible = False
            bSSLPresent = False
        End If

        Dim startLoc As Integer, endLoc As Integer, sPort As String
        Dim sText As String = loadString(basePath & "\Apache2\conf\httpd.conf")

        If sText.Length > 0 Then

            ' InStr is one-based and finds the LF before "Listen". If that LF is at 100, the
            ' digits start at 108; for "80" followed by CR LF, the next LF is at 111, so 111 - 100
            ' - 9 = 2 characters are taken and the CR is dropped.
            startLoc = InStr(sText, vbLf & "Listen")
            endLoc = InStr(startLoc + 1, sText, vbLf)

            sPort = Mid$(sText, startLoc + 8, endLoc - startLoc - 8 - 1)
            activePort = Val(sPort)

        End If


        ' The window is shown before the mode branch, so install and uninstall progress also
        ' appear in it.
        mainForm.Show()

        Dim sAppArgs() As String = GetCommandLineArgs()

        ' Install mode reads sAppArgs(1) as the file to check and passes an optional third
        ' argument to CheckFile; without a third argument it passes an empty string.
        If sAppArgs(0) = "-I" Or sAppArgs(0) = "-i" Then
            'Install mode.

            mainForm.AddProgressBarPanel()
            bBusy = True

            If sAppArgs.Length < 3 Then
                CheckFile(sAppArgs(1), UpgradeType.Installation, "")
            Else
                CheckFile(sAppArgs(1), UpgradeType.Installation, sAppArgs(2))
            End If
            HideStatus()
            bBusy = False
            ' BeginInvoke queues the exit on the window's thread, so it runs only once that thread
            ' handles messages again, after the work above.
            mainForm.BeginInvoke(New MethodInvoker(AddressOf Application.Exit))

        ElseIf sAppArgs(0) = "-U" Or sAppArgs(0) = "-u" Then

            bBusy = True

            mainForm.AddProgressBarPanel()
            CheckFile(sAppArgs(1), UpgradeType.Uninstall, "")
            bBusy = False
            mainForm.BeginInvoke(New MethodInvoker(AddressOf Application.Exit))

        Else

            'Show this to the user.
            mainForm.AddServerVersionPanel()
            mainForm.timer1.Start()
            mainForm.tCheckUpdate.Start()
            HideStatus()
            ' Starts the background version check; the port text box is filled below from a fresh
            ' read of httpd.conf.
            getServerVersions()

            sText = loadString(basePath & "\Apache2\conf\httpd.conf")

            If Len(sText) > 0 Then

                startLoc = InStr(sText, vbLf & "Listen")
                endLoc = InStr(startLoc + 1, sText, vbLf)

                sPort = Mid$(sText, startLoc + 8, endLoc - startLoc - 8 - 1)
                activePort = Val(sPort)
                mainForm.txtPort.Text = CStr(activePort)

            Else

                ' As with the folder check, the error is shown and then Environment.Exit stops the program.
                ' Normal mode cannot run without httpd.conf.
                Err.Raise(vbObjectError + 999, clsLanguageInterface.GetListItem("fec5bac2-e997-4b1e-826a-86a661537460"), clsLanguageInterface.GetListItem("7f11c94a-c6cd-452f-8131-074cb2f3c2d0"))
                Environment.Exit(0)

            End If

        End If

        ' Keeps the normal path from falling into the error handler.
        Exit Sub

ErrorHandler:
        Call showError("Main", "")
        Err.Clear()
        ' Clearing first stops the reported error from carrying over into later Err checks.
        Resume Next

    End Sub

    Public Sub getServerVersions()

        thisVersionAndBuild = Application.ProductVersion
        UpdateVersionPanel(clsLanguageInterface.GetListItem("3005babf-3f10-4413-a493-f8b73323bb50") & " " & thisVersionAndBuild)

        ' The handler is set after the panel update, so errors in the first two lines go to the
        ' caller.
        On Error GoTo ErrorHandler

        Dim t As New Thread(AddressOf checkForLatestVersion)
        t.Name = "Startup Check"
        ' As a background thread it does not keep the process alive after the window closes.
        t.IsBackground = True
        t.Start()

        Exit Sub

ErrorHandler:
        Call showError("getServerVersions", "")
        Err.Clear()
        Resume Next

    End Sub

    Public Sub checkForLatestVersion()
        Dim sProductCode As String, sTUPD As String, sMessage As String

        Try

            sProductCode = CStr(QueryValue(RegistryHive.LocalMachine, "Software\Plexus\Products\" & strProductCode, "ProductCode"))
            sTUPD = CStr(QueryValue(RegistryHive.LocalMachine, "Software\Plexus\TUPDs\" & strProductCode, "TUPD"))

            ' The flag stays true while the check and any prompts it leads to are running.
            mainForm.bChecking = True
            oUpdateCheck.ProductCode = sProductCode

            If oUpdateCheck.CheckForUpdate Then

                sMessage = clsLanguageInterface.GetListItem("440c2080-11d1-47ee-bde3-a65f5ee9fa1f")

                ' This runs on the check thread: the prompt, the updater and the download window run
                ' on the main window's own thread.
                If CType(mainForm.Invoke(New Func(Of DialogResult)(Function() MessageBox.Show(mainForm, sMessage, clsLanguageInterface.GetListItem("abd0fd74-a0df-4b40-a3d3-4ae94bc3d6d6"), MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2))), DialogResult) = DialogResult.Yes Then

                    ' For product code ABC and the executable C:\App\Config\tool.exe, the
                    ' arguments are: /c "ABC" /a "C:\App\Config\tool.exe".
                    mainForm.Invoke(New MethodInvoker(Sub() mainForm.RunUpdater("/c """ & sProductCode & """ " & "/a " & """" & Application.ExecutablePath & """")))

                End If

            ElseIf oUpdateCheck.CheckForMessage(sTUPD) Then
                sMessage = clsLanguageInterface.GetListItem("440c2080-11d1-47ee-bde3-a65f5ee9fa1f")
                If CType(mainForm.Invoke(New Func(Of DialogResult)(Function() MessageBox.Show(mainForm, sMessage, clsLanguageInterface.GetListItem("fec5bac2-e997-4b1e-826a-86a661537460"), MessageBoxButtons.YesNo, MessageBoxIcon.Question))), DialogResult) = DialogResult.Yes Then
                    mainForm.Invoke(New MethodInvoker(Sub()
                                                          DownloadForm = New frmDownload()
                                                          DownloadForm.ShowDialog(mainForm)
                                                      End Sub))
                    ' ShowDialog is modal and Invoke waits for it, so this runs after the download
                    ' window closes. It stores the current message title as the TUPD value that
                    ' CheckForMessage receives on the next check.
                    SetKeyValue(RegistryHive.LocalMachine, "Software\Plexus\TUPDs\" & strProductCode, "TUPD", oUpdateCheck.MessageTitle)
                End If
            End If
            mainForm.bChecking = False

        Catch ex As Exception
            UpdateVersionPanel(clsLanguageInterface.GetListItem("3005babf-3f10-4413-a493-f8b73323bb50") & " " & thisVersionAndBuild)
            Return
        End Try

    End Sub

    ''' <summary>
    ''' Reads Err.Description at call time, so callers must call it before Err.Clear, as the
    ''' handlers in this module do.
    ''' </summary>
    Public Function showError(ByRef funcName As String, ByRef funcArgs As String)

        Dim sErrorMessage As String
        sErrorMessage = clsLanguageInterface.GetListItem("29dc4468-4860-4611-a8d1-7cbed46c1b19") & vbLf
        sErrorMessage &= "  " & clsLanguageInterface.GetListItem("c4c4849a-25c8-4832-af05-56be192ef5e1") & " " & funcName & vbLf
        sErrorMessage &= "  " & clsLanguageInterface.GetListItem("8a141751-34e4-4fb8-9065-01c23969ca72") & " " & funcArgs & vbLf
        sErrorMessage &= "  " & clsLanguageInterface.GetListItem("f521ab99-fad7-4feb-8855-de3218029573") & " " & Err.Description & vbLf

        MsgBox(sErrorMessage, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, clsLanguageInterface.GetListItem("470b051a-1086-47cc-be65-5c508cdf6267"))

    End Function

    Public Sub AddStatus(ByRef s)

        mainForm.lstStatus.Visible = True

        mainForm.lstStatus.Items.Add(s)
        ' Selecting the newest line scrolls it into view; DoEvents repaints the list while long
        ' work holds the UI thread.
        mainForm.lstStatus.SelectedIndex = mainForm.lstStatus.Items.Count - 1
        Application.DoEvents()

    End Sub

    Public Sub HideStatus()

        mainForm.lstStatus.Visible = False

    End Sub

    Public Sub ClearStatus()

        mainForm.lstStatus.Items.Clear()

    End Sub

    Public Sub UpdateVersionPanel(ByRef strText As String)
        mainForm.pnlVersion.Text = strText
    End Sub

    ''' <summary>
    ''' For -i "C:\My Files\pkg.zip", splitting on spaces gives three pieces, while the runtime list
    ''' gives two: "-i" and the whole path.
    ''' </summary>
    Public Function GetCommandLineArgs() As String()

        Dim aryArgs() As String
        Dim sArgs As String

        sArgs = Command()

        ' With no arguments the array holds one empty string, so index 0 is always present.
        aryArgs = sArgs.Split(" "c)
        ' The runtime's own list keeps a quoted path that contains spaces in one piece.
        If sArgs.Length > 0 Then aryArgs = Environment.GetCommandLineArgs().Skip(1).ToArray()

        Return aryArgs

    End Function

    Private Sub oUpdateCheck_OnProgressChanged(ByVal bytesRead As Integer, ByVal totalBytes As Integer) Handles oUpdateCheck.OnProgressChanged

        ' Raised on the download thread: the window is updated on its own thread, as mono's drawing
        ' can't be shared between threads.
        If DownloadForm.InvokeRequired Then
            DownloadForm.Invoke(New UpdaterCheck.OnProgressChangedEventHandler(AddressOf oUpdateCheck_OnProgressChanged), bytesRead, totalBytes)
            Exit Sub
        End If
        ' Maximum is set before Value so that Value never goes above the bar's range.
        DownloadForm.barDownload.Maximum = totalBytes
        DownloadForm.barDownload.Value = bytesRead
        ' For 512000 of 1024000 bytes, per is 50 and the label reads "50% : 500KB / 1000KB";
        ' Math.Round rounds halves to the nearest even number.
        Dim per As Double = bytesRead / totalBytes * 100
        Dim iPercent As Integer = Math.Round(per)
        DownloadForm.lblStatus.Text = iPercent & "% : " & Math.Round(bytesRead / 1024) & "KB / " & Math.Round(totalBytes / 1024) & "KB"

    End Sub

    Private Sub oUpdateCheck_OnDownloadComplete(ByVal File As String) Handles oUpdateCheck.OnDownloadComplete

        DownloadForm.Invoke(New MethodInvoker(AddressOf DownloadForm.Close))
        mainForm.AddProgressBarPanel()
        ' The downloaded file is installed as if it had been passed with -I. The version panel and
        ' update check are then restored, and the background check starts again.
        CheckFile(File, UpgradeType.Installation, "")
        mainForm.AddServerVersionPanel()
        getServerVersions()
        mainForm.bChecking = False
    End Sub

End Module
