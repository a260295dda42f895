Imports System.IO
Imports Microsoft.Win32

Public Class MainForm

    Private Memo As Sticker
    Public User As Usercheck = New Usercheck(SharedVariables.Key, SharedVariables.GUID)
    Private menuLANG(10) As MenuItem
    Public clsLanguage As LanguageSet = New LanguageSet

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Order matters here: the duplicate-process check runs first, then SetLanguage, because the
    ''' registration dialog text comes from clsLanguage.Dialogtext. Registration, the autostart
    ''' check mark and the saved memos follow after that.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The check counts running processes that share this executable's base name. For example,
        ' "Stickers.exe" becomes "Stickers"; if two such processes exist, Length is 2 and this
        ' instance quits immediately.
        Dim ProcName As String = System.Diagnostics.Process.GetCurrentProcess().MainModule.ModuleName
        Dim AppName As String = Path.GetFileNameWithoutExtension(ProcName)
        If System.Diagnostics.Process.GetProcessesByName(AppName).Length > 1 Then
            End
            System.Windows.Forms.Application.Exit()
        End If

        Call SetLanguage()

        ' The registration dialog is offered once. If User.EnableStart is still False afterwards,
        ' the program exits before any memo is opened.
        If User.EnableStart = False Then
            User.RegisterDialog(clsLanguage.Dialogtext(1))
            If User.EnableStart = False Then
                System.Windows.Forms.Application.Exit()
                End
            End If
        End If

        If User.ProgIsRegistered = True Then
            Me.menuRegister.Visible = False
        End If


        ' The check mark mirrors the current autostart setting, so SwitchStartup toggles from the
        ' real state.
        If Subro.AutoStart.P_Current.EnabledThroughStartupMenu Then
            Me.menuAutostart.Checked = True
        End If

        OpenMemos()

    End Sub

