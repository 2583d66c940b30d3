<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.pboxMap = New System.Windows.Forms.PictureBox()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenLogfileFolderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LanguageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowStatusstripToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FullscreenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CheckForUpdateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProblemSolvingInformationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MapToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CenterAtToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZoomlevelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripComboBox1 = New System.Windows.Forms.ToolStripComboBox()
        Me.TestToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.stsMouseXY = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stsLatLon = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stsMaidenhead = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stsZoom = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stsResolution = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stsScale = New System.Windows.Forms.ToolStripStatusLabel()
        Me.stsTile = New System.Windows.Forms.ToolStripStatusLabel()
        CType(Me.pboxMap, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pboxMap
        '
        Me.pboxMap.Location = New System.Drawing.Point(0, 30)
        Me.pboxMap.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.pboxMap.Name = "pboxMap"
        Me.pboxMap.Size = New System.Drawing.Size(655, 338)
        Me.pboxMap.TabIndex = 2
        Me.pboxMap.TabStop = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.OptionsToolStripMenuItem, Me.HelpToolStripMenuItem, Me.MapToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(8, 2, 0, 2)
        Me.MenuStrip1.Size = New System.Drawing.Size(655, 28)
        Me.MenuStrip1.TabIndex = 3
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(44, 24)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(102, 24)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenLogfileFolderToolStripMenuItem, Me.LanguageToolStripMenuItem, Me.ShowStatusstripToolStripMenuItem, Me.FullscreenToolStripMenuItem})
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(73, 24)
        Me.OptionsToolStripMenuItem.Text = "Options"
        '
        'OpenLogfileFolderToolStripMenuItem
        '
        Me.OpenLogfileFolderToolStripMenuItem.Name = "OpenLogfileFolderToolStripMenuItem"
        Me.OpenLogfileFolderToolStripMenuItem.Size = New System.Drawing.Size(208, 24)
        Me.OpenLogfileFolderToolStripMenuItem.Text = "Open Logfile folder"
        '
        'LanguageToolStripMenuItem
        '
        Me.LanguageToolStripMenuItem.Name = "LanguageToolStripMenuItem"
        Me.LanguageToolStripMenuItem.Size = New System.Drawing.Size(208, 24)
        Me.LanguageToolStripMenuItem.Text = "Language"
        '
        'ShowStatusstripToolStripMenuItem
        '
        Me.ShowStatusstripToolStripMenuItem.Checked = True
        Me.ShowStatusstripToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ShowStatusstripToolStripMenuItem.Name = "ShowStatusstripToolStripMenuItem"
        Me.ShowStatusstripToolStripMenuItem.Size = New System.Drawing.Size(208, 24)
        Me.ShowStatusstripToolStripMenuItem.Text = "Show details"
        '
        'FullscreenToolStripMenuItem
        '
        Me.FullscreenToolStripMenuItem.Name = "FullscreenToolStripMenuItem"
        Me.FullscreenToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F11
        Me.FullscreenToolStripMenuItem.Size = New System.Drawing.Size(208, 24)
        Me.FullscreenToolStripMenuItem.Text = "Fullscreen"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutToolStripMenuItem, Me.CheckForUpdateToolStripMenuItem, Me.ProblemSolvingInformationToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(53, 24)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(267, 24)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'CheckForUpdateToolStripMenuItem
        '
        Me.CheckForUpdateToolStripMenuItem.Name = "CheckForUpdateToolStripMenuItem"
        Me.CheckForUpdateToolStripMenuItem.Size = New System.Drawing.Size(267, 24)
        Me.CheckForUpdateToolStripMenuItem.Text = "Check for update"
        '
        'ProblemSolvingInformationToolStripMenuItem
        '
        Me.ProblemSolvingInformationToolStripMenuItem.Name = "ProblemSolvingInformationToolStripMenuItem"
        Me.ProblemSolvingInformationToolStripMenuItem.Size = New System.Drawing.Size(267, 24)
        Me.ProblemSolvingInformationToolStripMenuItem.Text = "Problem solving information"
        '
        'MapToolStripMenuItem
        '
        Me.MapToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CenterAtToolStripMenuItem, Me.ZoomlevelToolStripMenuItem, Me.TestToolStripMenuItem})
        Me.MapToolStripMenuItem.Name = "MapToolStripMenuItem"
        Me.MapToolStripMenuItem.Size = New System.Drawing.Size(51, 24)
        Me.MapToolStripMenuItem.Text = "Map"
        '
        'CenterAtToolStripMenuItem
        '
        Me.CenterAtToolStripMenuItem.Name = "CenterAtToolStripMenuItem"
        Me.CenterAtToolStripMenuItem.Size = New System.Drawing.Size(151, 24)
        Me.CenterAtToolStripMenuItem.Text = "Center at ..."
        '
        'ZoomlevelToolStripMenuItem
        '
        Me.ZoomlevelToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripComboBox1})
        Me.ZoomlevelToolStripMenuItem.Name = "ZoomlevelToolStripMenuItem"
        Me.ZoomlevelToolStripMenuItem.Size = New System.Drawing.Size(151, 24)
        Me.ZoomlevelToolStripMenuItem.Text = "Zoomlevel"
        '
        'ToolStripComboBox1
        '
        Me.ToolStripComboBox1.Items.AddRange(New Object() {"19", "18", "17", "16", "15", "14", "13", "12", "11", "10", "9", "8", "7", "6", "5", "4", "3", "2", "1", "0"})
        Me.ToolStripComboBox1.Name = "ToolStripComboBox1"
        Me.ToolStripComboBox1.Size = New System.Drawing.Size(121, 28)
        '
        'TestToolStripMenuItem
        '
        Me.TestToolStripMenuItem.Name = "TestToolStripMenuItem"
        Me.TestToolStripMenuItem.Size = New System.Drawing.Size(151, 24)
        Me.TestToolStripMenuItem.Text = "Test"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.stsMouseXY, Me.stsLatLon, Me.stsMaidenhead, Me.stsZoom, Me.stsResolution, Me.stsScale, Me.stsTile})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 374)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Padding = New System.Windows.Forms.Padding(1, 0, 19, 0)
        Me.StatusStrip1.Size = New System.Drawing.Size(655, 25)
        Me.StatusStrip1.TabIndex = 4
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'stsMouseXY
        '
        Me.stsMouseXY.Name = "stsMouseXY"
        Me.stsMouseXY.Size = New System.Drawing.Size(74, 20)
        Me.stsMouseXY.Text = "Mouse XY"
        '
        'stsLatLon
        '
        Me.stsLatLon.Name = "stsLatLon"
        Me.stsLatLon.Size = New System.Drawing.Size(57, 20)
        Me.stsLatLon.Text = "Lat Lon"
        '
        'stsMaidenhead
        '
        Me.stsMaidenhead.Name = "stsMaidenhead"
        Me.stsMaidenhead.Size = New System.Drawing.Size(92, 20)
        Me.stsMaidenhead.Text = "Maidenhead"
        '
        'stsZoom
        '
        Me.stsZoom.Name = "stsZoom"
        Me.stsZoom.Size = New System.Drawing.Size(49, 20)
        Me.stsZoom.Text = "Zoom"
        '
        'stsResolution
        '
        Me.stsResolution.Name = "stsResolution"
        Me.stsResolution.Size = New System.Drawing.Size(79, 20)
        Me.stsResolution.Text = "Resolution"
        '
        'stsScale
        '
        Me.stsScale.Name = "stsScale"
        Me.stsScale.Size = New System.Drawing.Size(44, 20)
        Me.stsScale.Text = "Scale"
        '
        'stsTile
        '
        Me.stsTile.Name = "stsTile"
        Me.stsTile.Size = New System.Drawing.Size(50, 20)
        Me.stsTile.Text = "stsTile"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(655, 399)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.pboxMap)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "Form1"
        Me.Text = "set during runtime"
        CType(Me.pboxMap, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pboxMap As System.Windows.Forms.PictureBox
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenLogfileFolderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LanguageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CheckForUpdateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProblemSolvingInformationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MapToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZoomlevelToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripComboBox1 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ShowStatusstripToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents stsMouseXY As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents CenterAtToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TestToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FullscreenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents stsLatLon As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents stsZoom As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents stsMaidenhead As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents stsResolution As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents stsScale As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents stsTile As System.Windows.Forms.ToolStripStatusLabel

End Class
