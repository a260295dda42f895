Imports System.IO
Imports Microsoft.Win32

Public Class Sticker

    ''' <summary>
    ''' Empty until the memo is first saved. It is both the RTF path relative to the current
    ''' directory and the registry value name used by SavePos and MemoDelete.
    ''' </summary>
    Public Filename As String
    ''' <summary>
    ''' Drag state: MyMouseDown is set by MoveMouseDown and cleared by MoveMouseUp, and
    ''' mouseX/mouseY hold the cursor's offset from the form's top-left corner.
    ''' </summary>
    Dim MyMouseDown As Boolean
    Dim LeftButton As Boolean
    Dim RightButton As Boolean
    Dim mouseX As Integer
    Dim mouseY As Integer
    Dim SizeDiff As Integer = 25
    Public AutoMinimize As Boolean
    ''' <summary>
    ''' Set only to "Yellow", "Pink" or "Blue" by the colour handlers, and written as the fifth
    ''' field of the registry string.
    ''' </summary>
    Public MemoColour As String

    Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Registering each sticker in the shared collection lets ArrangeStickers reach all open
        ' stickers. MemoDelete removes it again.
        FormsCollection.Forms.Add(Me)

        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' Replays the matching colour menu click, so backgrounds are set and the position is saved in
    ''' one path. Any other value, including empty, leaves the default colour.
    ''' </summary>
    Public Sub Colorize()
        On Error Resume Next
        Select Case MemoColour
            Case "Yellow" : menuColourYellow.PerformClick()
            Case "Pink" : menuColourPink.PerformClick()
            Case "Blue" : menuColourBlue.PerformClick()
        End Select
    End Sub

