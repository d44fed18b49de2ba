<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SunGrid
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SunGrid))
        Me.thickness = New System.Windows.Forms.TrackBar
        Me.visibility = New System.Windows.Forms.TrackBar
        Me.tilt = New System.Windows.Forms.TrackBar
        Me.rotation = New System.Windows.Forms.TrackBar
        Me.grid = New System.Windows.Forms.Panel
        CType(Me.thickness, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.visibility, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tilt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rotation, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'thickness
        '
        Me.thickness.Dock = System.Windows.Forms.DockStyle.Top
        Me.thickness.Location = New System.Drawing.Point(0, 0)
        Me.thickness.Maximum = 100
        Me.thickness.MaximumSize = New System.Drawing.Size(0, 25)
        Me.thickness.Name = "thickness"
        Me.thickness.Size = New System.Drawing.Size(574, 25)
        Me.thickness.TabIndex = 0
        Me.thickness.TickStyle = System.Windows.Forms.TickStyle.None
        Me.thickness.Value = 10
        '
        'visibility
        '
        Me.visibility.AutoSize = False
        Me.visibility.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.visibility.Location = New System.Drawing.Point(0, 527)
        Me.visibility.Maximum = 100
        Me.visibility.MaximumSize = New System.Drawing.Size(0, 25)
        Me.visibility.Minimum = 10
        Me.visibility.Name = "visibility"
        Me.visibility.Size = New System.Drawing.Size(574, 25)
        Me.visibility.TabIndex = 1
        Me.visibility.TickStyle = System.Windows.Forms.TickStyle.None
        Me.visibility.Value = 50
        '
        'tilt
        '
        Me.tilt.Dock = System.Windows.Forms.DockStyle.Left
        Me.tilt.LargeChange = 1
        Me.tilt.Location = New System.Drawing.Point(0, 25)
        Me.tilt.Maximum = 80
        Me.tilt.MaximumSize = New System.Drawing.Size(25, 0)
        Me.tilt.Minimum = -80
        Me.tilt.Name = "tilt"
        Me.tilt.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.tilt.Size = New System.Drawing.Size(25, 502)
        Me.tilt.TabIndex = 2
        Me.tilt.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'rotation
        '
        Me.rotation.Dock = System.Windows.Forms.DockStyle.Right
        Me.rotation.LargeChange = 10
        Me.rotation.Location = New System.Drawing.Point(549, 25)
        Me.rotation.Maximum = 300
        Me.rotation.MaximumSize = New System.Drawing.Size(25, 0)
        Me.rotation.Minimum = -300
        Me.rotation.Name = "rotation"
        Me.rotation.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.rotation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.rotation.Size = New System.Drawing.Size(25, 502)
        Me.rotation.TabIndex = 3
        Me.rotation.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'grid
        '
        Me.grid.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.grid.BackColor = System.Drawing.Color.Black
        Me.grid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grid.ForeColor = System.Drawing.Color.Red
        Me.grid.Location = New System.Drawing.Point(25, 25)
        Me.grid.Name = "grid"
        Me.grid.Size = New System.Drawing.Size(524, 502)
        Me.grid.TabIndex = 4
        '
        'SunGrid
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(574, 552)
        Me.Controls.Add(Me.grid)
        Me.Controls.Add(Me.rotation)
        Me.Controls.Add(Me.tilt)
        Me.Controls.Add(Me.visibility)
        Me.Controls.Add(Me.thickness)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "SunGrid"
        Me.Opacity = 0.5
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "SunGrid"
        Me.TopMost = True
        CType(Me.thickness, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.visibility, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tilt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rotation, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents thickness As System.Windows.Forms.TrackBar
    Friend WithEvents visibility As System.Windows.Forms.TrackBar
    Friend WithEvents tilt As System.Windows.Forms.TrackBar
    Friend WithEvents rotation As System.Windows.Forms.TrackBar
    Friend WithEvents grid As System.Windows.Forms.Panel
End Class
