<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' The program as a user starts it: a working folder of the test's own holding the language
' files, and MainForm made in it. Dispose deletes the stickers through their own menu.
Friend Class Desk
    Implements IDisposable

    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "stickers-" & System.Guid.NewGuid().ToString("N"))
    Private ReadOnly StartFolder As String = Environment.CurrentDirectory
    Private ReadOnly Mains As New List(Of MainForm)

    Public Sub New()
        Directory.CreateDirectory(Folder)
        For Each Lng As String In Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory, "*.lng")
            File.Copy(Lng, Path.Combine(Folder, Path.GetFileName(Lng)))
        Next
        Environment.CurrentDirectory = Folder
    End Sub

    ' Starts the program (again) in this folder.
    Public Function Start() As MainForm
        Mains.Add(New MainForm())
        Return Mains(Mains.Count - 1)
    End Function

    Public Shared Function Tray(ByVal Main As MainForm, ByVal Index As Integer) As MenuItem
        Return Main.ContextMenu.MenuItems(Index)
    End Function

    Public Shared Function Stickers() As List(Of Sticker)
        Return Application.OpenForms.OfType(Of Sticker)().ToList()
    End Function

    ' Tray: New Sticker, the text typed, then a click on the OK box.
    Public Function SavedSticker(ByVal Text As String) As Sticker
        If Mains.Count = 0 Then Start()
        Tray(Mains(0), 0).PerformClick()
        Dim Memo As Sticker = Stickers().Last()
        Memo.StickerRTB.Text = Text
        Raise(Memo.picboxOK, "OnClick", EventArgs.Empty)
        Return Memo
    End Function

    Public Shared Sub Raise(ByVal Target As Control, ByVal Method As String, ByVal Args As EventArgs)
        GetType(Control).GetMethod(Method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Target, {Args})
    End Sub

    Public Shared Function Mouse(ByVal Button As MouseButtons) As MouseEventArgs
        Return New MouseEventArgs(Button, 1, 0, 0, 0)
    End Function

    Public Shared Function MemoValue(ByVal Filename As String) As String
        Return RegValue(RegistryHive.CurrentUser, "SOFTWARE\alteTo\Stickers\Memos", Filename)
    End Function

    ' Runs Action; each dialog that opens meanwhile is noted by its caption and handed to Answer
    ' (by default closed) once the dialog's own message loop runs.
    Public Shared Function Dialogs(ByVal Action As Action, Optional ByVal Answer As Action(Of Form) = Nothing) As List(Of String)
        Dim Seen As New List(Of Form), Captions As New List(Of String)
        If Answer Is Nothing Then Answer = Sub(Box) Box.Close()
        Using Watch As New Timer With {.Interval = 50}
            AddHandler Watch.Tick, Sub()
                                       For Each Box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(F) F.Modal AndAlso Not Seen.Contains(F)).ToList()
                                           Seen.Add(Box)
                                           Captions.Add(Box.Text)
                                           Box.BeginInvoke(Sub() Answer(Box))
                                       Next
                                   End Sub
            Watch.Start()
            Action()
        End Using
        Return Captions
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each Memo As Sticker In Stickers()
            Memo.menuDelete.PerformClick()
        Next
        For Each Main As MainForm In Mains
            Main.Dispose()
        Next
        Environment.CurrentDirectory = StartFolder
        Directory.Delete(Folder, True)
    End Sub

End Class
