''' <summary>MP3の指定とテンポの変更</summary>
Public Class Mp3Tests
    Inherits FormTest

    <Fact>
    Public Sub ChoosingAnMp3ShowsItsLengthAndBuildsTheGrid()
        ChooseMp3(MakeMp3(40))

        Assert.True(AllAnswered)
        ' The decoded length may run slightly past 40 s, so up to 40500 ms is accepted.
        Assert.InRange(Player.MusicLength, 40000L, 40500L)
        Assert.StartsWith("00:40.", Form.LabelPlayingLength.Text)
        Assert.Equal(16, Notes.Length)
        ' There is one column per sixteenth note: tempo × minutes × 4. For example, 120 × 40000 ×
        ' 4 / 60000 = 320 columns.
        Assert.Equal(CInt(120 * Player.MusicLength * 4 / 60000), Notes(0).Length)
        ' The picture is 16 pixels per column plus one panel width.
        Assert.Equal(Notes(0).Length * 16 + Form.PanelNotes.Width, Form.PictureBoxNotes.Width)
        ' Choosing an MP3 counts as a change, shown by the " *" suffix on the title.
        Assert.EndsWith(" *", Form.Text)
    End Sub

    <Fact>
    Public Sub AFileThatIsNotAnMp3GivesTheFailureMessage()
        Dim notMp3 As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & ".mp3")
        File.WriteAllText(notMp3, "This is not an MP3 file.")
        Answer(Choose(notMp3), Press(DialogResult.OK))
        Form.ToolStripButtonMp3.PerformClick()

        Assert.Equal({"MP3ファイルのオープンに失敗しました。"}, Messages)
        ' A failed open leaves no path and no grid.
        Assert.Equal(String.Empty, Form.TextBoxFilePath.Text)
        Assert.Null(Notes)
    End Sub

    <Fact>
    Public Sub ChangingTheTempoRebuildsTheGridAndKeepsTheNotes()
        ChooseMp3(MakeMp3(40))
        ClickCell(1, 10)

        Form.NumericUpDownTempo.Value = 240
        ' Doubling the tempo doubles the columns to 640 for 40 s, and the clicked cell keeps its
        ' row and column.
        Assert.Equal(CInt(240 * Player.MusicLength * 4 / 60000), Notes(0).Length)
        Assert.True(Notes(1)(10))

        ' 40秒×テンポ1000は2600列を超え、ピクチャボックスの上限を超える
        Answer(Press(DialogResult.OK))
        ' 1000 × 40000 × 4 / 60000 is about 2667 columns, over the limit.
        Form.NumericUpDownTempo.Value = 1000
        Assert.StartsWith("MP3ファイルが長すぎるか", Messages(0))
        ' The rejected tempo goes back to 120, and the grid keeps the 120-tempo width and cell (1,
        ' 10).
        Assert.Equal(120D, Form.NumericUpDownTempo.Value)
        Assert.Equal(CInt(120 * Player.MusicLength * 4 / 60000), Notes(0).Length)
        Assert.True(Notes(1)(10))
    End Sub

End Class
