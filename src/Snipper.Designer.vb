<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Snipper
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
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(Snipper))
        Me.Menu1 = New System.Windows.Forms.MenuStrip()
        Me.MenuSnip = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuARatio = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuUndo = New System.Windows.Forms.ToolStripMenuItem()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.Pic1 = New System.Windows.Forms.PictureBox()
        Me.Menu1.SuspendLayout()
        CType(Me.Pic1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Menu1
        '
        Me.Menu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuSnip, Me.MenuOptions, Me.MenuARatio, Me.MenuUndo})
        Me.Menu1.Location = New System.Drawing.Point(0, 0)
        Me.Menu1.Name = "Menu1"
        Me.Menu1.Size = New System.Drawing.Size(461, 24)
        Me.Menu1.TabIndex = 0
        Me.Menu1.Text = "MenuStrip1"
        '
        'MenuSnip
        '
        Me.MenuSnip.BackColor = System.Drawing.Color.White
        Me.MenuSnip.Name = "MenuSnip"
        Me.MenuSnip.Size = New System.Drawing.Size(71, 20)
        Me.MenuSnip.Text = "Take Snip!"
        '
        'MenuOptions
        '
        Me.MenuOptions.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.MenuOptions.Name = "MenuOptions"
        Me.MenuOptions.Size = New System.Drawing.Size(59, 20)
        Me.MenuOptions.Text = "Normal"
        '
        'MenuARatio
        '
        Me.MenuARatio.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.MenuARatio.Name = "MenuARatio"
        Me.MenuARatio.Size = New System.Drawing.Size(90, 20)
        Me.MenuARatio.Text = "Reset A-Ratio"
        '
        'MenuUndo
        '
        Me.MenuUndo.BackColor = System.Drawing.SystemColors.MenuHighlight
        Me.MenuUndo.ForeColor = System.Drawing.Color.White
        Me.MenuUndo.Name = "MenuUndo"
        Me.MenuUndo.Size = New System.Drawing.Size(48, 20)
        Me.MenuUndo.Text = "Undo"
        Me.MenuUndo.Visible = False
        '
        'BackgroundWorker1
        '
        '
        'Pic1
        '
        Me.Pic1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Pic1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Pic1.Location = New System.Drawing.Point(0, 24)
        Me.Pic1.Name = "Pic1"
        Me.Pic1.Size = New System.Drawing.Size(461, 601)
        Me.Pic1.TabIndex = 1
        Me.Pic1.TabStop = False
        '
        'Snipper
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(461, 625)
        Me.Controls.Add(Me.Pic1)
        Me.Controls.Add(Me.Menu1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.Menu1
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Snipper"
        Me.Opacity = 0.9R
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.Text = "Snip!"
        Me.TransparencyKey = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Menu1.ResumeLayout(False)
        Me.Menu1.PerformLayout()
        CType(Me.Pic1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Menu1 As MenuStrip
    Friend WithEvents MenuSnip As ToolStripMenuItem
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents Pic1 As PictureBox
    Friend WithEvents MenuOptions As ToolStripMenuItem
    Friend WithEvents MenuARatio As ToolStripMenuItem
    Friend WithEvents MenuUndo As ToolStripMenuItem
End Class
