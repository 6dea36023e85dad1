''' <summary>マウスとキーボードによる譜面の編集</summary>
Public Class EditingTests
    Inherits FormTest

    Private Sub PressKey(ByVal Key As Keys)
        ' The test invokes the form's private KeyDown handler by name through reflection, so the
        ' key reaches the handler whether or not the button has focus.
        CallPrivate("ButtonPlay_KeyDown", Nothing, New KeyEventArgs(Key))
    End Sub

    ''' <returns>入力キーとして扱われたか(でなければフォーカスが他のコントロールに移る)</returns>
    Private Function PressCursorKey(ByVal Key As Keys) As Boolean
        Dim e As New PreviewKeyDownEventArgs(Key)
        ' The event args start with IsInputKey set to False, so a True result can only come from
        ' the handler.
        CallPrivate("ButtonCursor_PreviewKeyDown", Nothing, e)
        Return e.IsInputKey
    End Function

    <Fact>
    Public Sub ClickingACellTogglesItAndUpdatesTheLabels()
        ChooseMp3(MakeMp3(40))
        ClickCell(2, 3)
        ClickCell(0, 5)
        ' キーボード編集モードではクリックしたセルにカーソルが表示される
        Assert.True(Form.ButtonCursor.Visible)
        ' Cells are 16 pixels wide and 8 pixels high, so the last clicked cell, at row 0 and
        ' column 5, puts the cursor at (80, 0).
        Assert.Equal(New Point(5 * 16, 0), Form.ButtonCursor.Location)
        Assert.True(Notes(2)(3))
        Assert.Equal("2", Form.LabelNotesCount.Text)
        Assert.Equal("2", Form.LabelUsingKeyNumber.Text)
        ' Used rows are shown by letter in row order: row 0 is A and row 2 is C.
        Assert.Equal("A,C", Form.LabelUsingRow.Text)

        ClickCell(2, 3)
        Assert.False(Notes(2)(3))
        Assert.Equal("1", Form.LabelNotesCount.Text)
        Assert.Equal("A", Form.LabelUsingRow.Text)

        ' 列のない余白のクリックは無視される
        CallPrivate("PictureBoxNotes_MouseDown", Nothing, New MouseEventArgs(MouseButtons.Left, 1, Form.PictureBoxNotes.Width - 10, 1, 0))
        Assert.Equal("1", Form.LabelNotesCount.Text)
    End Sub

    <Fact>
    Public Sub NoteKeysToggleTheColumnAtTheLeftEdge()
        PressKey(Keys.D4)
        ' With no MP3 chosen there is no grid, so the key press leaves Notes as Nothing.
        Assert.Null(Notes)

        ChooseMp3(MakeMp3(40))
        PressKey(Keys.D4)
        PressKey(Keys.Z)
        ' A Control combination does not toggle the cell. Otherwise cell (0, 0) would be off again
        ' and the count would not be 2.
        PressKey(Keys.D4 Or Keys.Control)
        Assert.True(Notes(0)(0))
        Assert.True(Notes(15)(0))
        Assert.Equal("2", Form.LabelNotesCount.Text)

        ' Scrolling 160 pixels puts column 10 (160 / 16) at the left edge, so R toggles row 4
        ' there.
        Form.PanelNotes.AutoScrollPosition = New Point(160, 0)
        PressKey(Keys.R)
        Assert.True(Notes(4)(10))

        ' With keyboard editing turned off, the same key changes nothing, so the cell stays on.
        SetField("EditingByKeyboardIsEnabled", False)
        PressKey(Keys.R)
        Assert.True(Notes(4)(10))
    End Sub

    <Fact>
    Public Sub CursorKeysMoveTheCursorCell()
        ChooseMp3(MakeMp3(40))
        ' Up on the top row cannot move higher. After Right and Down the cursor is at column 1,
        ' row 1, which is (16, 8).
        PressCursorKey(Keys.Up)
        Assert.True(PressCursorKey(Keys.Right))
        PressCursorKey(Keys.Down)
        Assert.Equal(New Point(16, 8), Form.ButtonCursor.Location)

        PressCursorKey(Keys.End)
        Assert.Equal((Notes(0).Length - 1) * 16, Form.ButtonCursor.Left)
        ' Right at the last column does not move past the end of the grid.
        PressCursorKey(Keys.Right)
        Assert.Equal((Notes(0).Length - 1) * 16, Form.ButtonCursor.Left)

        ' Control+Home goes back to the first row and the first column.
        PressCursorKey(Keys.Home Or Keys.Control)
        Assert.Equal(New Point(0, 0), Form.ButtonCursor.Location)
    End Sub

End Class
