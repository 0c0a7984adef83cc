<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FindReplaceForm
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
	Friend WithEvents lblFind As System.Windows.Forms.Label
	Friend WithEvents lblReplace As System.Windows.Forms.Label
	Friend WithEvents txtFind As System.Windows.Forms.TextBox
	Friend WithEvents txtReplace As System.Windows.Forms.TextBox
	Friend WithEvents btnFindNext As System.Windows.Forms.Button
	Friend WithEvents btnReplace As System.Windows.Forms.Button
	Friend WithEvents btnReplaceAll As System.Windows.Forms.Button
	Friend WithEvents btnClose As System.Windows.Forms.Button
	Friend WithEvents lblDirection As System.Windows.Forms.Label
	Friend WithEvents cboDirection As System.Windows.Forms.ComboBox
	Friend WithEvents chkMatchCase As System.Windows.Forms.CheckBox

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FindReplaceForm))
		Me.lblFind = New System.Windows.Forms.Label()
		Me.lblReplace = New System.Windows.Forms.Label()
		Me.txtFind = New System.Windows.Forms.TextBox()
		Me.txtReplace = New System.Windows.Forms.TextBox()
		Me.btnFindNext = New System.Windows.Forms.Button()
		Me.btnReplace = New System.Windows.Forms.Button()
		Me.btnReplaceAll = New System.Windows.Forms.Button()
		Me.btnClose = New System.Windows.Forms.Button()
		Me.lblDirection = New System.Windows.Forms.Label()
		Me.cboDirection = New System.Windows.Forms.ComboBox()
		Me.chkMatchCase = New System.Windows.Forms.CheckBox()
		Me.SuspendLayout()
		'
		'lblFind
		'
		Me.lblFind.AutoSize = True
		Me.lblFind.Location = New System.Drawing.Point(12, 14)
		Me.lblFind.Name = "lblFind"
		Me.lblFind.Size = New System.Drawing.Size(30, 13)
		Me.lblFind.TabIndex = 0
		Me.lblFind.Text = "Find:"
		'
		'lblReplace
		'
		Me.lblReplace.AutoSize = True
		Me.lblReplace.Location = New System.Drawing.Point(12, 40)
		Me.lblReplace.Name = "lblReplace"
		Me.lblReplace.Size = New System.Drawing.Size(50, 13)
		Me.lblReplace.TabIndex = 1
		Me.lblReplace.Text = "Replace:"
		'
		'txtFind
		'
		Me.txtFind.Location = New System.Drawing.Point(72, 11)
		Me.txtFind.Name = "txtFind"
		Me.txtFind.Size = New System.Drawing.Size(200, 20)
		Me.txtFind.TabIndex = 2
		'
		'txtReplace
		'
		Me.txtReplace.Location = New System.Drawing.Point(72, 37)
		Me.txtReplace.Name = "txtReplace"
		Me.txtReplace.Size = New System.Drawing.Size(200, 20)
		Me.txtReplace.TabIndex = 3
		'
		'btnFindNext
		'
		Me.btnFindNext.Enabled = False
		Me.btnFindNext.Location = New System.Drawing.Point(288, 9)
		Me.btnFindNext.Name = "btnFindNext"
		Me.btnFindNext.Size = New System.Drawing.Size(92, 23)
		Me.btnFindNext.TabIndex = 4
		Me.btnFindNext.Text = "Find Next"
		Me.btnFindNext.UseVisualStyleBackColor = True
		'
		'btnReplace
		'
		Me.btnReplace.Enabled = False
		Me.btnReplace.Location = New System.Drawing.Point(288, 36)
		Me.btnReplace.Name = "btnReplace"
		Me.btnReplace.Size = New System.Drawing.Size(92, 23)
		Me.btnReplace.TabIndex = 5
		Me.btnReplace.Text = "Replace"
		Me.btnReplace.UseVisualStyleBackColor = True
		'
		'btnReplaceAll
		'
		Me.btnReplaceAll.Enabled = False
		Me.btnReplaceAll.Location = New System.Drawing.Point(288, 63)
		Me.btnReplaceAll.Name = "btnReplaceAll"
		Me.btnReplaceAll.Size = New System.Drawing.Size(92, 23)
		Me.btnReplaceAll.TabIndex = 6
		Me.btnReplaceAll.Text = "Replace All"
		Me.btnReplaceAll.UseVisualStyleBackColor = True
		'
		'btnClose
		'
		Me.btnClose.Location = New System.Drawing.Point(288, 103)
		Me.btnClose.Name = "btnClose"
		Me.btnClose.Size = New System.Drawing.Size(92, 23)
		Me.btnClose.TabIndex = 7
		Me.btnClose.Text = "Close"
		Me.btnClose.UseVisualStyleBackColor = True
		'
		'lblDirection
		'
		Me.lblDirection.AutoSize = True
		Me.lblDirection.Location = New System.Drawing.Point(12, 75)
		Me.lblDirection.Name = "lblDirection"
		Me.lblDirection.Size = New System.Drawing.Size(52, 13)
		Me.lblDirection.TabIndex = 8
		Me.lblDirection.Text = "Direction:"
		'
		'cboDirection
		'
		Me.cboDirection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboDirection.FormattingEnabled = True
		Me.cboDirection.Items.AddRange(New Object() {"All", "Down", "Up"})
		Me.cboDirection.Location = New System.Drawing.Point(72, 72)
		Me.cboDirection.Name = "cboDirection"
		Me.cboDirection.Size = New System.Drawing.Size(80, 21)
		Me.cboDirection.TabIndex = 9
		'
		'chkMatchCase
		'
		Me.chkMatchCase.AutoSize = True
		Me.chkMatchCase.Location = New System.Drawing.Point(168, 74)
		Me.chkMatchCase.Name = "chkMatchCase"
		Me.chkMatchCase.Size = New System.Drawing.Size(83, 17)
		Me.chkMatchCase.TabIndex = 10
		Me.chkMatchCase.Text = "Match Case"
		Me.chkMatchCase.UseVisualStyleBackColor = True
		'
		'FindReplaceForm
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(392, 141)
		Me.Controls.Add(Me.chkMatchCase)
		Me.Controls.Add(Me.cboDirection)
		Me.Controls.Add(Me.lblDirection)
		Me.Controls.Add(Me.btnClose)
		Me.Controls.Add(Me.btnReplaceAll)
		Me.Controls.Add(Me.btnReplace)
		Me.Controls.Add(Me.btnFindNext)
		Me.Controls.Add(Me.txtReplace)
		Me.Controls.Add(Me.txtFind)
		Me.Controls.Add(Me.lblReplace)
		Me.Controls.Add(Me.lblFind)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.Name = "FindReplaceForm"
		Me.ShowInTaskbar = False
		Me.Text = "Find & Replace"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
End Class
