<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TTSTest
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
        Me.cmbVoices = New System.Windows.Forms.ComboBox()
        Me.txtText = New System.Windows.Forms.TextBox()
        Me.btnSpeak = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'cmbVoices
        '
        Me.cmbVoices.FormattingEnabled = True
        Me.cmbVoices.Location = New System.Drawing.Point(341, 77)
        Me.cmbVoices.Name = "cmbVoices"
        Me.cmbVoices.Size = New System.Drawing.Size(121, 21)
        Me.cmbVoices.TabIndex = 0
        '
        'txtText
        '
        Me.txtText.Location = New System.Drawing.Point(92, 78)
        Me.txtText.Name = "txtText"
        Me.txtText.Size = New System.Drawing.Size(243, 20)
        Me.txtText.TabIndex = 1
        '
        'btnSpeak
        '
        Me.btnSpeak.Location = New System.Drawing.Point(468, 75)
        Me.btnSpeak.Name = "btnSpeak"
        Me.btnSpeak.Size = New System.Drawing.Size(63, 25)
        Me.btnSpeak.TabIndex = 2
        Me.btnSpeak.Text = "Button1"
        Me.btnSpeak.UseVisualStyleBackColor = True
        '
        'TTSTest
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.btnSpeak)
        Me.Controls.Add(Me.txtText)
        Me.Controls.Add(Me.cmbVoices)
        Me.Name = "TTSTest"
        Me.Text = "TTSTest"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmbVoices As System.Windows.Forms.ComboBox
    Friend WithEvents txtText As System.Windows.Forms.TextBox
    Friend WithEvents btnSpeak As System.Windows.Forms.Button
End Class
