<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ScreenEffects
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ScreenEffects))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ColorPickPanel = New System.Windows.Forms.Panel()
        Me.FrontierLabelControl10 = New FrontierUtopia.FrontierLabelControl()
        Me.TintTestBtn = New System.Windows.Forms.Button()
        Me.FrontierLabelControl11 = New FrontierUtopia.FrontierLabelControl()
        Me.TintTextboxMS = New System.Windows.Forms.TextBox()
        Me.FrontierLabelControl12 = New FrontierUtopia.FrontierLabelControl()
        Me.TintAddToScriptBtn = New System.Windows.Forms.Button()
        Me.HideAllCharsCheckBox = New System.Windows.Forms.CheckBox()
        Me.PauseEffectCheckBox = New System.Windows.Forms.CheckBox()
        Me.FrontierLabelControl7 = New FrontierUtopia.FrontierLabelControl()
        Me.FadeTestBtn = New System.Windows.Forms.Button()
        Me.FrontierLabelControl8 = New FrontierUtopia.FrontierLabelControl()
        Me.FadeTextboxMS = New System.Windows.Forms.TextBox()
        Me.FrontierLabelControl9 = New FrontierUtopia.FrontierLabelControl()
        Me.FadeAddToScriptBtn = New System.Windows.Forms.Button()
        Me.FrontierLabelControl6 = New FrontierUtopia.FrontierLabelControl()
        Me.TestBtnConfetti = New System.Windows.Forms.Button()
        Me.FrontierLabelControl4 = New FrontierUtopia.FrontierLabelControl()
        Me.ConfettiMSbox = New System.Windows.Forms.TextBox()
        Me.FrontierLabelControl5 = New FrontierUtopia.FrontierLabelControl()
        Me.AddToScriptBtnConfetti = New System.Windows.Forms.Button()
        Me.FrontierLabelControl3 = New FrontierUtopia.FrontierLabelControl()
        Me.TestBtnShake = New System.Windows.Forms.Button()
        Me.FrontierLabelControl2 = New FrontierUtopia.FrontierLabelControl()
        Me.ShakemsBox = New System.Windows.Forms.TextBox()
        Me.FrontierLabelControl1 = New FrontierUtopia.FrontierLabelControl()
        Me.AddToScriptBtnShake = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ColorPickPanel)
        Me.GroupBox1.Controls.Add(Me.FrontierLabelControl10)
        Me.GroupBox1.Controls.Add(Me.TintTestBtn)
        Me.GroupBox1.Controls.Add(Me.FrontierLabelControl11)
        Me.GroupBox1.Controls.Add(Me.TintTextboxMS)
        Me.GroupBox1.Controls.Add(Me.FrontierLabelControl12)
        Me.GroupBox1.Controls.Add(Me.TintAddToScriptBtn)
        Me.GroupBox1.Controls.Add(Me.HideAllCharsCheckBox)
        Me.GroupBox1.Controls.Add(Me.PauseEffectCheckBox)
        Me.GroupBox1.Controls.Add(Me.FrontierLabelControl7)
        Me.GroupBox1.Controls.Add(Me.FadeTestBtn)
        Me.GroupBox1.Controls.Add(Me.FrontierLabelControl8)
        Me.GroupBox1.Controls.Add(Me.FadeTextboxMS)
        Me.GroupBox1.Controls.Add(Me.FrontierLabelControl9)
        Me.GroupBox1.Controls.Add(Me.FadeAddToScriptBtn)
        Me.GroupBox1.Controls.Add(Me.FrontierLabelControl6)
        Me.GroupBox1.Controls.Add(Me.TestBtnConfetti)
        Me.GroupBox1.Controls.Add(Me.FrontierLabelControl4)
        Me.GroupBox1.Controls.Add(Me.ConfettiMSbox)
        Me.GroupBox1.Controls.Add(Me.FrontierLabelControl5)
        Me.GroupBox1.Controls.Add(Me.AddToScriptBtnConfetti)
        Me.GroupBox1.Controls.Add(Me.FrontierLabelControl3)
        Me.GroupBox1.Controls.Add(Me.TestBtnShake)
        Me.GroupBox1.Controls.Add(Me.FrontierLabelControl2)
        Me.GroupBox1.Controls.Add(Me.ShakemsBox)
        Me.GroupBox1.Controls.Add(Me.FrontierLabelControl1)
        Me.GroupBox1.Controls.Add(Me.AddToScriptBtnShake)
        Me.GroupBox1.Location = New System.Drawing.Point(13, 13)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(352, 281)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'ColorPickPanel
        '
        Me.ColorPickPanel.BackColor = System.Drawing.Color.Blue
        Me.ColorPickPanel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ColorPickPanel.Location = New System.Drawing.Point(65, 225)
        Me.ColorPickPanel.Name = "ColorPickPanel"
        Me.ColorPickPanel.Size = New System.Drawing.Size(16, 16)
        Me.ColorPickPanel.TabIndex = 30
        '
        'FrontierLabelControl10
        '
        Me.FrontierLabelControl10.BackColor = System.Drawing.Color.Transparent
        Me.FrontierLabelControl10.Caption = "Adds a tint of the specified color."
        Me.FrontierLabelControl10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.FrontierLabelControl10.ForeColor = System.Drawing.Color.Black
        Me.FrontierLabelControl10.Location = New System.Drawing.Point(8, 249)
        Me.FrontierLabelControl10.Name = "FrontierLabelControl10"
        Me.FrontierLabelControl10.Size = New System.Drawing.Size(338, 20)
        Me.FrontierLabelControl10.TabIndex = 29
        Me.FrontierLabelControl10.TabStop = False
        Me.FrontierLabelControl10.Text = "Adds a tint of the specified color."
        '
        'TintTestBtn
        '
        Me.TintTestBtn.Location = New System.Drawing.Point(180, 220)
        Me.TintTestBtn.Name = "TintTestBtn"
        Me.TintTestBtn.Size = New System.Drawing.Size(62, 23)
        Me.TintTestBtn.TabIndex = 28
        Me.TintTestBtn.Text = "Test"
        Me.TintTestBtn.UseVisualStyleBackColor = True
        '
        'FrontierLabelControl11
        '
        Me.FrontierLabelControl11.BackColor = System.Drawing.Color.Transparent
        Me.FrontierLabelControl11.Caption = "ms"
        Me.FrontierLabelControl11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.FrontierLabelControl11.ForeColor = System.Drawing.Color.Black
        Me.FrontierLabelControl11.Location = New System.Drawing.Point(157, 223)
        Me.FrontierLabelControl11.Name = "FrontierLabelControl11"
        Me.FrontierLabelControl11.Size = New System.Drawing.Size(17, 20)
        Me.FrontierLabelControl11.TabIndex = 27
        Me.FrontierLabelControl11.TabStop = False
        Me.FrontierLabelControl11.Text = "ms"
        '
        'TintTextboxMS
        '
        Me.TintTextboxMS.Location = New System.Drawing.Point(87, 223)
        Me.TintTextboxMS.Name = "TintTextboxMS"
        Me.TintTextboxMS.Size = New System.Drawing.Size(64, 20)
        Me.TintTextboxMS.TabIndex = 26
        '
        'FrontierLabelControl12
        '
        Me.FrontierLabelControl12.BackColor = System.Drawing.Color.Transparent
        Me.FrontierLabelControl12.Caption = "Tint"
        Me.FrontierLabelControl12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.FrontierLabelControl12.ForeColor = System.Drawing.Color.Black
        Me.FrontierLabelControl12.Location = New System.Drawing.Point(9, 223)
        Me.FrontierLabelControl12.Name = "FrontierLabelControl12"
        Me.FrontierLabelControl12.Size = New System.Drawing.Size(88, 20)
        Me.FrontierLabelControl12.TabIndex = 25
        Me.FrontierLabelControl12.TabStop = False
        Me.FrontierLabelControl12.Text = "Tint"
        '
        'TintAddToScriptBtn
        '
        Me.TintAddToScriptBtn.Location = New System.Drawing.Point(248, 220)
        Me.TintAddToScriptBtn.Name = "TintAddToScriptBtn"
        Me.TintAddToScriptBtn.Size = New System.Drawing.Size(99, 23)
        Me.TintAddToScriptBtn.TabIndex = 24
        Me.TintAddToScriptBtn.Text = "Add to Script"
        Me.TintAddToScriptBtn.UseVisualStyleBackColor = True
        '
        'HideAllCharsCheckBox
        '
        Me.HideAllCharsCheckBox.AutoSize = True
        Me.HideAllCharsCheckBox.Checked = True
        Me.HideAllCharsCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.HideAllCharsCheckBox.Location = New System.Drawing.Point(9, 200)
        Me.HideAllCharsCheckBox.Name = "HideAllCharsCheckBox"
        Me.HideAllCharsCheckBox.Size = New System.Drawing.Size(218, 17)
        Me.HideAllCharsCheckBox.TabIndex = 23
        Me.HideAllCharsCheckBox.Text = "Hide all current visible characters at fade"
        Me.HideAllCharsCheckBox.UseVisualStyleBackColor = True
        '
        'PauseEffectCheckBox
        '
        Me.PauseEffectCheckBox.AutoSize = True
        Me.PauseEffectCheckBox.Checked = True
        Me.PauseEffectCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.PauseEffectCheckBox.Location = New System.Drawing.Point(9, 177)
        Me.PauseEffectCheckBox.Name = "PauseEffectCheckBox"
        Me.PauseEffectCheckBox.Size = New System.Drawing.Size(252, 17)
        Me.PauseEffectCheckBox.TabIndex = 22
        Me.PauseEffectCheckBox.Text = "Pause other actions until the effect is completed"
        Me.PauseEffectCheckBox.UseVisualStyleBackColor = True
        '
        'FrontierLabelControl7
        '
        Me.FrontierLabelControl7.BackColor = System.Drawing.Color.Transparent
        Me.FrontierLabelControl7.Caption = "Adds a fade that fades in and out of black."
        Me.FrontierLabelControl7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.FrontierLabelControl7.ForeColor = System.Drawing.Color.Black
        Me.FrontierLabelControl7.Location = New System.Drawing.Point(7, 151)
        Me.FrontierLabelControl7.Name = "FrontierLabelControl7"
        Me.FrontierLabelControl7.Size = New System.Drawing.Size(338, 20)
        Me.FrontierLabelControl7.TabIndex = 21
        Me.FrontierLabelControl7.TabStop = False
        Me.FrontierLabelControl7.Text = "Adds a fade that fades in and out of black."
        '
        'FadeTestBtn
        '
        Me.FadeTestBtn.Location = New System.Drawing.Point(179, 122)
        Me.FadeTestBtn.Name = "FadeTestBtn"
        Me.FadeTestBtn.Size = New System.Drawing.Size(62, 23)
        Me.FadeTestBtn.TabIndex = 20
        Me.FadeTestBtn.Text = "Test"
        Me.FadeTestBtn.UseVisualStyleBackColor = True
        '
        'FrontierLabelControl8
        '
        Me.FrontierLabelControl8.BackColor = System.Drawing.Color.Transparent
        Me.FrontierLabelControl8.Caption = "ms"
        Me.FrontierLabelControl8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.FrontierLabelControl8.ForeColor = System.Drawing.Color.Black
        Me.FrontierLabelControl8.Location = New System.Drawing.Point(156, 125)
        Me.FrontierLabelControl8.Name = "FrontierLabelControl8"
        Me.FrontierLabelControl8.Size = New System.Drawing.Size(17, 20)
        Me.FrontierLabelControl8.TabIndex = 19
        Me.FrontierLabelControl8.TabStop = False
        Me.FrontierLabelControl8.Text = "ms"
        '
        'FadeTextboxMS
        '
        Me.FadeTextboxMS.Location = New System.Drawing.Point(86, 125)
        Me.FadeTextboxMS.Name = "FadeTextboxMS"
        Me.FadeTextboxMS.Size = New System.Drawing.Size(64, 20)
        Me.FadeTextboxMS.TabIndex = 18
        '
        'FrontierLabelControl9
        '
        Me.FrontierLabelControl9.BackColor = System.Drawing.Color.Transparent
        Me.FrontierLabelControl9.Caption = "Fade"
        Me.FrontierLabelControl9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.FrontierLabelControl9.ForeColor = System.Drawing.Color.Black
        Me.FrontierLabelControl9.Location = New System.Drawing.Point(8, 125)
        Me.FrontierLabelControl9.Name = "FrontierLabelControl9"
        Me.FrontierLabelControl9.Size = New System.Drawing.Size(88, 20)
        Me.FrontierLabelControl9.TabIndex = 17
        Me.FrontierLabelControl9.TabStop = False
        Me.FrontierLabelControl9.Text = "Fade"
        '
        'FadeAddToScriptBtn
        '
        Me.FadeAddToScriptBtn.Location = New System.Drawing.Point(247, 122)
        Me.FadeAddToScriptBtn.Name = "FadeAddToScriptBtn"
        Me.FadeAddToScriptBtn.Size = New System.Drawing.Size(99, 23)
        Me.FadeAddToScriptBtn.TabIndex = 16
        Me.FadeAddToScriptBtn.Text = "Add to Script"
        Me.FadeAddToScriptBtn.UseVisualStyleBackColor = True
        '
        'FrontierLabelControl6
        '
        Me.FrontierLabelControl6.BackColor = System.Drawing.Color.Transparent
        Me.FrontierLabelControl6.Caption = "Has confetti rain down your screen! 2000 ms or higher is recommended."
        Me.FrontierLabelControl6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.FrontierLabelControl6.ForeColor = System.Drawing.Color.Black
        Me.FrontierLabelControl6.Location = New System.Drawing.Point(8, 96)
        Me.FrontierLabelControl6.Name = "FrontierLabelControl6"
        Me.FrontierLabelControl6.Size = New System.Drawing.Size(338, 20)
        Me.FrontierLabelControl6.TabIndex = 13
        Me.FrontierLabelControl6.TabStop = False
        Me.FrontierLabelControl6.Text = "Has confetti rain down your screen! 2000 ms or higher is recommended."
        '
        'TestBtnConfetti
        '
        Me.TestBtnConfetti.Location = New System.Drawing.Point(180, 67)
        Me.TestBtnConfetti.Name = "TestBtnConfetti"
        Me.TestBtnConfetti.Size = New System.Drawing.Size(62, 23)
        Me.TestBtnConfetti.TabIndex = 12
        Me.TestBtnConfetti.Text = "Test"
        Me.TestBtnConfetti.UseVisualStyleBackColor = True
        '
        'FrontierLabelControl4
        '
        Me.FrontierLabelControl4.BackColor = System.Drawing.Color.Transparent
        Me.FrontierLabelControl4.Caption = "ms"
        Me.FrontierLabelControl4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.FrontierLabelControl4.ForeColor = System.Drawing.Color.Black
        Me.FrontierLabelControl4.Location = New System.Drawing.Point(157, 70)
        Me.FrontierLabelControl4.Name = "FrontierLabelControl4"
        Me.FrontierLabelControl4.Size = New System.Drawing.Size(17, 20)
        Me.FrontierLabelControl4.TabIndex = 11
        Me.FrontierLabelControl4.TabStop = False
        Me.FrontierLabelControl4.Text = "ms"
        '
        'ConfettiMSbox
        '
        Me.ConfettiMSbox.Location = New System.Drawing.Point(87, 70)
        Me.ConfettiMSbox.Name = "ConfettiMSbox"
        Me.ConfettiMSbox.Size = New System.Drawing.Size(64, 20)
        Me.ConfettiMSbox.TabIndex = 10
        '
        'FrontierLabelControl5
        '
        Me.FrontierLabelControl5.BackColor = System.Drawing.Color.Transparent
        Me.FrontierLabelControl5.Caption = "Confetti"
        Me.FrontierLabelControl5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.FrontierLabelControl5.ForeColor = System.Drawing.Color.Black
        Me.FrontierLabelControl5.Location = New System.Drawing.Point(9, 70)
        Me.FrontierLabelControl5.Name = "FrontierLabelControl5"
        Me.FrontierLabelControl5.Size = New System.Drawing.Size(88, 20)
        Me.FrontierLabelControl5.TabIndex = 9
        Me.FrontierLabelControl5.TabStop = False
        Me.FrontierLabelControl5.Text = "Confetti"
        '
        'AddToScriptBtnConfetti
        '
        Me.AddToScriptBtnConfetti.Location = New System.Drawing.Point(248, 67)
        Me.AddToScriptBtnConfetti.Name = "AddToScriptBtnConfetti"
        Me.AddToScriptBtnConfetti.Size = New System.Drawing.Size(99, 23)
        Me.AddToScriptBtnConfetti.TabIndex = 8
        Me.AddToScriptBtnConfetti.Text = "Add to Script"
        Me.AddToScriptBtnConfetti.UseVisualStyleBackColor = True
        '
        'FrontierLabelControl3
        '
        Me.FrontierLabelControl3.BackColor = System.Drawing.Color.Transparent
        Me.FrontierLabelControl3.Caption = "Shakes your screen (kind of, it takes a screenshot and shakes that!)"
        Me.FrontierLabelControl3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.FrontierLabelControl3.ForeColor = System.Drawing.Color.Black
        Me.FrontierLabelControl3.Location = New System.Drawing.Point(8, 45)
        Me.FrontierLabelControl3.Name = "FrontierLabelControl3"
        Me.FrontierLabelControl3.Size = New System.Drawing.Size(338, 20)
        Me.FrontierLabelControl3.TabIndex = 7
        Me.FrontierLabelControl3.TabStop = False
        Me.FrontierLabelControl3.Text = "Shakes your screen (kind of, it takes a screenshot and shakes that!)"
        '
        'TestBtnShake
        '
        Me.TestBtnShake.Location = New System.Drawing.Point(179, 16)
        Me.TestBtnShake.Name = "TestBtnShake"
        Me.TestBtnShake.Size = New System.Drawing.Size(62, 23)
        Me.TestBtnShake.TabIndex = 6
        Me.TestBtnShake.Text = "Test"
        Me.TestBtnShake.UseVisualStyleBackColor = True
        '
        'FrontierLabelControl2
        '
        Me.FrontierLabelControl2.BackColor = System.Drawing.Color.Transparent
        Me.FrontierLabelControl2.Caption = "ms"
        Me.FrontierLabelControl2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.FrontierLabelControl2.ForeColor = System.Drawing.Color.Black
        Me.FrontierLabelControl2.Location = New System.Drawing.Point(156, 19)
        Me.FrontierLabelControl2.Name = "FrontierLabelControl2"
        Me.FrontierLabelControl2.Size = New System.Drawing.Size(17, 20)
        Me.FrontierLabelControl2.TabIndex = 5
        Me.FrontierLabelControl2.TabStop = False
        Me.FrontierLabelControl2.Text = "ms"
        '
        'ShakemsBox
        '
        Me.ShakemsBox.Location = New System.Drawing.Point(86, 19)
        Me.ShakemsBox.Name = "ShakemsBox"
        Me.ShakemsBox.Size = New System.Drawing.Size(64, 20)
        Me.ShakemsBox.TabIndex = 4
        '
        'FrontierLabelControl1
        '
        Me.FrontierLabelControl1.BackColor = System.Drawing.Color.Transparent
        Me.FrontierLabelControl1.Caption = "Shake Screen"
        Me.FrontierLabelControl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.FrontierLabelControl1.ForeColor = System.Drawing.Color.Black
        Me.FrontierLabelControl1.Location = New System.Drawing.Point(8, 19)
        Me.FrontierLabelControl1.Name = "FrontierLabelControl1"
        Me.FrontierLabelControl1.Size = New System.Drawing.Size(88, 20)
        Me.FrontierLabelControl1.TabIndex = 1
        Me.FrontierLabelControl1.TabStop = False
        Me.FrontierLabelControl1.Text = "Shake Screen"
        '
        'AddToScriptBtnShake
        '
        Me.AddToScriptBtnShake.Location = New System.Drawing.Point(247, 16)
        Me.AddToScriptBtnShake.Name = "AddToScriptBtnShake"
        Me.AddToScriptBtnShake.Size = New System.Drawing.Size(99, 23)
        Me.AddToScriptBtnShake.TabIndex = 0
        Me.AddToScriptBtnShake.Text = "Add to Script"
        Me.AddToScriptBtnShake.UseVisualStyleBackColor = True
        '
        'ScreenEffects
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(382, 310)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "ScreenEffects"
        Me.Text = "Screen Effects"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents FrontierLabelControl2 As FrontierUtopia.FrontierLabelControl
    Friend WithEvents ShakemsBox As System.Windows.Forms.TextBox
    Friend WithEvents FrontierLabelControl1 As FrontierUtopia.FrontierLabelControl
    Friend WithEvents AddToScriptBtnShake As System.Windows.Forms.Button
    Friend WithEvents FrontierLabelControl6 As FrontierUtopia.FrontierLabelControl
    Friend WithEvents TestBtnConfetti As System.Windows.Forms.Button
    Friend WithEvents FrontierLabelControl4 As FrontierUtopia.FrontierLabelControl
    Friend WithEvents ConfettiMSbox As System.Windows.Forms.TextBox
    Friend WithEvents FrontierLabelControl5 As FrontierUtopia.FrontierLabelControl
    Friend WithEvents AddToScriptBtnConfetti As System.Windows.Forms.Button
    Friend WithEvents FrontierLabelControl3 As FrontierUtopia.FrontierLabelControl
    Friend WithEvents TestBtnShake As System.Windows.Forms.Button
    Friend WithEvents FrontierLabelControl7 As FrontierUtopia.FrontierLabelControl
    Friend WithEvents FadeTestBtn As System.Windows.Forms.Button
    Friend WithEvents FrontierLabelControl8 As FrontierUtopia.FrontierLabelControl
    Friend WithEvents FadeTextboxMS As System.Windows.Forms.TextBox
    Friend WithEvents FrontierLabelControl9 As FrontierUtopia.FrontierLabelControl
    Friend WithEvents FadeAddToScriptBtn As System.Windows.Forms.Button
    Friend WithEvents HideAllCharsCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents PauseEffectCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ColorPickPanel As System.Windows.Forms.Panel
    Friend WithEvents FrontierLabelControl10 As FrontierUtopia.FrontierLabelControl
    Friend WithEvents TintTestBtn As System.Windows.Forms.Button
    Friend WithEvents FrontierLabelControl11 As FrontierUtopia.FrontierLabelControl
    Friend WithEvents TintTextboxMS As System.Windows.Forms.TextBox
    Friend WithEvents FrontierLabelControl12 As FrontierUtopia.FrontierLabelControl
    Friend WithEvents TintAddToScriptBtn As System.Windows.Forms.Button
End Class