#End Region

    ''' <summary>
    ''' A new sticker has no Filename yet, so its first save in Sticker.SaveMemo picks a free
    ''' MemoN.rtf name. It opens straight into edit mode.
    ''' </summary>
    Private Sub NewSticker(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuNew.Click
        Dim Memo As Sticker = New Sticker
        Memo.Show()
        SetupMemoLanguage(Memo)
        Memo.FormBorderStyle = FormBorderStyle.FixedSingle
        Memo.SetFormEditable()
    End Sub

    Private Sub ExitStickers(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuExit.Click
        System.Windows.Forms.Application.Exit()
    End Sub

    ''' <summary>
    ''' Every *.rtf file in the current directory becomes one sticker. Each file name is also the
    ''' registry value name under which Sticker.SavePos stores
    ''' "X,Y,Width,Height,Colour,AutoMinimize".
    ''' </summary>
    Private Sub OpenMemos()
        Dim Result() As String
        Dim ErrInfo As String
        Dim Filename As String
        Filename = Dir("*.rtf")
        While Filename <> ""
            Dim SettingString As String
            Dim Memo As Sticker = New Sticker
            Memo.Show()
            Memo.FormBorderStyle = FormBorderStyle.FixedSingle
            SettingString = RegValue(RegistryHive.CurrentUser, _
                                     "SOFTWARE\alteTo\Stickers\Memos", _
                                     Filename, ErrInfo)
            ' For example, "100,200,150,120,Pink,False" gives Location (100,200), Size (150,120),
            ' MemoColour "Pink" and AutoMinimize False. A file with no stored value keeps the
            ' default geometry and colour.
            If SettingString <> "" Then
                ' From here on, a missing or unconvertible field skips only the failing statement.
                ' The remaining fields and the loading of the file still go ahead.
                On Error Resume Next
                Result = Split(SettingString, ",")
                Memo.Location = New System.Drawing.Point(Result(0), Result(1))
                Memo.Size = New System.Drawing.Size(Result(2), Result(3))
                Memo.MemoColour = Result(4)
                Memo.AutoMinimize = CBool(Result(5))
            End If
            ' The RTF is loaded into the editor, and its text is copied into the label, which is
            ' the display shown when not editing. Colorize then reapplies the saved colour.
            Memo.StickerRTB.LoadFile(Filename)
            Memo.picboxOK.Hide()
            Memo.Filename = Filename
            Memo.lblSticker.Font = Memo.StickerRTB.Font
            Memo.lblSticker.Text = Memo.StickerRTB.Text
            Memo.Colorize()
            SetupMemoLanguage(Memo)
            ' Dir with no arguments continues the same *.rtf enumeration and returns an empty
            ' string when done, which ends the loop.
            Filename = Dir()
        End While
    End Sub

    Private Sub OpenRegisterDialog(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuRegister.Click
        User.RegisterDialog(clsLanguage.Dialogtext(0))
        If User.ProgIsRegistered = True Then
            Me.menuRegister.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' One submenu item is built per language file, labelled with its file name and wired to
    ''' UpdateLanguage. With no language files, the menu is disabled and no file is read, so the
    ''' designer texts remain.
    ''' </summary>
    Private Sub SetLanguage()
        Dim n As Integer
        If clsLanguage.LangFilesCount = 0 Then
            Me.menuSetLanguage.Enabled = False
            Exit Sub
        Else ' There are some lng files
            ReDim menuLANG(clsLanguage.LangFilesCount - 1)
            For n = 0 To clsLanguage.LangFilesCount - 1
                menuLANG(n) = New MenuItem
                menuLANG(n).Index = n
                menuLANG(n).Text = clsLanguage.FilenameLNG(n)
                Me.menuSetLanguage.MenuItems.Add(menuLANG(n))
                AddHandler menuLANG(n).Click, AddressOf Me.UpdateLanguage
            Next
        End If

        ' If the language file lacks some entries, the matching menu texts keep their designer
        ' values instead of stopping the remaining assignments.
        On Error Resume Next
        clsLanguage.ReadLanguageFile(clsLanguage.languageIndex)
        Me.menuNew.Text = clsLanguage.Menuitems(0)
        Me.menuExit.Text = clsLanguage.Menuitems(1)
        Me.menuRegister.Text = clsLanguage.Menuitems(2)
        Me.menuSetLanguage.Text = clsLanguage.Menuitems(3)
        Me.menuAbout.Text = clsLanguage.Menuitems(4)
        Me.menuAutostart.Text = clsLanguage.Menuitems(5)
    End Sub

    ''' <summary>
    ''' Sticker menus use entries 6 to 11 of Menuitems; entries 0 to 5 belong to this form's menu.
    ''' </summary>
    Private Sub SetupMemoLanguage(ByRef Memo As Stickers.Sticker)
        Memo.menuDelete.Text = clsLanguage.Menuitems(6)
        Memo.menuColour.Text = clsLanguage.Menuitems(7)
        Memo.menuColourYellow.Text = clsLanguage.Menuitems(8)
        Memo.menuColourPink.Text = clsLanguage.Menuitems(9)
        Memo.menuColourBlue.Text = clsLanguage.Menuitems(10)
        Memo.menuArrange.Text = clsLanguage.Menuitems(11)
    End Sub

    ''' <summary>
    ''' Only the clicked item's text (the language file name) is stored. Menu texts are applied at
    ''' construction, so the change shows after a restart.
    ''' </summary>
    Private Sub UpdateLanguage(ByVal sender As Object, ByVal e As System.EventArgs)
        clsLanguage.Language = sender.text
        MessageBox.Show("Please restart program / Bitte Programm neu starten", "Language changed / Sprache geändert", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub About(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuAbout.Click
        MessageBox.Show("Stickers 1.0.0 - Copyright by alteTo / www.memo-maker.example", "About Stickers 1.0.0", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Reads the current check mark and flips both the autostart setting and the mark, keeping the
    ''' two in step.
    ''' </summary>
    Private Sub SwitchStartup(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuAutostart.Click
        Dim state As Object = sender.checked
        If state = True Then
            Subro.AutoStart.P_Current.EnabledThroughStartupMenu = False
            sender.checked = False
        Else
            If state = False Then
                Subro.AutoStart.P_Current.EnabledThroughStartupMenu = True
                sender.checked = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' No form is passed to Application.Run, so the message loop keeps running until
    ''' Application.Exit is called, for example from the Exit menu.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        Dim AppForm As MainForm = New MainForm
        System.Windows.Forms.Application.Run()
    End Sub

End Class
