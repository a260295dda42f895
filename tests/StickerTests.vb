''' <summary>
''' Drives stickers the way a user does, inside a Desk working folder: tray clicks, menu clicks and
''' protected event methods raised by reflection. Each test then checks the form state, the Memo
''' files in the working folder and each file's value under the user's Memos key. That value is a
''' comma list of left, top, width, height, colour name and a flag. Tests never run in parallel,
''' because they share the registry and Application.OpenForms.
''' </summary>
Public Class StickerTests

    <Fact>
    Public Sub NewStickerOpensTheEditor()
        Using D As New Desk()
            Desk.Tray(D.Start(), 0).PerformClick()
            Dim Memo As Sticker = Desk.Stickers().Single()
            Assert.True(Memo.StickerRTB.Visible)
            Assert.True(Memo.picboxOK.Visible)
            Assert.False(Memo.lblSticker.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub SaveWritesTheFirstFreeMemoFileAndItsPlace()
        Using D As New Desk()
            ' An empty Memo1.rtf already takes the first name, so the save has to step on to
            ' Memo2.
            File.WriteAllText("Memo1.rtf", "")
            Dim Memo As Sticker = D.SavedSticker("Buy milk")
            Assert.Equal("Memo2.rtf", Memo.Filename)
            Assert.True(File.Exists("Memo2.rtf"))
            ' A new sticker has no colour yet, so the fifth field is empty. String.Join writes the
            ' Boolean as "False".
            Assert.Equal(String.Join(",", Memo.Left, Memo.Top, Memo.Width, Memo.Height, "", False), Desk.MemoValue("Memo2.rtf"))
            Assert.Equal("Buy milk", Memo.lblSticker.Text)
            Assert.True(Memo.lblSticker.Visible)
            Assert.False(Memo.StickerRTB.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub DoubleClickOnTheLabelEditsTheText()
        Using D As New Desk()
            Dim Memo As Sticker = D.SavedSticker("Buy milk")
            ' The sticker must switch back to the editor, holding the saved text.
            Desk.Raise(Memo.lblSticker, "OnDoubleClick", EventArgs.Empty)
            Assert.True(Memo.StickerRTB.Visible)
            Assert.Equal("Buy milk", Memo.StickerRTB.Text)
        End Using
    End Sub

    <Fact>
    Public Sub DraggingTheLabelMovesAndSavesTheSticker()
        Using D As New Desk()
            Dim Memo As Sticker = D.SavedSticker("Buy milk")
            Dim Before As Point = Memo.Location
            ' The event arguments carry 0,0, so the expected 30,40 shift can only come from the
            ' cursor positions set around the events.
            Cursor.Position = New Point(200, 200)
            Desk.Raise(Memo.lblSticker, "OnMouseDown", Desk.Mouse(MouseButtons.Left))
            Cursor.Position = New Point(230, 240)
            Desk.Raise(Memo.lblSticker, "OnMouseMove", Desk.Mouse(MouseButtons.Left))
            Desk.Raise(Memo.lblSticker, "OnMouseUp", Desk.Mouse(MouseButtons.Left))
            Assert.Equal(New Point(Before.X + 30, Before.Y + 40), Memo.Location)
            ' Only the left and top fields are checked, so the drag must have rewritten the saved
            ' value.
            Assert.StartsWith(Memo.Left & "," & Memo.Top & ",", Desk.MemoValue(Memo.Filename))
        End Using
    End Sub

    <Fact>
    Public Sub ColourPaintsStickerLabelAndEditorAndIsSaved()
        Using D As New Desk()
            Dim Memo As Sticker = D.SavedSticker("Buy milk")
            Memo.menuColourPink.PerformClick()
            Assert.Equal(Color.Pink, Memo.BackColor)
            Assert.Equal(Color.Pink, Memo.lblSticker.BackColor)
            Assert.Equal(Color.Pink, Memo.StickerRTB.BackColor)
            ' Field 4 of the saved value is the colour name.
            Assert.Equal("Pink", Desk.MemoValue(Memo.Filename).Split(","c)(4))
        End Using
    End Sub

    <Fact>
    Public Sub DeleteFromTheLabelsMenuRemovesFileAndValue()
        Using D As New Desk()
            Dim Memo As Sticker = D.SavedSticker("Buy milk")
            ' The right button's release opens the menu; the label's MouseUp comes after Delete.
            Desk.Raise(Memo.lblSticker, "OnMouseDown", Desk.Mouse(MouseButtons.Right))
            Memo.menuDelete.PerformClick()
            Desk.Raise(Memo.lblSticker, "OnMouseUp", Desk.Mouse(MouseButtons.Right))
            ' This was the only saved sticker, so it owns Memo1.rtf. MemoValue gives Nothing once
            ' the value is gone.
            Assert.False(File.Exists("Memo1.rtf"))
            Assert.Null(Desk.MemoValue("Memo1.rtf"))
            Assert.True(Memo.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub ArrangeCascadesTheOthersBelowWithItsHeight()
        Using D As New Desk()
            Dim First As Sticker = D.SavedSticker("one")
            Dim Second As Sticker = D.SavedSticker("two")
            Dim Third As Sticker = D.SavedSticker("three")
            ' Second is moved and made 40 px taller before it arranges. The other two then stack
            ' from its corner in creation order, 20 px apart, taking its height, while Second
            ' stays where it is.
            Second.Location = New Point(300, 100)
            Second.Height += 40
            Second.menuArrange.PerformClick()
            Assert.Equal(New Point(320, 120), First.Location)
            Assert.Equal(New Point(340, 140), Third.Location)
            Assert.Equal(Second.Height, First.Height)
            Assert.Equal(Second.Height, Third.Height)
            Assert.Equal(New Point(300, 100), Second.Location)
        End Using
    End Sub

    <Fact>
    Public Sub StartReopensSavedNotesWithPlaceColourAndText()
        Using D As New Desk()
            Dim Memo As Sticker = D.SavedSticker("Buy milk")
            ' Location is set directly, so it reaches the registry only through the save done by
            ' the colour click that follows.
            Memo.Location = New Point(310, 220)
            Memo.menuColourBlue.PerformClick()
            ' A second MainForm in the same folder must rebuild the sticker from the file and its
            ' value. It is last in OpenForms, so Last picks it.
            D.Start()
            Dim Reopened As Sticker = Desk.Stickers().Last()
            Assert.NotSame(Memo, Reopened)
            Assert.Equal("Memo1.rtf", Reopened.Filename)
            Assert.Equal(New Point(310, 220), Reopened.Location)
            Assert.Equal(Memo.Size, Reopened.Size)
            Assert.Equal(Color.SkyBlue, Reopened.BackColor)
            ' Mono's RichTextBox reads the closing \par of its own RTF back as a line break.
            Assert.Equal("Buy milk", Reopened.lblSticker.Text.TrimEnd(ControlChars.Lf))
            ' A reopened sticker shows its label, not the editor with its OK box.
            Assert.False(Reopened.picboxOK.Visible)
        End Using
    End Sub

End Class
