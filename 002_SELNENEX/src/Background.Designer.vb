<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Background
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Background))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ColorDlgBtn = New System.Windows.Forms.Button()
        Me.OpenImgButton = New System.Windows.Forms.Button()
        Me.ImagePathTextbox = New System.Windows.Forms.TextBox()
        Me.FrontierLabelControl1 = New FrontierUtopia.FrontierLabelControl()
        Me.addToCurrentPstnBtn = New System.Windows.Forms.Button()
        Me.AddToBeginningBtn = New System.Windows.Forms.Button()
        Me.FrontierLabelControl2 = New FrontierUtopia.FrontierLabelControl()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Controls.Add(Me.ColorDlgBtn)
        Me.GroupBox1.Controls.Add(Me.PictureBox1)
        Me.GroupBox1.Controls.Add(Me.OpenImgButton)
        Me.GroupBox1.Controls.Add(Me.ImagePathTextbox)
        Me.GroupBox1.Controls.Add(Me.FrontierLabelControl1)
        Me.GroupBox1.Controls.Add(Me.addToCurrentPstnBtn)
        Me.GroupBox1.Controls.Add(Me.AddToBeginningBtn)
        Me.GroupBox1.Controls.Add(Me.FrontierLabelControl2)
        Me.GroupBox1.Location = New System.Drawing.Point(13, 11)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(430, 109)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'ColorDlgBtn
        '
        Me.ColorDlgBtn.Location = New System.Drawing.Point(381, 46)
        Me.ColorDlgBtn.Name = "ColorDlgBtn"
        Me.ColorDlgBtn.Size = New System.Drawing.Size(42, 23)
        Me.ColorDlgBtn.TabIndex = 6
        Me.ColorDlgBtn.Text = "..."
        Me.ColorDlgBtn.UseVisualStyleBackColor = True
        '
        'OpenImgButton
        '
        Me.OpenImgButton.Location = New System.Drawing.Point(381, 17)
        Me.OpenImgButton.Name = "OpenImgButton"
        Me.OpenImgButton.Size = New System.Drawing.Size(42, 23)
        Me.OpenImgButton.TabIndex = 4
        Me.OpenImgButton.Text = "..."
        Me.OpenImgButton.UseVisualStyleBackColor = True
        '
        'ImagePathTextbox
        '
        Me.ImagePathTextbox.Location = New System.Drawing.Point(55, 20)
        Me.ImagePathTextbox.Name = "ImagePathTextbox"
        Me.ImagePathTextbox.Size = New System.Drawing.Size(320, 20)
        Me.ImagePathTextbox.TabIndex = 2
        '
        'FrontierLabelControl1
        '
        Me.FrontierLabelControl1.BackColor = System.Drawing.Color.Transparent
        Me.FrontierLabelControl1.Caption = "File path"
        Me.FrontierLabelControl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.FrontierLabelControl1.ForeColor = System.Drawing.Color.Black
        Me.FrontierLabelControl1.Location = New System.Drawing.Point(7, 20)
        Me.FrontierLabelControl1.Name = "FrontierLabelControl1"
        Me.FrontierLabelControl1.Size = New System.Drawing.Size(109, 20)
        Me.FrontierLabelControl1.TabIndex = 3
        Me.FrontierLabelControl1.TabStop = False
        Me.FrontierLabelControl1.Text = "File path"
        '
        'addToCurrentPstnBtn
        '
        Me.addToCurrentPstnBtn.Location = New System.Drawing.Point(288, 75)
        Me.addToCurrentPstnBtn.Name = "addToCurrentPstnBtn"
        Me.addToCurrentPstnBtn.Size = New System.Drawing.Size(133, 23)
        Me.addToCurrentPstnBtn.TabIndex = 1
        Me.addToCurrentPstnBtn.Text = "Add to Current Position"
        Me.addToCurrentPstnBtn.UseVisualStyleBackColor = True
        '
        'AddToBeginningBtn
        '
        Me.AddToBeginningBtn.Location = New System.Drawing.Point(175, 73)
        Me.AddToBeginningBtn.Name = "AddToBeginningBtn"
        Me.AddToBeginningBtn.Size = New System.Drawing.Size(104, 23)
        Me.AddToBeginningBtn.TabIndex = 0
        Me.AddToBeginningBtn.Text = "Add to Beginning"
        Me.AddToBeginningBtn.UseVisualStyleBackColor = True
        '
        'FrontierLabelControl2
        '
        Me.FrontierLabelControl2.BackColor = System.Drawing.Color.Transparent
        Me.FrontierLabelControl2.Caption = "Color"
        Me.FrontierLabelControl2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.FrontierLabelControl2.ForeColor = System.Drawing.Color.Black
        Me.FrontierLabelControl2.Location = New System.Drawing.Point(7, 46)
        Me.FrontierLabelControl2.Name = "FrontierLabelControl2"
        Me.FrontierLabelControl2.Size = New System.Drawing.Size(109, 20)
        Me.FrontierLabelControl2.TabIndex = 7
        Me.FrontierLabelControl2.TabStop = False
        Me.FrontierLabelControl2.Text = "Color"
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(55, 46)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(320, 21)
        Me.PictureBox1.TabIndex = 5
        Me.PictureBox1.TabStop = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(43, 73)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(126, 23)
        Me.Button1.TabIndex = 8
        Me.Button1.Text = "Add Background Clear"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Background
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(455, 141)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Background"
        Me.Text = "Background"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ColorDlgBtn As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents OpenImgButton As System.Windows.Forms.Button
    Friend WithEvents ImagePathTextbox As System.Windows.Forms.TextBox
    Friend WithEvents FrontierLabelControl1 As FrontierUtopia.FrontierLabelControl
    Friend WithEvents addToCurrentPstnBtn As System.Windows.Forms.Button
    Friend WithEvents AddToBeginningBtn As System.Windows.Forms.Button
    Friend WithEvents FrontierLabelControl2 As FrontierUtopia.FrontierLabelControl
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
