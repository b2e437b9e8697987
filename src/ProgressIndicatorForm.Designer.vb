Partial Class ProgressIndicatorForm
    Inherits System.Windows.Forms.Form

    ' Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents FileProgressBar As System.Windows.Forms.ProgressBar


    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.FileProgressBar = New System.Windows.Forms.ProgressBar
        Me.SuspendLayout()
        '
        'FileProgressBar
        '
        Me.FileProgressBar.Location = New System.Drawing.Point(16, 16)
        Me.FileProgressBar.Name = "FileProgressBar"
        Me.FileProgressBar.Size = New System.Drawing.Size(392, 24)
        Me.FileProgressBar.Step = 1
        Me.FileProgressBar.TabIndex = 0
        '
        'ProgressIndicatorForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(424, 56)
        Me.Controls.Add(Me.FileProgressBar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "ProgressIndicatorForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Processing files"
        Me.ResumeLayout(False)

    End Sub

End Class
