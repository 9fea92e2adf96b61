<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.MyMainMenuStrip = New System.Windows.Forms.MenuStrip
        Me.FileMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.FileMenuItemsSite = New System.Windows.Forms.ToolStripSeparator
        Me.FileExit = New System.Windows.Forms.ToolStripMenuItem
        Me.EditMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpMenuItemsSite = New System.Windows.Forms.ToolStripSeparator
        Me.HelpAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.MyToolStrip = New System.Windows.Forms.ToolStrip
        Me.MyStatusStrip = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.MainDeckWorkspace = New Microsoft.Practices.CompositeUI.WinForms.DeckWorkspace
        Me.TextControl1 = New TXTextControl.TextControl
        Me.MyMainMenuStrip.SuspendLayout()
        Me.MyStatusStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'MyMainMenuStrip
        '
        Me.MyMainMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileMenu, Me.EditMenu, Me.HelpMenu})
        Me.MyMainMenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MyMainMenuStrip.Name = "MyMainMenuStrip"
        Me.MyMainMenuStrip.Size = New System.Drawing.Size(992, 24)
        Me.MyMainMenuStrip.TabIndex = 0
        Me.MyMainMenuStrip.Text = "MenuStrip1"
        '
        'FileMenu
        '
        Me.FileMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileMenuItemsSite, Me.FileExit})
        Me.FileMenu.Name = "FileMenu"
        Me.FileMenu.Size = New System.Drawing.Size(35, 20)
        Me.FileMenu.Text = "&File"
        '
        'FileMenuItemsSite
        '
        Me.FileMenuItemsSite.Name = "FileMenuItemsSite"
        Me.FileMenuItemsSite.Size = New System.Drawing.Size(140, 6)
        Me.FileMenuItemsSite.Visible = False
        '
        'FileExit
        '
        Me.FileExit.Name = "FileExit"
        Me.FileExit.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.F4), System.Windows.Forms.Keys)
        Me.FileExit.Size = New System.Drawing.Size(143, 22)
        Me.FileExit.Text = "E&xit"
        '
        'EditMenu
        '
        Me.EditMenu.Name = "EditMenu"
        Me.EditMenu.Size = New System.Drawing.Size(37, 20)
        Me.EditMenu.Text = "&Edit"
        '
        'HelpMenu
        '
        Me.HelpMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpMenuItemsSite, Me.HelpAbout})
        Me.HelpMenu.Name = "HelpMenu"
        Me.HelpMenu.Size = New System.Drawing.Size(40, 20)
        Me.HelpMenu.Text = "&Help"
        '
        'HelpMenuItemsSite
        '
        Me.HelpMenuItemsSite.Name = "HelpMenuItemsSite"
        Me.HelpMenuItemsSite.Size = New System.Drawing.Size(170, 6)
        Me.HelpMenuItemsSite.Visible = False
        '
        'HelpAbout
        '
        Me.HelpAbout.Name = "HelpAbout"
        Me.HelpAbout.Size = New System.Drawing.Size(173, 22)
        Me.HelpAbout.Text = "&About SOF Master"
        '
        'MyToolStrip
        '
        Me.MyToolStrip.Location = New System.Drawing.Point(0, 24)
        Me.MyToolStrip.Name = "MyToolStrip"
        Me.MyToolStrip.Size = New System.Drawing.Size(992, 25)
        Me.MyToolStrip.TabIndex = 1
        Me.MyToolStrip.Text = "ToolStrip1"
        '
        'MyStatusStrip
        '
        Me.MyStatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.MyStatusStrip.Location = New System.Drawing.Point(0, 669)
        Me.MyStatusStrip.Name = "MyStatusStrip"
        Me.MyStatusStrip.Size = New System.Drawing.Size(992, 22)
        Me.MyStatusStrip.TabIndex = 2
        Me.MyStatusStrip.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(0, 17)
        '
        'MainDeckWorkspace
        '
        Me.MainDeckWorkspace.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainDeckWorkspace.Location = New System.Drawing.Point(0, 49)
        Me.MainDeckWorkspace.Name = "MainDeckWorkspace"
        Me.MainDeckWorkspace.Size = New System.Drawing.Size(992, 620)
        Me.MainDeckWorkspace.TabIndex = 3
        Me.MainDeckWorkspace.Text = "DeckWorkspace1"
        '
        'TextControl1
        '
        Me.TextControl1.Font = New System.Drawing.Font("Arial", 10.0!)
        Me.TextControl1.Location = New System.Drawing.Point(88, 139)
        Me.TextControl1.Name = "TextControl1"
        Me.TextControl1.Size = New System.Drawing.Size(200, 200)
        Me.TextControl1.TabIndex = 4
        Me.TextControl1.Text = "TextControl1"
        Me.TextControl1.Visible = False
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(992, 691)
        Me.Controls.Add(Me.TextControl1)
        Me.Controls.Add(Me.MainDeckWorkspace)
        Me.Controls.Add(Me.MyStatusStrip)
        Me.Controls.Add(Me.MyToolStrip)
        Me.Controls.Add(Me.MyMainMenuStrip)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MyMainMenuStrip
        Me.MinimumSize = New System.Drawing.Size(1000, 725)
        Me.Name = "MainForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SOF Master"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MyMainMenuStrip.ResumeLayout(False)
        Me.MyMainMenuStrip.PerformLayout()
        Me.MyStatusStrip.ResumeLayout(False)
        Me.MyStatusStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MyMainMenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents MyToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents MyStatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents FileMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpMenuItemsSite As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents HelpAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MainDeckWorkspace As Microsoft.Practices.CompositeUI.WinForms.DeckWorkspace
    Friend WithEvents TextControl1 As TXTextControl.TextControl
    Friend WithEvents FileExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileMenuItemsSite As System.Windows.Forms.ToolStripSeparator

End Class
