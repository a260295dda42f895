''' <summary>
''' Checks the tray menu that MainForm builds. Its items, by index, are New Sticker, Set Language,
''' Exit, a separator, Register, About and Start with Windows. Modal dialogs are caught through
''' Desk.Dialogs, which returns their captions in the order they open and answers each one.
''' </summary>
Public Class TrayTests

    <Fact>
    Public Sub StartPutsTheNamedMenuInTheTray()
        Using D As New Desk()
            Dim Main As MainForm = D.Start()
            Assert.True(Main.User.EnableStart)
            Assert.Equal({"&New Sticker", "&Set Language", "&Exit", "-", "&Register", "&About", "&Start with Windows"},
                         Main.ContextMenu.MenuItems.Cast(Of MenuItem)().Select(Function(Item) Item.Text).ToArray())
            ' Register stays visible while the program is unregistered.
            Assert.True(Desk.Tray(Main, 4).Visible)
        End Using
    End Sub

    <Fact>
    Public Sub RegisterRefusesAnEmptyKey()
        Using D As New Desk()
            Dim Main As MainForm = D.Start()
            Dim Info As String = ""
            ' Register opens first. Submitting an empty key opens a second modal, which the Else
            ' branch closes, so exactly two captions are expected.
            Dim Captions As List(Of String) = Desk.Dialogs(
                Sub() Desk.Tray(Main, 4).PerformClick(),
                Sub(Box)
                    If TypeOf Box Is Register Then
                        Info = Box.Controls("txtInfo").Text
                        Box.Controls("txtRegKey").Text = ""
                        CType(Box.Controls("btnRegister"), Button).PerformClick()
                    Else
                        Box.Close()
                    End If
                End Sub)
            Assert.Equal({"Register", "Registration Error"}, Captions)
            ' The Register box shows the first dialog text of the loaded language.
            Assert.Equal(Main.clsLanguage.Dialogtext(0), Info)
            Assert.False(Main.User.ProgIsRegistered)
            Assert.True(Desk.Tray(Main, 4).Visible)
        End Using
    End Sub

    <Fact>
    Public Sub AboutShowsTheVersion()
        Using D As New Desk()
            Dim Main As MainForm = D.Start()
            ' About's caption carries the assembly version.
            Assert.Equal({"About Stickers 1.0.0"}, Desk.Dialogs(Sub() Desk.Tray(Main, 5).PerformClick()))
        End Using
    End Sub

    <Fact>
    Public Sub StartWithWindowsSetsAndClearsTheEntry()
        Using D As New Desk()
            Dim Item As MenuItem = Desk.Tray(D.Start(), 6)
            ' An autostart entry may already exist, so the test records the starting state and
            ' toggles twice to end where it began.
            Dim Was As Boolean = Subro.AutoStart.P_Current.EnabledThroughStartupMenu
            Item.PerformClick()
            Assert.Equal(Not Was, Subro.AutoStart.P_Current.EnabledThroughStartupMenu)
            Assert.Equal(Not Was, Item.Checked)
            Item.PerformClick()
            Assert.Equal(Was, Subro.AutoStart.P_Current.EnabledThroughStartupMenu)
            Assert.Equal(Was, Item.Checked)
        End Using
    End Sub

    <Fact>
    Public Sub SetLanguageNamesTheMenusAfterARestart()
        Using D As New Desk()
            Try
                Dim Languages As Menu.MenuItemCollection = Desk.Tray(D.Start(), 1).MenuItems
                ' The submenu lists the .lng files copied into the working folder. Sorting removes
                ' any dependence on the order of the folder listing.
                Assert.Equal({"Deutsch", "English"}, Languages.Cast(Of MenuItem)().Select(Function(Item) Item.Text).OrderBy(Function(Name) Name))
                ' Choosing a language shows a modal, which the default answer closes.
                Desk.Dialogs(Sub() Languages.Cast(Of MenuItem)().First(Function(Item) Item.Text = "Deutsch").PerformClick())
                Assert.Equal("Deutsch", RegValue(RegistryHive.CurrentUser, "SOFTWARE\alteTo\Stickers\Settings", "Language"))
                ' The choice takes effect only in a MainForm made after it, and it also reaches
                ' new stickers' menus.
                Dim Main As MainForm = D.Start()
                Assert.Equal("&Neuer Sticker", Desk.Tray(Main, 0).Text)
                Desk.Tray(Main, 0).PerformClick()
                Assert.Equal("Löschen", Desk.Stickers().Last().menuDelete.Text)
            Finally
                ' Removing the stored language puts later tests back on the default, and it does
                ' nothing when the key or value is missing.
                Registry.CurrentUser.OpenSubKey("SOFTWARE\alteTo\Stickers\Settings", True)?.DeleteValue("Language", False)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub LanguageFileSectionsEndAtTheNextSection()
        Using D As New Desk()
            ' The comment line comes before the first section. Menu must stop at the [Dialog]
            ' header instead of taking Dialog's lines.
            File.WriteAllLines("Short.lng", {"; menus first", "[Menu]", "New", "Exit", "[Dialog]", "Info", "Ended"})
            Dim Language As New LanguageSet()
            Assert.Equal("English", Language.FilenameLNG(Language.languageIndex))
            ' FilenameLNG holds names without the extension, so the new file is found as "Short".
            Language.ReadLanguageFile(Array.IndexOf(Language.FilenameLNG, "Short"))
            ' The arrays are longer than the file's entries, so the slot after the last entry
            ' stays Nothing.
            Assert.Equal({"New", "Exit", Nothing}, Language.Menuitems.Take(3))
            Assert.Equal({"Info", "Ended", Nothing}, Language.Dialogtext.Take(3))
        End Using
    End Sub

    <Fact>
    Public Sub ExitEndsTheProgramsMessageLoop()
        Using D As New Desk()
            Dim Main As MainForm = D.Start()
            Dim TimedOut As Boolean
            ' Click presses Exit once the loop is running. Guard ends the loop after five seconds
            ' if Exit did not, so a failure cannot hang the run.
            Using Click As New Timer With {.Interval = 50}, Guard As New Timer With {.Interval = 5000}
                AddHandler Click.Tick, Sub()
                                           Click.Stop()
                                           Desk.Tray(Main, 2).PerformClick()
                                       End Sub
                AddHandler Guard.Tick, Sub()
                                           TimedOut = True
                                           Application.ExitThread()
                                       End Sub
                Click.Start()
                Guard.Start()
                Application.Run()
            End Using
            Assert.False(TimedOut)
        End Using
    End Sub

End Class
