''' <summary>
''' The "Word Balloon Testkit" window of the tools list. It only opens.
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Public Class WordBalloonKit
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'WordBalloonKit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(320, 240)
        Me.Name = "WordBalloonKit"
        Me.Text = "Word Balloon Testkit"
        Me.ResumeLayout(False)

    End Sub
End Class
