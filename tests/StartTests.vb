Imports Xunit

Public Class StartTests
    <Fact>
    Public Sub MainWindowShowsLocationPortsAndStatusBar()
        Dim f As CymeVio.frmMain = MainForm()
        Assert.Equal("Server Config Tool", f.Text)
        Assert.Equal(BasePath, f.lblAppPath.Text)
        Assert.Equal("27185", f.txtPort.Text)
        Assert.Equal("27443", f.txtSSLPort.Text)
        Assert.True(f.lblHTTPS.Visible)
        Assert.Equal("Build " & Windows.Forms.Application.ProductVersion, f.pnlVersion.Text)
        ' The 1.1 s wait and a message pump let the status timer tick at least once before the
        ' panel is read.
        Threading.Thread.Sleep(1100)
        Windows.Forms.Application.DoEvents()
        Assert.Equal("System: Stopped", f.pnlStatus.Text)
    End Sub

    <Fact>
    Public Sub ConfFileThatCannotBeOpenedReadsAsEmptyAfterItsError()
        MainForm()
        Dim conf As String = IO.Path.Combine(BasePath, "Apache2", "conf", "httpd.conf"), text As String = "-"
        ' Opening the file with FileShare.None makes loadString's own open fail while this handle
        ' is held.
        Using IO.File.Open(conf, IO.FileMode.Open, IO.FileAccess.ReadWrite, IO.FileShare.None)
            ' text starts as "-" so the assert after this one shows that loadString really
            ' returned "" after its error box.
            Assert.Contains("loadString", AnswerBox(Sub() text = CymeVio.FileAccess.loadString(conf)))
        End Using
        Assert.Equal("", text)
    End Sub
End Class
