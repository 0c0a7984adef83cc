<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form3
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.ActorListBox = New System.Windows.Forms.ListBox()
        Me.SpeakTextBox = New System.Windows.Forms.TextBox()
        Me.ShowButton = New System.Windows.Forms.Button()
        Me.HideButton = New System.Windows.Forms.Button()
        Me.SpeakButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ActorListBox
        '
        Me.ActorListBox.FormattingEnabled = True
        Me.ActorListBox.Location = New System.Drawing.Point(12, 12)
        Me.ActorListBox.Name = "ActorListBox"
        Me.ActorListBox.Size = New System.Drawing.Size(240, 134)
        Me.ActorListBox.TabIndex = 0
        '
        'SpeakTextBox
        '
        Me.SpeakTextBox.Location = New System.Drawing.Point(12, 156)
        Me.SpeakTextBox.Name = "SpeakTextBox"
        Me.SpeakTextBox.Size = New System.Drawing.Size(240, 20)
        Me.SpeakTextBox.TabIndex = 1
        '
        'ShowButton
        '
        Me.ShowButton.Location = New System.Drawing.Point(12, 186)
        Me.ShowButton.Name = "ShowButton"
        Me.ShowButton.Size = New System.Drawing.Size(75, 23)
        Me.ShowButton.TabIndex = 2
        Me.ShowButton.Text = "Show"
        Me.ShowButton.UseVisualStyleBackColor = True
        '
        'HideButton
        '
        Me.HideButton.Location = New System.Drawing.Point(94, 186)
        Me.HideButton.Name = "HideButton"
        Me.HideButton.Size = New System.Drawing.Size(75, 23)
        Me.HideButton.TabIndex = 3
        Me.HideButton.Text = "Hide"
        Me.HideButton.UseVisualStyleBackColor = True
        '
        'SpeakButton
        '
        Me.SpeakButton.Location = New System.Drawing.Point(177, 186)
        Me.SpeakButton.Name = "SpeakButton"
        Me.SpeakButton.Size = New System.Drawing.Size(75, 23)
        Me.SpeakButton.TabIndex = 4
        Me.SpeakButton.Text = "Speak"
        Me.SpeakButton.UseVisualStyleBackColor = True
        '
        'Form3
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(264, 221)
        Me.Controls.Add(Me.ActorListBox)
        Me.Controls.Add(Me.SpeakTextBox)
        Me.Controls.Add(Me.ShowButton)
        Me.Controls.Add(Me.HideButton)
        Me.Controls.Add(Me.SpeakButton)
        Me.Name = "Form3"
        Me.Text = "Main"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ActorListBox As System.Windows.Forms.ListBox
    Friend WithEvents SpeakTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ShowButton As System.Windows.Forms.Button
    Friend WithEvents HideButton As System.Windows.Forms.Button
    Friend WithEvents SpeakButton As System.Windows.Forms.Button
End Class
