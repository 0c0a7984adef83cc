<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form3Agent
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form3Agent))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.GestureYComboBox = New System.Windows.Forms.ComboBox()
        Me.MoveYComboBox = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.GestureXComboBox = New System.Windows.Forms.ComboBox()
        Me.MoveXComboBox = New System.Windows.Forms.ComboBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.CharComboBox = New System.Windows.Forms.ComboBox()
        Me.PlayBtn = New System.Windows.Forms.Button()
        Me.AnimationComboBox = New System.Windows.Forms.ComboBox()
        Me.ShowTellBtn = New System.Windows.Forms.Button()
        Me.ThinkBtn = New System.Windows.Forms.Button()
        Me.WhisperBtn = New System.Windows.Forms.Button()
        Me.SpeakBtn = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.RefreshCharComboBtn = New System.Windows.Forms.Button()
        Me.SpeedCheckbox = New System.Windows.Forms.CheckBox()
        Me.SpeedLabel = New FrontierUtopia.FrontierLabelControl()
        Me.SpeedTrackbar = New System.Windows.Forms.TrackBar()
        Me.PitchCheckbox = New System.Windows.Forms.CheckBox()
        Me.PitchLabel = New FrontierUtopia.FrontierLabelControl()
        Me.PitchTrackBar = New System.Windows.Forms.TrackBar()
        Me.FrontierLabelControl1 = New FrontierUtopia.FrontierLabelControl()
        Me.FrontierEditControl1 = New FrontierUtopia.FrontierEditControl()
        Me.PauseCheckbox = New System.Windows.Forms.CheckBox()
        Me.MonotoneBtn = New System.Windows.Forms.Button()
        Me.ShakeButton = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.ContextCheckbox = New System.Windows.Forms.CheckBox()
        Me.ContextComboBox = New System.Windows.Forms.ComboBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.SpeedTrackbar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PitchTrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.ActiveCaption
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'Button4
        '
        resources.ApplyResources(Me.Button4, "Button4")
        Me.Button4.Name = "Button4"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button3
        '
        resources.ApplyResources(Me.Button3, "Button3")
        Me.Button3.Name = "Button3"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'GestureYComboBox
        '
        Me.GestureYComboBox.FormattingEnabled = True
        resources.ApplyResources(Me.GestureYComboBox, "GestureYComboBox")
        Me.GestureYComboBox.Name = "GestureYComboBox"
        '
        'MoveYComboBox
        '
        Me.MoveYComboBox.FormattingEnabled = True
        resources.ApplyResources(Me.MoveYComboBox, "MoveYComboBox")
        Me.MoveYComboBox.Name = "MoveYComboBox"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'GestureXComboBox
        '
        Me.GestureXComboBox.FormattingEnabled = True
        resources.ApplyResources(Me.GestureXComboBox, "GestureXComboBox")
        Me.GestureXComboBox.Name = "GestureXComboBox"
        '
        'MoveXComboBox
        '
        Me.MoveXComboBox.FormattingEnabled = True
        resources.ApplyResources(Me.MoveXComboBox, "MoveXComboBox")
        Me.MoveXComboBox.Name = "MoveXComboBox"
        '
        'Button2
        '
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.Name = "Button2"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'CharComboBox
        '
        Me.CharComboBox.FormattingEnabled = True
        resources.ApplyResources(Me.CharComboBox, "CharComboBox")
        Me.CharComboBox.Name = "CharComboBox"
        '
        'PlayBtn
        '
        resources.ApplyResources(Me.PlayBtn, "PlayBtn")
        Me.PlayBtn.Name = "PlayBtn"
        Me.PlayBtn.UseVisualStyleBackColor = True
        '
        'AnimationComboBox
        '
        Me.AnimationComboBox.FormattingEnabled = True
        resources.ApplyResources(Me.AnimationComboBox, "AnimationComboBox")
        Me.AnimationComboBox.Name = "AnimationComboBox"
        '
        'ShowTellBtn
        '
        resources.ApplyResources(Me.ShowTellBtn, "ShowTellBtn")
        Me.ShowTellBtn.Name = "ShowTellBtn"
        Me.ShowTellBtn.UseVisualStyleBackColor = True
        '
        'ThinkBtn
        '
        resources.ApplyResources(Me.ThinkBtn, "ThinkBtn")
        Me.ThinkBtn.Name = "ThinkBtn"
        Me.ThinkBtn.UseVisualStyleBackColor = True
        '
        'WhisperBtn
        '
        resources.ApplyResources(Me.WhisperBtn, "WhisperBtn")
        Me.WhisperBtn.Name = "WhisperBtn"
        Me.WhisperBtn.UseVisualStyleBackColor = True
        '
        'SpeakBtn
        '
        resources.ApplyResources(Me.SpeakBtn, "SpeakBtn")
        Me.SpeakBtn.Name = "SpeakBtn"
        Me.SpeakBtn.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        resources.ApplyResources(Me.TextBox1, "TextBox1")
        Me.TextBox1.Name = "TextBox1"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Button5)
        Me.GroupBox1.Controls.Add(Me.Button4)
        Me.GroupBox1.Controls.Add(Me.Button3)
        Me.GroupBox1.Controls.Add(Me.GestureYComboBox)
        Me.GroupBox1.Controls.Add(Me.MoveYComboBox)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.GestureXComboBox)
        Me.GroupBox1.Controls.Add(Me.MoveXComboBox)
        Me.GroupBox1.Controls.Add(Me.Button2)
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Controls.Add(Me.CharComboBox)
        Me.GroupBox1.Controls.Add(Me.PlayBtn)
        Me.GroupBox1.Controls.Add(Me.AnimationComboBox)
        Me.GroupBox1.Controls.Add(Me.ShowTellBtn)
        Me.GroupBox1.Controls.Add(Me.ThinkBtn)
        Me.GroupBox1.Controls.Add(Me.WhisperBtn)
        Me.GroupBox1.Controls.Add(Me.SpeakBtn)
        Me.GroupBox1.Controls.Add(Me.TextBox1)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.ContextComboBox)
        Me.GroupBox2.Controls.Add(Me.ContextCheckbox)
        Me.GroupBox2.Controls.Add(Me.RefreshCharComboBtn)
        Me.GroupBox2.Controls.Add(Me.SpeedCheckbox)
        Me.GroupBox2.Controls.Add(Me.SpeedLabel)
        Me.GroupBox2.Controls.Add(Me.SpeedTrackbar)
        Me.GroupBox2.Controls.Add(Me.PitchCheckbox)
        Me.GroupBox2.Controls.Add(Me.PitchLabel)
        Me.GroupBox2.Controls.Add(Me.PitchTrackBar)
        Me.GroupBox2.Controls.Add(Me.FrontierLabelControl1)
        Me.GroupBox2.Controls.Add(Me.FrontierEditControl1)
        Me.GroupBox2.Controls.Add(Me.PauseCheckbox)
        Me.GroupBox2.Controls.Add(Me.MonotoneBtn)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'RefreshCharComboBtn
        '
        resources.ApplyResources(Me.RefreshCharComboBtn, "RefreshCharComboBtn")
        Me.RefreshCharComboBtn.Name = "RefreshCharComboBtn"
        Me.RefreshCharComboBtn.UseVisualStyleBackColor = True
        '
        'SpeedCheckbox
        '
        resources.ApplyResources(Me.SpeedCheckbox, "SpeedCheckbox")
        Me.SpeedCheckbox.Name = "SpeedCheckbox"
        Me.SpeedCheckbox.UseVisualStyleBackColor = True
        '
        'SpeedLabel
        '
        Me.SpeedLabel.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.SpeedLabel, "SpeedLabel")
        Me.SpeedLabel.ForeColor = System.Drawing.Color.Black
        Me.SpeedLabel.Name = "SpeedLabel"
        Me.SpeedLabel.TabStop = False
        '
        'SpeedTrackbar
        '
        resources.ApplyResources(Me.SpeedTrackbar, "SpeedTrackbar")
        Me.SpeedTrackbar.Maximum = 250
        Me.SpeedTrackbar.Minimum = 50
        Me.SpeedTrackbar.Name = "SpeedTrackbar"
        Me.SpeedTrackbar.TickFrequency = 0
        Me.SpeedTrackbar.TickStyle = System.Windows.Forms.TickStyle.None
        Me.SpeedTrackbar.Value = 150
        '
        'PitchCheckbox
        '
        resources.ApplyResources(Me.PitchCheckbox, "PitchCheckbox")
        Me.PitchCheckbox.Name = "PitchCheckbox"
        Me.PitchCheckbox.UseVisualStyleBackColor = True
        '
        'PitchLabel
        '
        Me.PitchLabel.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.PitchLabel, "PitchLabel")
        Me.PitchLabel.ForeColor = System.Drawing.Color.Black
        Me.PitchLabel.Name = "PitchLabel"
        Me.PitchLabel.TabStop = False
        '
        'PitchTrackBar
        '
        resources.ApplyResources(Me.PitchTrackBar, "PitchTrackBar")
        Me.PitchTrackBar.Maximum = 400
        Me.PitchTrackBar.Minimum = 50
        Me.PitchTrackBar.Name = "PitchTrackBar"
        Me.PitchTrackBar.TickFrequency = 0
        Me.PitchTrackBar.TickStyle = System.Windows.Forms.TickStyle.None
        Me.PitchTrackBar.Value = 150
        '
        'FrontierLabelControl1
        '
        Me.FrontierLabelControl1.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.FrontierLabelControl1, "FrontierLabelControl1")
        Me.FrontierLabelControl1.ForeColor = System.Drawing.Color.Black
        Me.FrontierLabelControl1.Name = "FrontierLabelControl1"
        Me.FrontierLabelControl1.TabStop = False
        '
        'FrontierEditControl1
        '
        Me.FrontierEditControl1.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.FrontierEditControl1, "FrontierEditControl1")
        Me.FrontierEditControl1.ForeColor = System.Drawing.Color.Black
        Me.FrontierEditControl1.Name = "FrontierEditControl1"
        '
        'PauseCheckbox
        '
        resources.ApplyResources(Me.PauseCheckbox, "PauseCheckbox")
        Me.PauseCheckbox.Name = "PauseCheckbox"
        Me.PauseCheckbox.UseVisualStyleBackColor = True
        '
        'MonotoneBtn
        '
        resources.ApplyResources(Me.MonotoneBtn, "MonotoneBtn")
        Me.MonotoneBtn.Name = "MonotoneBtn"
        Me.MonotoneBtn.UseVisualStyleBackColor = True
        '
        'ShakeButton
        '
        resources.ApplyResources(Me.ShakeButton, "ShakeButton")
        Me.ShakeButton.Name = "ShakeButton"
        Me.ShakeButton.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Image = My.Resources.Resources.StopSign
        resources.ApplyResources(Me.Button5, "Button5")
        Me.Button5.Name = "Button5"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'ContextCheckbox
        '
        resources.ApplyResources(Me.ContextCheckbox, "ContextCheckbox")
        Me.ContextCheckbox.Name = "ContextCheckbox"
        Me.ContextCheckbox.UseVisualStyleBackColor = True
        '
        'ContextComboBox
        '
        Me.ContextComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ContextComboBox.FormattingEnabled = True
        Me.ContextComboBox.Items.AddRange(New Object() {resources.GetString("ContextComboBox.Items"), resources.GetString("ContextComboBox.Items1")})
        resources.ApplyResources(Me.ContextComboBox, "ContextComboBox")
        Me.ContextComboBox.Name = "ContextComboBox"
        '
        'Form3Agent
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.ShakeButton)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "Form3Agent"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.SpeedTrackbar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PitchTrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents GestureYComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents MoveYComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents GestureXComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents MoveXComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents CharComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents PlayBtn As System.Windows.Forms.Button
    Friend WithEvents AnimationComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents ShowTellBtn As System.Windows.Forms.Button
    Friend WithEvents ThinkBtn As System.Windows.Forms.Button
    Friend WithEvents WhisperBtn As System.Windows.Forms.Button
    Friend WithEvents SpeakBtn As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents SpeedCheckbox As System.Windows.Forms.CheckBox
    Friend WithEvents SpeedLabel As FrontierUtopia.FrontierLabelControl
    Friend WithEvents SpeedTrackbar As System.Windows.Forms.TrackBar
    Friend WithEvents PitchCheckbox As System.Windows.Forms.CheckBox
    Friend WithEvents PitchLabel As FrontierUtopia.FrontierLabelControl
    Friend WithEvents PitchTrackBar As System.Windows.Forms.TrackBar
    Friend WithEvents FrontierLabelControl1 As FrontierUtopia.FrontierLabelControl
    Friend WithEvents FrontierEditControl1 As FrontierUtopia.FrontierEditControl
    Friend WithEvents PauseCheckbox As System.Windows.Forms.CheckBox
    Friend WithEvents MonotoneBtn As System.Windows.Forms.Button
    Friend WithEvents ShakeButton As System.Windows.Forms.Button
    Friend WithEvents RefreshCharComboBtn As System.Windows.Forms.Button
    Friend WithEvents ContextComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents ContextCheckbox As System.Windows.Forms.CheckBox
End Class
