<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class AgentPreviewForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AgentPreviewForm))
        Me.FrontierRgnwndControl1 = New FrontierUtopia.FrontierRgnwndControl()
        Me.BalloonLabel = New FrontierUtopia.FrontierLabelControl()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.PlayAnimation = New System.Windows.Forms.Button()
        Me.OpenACSButton = New System.Windows.Forms.Button()
        Me.AnimationCountTextbox = New System.Windows.Forms.TextBox()
        Me.SpeedTextbox = New System.Windows.Forms.TextBox()
        Me.FrontierLabelControl12 = New FrontierUtopia.FrontierLabelControl()
        Me.FrontierLabelControl10 = New FrontierUtopia.FrontierLabelControl()
        Me.VersionTextbox = New System.Windows.Forms.TextBox()
        Me.FrontierLabelControl13 = New FrontierUtopia.FrontierLabelControl()
        Me.PitchTextbox = New System.Windows.Forms.TextBox()
        Me.FrontierLabelControl11 = New FrontierUtopia.FrontierLabelControl()
        Me.TTSIDTextbox = New System.Windows.Forms.TextBox()
        Me.FrontierLabelControl9 = New FrontierUtopia.FrontierLabelControl()
        Me.GUIDTextbox = New System.Windows.Forms.TextBox()
        Me.FrontierLabelControl8 = New FrontierUtopia.FrontierLabelControl()
        Me.HeightTextbox = New System.Windows.Forms.TextBox()
        Me.FrontierLabelControl7 = New FrontierUtopia.FrontierLabelControl()
        Me.WidthTextbox = New System.Windows.Forms.TextBox()
        Me.FrontierLabelControl6 = New FrontierUtopia.FrontierLabelControl()
        Me.FrontierLabelControl5 = New FrontierUtopia.FrontierLabelControl()
        Me.ExtraDataTextbox = New System.Windows.Forms.TextBox()
        Me.FrontierLabelControl4 = New FrontierUtopia.FrontierLabelControl()
        Me.FrontierLabelControl3 = New FrontierUtopia.FrontierLabelControl()
        Me.AnimationCombobox = New System.Windows.Forms.ComboBox()
        Me.DescriptionTextbox = New System.Windows.Forms.TextBox()
        Me.FrontierLabelControl2 = New FrontierUtopia.FrontierLabelControl()
        Me.NameTextbox = New System.Windows.Forms.TextBox()
        Me.FrontierLabelControl1 = New FrontierUtopia.FrontierLabelControl()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.FrontierRgnwndControl1.ContentPanel.SuspendLayout()
        Me.FrontierRgnwndControl1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'FrontierRgnwndControl1
        '
        Me.FrontierRgnwndControl1.BackColor = System.Drawing.Color.Transparent
        Me.FrontierRgnwndControl1.BalloonBackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(254, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.FrontierRgnwndControl1.BalloonBorderColor = System.Drawing.Color.Black
        Me.FrontierRgnwndControl1.BorderWidth = 1
        '
        'FrontierRgnwndControl1.ContentPanel
        '
        Me.FrontierRgnwndControl1.ContentPanel.BackColor = System.Drawing.Color.Transparent
        Me.FrontierRgnwndControl1.ContentPanel.Controls.Add(Me.BalloonLabel)
        Me.FrontierRgnwndControl1.ContentPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FrontierRgnwndControl1.ContentPanel.Location = New System.Drawing.Point(9, 9)
        Me.FrontierRgnwndControl1.ContentPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.FrontierRgnwndControl1.ContentPanel.Name = "ContentPanel"
        Me.FrontierRgnwndControl1.ContentPanel.Size = New System.Drawing.Size(160, 66)
        Me.FrontierRgnwndControl1.ContentPanel.TabIndex = 0
        Me.FrontierRgnwndControl1.CornerRadius = 14
        Me.FrontierRgnwndControl1.DipBaseShift = 0
        Me.FrontierRgnwndControl1.DipBaseWidth = 15
        Me.FrontierRgnwndControl1.DipHeight = 10
        Me.FrontierRgnwndControl1.DipOffset = 0
        Me.FrontierRgnwndControl1.DipSide = FrontierUtopia.FrontierRgnwndControl.DipSideEnum.Right
        Me.FrontierRgnwndControl1.DipStyle = FrontierUtopia.FrontierRgnwndControl.DipStyleEnum.Concave
        Me.FrontierRgnwndControl1.Location = New System.Drawing.Point(291, 164)
        Me.FrontierRgnwndControl1.Name = "FrontierRgnwndControl1"
        Me.FrontierRgnwndControl1.Padding = New System.Windows.Forms.Padding(9, 9, 9, 19)
        Me.FrontierRgnwndControl1.Size = New System.Drawing.Size(178, 94)
        Me.FrontierRgnwndControl1.TabIndex = 1
        '
        'BalloonLabel
        '
        Me.BalloonLabel.BackColor = System.Drawing.Color.Transparent
        Me.BalloonLabel.Caption = "PREVIEW.EXAMPLE"
        Me.BalloonLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BalloonLabel.ForeColor = System.Drawing.Color.Black
        Me.BalloonLabel.Location = New System.Drawing.Point(4, 3)
        Me.BalloonLabel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.BalloonLabel.Name = "BalloonLabel"
        Me.BalloonLabel.Size = New System.Drawing.Size(125, 20)
        Me.BalloonLabel.TabIndex = 0
        Me.BalloonLabel.TabStop = False
        Me.BalloonLabel.Text = "PREVIEW.EXAMPLE"
        '
        'Button1
        '
        Me.Button1.Image = My.Resources.Resources.StopSign
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button1.Location = New System.Drawing.Point(6, 212)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(38, 37)
        Me.Button1.TabIndex = 23
        Me.Button1.UseVisualStyleBackColor = True
        '
        'PlayAnimation
        '
        Me.PlayAnimation.Location = New System.Drawing.Point(215, 43)
        Me.PlayAnimation.Name = "PlayAnimation"
        Me.PlayAnimation.Size = New System.Drawing.Size(48, 23)
        Me.PlayAnimation.TabIndex = 22
        Me.PlayAnimation.Text = "Play"
        Me.PlayAnimation.UseVisualStyleBackColor = True
        '
        'OpenACSButton
        '
        Me.OpenACSButton.Location = New System.Drawing.Point(132, 101)
        Me.OpenACSButton.Name = "OpenACSButton"
        Me.OpenACSButton.Size = New System.Drawing.Size(97, 23)
        Me.OpenACSButton.TabIndex = 21
        Me.OpenACSButton.Text = "Open file..."
        Me.OpenACSButton.UseVisualStyleBackColor = True
        '
        'AnimationCountTextbox
        '
        Me.AnimationCountTextbox.Location = New System.Drawing.Point(420, 130)
        Me.AnimationCountTextbox.Name = "AnimationCountTextbox"
        Me.AnimationCountTextbox.ReadOnly = True
        Me.AnimationCountTextbox.Size = New System.Drawing.Size(63, 20)
        Me.AnimationCountTextbox.TabIndex = 14
        '
        'SpeedTextbox
        '
        Me.SpeedTextbox.Location = New System.Drawing.Point(420, 104)
        Me.SpeedTextbox.Name = "SpeedTextbox"
        Me.SpeedTextbox.ReadOnly = True
        Me.SpeedTextbox.Size = New System.Drawing.Size(63, 20)
        Me.SpeedTextbox.TabIndex = 18
        '
        'FrontierLabelControl12
        '
        Me.FrontierLabelControl12.BackColor = System.Drawing.Color.Transparent
        Me.FrontierLabelControl12.Caption = "Animations"
        Me.FrontierLabelControl12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.FrontierLabelControl12.ForeColor = System.Drawing.Color.Black
        Me.FrontierLabelControl12.Location = New System.Drawing.Point(369, 129)
        Me.FrontierLabelControl12.Name = "FrontierLabelControl12"
        Me.FrontierLabelControl12.Size = New System.Drawing.Size(54, 21)
        Me.FrontierLabelControl12.TabIndex = 16
        Me.FrontierLabelControl12.TabStop = False
        Me.FrontierLabelControl12.Text = "Animations"
        '
        'FrontierLabelControl10
        '
        Me.FrontierLabelControl10.BackColor = System.Drawing.Color.Transparent
        Me.FrontierLabelControl10.Caption = "Speed"
        Me.FrontierLabelControl10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.FrontierLabelControl10.ForeColor = System.Drawing.Color.Black
        Me.FrontierLabelControl10.Location = New System.Drawing.Point(387, 104)
        Me.FrontierLabelControl10.Name = "FrontierLabelControl10"
        Me.FrontierLabelControl10.Size = New System.Drawing.Size(54, 21)
        Me.FrontierLabelControl10.TabIndex = 20
        Me.FrontierLabelControl10.TabStop = False
        Me.FrontierLabelControl10.Text = "Speed"
        '
        'VersionTextbox
        '
        Me.VersionTextbox.Location = New System.Drawing.Point(523, 131)
        Me.VersionTextbox.Name = "VersionTextbox"
        Me.VersionTextbox.ReadOnly = True
        Me.VersionTextbox.Size = New System.Drawing.Size(63, 20)
        Me.VersionTextbox.TabIndex = 13
        '
        'FrontierLabelControl13
        '
        Me.FrontierLabelControl13.BackColor = System.Drawing.Color.Transparent
        Me.FrontierLabelControl13.Caption = "Vers."
        Me.FrontierLabelControl13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.FrontierLabelControl13.ForeColor = System.Drawing.Color.Black
        Me.FrontierLabelControl13.Location = New System.Drawing.Point(489, 129)
        Me.FrontierLabelControl13.Name = "FrontierLabelControl13"
        Me.FrontierLabelControl13.Size = New System.Drawing.Size(54, 21)
        Me.FrontierLabelControl13.TabIndex = 15
        Me.FrontierLabelControl13.TabStop = False
        Me.FrontierLabelControl13.Text = "Vers."
        '
        'PitchTextbox
        '
        Me.PitchTextbox.Location = New System.Drawing.Point(523, 104)
        Me.PitchTextbox.Name = "PitchTextbox"
        Me.PitchTextbox.ReadOnly = True
        Me.PitchTextbox.Size = New System.Drawing.Size(63, 20)
        Me.PitchTextbox.TabIndex = 17
        '
        'FrontierLabelControl11
        '
        Me.FrontierLabelControl11.BackColor = System.Drawing.Color.Transparent
        Me.FrontierLabelControl11.Caption = "Pitch"
        Me.FrontierLabelControl11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.FrontierLabelControl11.ForeColor = System.Drawing.Color.Black
        Me.FrontierLabelControl11.Location = New System.Drawing.Point(489, 103)
        Me.FrontierLabelControl11.Name = "FrontierLabelControl11"
        Me.FrontierLabelControl11.Size = New System.Drawing.Size(54, 21)
        Me.FrontierLabelControl11.TabIndex = 19
        Me.FrontierLabelControl11.TabStop = False
        Me.FrontierLabelControl11.Text = "Pitch"
        '
        'TTSIDTextbox
        '
        Me.TTSIDTextbox.Location = New System.Drawing.Point(329, 75)
        Me.TTSIDTextbox.Name = "TTSIDTextbox"
        Me.TTSIDTextbox.ReadOnly = True
        Me.TTSIDTextbox.Size = New System.Drawing.Size(257, 20)
        Me.TTSIDTextbox.TabIndex = 15
        '
        'FrontierLabelControl9
        '
        Me.FrontierLabelControl9.BackColor = System.Drawing.Color.Transparent
        Me.FrontierLabelControl9.Caption = "TTS ID"
        Me.FrontierLabelControl9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.FrontierLabelControl9.ForeColor = System.Drawing.Color.Black
        Me.FrontierLabelControl9.Location = New System.Drawing.Point(269, 74)
        Me.FrontierLabelControl9.Name = "FrontierLabelControl9"
        Me.FrontierLabelControl9.Size = New System.Drawing.Size(54, 21)
        Me.FrontierLabelControl9.TabIndex = 16
        Me.FrontierLabelControl9.TabStop = False
        Me.FrontierLabelControl9.Text = "TTS ID"
        '
        'GUIDTextbox
        '
        Me.GUIDTextbox.Location = New System.Drawing.Point(329, 48)
        Me.GUIDTextbox.Name = "GUIDTextbox"
        Me.GUIDTextbox.ReadOnly = True
        Me.GUIDTextbox.Size = New System.Drawing.Size(257, 20)
        Me.GUIDTextbox.TabIndex = 13
        '
        'FrontierLabelControl8
        '
        Me.FrontierLabelControl8.BackColor = System.Drawing.Color.Transparent
        Me.FrontierLabelControl8.Caption = "GUID"
        Me.FrontierLabelControl8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.FrontierLabelControl8.ForeColor = System.Drawing.Color.Black
        Me.FrontierLabelControl8.Location = New System.Drawing.Point(269, 47)
        Me.FrontierLabelControl8.Name = "FrontierLabelControl8"
        Me.FrontierLabelControl8.Size = New System.Drawing.Size(54, 21)
        Me.FrontierLabelControl8.TabIndex = 14
        Me.FrontierLabelControl8.TabStop = False
        Me.FrontierLabelControl8.Text = "GUID"
        '
        'HeightTextbox
        '
        Me.HeightTextbox.Location = New System.Drawing.Point(521, 21)
        Me.HeightTextbox.Name = "HeightTextbox"
        Me.HeightTextbox.ReadOnly = True
        Me.HeightTextbox.Size = New System.Drawing.Size(63, 20)
        Me.HeightTextbox.TabIndex = 10
        '
        'FrontierLabelControl7
        '
        Me.FrontierLabelControl7.BackColor = System.Drawing.Color.Transparent
        Me.FrontierLabelControl7.Caption = "Width"
        Me.FrontierLabelControl7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.FrontierLabelControl7.ForeColor = System.Drawing.Color.Black
        Me.FrontierLabelControl7.Location = New System.Drawing.Point(387, 21)
        Me.FrontierLabelControl7.Name = "FrontierLabelControl7"
        Me.FrontierLabelControl7.Size = New System.Drawing.Size(54, 21)
        Me.FrontierLabelControl7.TabIndex = 12
        Me.FrontierLabelControl7.TabStop = False
        Me.FrontierLabelControl7.Text = "Width"
        '
        'WidthTextbox
        '
        Me.WidthTextbox.Location = New System.Drawing.Point(418, 21)
        Me.WidthTextbox.Name = "WidthTextbox"
        Me.WidthTextbox.ReadOnly = True
        Me.WidthTextbox.Size = New System.Drawing.Size(63, 20)
        Me.WidthTextbox.TabIndex = 8
        '
        'FrontierLabelControl6
        '
        Me.FrontierLabelControl6.BackColor = System.Drawing.Color.Transparent
        Me.FrontierLabelControl6.Caption = "Height"
        Me.FrontierLabelControl6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.FrontierLabelControl6.ForeColor = System.Drawing.Color.Black
        Me.FrontierLabelControl6.Location = New System.Drawing.Point(487, 19)
        Me.FrontierLabelControl6.Name = "FrontierLabelControl6"
        Me.FrontierLabelControl6.Size = New System.Drawing.Size(54, 21)
        Me.FrontierLabelControl6.TabIndex = 11
        Me.FrontierLabelControl6.TabStop = False
        Me.FrontierLabelControl6.Text = "Height"
        '
        'FrontierLabelControl5
        '
        Me.FrontierLabelControl5.BackColor = System.Drawing.Color.Transparent
        Me.FrontierLabelControl5.Caption = "Size"
        Me.FrontierLabelControl5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.FrontierLabelControl5.ForeColor = System.Drawing.Color.Black
        Me.FrontierLabelControl5.Location = New System.Drawing.Point(269, 21)
        Me.FrontierLabelControl5.Name = "FrontierLabelControl5"
        Me.FrontierLabelControl5.Size = New System.Drawing.Size(54, 21)
        Me.FrontierLabelControl5.TabIndex = 9
        Me.FrontierLabelControl5.TabStop = False
        Me.FrontierLabelControl5.Text = "Size"
        '
        'ExtraDataTextbox
        '
        Me.ExtraDataTextbox.Location = New System.Drawing.Point(66, 164)
        Me.ExtraDataTextbox.Multiline = True
        Me.ExtraDataTextbox.Name = "ExtraDataTextbox"
        Me.ExtraDataTextbox.ReadOnly = True
        Me.ExtraDataTextbox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.ExtraDataTextbox.Size = New System.Drawing.Size(197, 85)
        Me.ExtraDataTextbox.TabIndex = 6
        '
        'FrontierLabelControl4
        '
        Me.FrontierLabelControl4.BackColor = System.Drawing.Color.Transparent
        Me.FrontierLabelControl4.Caption = "Extra data"
        Me.FrontierLabelControl4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.FrontierLabelControl4.ForeColor = System.Drawing.Color.Black
        Me.FrontierLabelControl4.Location = New System.Drawing.Point(6, 164)
        Me.FrontierLabelControl4.Name = "FrontierLabelControl4"
        Me.FrontierLabelControl4.Size = New System.Drawing.Size(54, 21)
        Me.FrontierLabelControl4.TabIndex = 7
        Me.FrontierLabelControl4.TabStop = False
        Me.FrontierLabelControl4.Text = "Extra data"
        '
        'FrontierLabelControl3
        '
        Me.FrontierLabelControl3.BackColor = System.Drawing.Color.Transparent
        Me.FrontierLabelControl3.Caption = "Animations"
        Me.FrontierLabelControl3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.FrontierLabelControl3.ForeColor = System.Drawing.Color.Black
        Me.FrontierLabelControl3.Location = New System.Drawing.Point(6, 46)
        Me.FrontierLabelControl3.Name = "FrontierLabelControl3"
        Me.FrontierLabelControl3.Size = New System.Drawing.Size(54, 21)
        Me.FrontierLabelControl3.TabIndex = 5
        Me.FrontierLabelControl3.TabStop = False
        Me.FrontierLabelControl3.Text = "Animations"
        '
        'AnimationCombobox
        '
        Me.AnimationCombobox.FormattingEnabled = True
        Me.AnimationCombobox.Location = New System.Drawing.Point(66, 46)
        Me.AnimationCombobox.Name = "AnimationCombobox"
        Me.AnimationCombobox.Size = New System.Drawing.Size(143, 21)
        Me.AnimationCombobox.TabIndex = 4
        '
        'DescriptionTextbox
        '
        Me.DescriptionTextbox.Location = New System.Drawing.Point(66, 73)
        Me.DescriptionTextbox.Multiline = True
        Me.DescriptionTextbox.Name = "DescriptionTextbox"
        Me.DescriptionTextbox.ReadOnly = True
        Me.DescriptionTextbox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.DescriptionTextbox.Size = New System.Drawing.Size(197, 85)
        Me.DescriptionTextbox.TabIndex = 2
        '
        'FrontierLabelControl2
        '
        Me.FrontierLabelControl2.BackColor = System.Drawing.Color.Transparent
        Me.FrontierLabelControl2.Caption = "Description"
        Me.FrontierLabelControl2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.FrontierLabelControl2.ForeColor = System.Drawing.Color.Black
        Me.FrontierLabelControl2.Location = New System.Drawing.Point(6, 73)
        Me.FrontierLabelControl2.Name = "FrontierLabelControl2"
        Me.FrontierLabelControl2.Size = New System.Drawing.Size(54, 21)
        Me.FrontierLabelControl2.TabIndex = 3
        Me.FrontierLabelControl2.TabStop = False
        Me.FrontierLabelControl2.Text = "Description"
        '
        'NameTextbox
        '
        Me.NameTextbox.Location = New System.Drawing.Point(66, 20)
        Me.NameTextbox.Name = "NameTextbox"
        Me.NameTextbox.ReadOnly = True
        Me.NameTextbox.Size = New System.Drawing.Size(197, 20)
        Me.NameTextbox.TabIndex = 0
        '
        'FrontierLabelControl1
        '
        Me.FrontierLabelControl1.BackColor = System.Drawing.Color.Transparent
        Me.FrontierLabelControl1.Caption = "Name"
        Me.FrontierLabelControl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.FrontierLabelControl1.ForeColor = System.Drawing.Color.Black
        Me.FrontierLabelControl1.Location = New System.Drawing.Point(6, 19)
        Me.FrontierLabelControl1.Name = "FrontierLabelControl1"
        Me.FrontierLabelControl1.Size = New System.Drawing.Size(54, 21)
        Me.FrontierLabelControl1.TabIndex = 1
        Me.FrontierLabelControl1.TabStop = False
        Me.FrontierLabelControl1.Text = "Name"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.OpenACSButton)
        Me.GroupBox2.Controls.Add(Me.Button2)
        Me.GroupBox2.Controls.Add(Me.Button1)
        Me.GroupBox2.Controls.Add(Me.FrontierRgnwndControl1)
        Me.GroupBox2.Controls.Add(Me.FrontierLabelControl1)
        Me.GroupBox2.Controls.Add(Me.FrontierLabelControl5)
        Me.GroupBox2.Controls.Add(Me.VersionTextbox)
        Me.GroupBox2.Controls.Add(Me.AnimationCountTextbox)
        Me.GroupBox2.Controls.Add(Me.FrontierLabelControl13)
        Me.GroupBox2.Controls.Add(Me.FrontierLabelControl12)
        Me.GroupBox2.Controls.Add(Me.FrontierLabelControl3)
        Me.GroupBox2.Controls.Add(Me.AnimationCombobox)
        Me.GroupBox2.Controls.Add(Me.PlayAnimation)
        Me.GroupBox2.Controls.Add(Me.SpeedTextbox)
        Me.GroupBox2.Controls.Add(Me.NameTextbox)
        Me.GroupBox2.Controls.Add(Me.FrontierLabelControl2)
        Me.GroupBox2.Controls.Add(Me.FrontierLabelControl10)
        Me.GroupBox2.Controls.Add(Me.DescriptionTextbox)
        Me.GroupBox2.Controls.Add(Me.FrontierLabelControl4)
        Me.GroupBox2.Controls.Add(Me.PitchTextbox)
        Me.GroupBox2.Controls.Add(Me.ExtraDataTextbox)
        Me.GroupBox2.Controls.Add(Me.FrontierLabelControl11)
        Me.GroupBox2.Controls.Add(Me.TTSIDTextbox)
        Me.GroupBox2.Controls.Add(Me.WidthTextbox)
        Me.GroupBox2.Controls.Add(Me.FrontierLabelControl9)
        Me.GroupBox2.Controls.Add(Me.HeightTextbox)
        Me.GroupBox2.Controls.Add(Me.GUIDTextbox)
        Me.GroupBox2.Controls.Add(Me.FrontierLabelControl8)
        Me.GroupBox2.Controls.Add(Me.FrontierLabelControl7)
        Me.GroupBox2.Controls.Add(Me.FrontierLabelControl6)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(598, 264)
        Me.GroupBox2.TabIndex = 23
        Me.GroupBox2.TabStop = False
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(475, 235)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(117, 23)
        Me.Button2.TabIndex = 24
        Me.Button2.Text = "Install to CHARS..."
        Me.Button2.UseVisualStyleBackColor = True
        '
        'AgentPreviewForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(622, 296)
        Me.Controls.Add(Me.GroupBox2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "AgentPreviewForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Character Preview"
        Me.FrontierRgnwndControl1.ContentPanel.ResumeLayout(False)
        Me.FrontierRgnwndControl1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents FrontierRgnwndControl1 As FrontierUtopia.FrontierRgnwndControl
    Friend WithEvents BalloonLabel As FrontierUtopia.FrontierLabelControl
    Friend WithEvents Button1 As Button
    Friend WithEvents PlayAnimation As Button
    Friend WithEvents OpenACSButton As Button
    Friend WithEvents AnimationCountTextbox As TextBox
    Friend WithEvents SpeedTextbox As TextBox
    Friend WithEvents FrontierLabelControl12 As FrontierUtopia.FrontierLabelControl
    Friend WithEvents FrontierLabelControl10 As FrontierUtopia.FrontierLabelControl
    Friend WithEvents VersionTextbox As TextBox
    Friend WithEvents FrontierLabelControl13 As FrontierUtopia.FrontierLabelControl
    Friend WithEvents PitchTextbox As TextBox
    Friend WithEvents FrontierLabelControl11 As FrontierUtopia.FrontierLabelControl
    Friend WithEvents TTSIDTextbox As TextBox
    Friend WithEvents FrontierLabelControl9 As FrontierUtopia.FrontierLabelControl
    Friend WithEvents GUIDTextbox As TextBox
    Friend WithEvents FrontierLabelControl8 As FrontierUtopia.FrontierLabelControl
    Friend WithEvents HeightTextbox As TextBox
    Friend WithEvents FrontierLabelControl7 As FrontierUtopia.FrontierLabelControl
    Friend WithEvents WidthTextbox As TextBox
    Friend WithEvents FrontierLabelControl6 As FrontierUtopia.FrontierLabelControl
    Friend WithEvents FrontierLabelControl5 As FrontierUtopia.FrontierLabelControl
    Friend WithEvents ExtraDataTextbox As TextBox
    Friend WithEvents FrontierLabelControl4 As FrontierUtopia.FrontierLabelControl
    Friend WithEvents FrontierLabelControl3 As FrontierUtopia.FrontierLabelControl
    Friend WithEvents AnimationCombobox As ComboBox
    Friend WithEvents DescriptionTextbox As TextBox
    Friend WithEvents FrontierLabelControl2 As FrontierUtopia.FrontierLabelControl
    Friend WithEvents NameTextbox As TextBox
    Friend WithEvents FrontierLabelControl1 As FrontierUtopia.FrontierLabelControl
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Button2 As Button
End Class
