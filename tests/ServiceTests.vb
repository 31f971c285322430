Imports System.IO
Imports System.Windows.Forms
Imports Xunit

Public Class ServiceTests
    Implements IDisposable
    Private ReadOnly f As CymeVio.frmMain = MainForm()
    Private ReadOnly lines As New List(Of String)
    ''' <summary>
    ''' The original conf texts are captured when the instance is built, so Dispose can write them
    ''' back after each test.
    ''' </summary>
    Private ReadOnly httpd As String = File.ReadAllText(Conf("httpd.conf"))
    Private ReadOnly ssl As String = File.ReadAllText(Conf("ssl.conf"))

    ''' <summary>
    ''' Each test starts with both services Stopped and records status lines from the list's
    ''' selection. Tick lets the form's timer refresh before the test begins.
    ''' </summary>
    Public Sub New()
        SetService("Apache2", "Stopped")
        SetService("MySQL", "Stopped")
        AddHandler f.lstStatus.SelectedIndexChanged, Sub() If f.lstStatus.SelectedIndex >= 0 Then lines.Add(CStr(f.lstStatus.SelectedItem))
        Tick()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        File.WriteAllText(Conf("httpd.conf"), httpd)
        File.WriteAllText(Conf("ssl.conf"), ssl)
        ' The ports are reset in both the settings and the text boxes to the defaults StartTests
        ' expects.
        CymeVio.General.activePort = 27185
        CymeVio.General.sSSLPort = 27443
        f.txtPort.Text = "27185"
        f.txtSSLPort.Text = "27443"
    End Sub

    Private Shared Function Conf(ByVal name As String) As String
        Return Path.Combine(BasePath, "Apache2", "conf", name)
    End Function

    Private Shared Function ServiceFile(ByVal name As String) As String
        Return Path.Combine(Environment.GetEnvironmentVariable("SERVICES_DIR"), name)
    End Function

    Private Shared Sub SetService(ByVal name As String, ByVal state As String)
        ' Passing Nothing deletes the service file; the timer then shows that service as
        ' "Unknown".
        If state Is Nothing Then File.Delete(ServiceFile(name)) Else File.WriteAllText(ServiceFile(name), state)
    End Sub

    ''' <summary>
    ''' This pumps messages for 15 × 100 ms = 1.5 s, so the form's timer ticks run on this thread.
    ''' </summary>
    Private Shared Sub Tick()
        For i As Integer = 1 To 15
            Threading.Thread.Sleep(100)
            Application.DoEvents()
        Next
    End Sub

    <Fact>
    Public Sub TimerShowsEachServiceStateAndEnablesButtons()
        SetService("Apache2", "Running")
        Tick()
        ' With only Apache running, the overall status still reads Stopped. Admin login stays
        ' disabled until both services run.
        Assert.Equal({"Running", "Stopped", "System: Stopped"}, {f.lblApacheStatus.Text, f.lblMySQLStatus.Text, f.pnlStatus.Text})
        Assert.Equal({True, False, False, True, False}, {f.cmdApacheStop.Enabled, f.cmdApacheStart.Enabled, f.cmdMySQLStop.Enabled, f.cmdMySQLStart.Enabled, f.cmdAdminLogin.Enabled})
        SetService("MySQL", "Running")
        Tick()
        Assert.Equal("System: Running", f.pnlStatus.Text)
        Assert.True(f.cmdAdminLogin.Enabled)
        SetService("Apache2", "Paused")
        SetService("MySQL", Nothing)
        Tick()
        Assert.Equal({"Paused", "Unknown"}, {f.lblApacheStatus.Text, f.lblMySQLStatus.Text})
    End Sub

    <Fact>
    Public Sub ApacheStartAndStopButtons()
        ' The click changes the service file right away, before any Tick. The Tick that follows
        ' gives the timer a pass to update the buttons before Stop is clicked.
        f.cmdApacheStart.PerformClick()
        Assert.Equal("Running", File.ReadAllText(ServiceFile("Apache2")))
        Tick()
        f.cmdApacheStop.PerformClick()
        Assert.Equal("Stopped", File.ReadAllText(ServiceFile("Apache2")))
    End Sub

    <Fact>
    Public Sub MySQLStartAndStopButtons()
        f.cmdMySQLStart.PerformClick()
        Assert.Equal("Running", File.ReadAllText(ServiceFile("MySQL")))
        Tick()
        f.cmdMySQLStop.PerformClick()
        Assert.Equal("Stopped", File.ReadAllText(ServiceFile("MySQL")))
    End Sub

    <Fact>
    Public Sub HttpPortRewritesListenLineAndRestartsApache()
        SetService("Apache2", "Running")
        f.txtPort.Text = "28000"
        f.cmdPortSet.PerformClick()
        ' Only the Listen value changes, and its CRLF ending is kept.
        Assert.Equal(httpd.Replace("Listen 27185" & vbCrLf, "Listen 28000" & vbCrLf), File.ReadAllText(Conf("httpd.conf")))
        Assert.Equal({"Configuration written.", "Web server restarted successfully."}, lines)
        Assert.Equal("Running", File.ReadAllText(ServiceFile("Apache2")))
    End Sub

    <Fact>
    Public Sub PortOutsideRangeIsRefusedAndFailedRestartReported()
        f.txtPort.Text = "1024"
        ' Port 1024 is refused, and the message is expected to name 1025. The conf is left
        ' untouched.
        Assert.Contains("1025", AnswerBox(Sub() f.cmdPortSet.PerformClick()))
        Assert.Equal(httpd, File.ReadAllText(Conf("httpd.conf")))
        ' A Paused Apache makes the restart after a valid port change count as failed.
        SetService("Apache2", "Paused")
        f.txtPort.Text = "28001"
        f.cmdPortSet.PerformClick()
        Assert.Equal({"Configuration written.", "Web server restart failed."}, lines)
    End Sub

    <Fact>
    Public Sub HttpsPortRewritesSslConf()
        SetService("Apache2", "Running")
        ' The appended value contains "27443" as a substring. The expected text keeps that line
        ' unchanged, so the rewrite may change only port occurrences, not every match.
        File.WriteAllText(Conf("ssl.conf"), ssl & "SSLSessionCacheTimeout 274430" & vbCrLf)
        ' The trailing letter is expected to be ignored, giving port 28443.
        f.txtSSLPort.Text = "28443x"
        f.btnSSLPort.PerformClick()
        Assert.Equal(ssl.Replace("27443", "28443") & "SSLSessionCacheTimeout 274430" & vbCrLf, File.ReadAllText(Conf("ssl.conf")))
        Assert.Equal(28443, CymeVio.General.sSSLPort)
        Assert.Equal("Running", File.ReadAllText(ServiceFile("Apache2")))
    End Sub

    <Fact>
    Public Sub AdminLoginOpensBrowserAtAdminPage()
        Dim bin As String = Path.Combine(Environment.GetEnvironmentVariable("TEMP"), "bin")
        Dim log As String = Path.Combine(bin, "url.txt")
        Directory.CreateDirectory(bin)
        ' A fake xdg-open earlier on PATH records the URL it is given in url.txt.
        File.WriteAllText(Path.Combine(bin, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" > " & log & vbLf)
        Process.Start("chmod", "+x " & Path.Combine(bin, "xdg-open")).WaitForExit()
        Environment.SetEnvironmentVariable("PATH", bin & ":" & Environment.GetEnvironmentVariable("PATH"))
        SetService("Apache2", "Running")
        SetService("MySQL", "Running")
        Tick()
        f.cmdAdminLogin.PerformClick()
        ' The browser is started as a separate process, so this waits up to 50 × 100 ms for the
        ' file to appear.
        For i As Integer = 1 To 50
            If File.Exists(log) Then Exit For
            Threading.Thread.Sleep(100)
        Next
        ' The URL is built from the active port plus language and country query values.
        Assert.Equal("http://localhost:27185/adminLogin.php?lid=eng&cid=us", File.ReadAllText(log).Trim())
    End Sub

    <Fact>
    Public Sub AboutShowsVersion()
        Assert.Contains("v" & Application.ProductVersion, AnswerBox(Sub() f.cmdAbout.PerformClick()))
    End Sub
End Class
