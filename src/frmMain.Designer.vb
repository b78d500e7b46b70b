<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmMain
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.ctMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SelectAltToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SomeoneToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TopMostToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MaximizeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DockToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.QuitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tmrDock = New System.Windows.Forms.Timer(Me.components)
        Me.ctMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'ctMenu
        '
        Me.ctMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SelectAltToolStripMenuItem, Me.SettingsToolStripMenuItem, Me.QuitToolStripMenuItem})
        Me.ctMenu.Name = "ctMenu"
        Me.ctMenu.Size = New System.Drawing.Size(181, 92)
        '
        'SelectAltToolStripMenuItem
        '
        Me.SelectAltToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SomeoneToolStripMenuItem})
        Me.SelectAltToolStripMenuItem.Image = My.Resources.Resources.moa3
        Me.SelectAltToolStripMenuItem.Name = "SelectAltToolStripMenuItem"
        Me.SelectAltToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.SelectAltToolStripMenuItem.Text = "Select Alt"
        '
        'SomeoneToolStripMenuItem
        '
        Me.SomeoneToolStripMenuItem.Name = "SomeoneToolStripMenuItem"
        Me.SomeoneToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.SomeoneToolStripMenuItem.Text = "Someone"
        '
        'SettingsToolStripMenuItem
        '
        Me.SettingsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TopMostToolStripMenuItem, Me.MaximizeToolStripMenuItem, Me.DockToolStripMenuItem})
        Me.SettingsToolStripMenuItem.Image = My.Resources.Resources.gear_wheel
        Me.SettingsToolStripMenuItem.Name = "SettingsToolStripMenuItem"
        Me.SettingsToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.SettingsToolStripMenuItem.Text = "Settings"
        '
        'TopMostToolStripMenuItem
        '
        Me.TopMostToolStripMenuItem.Checked = My.MySettings.Default.TopMost
        Me.TopMostToolStripMenuItem.CheckOnClick = True
        Me.TopMostToolStripMenuItem.Name = "TopMostToolStripMenuItem"
        Me.TopMostToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.TopMostToolStripMenuItem.Text = "TopMost"
        '
        'MaximizeToolStripMenuItem
        '
        Me.MaximizeToolStripMenuItem.Name = "MaximizeToolStripMenuItem"
        Me.MaximizeToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.MaximizeToolStripMenuItem.Text = "Maximize"
        '
        'DockToolStripMenuItem
        '
        Me.DockToolStripMenuItem.Name = "DockToolStripMenuItem"
        Me.DockToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.DockToolStripMenuItem.Text = "Dock"
        '
        'QuitToolStripMenuItem
        '
        Me.QuitToolStripMenuItem.Image = My.Resources.Resources.Close
        Me.QuitToolStripMenuItem.Name = "QuitToolStripMenuItem"
        Me.QuitToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.QuitToolStripMenuItem.Text = "Quit"
        '
        'tmrDock
        '
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(802, 328)
        Me.ContextMenuStrip = Me.ctMenu
        Me.DataBindings.Add(New System.Windows.Forms.Binding("Location", My.MySettings.Default, "Location", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.DataBindings.Add(New System.Windows.Forms.Binding("TopMost", My.MySettings.Default, "TopMost", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = My.MySettings.Default.Location
        Me.Name = "frmMain"
        Me.Text = "BigChat"
        Me.TopMost = My.MySettings.Default.TopMost
        Me.ctMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ctMenu As ContextMenuStrip
    Friend WithEvents SelectAltToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SomeoneToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SettingsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents QuitToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TopMostToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DockToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents tmrDock As Timer
    Friend WithEvents MaximizeToolStripMenuItem As ToolStripMenuItem
End Class
