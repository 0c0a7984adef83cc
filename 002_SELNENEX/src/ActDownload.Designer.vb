<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ActDownload
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ActDownload))
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser
        Me.FrontierLabelControl1 = New FrontierUtopia.FrontierLabelControl
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel
        Me.SuspendLayout()
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Location = New System.Drawing.Point(2, 37)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.ScriptErrorsSuppressed = True
        Me.WebBrowser1.Size = New System.Drawing.Size(535, 339)
        Me.WebBrowser1.TabIndex = 0
        Me.WebBrowser1.Url = New System.Uri("https://selriro.com/classic-ms-actors", System.UriKind.Absolute)
        '
        'FrontierLabelControl1
        '
        Me.FrontierLabelControl1.BackColor = System.Drawing.Color.Transparent
        Me.FrontierLabelControl1.Caption = "Note: Actors made for Mac are not compatible. Actors that use compressed BMPs (on" & _
            "ly a few) do not work."
        Me.FrontierLabelControl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.FrontierLabelControl1.ForeColor = System.Drawing.Color.White
        Me.FrontierLabelControl1.Location = New System.Drawing.Point(12, 2)
        Me.FrontierLabelControl1.Name = "FrontierLabelControl1"
        Me.FrontierLabelControl1.Size = New System.Drawing.Size(523, 20)
        Me.FrontierLabelControl1.TabIndex = 1
        Me.FrontierLabelControl1.TabStop = False
        Me.FrontierLabelControl1.Text = "Note: Actors made for Mac are not compatible. Actors that use compressed BMPs (on" & _
            "ly a few) do not work."
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(9, 21)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(279, 13)
        Me.LinkLabel1.TabIndex = 2
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Not working? Click here to launch in your default browser!"
        '
        'LinkLabel2
        '
        Me.LinkLabel2.AutoSize = True
        Me.LinkLabel2.Location = New System.Drawing.Point(353, 21)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(172, 13)
        Me.LinkLabel2.TabIndex = 3
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "Click here to open ACTORS folder."
        '
        'ActDownload
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ClientSize = New System.Drawing.Size(537, 379)
        Me.Controls.Add(Me.LinkLabel2)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.FrontierLabelControl1)
        Me.Controls.Add(Me.WebBrowser1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(553, 418)
        Me.MinimumSize = New System.Drawing.Size(553, 418)
        Me.Name = "ActDownload"
        Me.Text = "Download Actors"
        Me.ResumeLayout(False)
        Me.PerformLayout()

End Sub
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents FrontierLabelControl1 As FrontierUtopia.FrontierLabelControl
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
End Class
