Namespace OutlookBack
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.DriveList = New System.Windows.Forms.ListBox()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.RefreshWorker = New System.ComponentModel.BackgroundWorker()
        Me.SuspendLayout()
        '
        'DriveList
        '
        Me.DriveList.Location = New System.Drawing.Point(12, 12)
        Me.DriveList.Name = "DriveList"
        Me.DriveList.Size = New System.Drawing.Size(360, 212)
        Me.DriveList.TabIndex = 0
        '
        'btnRefresh
        '
        Me.btnRefresh.Location = New System.Drawing.Point(297, 230)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(75, 23)
        Me.btnRefresh.TabIndex = 1
        Me.btnRefresh.Text = "Refresh"
        '
        'RefreshWorker
        '
        Me.RefreshWorker.WorkerSupportsCancellation = True
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(384, 261)
        Me.Controls.Add(Me.DriveList)
        Me.Controls.Add(Me.btnRefresh)
        Me.Name = "MainForm"
        Me.Text = "Outlook Backup"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DriveList As System.Windows.Forms.ListBox
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents RefreshWorker As System.ComponentModel.BackgroundWorker
End Class
End Namespace
