<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StartupWindow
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(StartupWindow))
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.FrontierLabelControl9 = New FrontierUtopia.FrontierLabelControl()
        Me.PictureBox9 = New System.Windows.Forms.PictureBox()
        Me.FrontierLabelControl8 = New FrontierUtopia.FrontierLabelControl()
        Me.PictureBox8 = New System.Windows.Forms.PictureBox()
        Me.FrontierLabelControl5 = New FrontierUtopia.FrontierLabelControl()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.FrontierLabelControl4 = New FrontierUtopia.FrontierLabelControl()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.FrontierLabelControl3 = New FrontierUtopia.FrontierLabelControl()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.FrontierLabelControl2 = New FrontierUtopia.FrontierLabelControl()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.FrontierLabelControl1 = New FrontierUtopia.FrontierLabelControl()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.RecentListView = New System.Windows.Forms.ListView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.FrontierLabelControl6 = New FrontierUtopia.FrontierLabelControl()
        Me.FrontierLabelControl7 = New FrontierUtopia.FrontierLabelControl()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.PictureBox7 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(10, 66)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(240, 17)
        Me.CheckBox1.TabIndex = 0
        Me.CheckBox1.Text = "Don't show the welcome window in the future"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(13, 78)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(380, 213)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.FrontierLabelControl9)
        Me.TabPage1.Controls.Add(Me.PictureBox9)
        Me.TabPage1.Controls.Add(Me.FrontierLabelControl8)
        Me.TabPage1.Controls.Add(Me.PictureBox8)
        Me.TabPage1.Controls.Add(Me.FrontierLabelControl5)
        Me.TabPage1.Controls.Add(Me.PictureBox6)
        Me.TabPage1.Controls.Add(Me.FrontierLabelControl4)
        Me.TabPage1.Controls.Add(Me.PictureBox5)
        Me.TabPage1.Controls.Add(Me.FrontierLabelControl3)
        Me.TabPage1.Controls.Add(Me.PictureBox4)
        Me.TabPage1.Controls.Add(Me.FrontierLabelControl2)
        Me.TabPage1.Controls.Add(Me.PictureBox3)
        Me.TabPage1.Controls.Add(Me.FrontierLabelControl1)
        Me.TabPage1.Controls.Add(Me.PictureBox2)
        Me.TabPage1.Controls.Add(Me.ListView1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(372, 187)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "New"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'FrontierLabelControl9
        '
        Me.FrontierLabelControl9.BackColor = System.Drawing.Color.White
        Me.FrontierLabelControl9.Caption = "Properties" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Viewer" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Actor)"
        Me.FrontierLabelControl9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.FrontierLabelControl9.ForeColor = System.Drawing.Color.Black
        Me.FrontierLabelControl9.Location = New System.Drawing.Point(68, 128)
        Me.FrontierLabelControl9.Name = "FrontierLabelControl9"
        Me.FrontierLabelControl9.Size = New System.Drawing.Size(65, 44)
        Me.FrontierLabelControl9.TabIndex = 14
        Me.FrontierLabelControl9.TabStop = False
        Me.FrontierLabelControl9.Text = "Properties" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Viewer" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Actor)"
        Me.FrontierLabelControl9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureBox9
        '
        Me.PictureBox9.Image = My.Resources.Resources.ACTFile
        Me.PictureBox9.Location = New System.Drawing.Point(87, 95)
        Me.PictureBox9.Name = "PictureBox9"
        Me.PictureBox9.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox9.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox9.TabIndex = 13
        Me.PictureBox9.TabStop = False
        '
        'FrontierLabelControl8
        '
        Me.FrontierLabelControl8.BackColor = System.Drawing.Color.White
        Me.FrontierLabelControl8.Caption = "Properties" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Viewer" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Agent)"
        Me.FrontierLabelControl8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.FrontierLabelControl8.ForeColor = System.Drawing.Color.Black
        Me.FrontierLabelControl8.Location = New System.Drawing.Point(3, 128)
        Me.FrontierLabelControl8.Name = "FrontierLabelControl8"
        Me.FrontierLabelControl8.Size = New System.Drawing.Size(65, 44)
        Me.FrontierLabelControl8.TabIndex = 12
        Me.FrontierLabelControl8.TabStop = False
        Me.FrontierLabelControl8.Text = "Properties" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Viewer" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Agent)"
        Me.FrontierLabelControl8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureBox8
        '
        Me.PictureBox8.Image = My.Resources.Resources.AgentFileIcon
        Me.PictureBox8.Location = New System.Drawing.Point(22, 95)
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox8.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox8.TabIndex = 11
        Me.PictureBox8.TabStop = False
        '
        'FrontierLabelControl5
        '
        Me.FrontierLabelControl5.BackColor = System.Drawing.Color.White
        Me.FrontierLabelControl5.Caption = "Autorecover" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Script" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.FrontierLabelControl5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.FrontierLabelControl5.ForeColor = System.Drawing.Color.Black
        Me.FrontierLabelControl5.Location = New System.Drawing.Point(289, 40)
        Me.FrontierLabelControl5.Name = "FrontierLabelControl5"
        Me.FrontierLabelControl5.Size = New System.Drawing.Size(65, 29)
        Me.FrontierLabelControl5.TabIndex = 9
        Me.FrontierLabelControl5.TabStop = False
        Me.FrontierLabelControl5.Text = "Autorecover" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Script" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.FrontierLabelControl5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureBox6
        '
        Me.PictureBox6.Image = My.Resources.Resources.SavePlaceholder
        Me.PictureBox6.Location = New System.Drawing.Point(308, 6)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox6.TabIndex = 8
        Me.PictureBox6.TabStop = False
        '
        'FrontierLabelControl4
        '
        Me.FrontierLabelControl4.BackColor = System.Drawing.Color.White
        Me.FrontierLabelControl4.Caption = "Open " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "MSH Script"
        Me.FrontierLabelControl4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.FrontierLabelControl4.ForeColor = System.Drawing.Color.Black
        Me.FrontierLabelControl4.Location = New System.Drawing.Point(220, 40)
        Me.FrontierLabelControl4.Name = "FrontierLabelControl4"
        Me.FrontierLabelControl4.Size = New System.Drawing.Size(65, 29)
        Me.FrontierLabelControl4.TabIndex = 7
        Me.FrontierLabelControl4.TabStop = False
        Me.FrontierLabelControl4.Text = "Open " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "MSH Script"
        Me.FrontierLabelControl4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureBox5
        '
        Me.PictureBox5.Image = My.Resources.Resources.MSHScriptIcon
        Me.PictureBox5.Location = New System.Drawing.Point(239, 6)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox5.TabIndex = 6
        Me.PictureBox5.TabStop = False
        '
        'FrontierLabelControl3
        '
        Me.FrontierLabelControl3.BackColor = System.Drawing.Color.White
        Me.FrontierLabelControl3.Caption = "Open " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ATS Script"
        Me.FrontierLabelControl3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.FrontierLabelControl3.ForeColor = System.Drawing.Color.Black
        Me.FrontierLabelControl3.Location = New System.Drawing.Point(142, 40)
        Me.FrontierLabelControl3.Name = "FrontierLabelControl3"
        Me.FrontierLabelControl3.Size = New System.Drawing.Size(65, 29)
        Me.FrontierLabelControl3.TabIndex = 5
        Me.FrontierLabelControl3.TabStop = False
        Me.FrontierLabelControl3.Text = "Open " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ATS Script"
        Me.FrontierLabelControl3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = My.Resources.Resources.ScriptTest
        Me.PictureBox4.Location = New System.Drawing.Point(161, 6)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox4.TabIndex = 4
        Me.PictureBox4.TabStop = False
        '
        'FrontierLabelControl2
        '
        Me.FrontierLabelControl2.BackColor = System.Drawing.Color.White
        Me.FrontierLabelControl2.Caption = "New" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Character"
        Me.FrontierLabelControl2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.FrontierLabelControl2.ForeColor = System.Drawing.Color.Black
        Me.FrontierLabelControl2.Location = New System.Drawing.Point(74, 40)
        Me.FrontierLabelControl2.Name = "FrontierLabelControl2"
        Me.FrontierLabelControl2.Size = New System.Drawing.Size(56, 29)
        Me.FrontierLabelControl2.TabIndex = 3
        Me.FrontierLabelControl2.TabStop = False
        Me.FrontierLabelControl2.Text = "New" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Character"
        Me.FrontierLabelControl2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = My.Resources.Resources.ACDFileIcon
        Me.PictureBox3.Location = New System.Drawing.Point(87, 6)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox3.TabIndex = 2
        Me.PictureBox3.TabStop = False
        '
        'FrontierLabelControl1
        '
        Me.FrontierLabelControl1.BackColor = System.Drawing.Color.White
        Me.FrontierLabelControl1.Caption = "New" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " ATS Script"
        Me.FrontierLabelControl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.FrontierLabelControl1.ForeColor = System.Drawing.Color.Black
        Me.FrontierLabelControl1.Location = New System.Drawing.Point(3, 40)
        Me.FrontierLabelControl1.Name = "FrontierLabelControl1"
        Me.FrontierLabelControl1.Size = New System.Drawing.Size(65, 29)
        Me.FrontierLabelControl1.TabIndex = 1
        Me.FrontierLabelControl1.TabStop = False
        Me.FrontierLabelControl1.Text = "New" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " ATS Script"
        Me.FrontierLabelControl1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = My.Resources.Resources.ScriptTest
        Me.PictureBox2.Location = New System.Drawing.Point(22, 6)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox2.TabIndex = 0
        Me.PictureBox2.TabStop = False
        '
        'ListView1
        '
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(0, 0)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(372, 187)
        Me.ListView1.TabIndex = 10
        Me.ListView1.UseCompatibleStateImageBehavior = False
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.RecentListView)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(372, 187)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Recent"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'RecentListView
        '
        Me.RecentListView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RecentListView.HideSelection = False
        Me.RecentListView.Location = New System.Drawing.Point(3, 3)
        Me.RecentListView.Name = "RecentListView"
        Me.RecentListView.Size = New System.Drawing.Size(366, 181)
        Me.RecentListView.TabIndex = 0
        Me.RecentListView.UseCompatibleStateImageBehavior = False
        Me.RecentListView.View = System.Windows.Forms.View.Details
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "ScriptTest.png")
        '
        'FrontierLabelControl6
        '
        Me.FrontierLabelControl6.BackColor = System.Drawing.Color.Transparent
        Me.FrontierLabelControl6.Caption = "Did you know..."
        Me.FrontierLabelControl6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrontierLabelControl6.ForeColor = System.Drawing.Color.Black
        Me.FrontierLabelControl6.Location = New System.Drawing.Point(55, 12)
        Me.FrontierLabelControl6.Name = "FrontierLabelControl6"
        Me.FrontierLabelControl6.Size = New System.Drawing.Size(127, 20)
        Me.FrontierLabelControl6.TabIndex = 4
        Me.FrontierLabelControl6.TabStop = False
        Me.FrontierLabelControl6.Text = "Did you know..."
        '
        'FrontierLabelControl7
        '
        Me.FrontierLabelControl7.BackColor = System.Drawing.Color.Transparent
        Me.FrontierLabelControl7.Caption = "That the SELNENEX automatically creates a backup copy of the script" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "that you are working on?"
        Me.FrontierLabelControl7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrontierLabelControl7.ForeColor = System.Drawing.Color.Black
        Me.FrontierLabelControl7.Location = New System.Drawing.Point(54, 38)
        Me.FrontierLabelControl7.Name = "FrontierLabelControl7"
        Me.FrontierLabelControl7.Size = New System.Drawing.Size(335, 34)
        Me.FrontierLabelControl7.TabIndex = 5
        Me.FrontierLabelControl7.TabStop = False
        Me.FrontierLabelControl7.Text = "That the SELNENEX automatically creates a backup copy of the script" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "that you are working on?"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(314, 395)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 6
        Me.Button1.Text = "Close"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'PictureBox7
        '
        Me.PictureBox7.Image = My.Resources.Resources.Tip
        Me.PictureBox7.Location = New System.Drawing.Point(17, 12)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox7.TabIndex = 3
        Me.PictureBox7.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Black
        Me.PictureBox1.Image = My.Resources.Resources.splash
        Me.PictureBox1.Location = New System.Drawing.Point(23, 117)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(360, 72)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox1.TabIndex = 2
        Me.PictureBox1.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CheckBox3)
        Me.GroupBox1.Controls.Add(Me.CheckBox2)
        Me.GroupBox1.Controls.Add(Me.CheckBox1)
        Me.GroupBox1.Location = New System.Drawing.Point(13, 297)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(376, 92)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Quick settings"
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Location = New System.Drawing.Point(10, 20)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(265, 17)
        Me.CheckBox2.TabIndex = 0
        Me.CheckBox2.Text = "Disable Main Actor window (on the right) by default"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'CheckBox3
        '
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Location = New System.Drawing.Point(10, 43)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(194, 17)
        Me.CheckBox3.TabIndex = 1
        Me.CheckBox3.Text = "Enable the guide window by default"
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'StartupWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(408, 432)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.FrontierLabelControl7)
        Me.Controls.Add(Me.FrontierLabelControl6)
        Me.Controls.Add(Me.PictureBox7)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.PictureBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "StartupWindow"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Welcome"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents FrontierLabelControl1 As FrontierUtopia.FrontierLabelControl
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents FrontierLabelControl2 As FrontierUtopia.FrontierLabelControl
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents FrontierLabelControl4 As FrontierUtopia.FrontierLabelControl
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents FrontierLabelControl3 As FrontierUtopia.FrontierLabelControl
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents FrontierLabelControl5 As FrontierUtopia.FrontierLabelControl
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents FrontierLabelControl6 As FrontierUtopia.FrontierLabelControl
    Friend WithEvents FrontierLabelControl7 As FrontierUtopia.FrontierLabelControl
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents RecentListView As System.Windows.Forms.ListView
    Friend WithEvents FrontierLabelControl9 As FrontierUtopia.FrontierLabelControl
    Friend WithEvents PictureBox9 As System.Windows.Forms.PictureBox
    Friend WithEvents FrontierLabelControl8 As FrontierUtopia.FrontierLabelControl
    Friend WithEvents PictureBox8 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
End Class
