<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lstArtists = New System.Windows.Forms.ListBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lstAlbums = New System.Windows.Forms.ListBox()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ForceGrooveAppToCloseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReloadDatabaseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GrooveDatabaseInfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GrooveDataViewerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ArtistsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlbumsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lstArtists)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(274, 374)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Artists"
        '
        'lstArtists
        '
        Me.lstArtists.DisplayMember = "Name"
        Me.lstArtists.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstArtists.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.lstArtists.FormattingEnabled = True
        Me.lstArtists.Location = New System.Drawing.Point(3, 16)
        Me.lstArtists.Name = "lstArtists"
        Me.lstArtists.Size = New System.Drawing.Size(268, 355)
        Me.lstArtists.Sorted = True
        Me.lstArtists.TabIndex = 0
        Me.lstArtists.ValueMember = "ID"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lstAlbums)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(351, 374)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Albums"
        '
        'lstAlbums
        '
        Me.lstAlbums.DisplayMember = "Title"
        Me.lstAlbums.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstAlbums.FormattingEnabled = True
        Me.lstAlbums.Location = New System.Drawing.Point(3, 16)
        Me.lstAlbums.Name = "lstAlbums"
        Me.lstAlbums.Size = New System.Drawing.Size(345, 355)
        Me.lstAlbums.TabIndex = 0
        Me.lstAlbums.ValueMember = "ID"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(3, 16)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.GroupBox2)
        Me.SplitContainer1.Size = New System.Drawing.Size(629, 374)
        Me.SplitContainer1.SplitterDistance = 274
        Me.SplitContainer1.TabIndex = 2
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.AutoScroll = True
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.Label1)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.SplitContainer1)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(635, 393)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(635, 417)
        Me.ToolStripContainer1.TabIndex = 3
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.MenuStrip1)
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(494, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Double-click an artist to edit the artist's information.  Double-click an album to" &
    " edit the album information."
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(635, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ForceGrooveAppToCloseToolStripMenuItem, Me.ReloadDatabaseToolStripMenuItem, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'ForceGrooveAppToCloseToolStripMenuItem
        '
        Me.ForceGrooveAppToCloseToolStripMenuItem.Name = "ForceGrooveAppToCloseToolStripMenuItem"
        Me.ForceGrooveAppToCloseToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.ForceGrooveAppToCloseToolStripMenuItem.Text = "Force Groove App to close"
        '
        'ReloadDatabaseToolStripMenuItem
        '
        Me.ReloadDatabaseToolStripMenuItem.Name = "ReloadDatabaseToolStripMenuItem"
        Me.ReloadDatabaseToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.ReloadDatabaseToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.ReloadDatabaseToolStripMenuItem.Text = "&Reload database"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.ExitToolStripMenuItem.Text = "E&xit"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GrooveDatabaseInfoToolStripMenuItem, Me.GrooveDataViewerToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "&Help"
        '
        'GrooveDatabaseInfoToolStripMenuItem
        '
        Me.GrooveDatabaseInfoToolStripMenuItem.Name = "GrooveDatabaseInfoToolStripMenuItem"
        Me.GrooveDatabaseInfoToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.GrooveDatabaseInfoToolStripMenuItem.Text = "Groove &Database Info"
        '
        'GrooveDataViewerToolStripMenuItem
        '
        Me.GrooveDataViewerToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ArtistsToolStripMenuItem, Me.AlbumsToolStripMenuItem})
        Me.GrooveDataViewerToolStripMenuItem.Name = "GrooveDataViewerToolStripMenuItem"
        Me.GrooveDataViewerToolStripMenuItem.Size = New System.Drawing.Size(187, 22)
        Me.GrooveDataViewerToolStripMenuItem.Text = "Groove Data Viewer"
        '
        'ArtistsToolStripMenuItem
        '
        Me.ArtistsToolStripMenuItem.Name = "ArtistsToolStripMenuItem"
        Me.ArtistsToolStripMenuItem.Size = New System.Drawing.Size(115, 22)
        Me.ArtistsToolStripMenuItem.Text = "Artists"
        '
        'AlbumsToolStripMenuItem
        '
        Me.AlbumsToolStripMenuItem.Name = "AlbumsToolStripMenuItem"
        Me.AlbumsToolStripMenuItem.Size = New System.Drawing.Size(115, 22)
        Me.AlbumsToolStripMenuItem.Text = "Albums"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(635, 417)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Groove Manager"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.ContentPanel.PerformLayout()
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox1 As Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As Windows.Forms.GroupBox
    Friend WithEvents SplitContainer1 As Windows.Forms.SplitContainer
    Friend WithEvents lstArtists As Windows.Forms.ListBox
    Friend WithEvents lstAlbums As Windows.Forms.ListBox
    Friend WithEvents ToolStripContainer1 As Windows.Forms.ToolStripContainer
    Friend WithEvents MenuStrip1 As Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReloadDatabaseToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label1 As Windows.Forms.Label
    Friend WithEvents ForceGrooveAppToCloseToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents GrooveDatabaseInfoToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents GrooveDataViewerToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents ArtistsToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents AlbumsToolStripMenuItem As Windows.Forms.ToolStripMenuItem
End Class
