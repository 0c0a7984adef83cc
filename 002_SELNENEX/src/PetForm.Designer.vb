<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class PetForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PetForm))
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.FrontierActorControl1 = New FrontierUtopia.FrontierActorControl()
        Me.SuspendLayout()
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Filter = "ACT Files (*.ACT)|*.ACT|ANI Files (*.ANI)|*.ANI"
        '
        'FrontierActorControl1
        '
        Me.FrontierActorControl1.DragMode = FrontierUtopia.FrontierActorControl.ActorDragMode.Self
        Me.FrontierActorControl1.Location = New System.Drawing.Point(0, 0)
        Me.FrontierActorControl1.Name = "FrontierActorControl1"
        Me.FrontierActorControl1.Size = New System.Drawing.Size(192, 144)
        Me.FrontierActorControl1.SourceFile = ""
        Me.FrontierActorControl1.TabIndex = 0
        Me.FrontierActorControl1.TransparencyColor = System.Drawing.Color.Empty
        '
        'PetForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(192, 144)
        Me.Controls.Add(Me.FrontierActorControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "PetForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Frontier Actor Host"
        Me.TransparencyKey = System.Drawing.Color.Magenta
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents FrontierActorControl1 As FrontierUtopia.FrontierActorControl
End Class
