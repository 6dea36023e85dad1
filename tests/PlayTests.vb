''' <summary>再生・停止・巻戻し・スクロール</summary>
Public Class PlayTests
    Inherits FormTest

    ''' <summary>
    ''' Reads the form's private CurrentPosition field through the base class's GetField, so the
    ''' tests can check the play position while the player is stopped.
    ''' </summary>
    Private ReadOnly Property CurrentPosition As Long
        Get
            Return CLng(GetField("CurrentPosition"))
        End Get
    End Property

    ''' <summary>譜面を鳴らす設定でノートを1つ置いて再生し、鳴っているMIDIファイルのフォルダを返す</summary>
    Private Function PlayWithNotes() As String
        ' Turning on note playback and placing a note at cell 0,0 gives the notes player something
        ' to play once ButtonPlay is clicked.
        Form.ToolStripButtonPlayNotes.Checked = True
        ClickCell(0, 0)
        Form.ButtonPlay.PerformClick()
        Dim notesPlayer As ClassPlayer = DirectCast(GetField("NotesPlayer"), ClassPlayer)
        ' PlayingFileFullPath is read only after the notes player reports playing. Callers wait
        ' for the returned folder to disappear to see that note playback ended.
        Assert.True(WaitFor(Function() notesPlayer.IsPlaying))
        Return Path.GetDirectoryName(notesPlayer.PlayingFileFullPath)
    End Function

    ''' <summary>譜面をスクロールする(スクロールバーを動かしたときと同じ)</summary>
    Private Sub ScrollTo(ByVal X As Integer)
        ' Setting AutoScrollPosition does not raise the panel's Scroll event, so the handler is
        ' then called directly with a ThumbPosition event at the same X, as a drag of the scroll
        ' bar would do.
        Form.PanelNotes.AutoScrollPosition = New Point(X, 0)
        CallPrivate("PanelNotes_Scroll", Nothing, New ScrollEventArgs(ScrollEventType.ThumbPosition, X))
    End Sub

    <Fact>
    Public Sub PlayStopResumeAndRewind()
        ChooseMp3(MakeMp3(40))
        Form.ButtonPlay.PerformClick()
        Assert.True(Player.IsPlaying)
        Assert.True(Form.ButtonStop.Enabled)
        Assert.False(Form.ButtonPlay.Enabled)
        ' タイマーが時間を表示し、譜面をスクロールする
        Assert.True(WaitFor(Function() Form.PanelNotes.AutoScrollPosition.X < 0))
        Assert.NotEqual("00:00.00", Form.LabelTime.Text)

        Form.ButtonStop.PerformClick()
        Assert.False(Player.IsPlaying)
        Assert.True(Form.ButtonPlay.Enabled)
        Dim stoppedAt As Long = CurrentPosition
        ' The stopped position must be past zero but no more than 5000, a bound that leaves room
        ' for the time spent in WaitFor above.
        Assert.InRange(stoppedAt, 1L, 5000L)

        Form.ButtonPlay.PerformClick()
        ' Playing again resumes from the stopped position (within 1000 after it) instead of
        ' starting from zero.
        Assert.InRange(Player.MusicPosition, stoppedAt, stoppedAt + 1000)
        Form.ButtonStop.PerformClick()

        ' Rewind must reset the position, the time label and the scroll offset together.
        Form.ButtonRewind.PerformClick()
        Assert.Equal(0L, CurrentPosition)
        Assert.Equal("00:00.00", Form.LabelTime.Text)
        Assert.Equal(0, Form.PanelNotes.AutoScrollPosition.X)
    End Sub

    <Fact>
    Public Sub ScrollingMovesThePlayPosition()
        ChooseMp3(MakeMp3(40))
        ' The largest scroll offset is the picture width minus the panel width. For example, a
        ' 2000-wide picture in a 400-wide panel gives 1600, and scrolling to 800 should land at
        ' half the song.
        Dim scrollable As Integer = Form.PictureBoxNotes.Width - Form.PanelNotes.Width
        ScrollTo(scrollable \ 2)
        Assert.InRange(CurrentPosition, Player.MusicLength \ 2 - 200, Player.MusicLength \ 2 + 200)
        Assert.StartsWith("00:20.", Form.LabelTime.Text)

        Dim notesDirectory As String = PlayWithNotes()
        ScrollTo(scrollable \ 4)
        ' Scrolling during playback stops the notes player, so its folder is removed, while the
        ' MP3 keeps playing from the quarter point. The upper tolerance of 500 is wider than the
        ' lower 200 because the music advances while waiting.
        Assert.True(WaitFor(Function() Not Directory.Exists(notesDirectory)))
        Assert.True(Player.IsPlaying)
        Assert.InRange(Player.MusicPosition, Player.MusicLength \ 4 - 200, Player.MusicLength \ 4 + 500)
        Form.ButtonStop.PerformClick()
    End Sub

    <Fact>
    Public Sub TheEndOfTheSongStopsAndResetsTheButtons()
        ChooseMp3(MakeMp3(40))
        ' Starts 128 pixels short of the far end, so the end of the song is reached within
        ' WaitFor.
        ScrollTo(Form.PictureBoxNotes.Width - Form.PanelNotes.Width - 16 * 8)
        Dim notesDirectory As String = PlayWithNotes()

        Assert.True(WaitFor(Function() Form.ButtonPlay.Enabled))
        Assert.True(WaitFor(Function() Not Directory.Exists(notesDirectory)))
        Assert.False(Player.IsPlaying)
        Assert.False(Form.ButtonStop.Enabled)
        ' At the end, the position must equal the length exactly, not just be close to it.
        Assert.Equal(Player.MusicLength, Player.MusicPosition)
    End Sub

End Class
