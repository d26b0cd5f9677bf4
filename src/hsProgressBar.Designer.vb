<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class hsProgressBar
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            If disposing Then drawTimer.Dispose()
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.progressLabel = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'progressLabel
        '
        Me.progressLabel.AutoSize = True
        Me.progressLabel.Location = New System.Drawing.Point(56, 8)
        Me.progressLabel.Name = "progressLabel"
        Me.progressLabel.Size = New System.Drawing.Size(39, 13)
        Me.progressLabel.TabIndex = 1
        Me.progressLabel.Text = "Label1"
        '
        'hsProgressBar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.progressLabel)
        Me.Name = "hsProgressBar"
        Me.Size = New System.Drawing.Size(165, 29)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents progressLabel As System.Windows.Forms.Label

End Class
