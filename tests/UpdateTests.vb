Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Threading
Imports Microsoft.Win32
Imports Xunit

''' <summary>
''' The update service for these tests: python's http.server on a free 127.0.0.1 port serving a
''' folder in TEMP ("upd" has an update, "note" a notice and its 200 KB file), with
''' General.updateURL pointing at it until the tests end.
''' </summary>
Public Class UpdateServer
    Implements IDisposable
    ''' <summary>
    ''' The file is 204,800 bytes, exactly 200 KB, which matches the "200KB / 200KB" the download
    ''' window is expected to show.
    ''' </summary>
    Public ReadOnly Tupd(204799) As Byte
    Private ReadOnly _old As String, _p As Process

    Public Sub New()
        MainForm()
        Dim dir As String = Path.Combine(Environment.GetEnvironmentVariable("TEMP"), "updsrv"), port As Integer = FreePort()
        Directory.CreateDirectory(dir)
        File.WriteAllText(Path.Combine(dir, "upd.xml"), "<product><update version=""2.0""/></product>")
        File.WriteAllText(Path.Combine(dir, "note.xml"), "<product><notice title=""tupd 2024-06-01 2"" file=""n.tupd""/></product>")
        ' Random(1) is seeded, so the served file has the same content on every run.
        Call New Random(1).NextBytes(Tupd)
        File.WriteAllBytes(Path.Combine(dir, "n.tupd"), Tupd)
        ' Both outputs are redirected and read asynchronously, so the server's request log can't
        ' fill a pipe and block it.
        _p = Process.Start(New ProcessStartInfo("python3", "-m http.server " & port & " --bind 127.0.0.1 --directory """ & dir & """") With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
        _p.BeginOutputReadLine() : _p.BeginErrorReadLine()
        ' The loop waits up to 100 × 100 ms for the server to accept a connection.
        For i As Integer = 1 To 100
            Try
                Using New TcpClient("127.0.0.1", port) : End Using
                Exit For
            Catch ex As SocketException
                Thread.Sleep(100)
            End Try
        Next
        ' The old update URL is kept so Dispose can restore it after all tests in the class have
        ' run.
        _old = CymeVio.General.updateURL
        CymeVio.General.updateURL = "http://127.0.0.1:" & port & "/"
    End Sub

    Public Shared Function FreePort() As Integer
        ' Port 0 lets the OS choose a free loopback port. The listener is stopped at once, so the
        ' port is only known, not held.
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        FreePort = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        CymeVio.General.updateURL = _old
        _p.Kill()
        _p.WaitForExit(5000)
    End Sub
End Class

Public Class UpdateTests
    Implements IClassFixture(Of UpdateServer)
    Private ReadOnly _s As UpdateServer

    Public Sub New(ByVal s As UpdateServer)
        _s = s
    End Sub

    Private Shared Function Check(ByVal code As String) As CymeVio.UpdaterCheck
        Return New CymeVio.UpdaterCheck() With {.ProductCode = code}
    End Function

    <Fact>
    Public Sub UpdateCountedOnlyWhereTheProductHasOne()
        ' Only the upd product's XML has an update element; note has only a notice.
        Assert.True(Check("upd").CheckForUpdate())
        Assert.False(Check("note").CheckForUpdate())
    End Sub

    ''' <summary>
    ''' A stored title that sorts earlier than the served one shows the notice, either by an earlier
    ''' date part or by the same date with a lower trailing number. An equal or later title doesn't.
    ''' Nothing stored always shows it. The ar-SA row repeats an earlier case under a culture whose
    ''' default calendar differs, so the comparison can't depend on the current culture.
    ''' </summary>
    <Theory>
    <InlineData(Nothing, True)>
    <InlineData("tupd 2024-06-01 1", True, "ar-SA")>
    <InlineData("tupd 2024-05-31 9", True)>
    <InlineData("tupd 2024-06-02 0", False)>
    <InlineData("tupd 2024-06-01 1", True)>
    <InlineData("tupd 2024-06-01 2", False)>
    <InlineData("tupd 2024-06-01 3", False)>
    Public Sub NoticeShownOnlyWhenLaterThanTheStoredOne(ByVal stored As String, ByVal shown As Boolean, Optional ByVal culture As String = "en-US")
        Dim c As CymeVio.UpdaterCheck = Check("note"), old As Globalization.CultureInfo = Thread.CurrentThread.CurrentCulture
        Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo(culture)
        Try
            Assert.Equal(shown, c.CheckForMessage(stored))
        Finally
            Thread.CurrentThread.CurrentCulture = old
        End Try
        ' MessageTitle gives the served notice's title whatever the comparison decided.
        Assert.Equal("tupd 2024-06-01 2", c.MessageTitle())
    End Sub

    <Fact>
    Public Sub UnreachableServiceFindsNothing()
        Dim old As String = CymeVio.General.updateURL
        ' Nothing listens on a freshly chosen free port, so both checks are expected to return
        ' False rather than throw.
        CymeVio.General.updateURL = "http://127.0.0.1:" & UpdateServer.FreePort() & "/"
        Try
            Assert.False(Check("upd").CheckForUpdate())
            Assert.False(Check("note").CheckForMessage(Nothing))
        Finally
            CymeVio.General.updateURL = old
        End Try
    End Sub

    <Fact>
    Public Sub DownloadWritesTheServedFileToTempAndCompletes()
        Dim c As CymeVio.UpdaterCheck = Check("note"), done As New ManualResetEvent(False)
        Dim saved As String = Nothing, read As Integer, total As Integer
        ' The download reports progress and completion through events. The ManualResetEvent lets
        ' the test wait up to 10 s for the completion event.
        AddHandler c.OnProgressChanged, Sub(r, t)
                                            read = r : total = t
                                        End Sub
        AddHandler c.OnDownloadComplete, Sub(f)
                                             saved = f : done.Set()
                                         End Sub
        Assert.True(c.CheckForMessage(Nothing))
        c.DownloadTUPD()
        Assert.True(done.WaitOne(10000))
        ' The file is saved to TEMP under the notice's file name.
        Assert.Equal(Path.Combine(Environment.GetEnvironmentVariable("TEMP"), "n.tupd"), saved)
        Assert.Equal(_s.Tupd, File.ReadAllBytes(saved))
        Assert.Equal(_s.Tupd.Length, total)
        ' The last progress report equals the total, which equals the served file's size.
        Assert.Equal(total, read)
    End Sub

    ''' <summary>
    ''' The notice's Yes: the download window shows the progress, closes when the file is in, and
    ''' the file goes to CheckFile, which stops at the zip licence message; then the version panel
    ''' is put back.
    ''' </summary>
    <Fact>
    Public Sub DownloadWindowShowsProgressThenClosesAndInstalls()
        Dim f As CymeVio.frmMain = MainForm()
        CymeVio.General.oUpdateCheck.ProductCode = "note"
        Assert.True(CymeVio.General.oUpdateCheck.CheckForMessage(Nothing))
        Dim panel As Object = f.pnlVersion
        CymeVio.globals.DownloadForm = New CymeVio.frmDownload()
        Dim msg As String = AnswerBox(Sub()
                                          CymeVio.globals.DownloadForm.ShowDialog(f)
                                          For i As Integer = 1 To 100
                                              ' The panel is compared by reference; a new panel
                                              ' object is taken to mean the version panel has been
                                              ' put back.
                                              If f.pnlVersion IsNot panel Then Exit For
                                              Thread.Sleep(100)
                                              Windows.Forms.Application.DoEvents()
                                          Next
                                      End Sub)
        Assert.NotSame(panel, f.pnlVersion)
        Assert.Contains("unlock", msg)
        Assert.Equal("100% : 200KB / 200KB", CymeVio.globals.DownloadForm.lblStatus.Text)
        Assert.False(CymeVio.globals.DownloadForm.Visible)
    End Sub

    ''' <summary>
    ''' The startup check and the timer's check run on threads of their own; the prompt for a found
    ''' update is the main window's, on its thread.
    ''' </summary>
    <Theory>
    <InlineData("getServerVersions")>
    <InlineData("tCheckUpdate_Tick")>
    Public Sub BackgroundChecksPromptOnTheWindowThread(ByVal start As String)
        Dim f As CymeVio.frmMain = MainForm()
        ' With this ProductCode, the check finds the served update.
        Dim key As RegistryKey = Registry.LocalMachine.CreateSubKey("Software\Plexus\Products\{8CB53FBC-45FA-4041-AC39-B29364FA7CD4}")
        key.SetValue("ProductCode", "upd")
        ' BoxThread is cleared so only a box shown during this test can set it.
        BoxThread = Nothing
        Try
            Dim text As String = AnswerBox(Sub()
                                               If start = "getServerVersions" Then CymeVio.General.getServerVersions() Else GetType(CymeVio.frmMain).GetMethod(start, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {Nothing, EventArgs.Empty})
                                               For i As Integer = 1 To 100
                                                   ' The wait ends once a box has been seen and the
                                                   ' check flag is cleared, or after about 10 s.
                                                   If BoxThread IsNot Nothing And Not f.bChecking Then Exit For
                                                   Thread.Sleep(100)
                                                   Windows.Forms.Application.DoEvents()
                                               Next
                                           End Sub, Windows.Forms.DialogResult.No)
            Assert.Equal(CymeVio.clsLanguageInterface.GetListItem("440c2080-11d1-47ee-bde3-a65f5ee9fa1f"), text)
            ' The prompt must be shown on the test's own thread, the one running the window, not
            ' on the checking thread.
            Assert.Same(Thread.CurrentThread, BoxThread)
        Finally
            key.DeleteValue("ProductCode")
        End Try
    End Sub

    <Fact>
    Public Sub StartupCheckFindingNothingLeavesTheTimerCheckFree()
        Dim f As CymeVio.frmMain = MainForm()
        CymeVio.General.checkForLatestVersion()
        ' The check flag ends up cleared, so the timer's own check isn't blocked.
        Assert.False(f.bChecking)
    End Sub

    <Fact>
    Public Sub UpdateServerButtonWithoutUpdateSaysLatestVersion()
        Dim f As CymeVio.frmMain = MainForm()
        Dim click As MethodInfo = GetType(CymeVio.frmMain).GetMethod("cmdUpdateWebsite_Click", BindingFlags.NonPublic Or BindingFlags.Instance)
        ' The private click handler is invoked by reflection. With no update for the configured
        ' product, the box is expected to show this term's text.
        Assert.Equal(CymeVio.clsLanguageInterface.GetListItem("bde6bea6-0d21-4149-9001-46612ef29648"), AnswerBox(Sub() click.Invoke(f, {Nothing, EventArgs.Empty})))
    End Sub
End Class
