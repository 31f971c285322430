Partial Class frmDownload
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    'Dispose version added by VB.NET Upgrade Assistant  
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)

    End Sub


    'Required by the Windows Form Designer
    Friend WithEvents barDownload As System.Windows.Forms.ProgressBar
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents lblDownload As System.Windows.Forms.Label
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmDownload))
        Me.barDownload = New System.Windows.Forms.ProgressBar
        Me.lblStatus = New System.Windows.Forms.Label
        Me.lblDownload = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'barDownload
        '
        Me.barDownload.Location = New System.Drawing.Point(8, 32)
        Me.barDownload.Name = "barDownload"
        Me.barDownload.Size = New System.Drawing.Size(520, 24)
        Me.barDownload.TabIndex = 0
        '
        'lblStatus
        '
        Me.lblStatus.Location = New System.Drawing.Point(8, 64)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(520, 16)
        Me.lblStatus.TabIndex = 1
        '
        'lblDownload
        '
        Me.lblDownload.Location = New System.Drawing.Point(8, 16)
        Me.lblDownload.Name = "lblDownload"
        Me.lblDownload.Size = New System.Drawing.Size(520, 16)
        Me.lblDownload.TabIndex = 2
        Me.lblDownload.Text = "Downloading..."
        '
        'frmDownload
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(544, 94)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblDownload)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.barDownload)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDownload"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Update Download"
        Me.ResumeLayout(False)

    End Sub
End Class
