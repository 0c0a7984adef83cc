<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ScriptForm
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
        Me.components = New System.ComponentModel.Container()
        Me.TextBox1 = New ScintillaNET.Scintilla()
        Me.RecordCheckBox = New System.Windows.Forms.CheckBox()
        Me.BackupTimer = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'TextBox1
        '
        Me.TextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox1.Location = New System.Drawing.Point(0, 24)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(520, 256)
        Me.TextBox1.TabIndex = 0
        Me.TextBox1.Text = ""
        '
        'RecordCheckBox
        '
        Me.RecordCheckBox.Checked = True
        Me.RecordCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.RecordCheckBox.Dock = System.Windows.Forms.DockStyle.Top
        Me.RecordCheckBox.Location = New System.Drawing.Point(0, 0)
        Me.RecordCheckBox.Name = "RecordCheckBox"
        Me.RecordCheckBox.Size = New System.Drawing.Size(520, 24)
        Me.RecordCheckBox.TabIndex = 1
        Me.RecordCheckBox.Text = "Record"
        Me.RecordCheckBox.UseVisualStyleBackColor = True
        '
        'BackupTimer
        '
        Me.BackupTimer.Interval = 3000
        '
        'ScriptForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(520, 280)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.RecordCheckBox)
        Me.Name = "ScriptForm"
        Me.Text = "Script"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TextBox1 As ScintillaNET.Scintilla
    Friend WithEvents RecordCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents BackupTimer As System.Windows.Forms.Timer
End Class