#Region "-Class Procedures-"

    ''' <summary>
    ''' A saved memo loses both its RTF file and its registry entry. An unsaved one (empty Filename)
    ''' is just removed from the collection and closed.
    ''' </summary>
    Private Sub MemoDelete(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuDelete.Click
        If Filename <> "" Then
            File.Delete(Filename)
            Dim KeyResult As RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\alteTo\Stickers\Memos", True)
            If KeyResult.GetValue(Filename) <> "" Then
                KeyResult.DeleteValue(Filename, True)
            End If
            KeyResult.Close()
            Filename = ""
        End If

        FormsCollection.Forms.Remove(Me)
        Me.Close()
    End Sub

    ''' <summary>
    ''' On first save, names are tried from Memo1.rtf upward until one does not exist. For example,
    ''' with Memo1.rtf and Memo2.rtf present, the memo becomes Memo3.rtf. Afterwards the same file
    ''' is overwritten, geometry is stored, and the sticker returns to display mode.
    ''' </summary>
    Private Sub SaveMemo(ByVal sender As Object, ByVal e As System.EventArgs) Handles picboxOK.Click
        Dim Memocount As Integer = 0
        Dim NewName As Boolean = True
        If Filename = "" Then
            While NewName
                Memocount += 1
                Filename = "Memo" & Memocount & ".rtf"
                CheckFreeName(Filename, NewName)
            End While
        End If
        StickerRTB.SaveFile(Filename, RichTextBoxStreamType.RichText)
        SavePos()
        'Set control vars to invisible
        lblSticker.Show()
        lblSticker.Text = StickerRTB.Text
        lblSticker.Show()
        StickerRTB.Hide()
        picboxOK.Hide()
    End Sub

    ''' <summary>
    ''' Checks against the current directory, the same place OpenMemos enumerates, so saved names
    ''' are found again on the next start.
    ''' </summary>
    Private Sub CheckFreeName(ByVal Filename As String, ByRef Exists As Boolean)
        If File.Exists(Filename) Then
            Exists = True
        Else
            Exists = False
        End If
    End Sub

#End Region

#Region "-Events-"

    Private Sub MoveMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblSticker.MouseDown
        Select Case e.Button
            Case MouseButtons.Left
                LeftButton = True
            Case MouseButtons.Middle
                'Do nothing
            Case MouseButtons.Right
                RightButton = True
            Case Else
                LeftButton = True
                RightButton = False
        End Select

        MyMouseDown = True
        ' For example, with the cursor at (500,300) and the form at (450,280), the stored grab
        ' offset is (50,20).
        mouseX = Cursor.Position.X - Me.Location.X
        mouseY = Cursor.Position.Y - Me.Location.Y
    End Sub

    ''' <summary>
    ''' Dropping a dragged sticker persists its new location right away.
    ''' </summary>
    Private Sub MoveMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblSticker.MouseUp
        MyMouseDown = False
        LeftButton = False
        RightButton = False
        SavePos()
    End Sub

    Private Sub MoveForm(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblSticker.MouseMove
        ' Static, so it keeps the last cursor position between calls. MouseMove events without
        ' real cursor movement are then ignored.
        Static oldmousePosition As Point
        Dim mousePosition As Point
        mousePosition = New Point(Cursor.Position.X, Cursor.Position.Y)
        If mousePosition <> oldmousePosition Then
            If MyMouseDown Then
                ' The grab offset is preserved: with offset (50,20) and the cursor at (520,330),
                ' the form moves to (470,310).
                Location = New Point(Cursor.Position.X - mouseX, Cursor.Position.Y - mouseY)
            End If
            oldmousePosition = Cursor.Position
        End If
    End Sub

    ''' <summary>
    ''' Writes the comma-separated string that OpenMemos splits back apart. Unsaved stickers are
    ''' skipped because there is no value name yet.
    ''' </summary>
    Private Sub SavePos()
        If Filename <> "" Then
            WriteToRegistry(RegistryHive.CurrentUser, _
                                                         "SOFTWARE\alteTo\Stickers\Memos", _
                                                         Filename, _
                                                         Me.Location.X & "," & _
                                                         Me.Location.Y & "," & _
                                                         Me.Size.Width & "," & _
                                                         Me.Size.Height & "," & _
                                                         MemoColour & "," & _
                                                         AutoMinimize _
                                                        )
        End If
    End Sub

    Private Sub SetFormEditable(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSticker.DoubleClick
        SetFormEditable()
    End Sub

    ''' <summary>
    ''' Text is copied back only when it differs, because assigning plain text to the RichTextBox
    ''' would replace the formatting loaded from the RTF file.
    ''' </summary>
    Public Sub SetFormEditable()
        'Show Editorfield
        If StickerRTB.Text <> lblSticker.Text Then StickerRTB.Text = lblSticker.Text
        lblSticker.Hide()
        StickerRTB.Show()
        picboxOK.Show()
    End Sub

    ''' <summary>
    ''' Each colour handler tints the form, label and editor alike, and stores the choice
    ''' immediately via SavePos.
    ''' </summary>
    Private Sub ColourBlue(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuColourBlue.Click
        Me.BackColor = Color.SkyBlue
        lblSticker.BackColor = Color.SkyBlue
        StickerRTB.BackColor = Color.SkyBlue
        MemoColour = "Blue"
        SavePos()
    End Sub

    Private Sub ColourPink(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuColourPink.Click
        Me.BackColor = Color.Pink
        lblSticker.BackColor = Color.Pink
        StickerRTB.BackColor = Color.Pink
        MemoColour = "Pink"
        SavePos()
    End Sub

    Private Sub ColourYellow(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuColourYellow.Click
        Me.BackColor = Color.Yellow
        lblSticker.BackColor = Color.Yellow
        StickerRTB.BackColor = Color.Yellow
        MemoColour = "Yellow"
        SavePos()
    End Sub

    ''' <summary>
    ''' Cascades every other open sticker diagonally from this one in 20-pixel steps, giving each
    ''' this sticker's height but keeping its own width. For example, with this sticker at
    ''' (100,100), the others go to (120,120), (140,140) and so on.
    ''' </summary>
    Private Sub ArrangeStickers(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuArrange.Click
        Dim Offset As Integer
        Dim CurrentSticker As Sticker
        Offset = 20
        For Each CurrentSticker In FormsCollection.Forms
            If CurrentSticker IsNot Me Then
                CurrentSticker.Location = New Point(Me.Location.X + Offset, Me.Location.Y + Offset)
                CurrentSticker.Size = New Size(CurrentSticker.Size.Width, Me.Size.Height)
                Offset += 20
            End If
        Next
    End Sub

#End Region

End Class
