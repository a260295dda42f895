Partial Class Sticker
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Public WithEvents StickerRTB As System.Windows.Forms.RichTextBox
    Public WithEvents menuColourBlue As System.Windows.Forms.MenuItem
    Public WithEvents picboxOK As System.Windows.Forms.PictureBox
    Public WithEvents lblSticker As System.Windows.Forms.Label
    Public WithEvents menuColourPink As System.Windows.Forms.MenuItem
    Private WithEvents toolTipSticker As System.Windows.Forms.ToolTip
    Private WithEvents menuDivider1 As System.Windows.Forms.MenuItem
    Public WithEvents menuColourYellow As System.Windows.Forms.MenuItem
    Public WithEvents menuArrange As System.Windows.Forms.MenuItem
    Public WithEvents menuDelete As System.Windows.Forms.MenuItem
    Public WithEvents menuColour As System.Windows.Forms.MenuItem
    Public WithEvents StickerContextMenu As System.Windows.Forms.ContextMenu
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Sticker))
        Me.StickerContextMenu = New System.Windows.Forms.ContextMenu()
        Me.menuColour = New System.Windows.Forms.MenuItem()
        Me.menuDelete = New System.Windows.Forms.MenuItem()
        Me.menuArrange = New System.Windows.Forms.MenuItem()
        Me.menuColourYellow = New System.Windows.Forms.MenuItem()
        Me.menuDivider1 = New System.Windows.Forms.MenuItem()
        Me.toolTipSticker = New System.Windows.Forms.ToolTip(Me.components)
        Me.menuColourPink = New System.Windows.Forms.MenuItem()
        Me.lblSticker = New System.Windows.Forms.Label()
        Me.picboxOK = New System.Windows.Forms.PictureBox()
        Me.menuColourBlue = New System.Windows.Forms.MenuItem()
        Me.StickerRTB = New System.Windows.Forms.RichTextBox()
        Me.SuspendLayout()
        '
        'StickerContextMenu
        '
        Me.StickerContextMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuDelete, Me.menuDivider1, Me.menuColour, Me.menuArrange})
        '
        'menuColour
        '
        Me.menuColour.Index = 2
        Me.menuColour.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuColourYellow, Me.menuColourPink, Me.menuColourBlue})
        Me.menuColour.Text = "Colour"
        '
        'menuDelete
        '
        Me.menuDelete.Index = 0
        Me.menuDelete.Text = "Delete"
        '
        'menuArrange
        '
        Me.menuArrange.Index = 3
        Me.menuArrange.Text = "Arrange"
        '
        'menuColourYellow
        '
        Me.menuColourYellow.Index = 0
        Me.menuColourYellow.Text = "Yellow"
        '
        'menuDivider1
        '
        Me.menuDivider1.Index = 1
        Me.menuDivider1.Text = "-"
        '
        'toolTipSticker
        '
        Me.toolTipSticker.ShowAlways = True
        '
        'menuColourPink
        '
        Me.menuColourPink.Index = 1
        Me.menuColourPink.Text = "Pink"
        '
        'lblSticker
        '
        Me.lblSticker.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSticker.BackColor = System.Drawing.Color.Yellow
        Me.lblSticker.Location = New System.Drawing.Point(4, 4)
        Me.lblSticker.Name = "lblSticker"
        Me.lblSticker.Size = New System.Drawing.Size(156, 156)
        Me.lblSticker.TabIndex = 2
        Me.toolTipSticker.SetToolTip(Me.lblSticker, "Double-click to edit, or hold left mousebutton to move")
        '
        'picboxOK
        '
        Me.picboxOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picboxOK.BackColor = System.Drawing.Color.Yellow
        Me.picboxOK.Image = CType(resources.GetObject("picboxOK.Image"), System.Drawing.Image)
        Me.picboxOK.Location = New System.Drawing.Point(140, 4)
        Me.picboxOK.Name = "picboxOK"
        Me.picboxOK.Size = New System.Drawing.Size(20, 20)
        Me.picboxOK.TabIndex = 1
        Me.picboxOK.TabStop = False
        Me.toolTipSticker.SetToolTip(Me.picboxOK, "Click to save changes")
        '
        'menuColourBlue
        '
        Me.menuColourBlue.Index = 2
        Me.menuColourBlue.Text = "Blue"
        '
        'StickerRTB
        '
        Me.StickerRTB.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StickerRTB.BackColor = System.Drawing.Color.Yellow
        Me.StickerRTB.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.StickerRTB.ContextMenu = Me.StickerContextMenu
        Me.StickerRTB.Location = New System.Drawing.Point(4, 4)
        Me.StickerRTB.Name = "StickerRTB"
        Me.StickerRTB.Size = New System.Drawing.Size(156, 156)
        Me.StickerRTB.TabIndex = 0
        Me.StickerRTB.Text = ""
        '
        'Sticker
        '
        Me.AccessibleName = "test"
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.Yellow
        Me.ClientSize = New System.Drawing.Size(164, 172)
        Me.ContextMenu = Me.StickerContextMenu
        Me.ControlBox = False
        Me.Controls.Add(Me.lblSticker)
        Me.Controls.Add(Me.picboxOK)
        Me.Controls.Add(Me.StickerRTB)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(90, 30)
        Me.Name = "Sticker"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.ResumeLayout(False)

    End Sub

End Class
