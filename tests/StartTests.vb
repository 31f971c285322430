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
        Threading.Thread.Sleep(1100)
        Windows.Forms.Application.DoEvents()
        Assert.Equal("System: Stopped", f.pnlStatus.Text)
    End Sub
End Class
