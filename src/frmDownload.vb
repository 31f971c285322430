Public Class frmDownload

    Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub frmDownload_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Runs when the form loads, before it is first displayed. Mono takes the caption's height
        ' out of the designer's client size, hiding the status line; this gives it back.
        ClientSize = New Size(ClientSize.Width, 94)
        oUpdateCheck.DownloadTUPD()
    End Sub
End Class
