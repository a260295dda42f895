Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private WithEvents mnuDivider1 As System.Windows.Forms.MenuItem
    Private WithEvents notifyIcon1 As System.Windows.Forms.NotifyIcon
    Private WithEvents menuAutostart As System.Windows.Forms.MenuItem
    Private WithEvents menuExit As System.Windows.Forms.MenuItem
    Private WithEvents contextMenu1 As System.Windows.Forms.ContextMenu
    Private WithEvents menuSetLanguage As System.Windows.Forms.MenuItem
    Private WithEvents menuRegister As System.Windows.Forms.MenuItem
    Private WithEvents menuAbout As System.Windows.Forms.MenuItem
    Private WithEvents menuNew As System.Windows.Forms.MenuItem
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(MainForm))
        Me.menuNew = New System.Windows.Forms.MenuItem()
        Me.menuAbout = New System.Windows.Forms.MenuItem()
        Me.menuRegister = New System.Windows.Forms.MenuItem()
        Me.menuSetLanguage = New System.Windows.Forms.MenuItem()
        Me.contextMenu1 = New System.Windows.Forms.ContextMenu()
        Me.menuExit = New System.Windows.Forms.MenuItem()
        Me.menuAutostart = New System.Windows.Forms.MenuItem()
        Me.notifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.mnuDivider1 = New System.Windows.Forms.MenuItem()
        '
        'menuNew
        '
        Me.menuNew.Index = 0
        Me.menuNew.Text = "&New Sticker"
        '
        'menuAbout
        '
        Me.menuAbout.Index = 5
        Me.menuAbout.Text = "&About"
        '
        'menuRegister
        '
        Me.menuRegister.Index = 4
        Me.menuRegister.Text = "&Register"
        '
        'menuSetLanguage
        '
        Me.menuSetLanguage.Index = 1
        Me.menuSetLanguage.Text = "&Set Language"
        '
        'contextMenu1
        '
        Me.contextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuNew, Me.menuSetLanguage, Me.menuExit, Me.mnuDivider1, Me.menuRegister, Me.menuAbout, Me.menuAutostart})
        '
        'menuExit
        '
        Me.menuExit.Index = 2
        Me.menuExit.Text = "&Exit"
        '
        'menuAutostart
        '
        Me.menuAutostart.Index = 6
        Me.menuAutostart.Text = "&Start with Windows"
        '
        'notifyIcon1
        '
        Me.notifyIcon1.ContextMenu = Me.contextMenu1
        Me.notifyIcon1.Icon = CType(resources.GetObject("notifyIcon1.Icon"), System.Drawing.Icon)
        Me.notifyIcon1.Text = "Stickers"
        Me.notifyIcon1.Visible = True
        '
        'mnuDivider1
        '
        Me.mnuDivider1.Index = 3
        Me.mnuDivider1.Text = "-"
        '
        'MainForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(188, 86)
        Me.ContextMenu = Me.contextMenu1
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "MainForm"
        Me.Text = "MainForm"

    End Sub

End Class
