Imports System.IO
Imports System.Threading
Imports System.Data.OleDb
Imports System
Imports System.Runtime.InteropServices ' Namespace containing the DllImport interop service
Imports microsoft.Win32 ' Namespace containing the RegistryKey class
Imports System.Security.Cryptography
Imports System.ServiceProcess
Imports System.Text.RegularExpressions

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ' first remove Progress bar from status bar. 
    Public Sub AddServerVersionPanel()
        ' The progress panel is removed only if present, so this can run whether or not a progress
        ' bar is showing.
        If barStatus.Panels.Contains(pnlProgress) Then barStatus.Panels.RemoveAt(barStatus.Panels.IndexOf(pnlProgress))
        pnlVersion = New dotNetFreak.WinControls.StatusBarPanels.LabelPanel
        pnlVersion.BackColor = System.Drawing.SystemColors.Control
        pnlVersion.BorderColor = System.Drawing.SystemColors.ControlDark
        pnlVersion.ForeColor = System.Drawing.SystemColors.ControlText
        pnlVersion.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents

        ' Spring makes the status panel fill whatever width the new version panel leaves.
        pnlStatus.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        barStatus.Panels.Add(pnlVersion)
    End Sub

    'PORTS
    Private Sub btnSSLPort_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSSLPort.Click
        ' Val gives 0 for text that is not a number, so such input falls through to the else
        ' branch. Accepted range is 1025 to 32767 inclusive.
        If Val(txtSSLPort.Text) >= 1025 And Val(txtSSLPort.Text) <= 32767 Then
            Dim strData As String = FileAccess.loadString(General.basePath & "\Apache2\conf\ssl.conf")
            ' Every occurrence of the current port in ssl.conf is replaced, not just one directive,
            ' but not digits within a longer number. The number is written as Val reads it.
            strData = Regex.Replace(strData, "(?<![0-9])" & sSSLPort & "(?![0-9])", CStr(CInt(Val(txtSSLPort.Text))))
            FileAccess.saveString(General.basePath & "\Apache2\conf\ssl.conf", strData)

            AddStatus(GetListItem("2c2181ea-cd5e-48a7-b6ba-8862bc88c959"))
            ' The file has already been rewritten here. If the service does not stop, the method
            ' returns without starting it again.
            StopApacheAndWait()
            If Services.Apache2ServiceStatus <> ServiceProcess.ServiceControllerStatus.Stopped Then
                AddStatus(GetListItem("16ceec57-db1d-4cf6-9b6e-e5eac96066e1"))
                ' Blocks the UI thread for two seconds so the status message stays readable before
                ' it is hidden.
                Thread.Sleep(2000)
                HideStatus()
                ClearStatus()
                Exit Sub
            End If
            StartApacheAndWait()
            If Services.Apache2ServiceStatus <> ServiceProcess.ServiceControllerStatus.Running Then
                AddStatus(GetListItem("16ceec57-db1d-4cf6-9b6e-e5eac96066e1"))
                Thread.Sleep(2000)
                HideStatus()
                ClearStatus()
                Exit Sub
            End If
            ' The stored port changes only after the service is running again. After a failed
            ' restart it still holds the old number, and the next attempt searches the file for
            ' that.
            sSSLPort = CInt(Val(txtSSLPort.Text))
            AddStatus(GetListItem("6dbeb857-ac9d-4681-9f66-79bbf28495ab"))
            Thread.Sleep(2000)
            HideStatus()
            ClearStatus()
        Else
            ' Puts the current port back in the box after rejected input.
            txtSSLPort.Text = sSSLPort
            MsgBox(GetListItem("dee1a57b-0547-4ba7-830c-9f54d1354519"), MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, GetListItem("fec5bac2-e997-4b1e-826a-86a661537460"))
        End If
    End Sub

    'CHECK FOR UPDATE 
    Private Sub Image1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Image1.Click
    End Sub

    Private Sub tCheckUpdate_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tCheckUpdate.Tick
        ' A new check thread starts only while the flag is False.
        If bChecking = False Then
            Dim thCheck As System.Threading.Thread
            thCheck = New System.Threading.Thread(AddressOf CheckForUpdates)
            thCheck.Name = "Timer Check"
            ' A background thread does not keep the process alive when the form closes.
            thCheck.IsBackground = True
            thCheck.Start()
        End If
    End Sub

    Private Sub CheckForUpdates()
        ' The flag is reset only when the user declines or nothing is found. After the updater or
        ' download path it stays True, so later ticks start no new check.
        bChecking = True

        Dim sProductCode As String = QueryValue(RegistryHive.LocalMachine, "Software\Plexus\Products\" & strProductCode, "ProductCode")
        Dim sTUPD As String = QueryValue(RegistryHive.LocalMachine, "Software\Plexus\TUPDs\" & strProductCode, "TUPD")
        oUpdateCheck.ProductCode = sProductCode

        Dim sMessage As String
        If oUpdateCheck.CheckForUpdate Then
            sMessage = GetListItem("440c2080-11d1-47ee-bde3-a65f5ee9fa1f")
            ' This runs on the check thread: the prompts, the updater, the timer and the download
            ' window run on the main window's own thread.
            Dim result As DialogResult = CType(mainForm.Invoke(New Func(Of DialogResult)(Function() MessageBox.Show(mainForm, sMessage, GetListItem("abd0fd74-a0df-4b40-a3d3-4ae94bc3d6d6"), MessageBoxButtons.YesNo, MessageBoxIcon.Information, _
                MessageBoxDefaultButton.Button1))), DialogResult)

            If result = DialogResult.Yes Then
                ' Builds e.g. /c "code" /a "C:\path\app.exe". The quotes keep values with spaces
                ' as single arguments.
                mainForm.Invoke(New MethodInvoker(Sub() mainForm.RunUpdater("/c """ & sProductCode & """" & " /a " & """" & Application.ExecutablePath & """")))
            Else 'the user does not want to do the upgrade.
                bChecking = False
            End If
        ElseIf oUpdateCheck.CheckForMessage(sTUPD) Then
            sMessage = GetListItem("440c2080-11d1-47ee-bde3-a65f5ee9fa1f")
            Dim result As DialogResult = CType(mainForm.Invoke(New Func(Of DialogResult)(Function() MessageBox.Show(mainForm, sMessage, GetListItem("fec5bac2-e997-4b1e-826a-86a661537460"), MessageBoxButtons.YesNo, MessageBoxIcon.Warning))), DialogResult)
            If result = DialogResult.Yes Then
                ' Checks for an update again before falling back to the notice download.
                If oUpdateCheck.CheckForUpdate Then
                    mainForm.Invoke(New MethodInvoker(Sub() mainForm.RunUpdater("/c """ & sProductCode & """" & " /a " & """" & Application.ExecutablePath & """")))
                ElseIf oUpdateCheck.CheckForMessage(sTUPD) Then
                    mainForm.Invoke(New MethodInvoker(Sub()
                                                          'First, stop our timer
                                                          mainForm.tCheckUpdate.Stop()

                                                          'then display frmDownload
                                                          DownloadForm = New frmDownload()
                                                          ' ShowDialog, and so this Invoke, returns when the download form closes,
                                                          ' so the registry write below happens afterwards.
                                                          DownloadForm.ShowDialog(mainForm)
                                                      End Sub))

                    'finally, set the TUPD so the form won't show again
                    SetKeyValue(RegistryHive.LocalMachine, "Software\Plexus\TUPDs\" & strProductCode, "TUPD", oUpdateCheck.MessageTitle)
                End If
            Else 'the user does not want to message check
                bChecking = False
            End If
        Else ' if other case as if a check is called and nothing returned
            ' Just ignore
            bChecking = False
            Exit Sub
        End If
    End Sub

End Class
