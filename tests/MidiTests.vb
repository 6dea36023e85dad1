''' <summary>MID2JAM用MIDIファイルの出力と、再生時に譜面を鳴らす処理(mml2mid を使う)</summary>
Public Class MidiTests
    Inherits FormTest

    ''' <summary>
    ''' Each test instance gets a fresh random name, so a test can assert that no file was written.
    ''' </summary>
    Private ReadOnly MidiFileName As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & ".mid")
    ''' <summary>
    ''' The program's folder, where the tests expect mml2mid.exe and its log files.
    ''' </summary>
    Private ReadOnly ExeDirectory As String = Path.GetDirectoryName(GetType(Form1).Assembly.Location)

    ''' <summary>MIDIファイルのノートオン(トラック, 音高, 時間)</summary>
    Private Shared Function ReadNotes(ByVal FileName As String) As List(Of Tuple(Of Integer, Integer, Long))
        ' The False argument turns off NAudio's strict checking of the file.
        Dim midi As New MidiFile(FileName, False)
        Dim result As New List(Of Tuple(Of Integer, Integer, Long))
        For track As Integer = 0 To midi.Tracks - 1
            ' A note-on with velocity 0 acts as a note-off, so only sounding notes are kept. Each
            ' note keeps its track index and absolute tick.
            For Each e As NoteOnEvent In midi.Events(track).OfType(Of NoteOnEvent)().Where(Function(n) n.Velocity > 0)
                result.Add(Tuple.Create(track, e.NoteNumber, e.AbsoluteTime))
            Next
        Next
        Return result
    End Function

    <Fact>
    Public Sub OutputMidiWritesOneNotePerCellAfterTheTimingRests()
        ChooseMp3(MakeMp3(40))
        ClickCell(0, 0)
        ClickCell(4, 2)
        ClickCell(15, 7)
        Dim logFile As String = Path.Combine(ExeDirectory, "mml2mid_error.txt")
        ' Deleting the log first lets the later assertion show that this run created it.
        File.Delete(logFile)

        ' There are two answers: the save dialog gets the file name, then the completion message
        ' is confirmed.
        Answer(Choose(MidiFileName), Press(DialogResult.OK))
        Form.ToolStripMenuItemOutputMidi.PerformClick()

        Assert.Equal({"完了しました。"}, Messages)
        Assert.True(File.Exists(logFile))
        ' パートAが1トラック目(0はパートZ)、行の音高は A(o5 d+) から P(o4 c) まで半音ずつ下がる。
        ' 32分休符32個(全音符1つ = 1920ティック)の後に、1列が16分音符(120ティック)
        Assert.Equal({Tuple.Create(1, 75, 1920L), Tuple.Create(5, 71, 1920L + 2 * 120), Tuple.Create(16, 60, 1920L + 7 * 120)}, ReadNotes(MidiFileName))
    End Sub

    <Fact>
    Public Sub OutputMidiAsksOrRefusesFirst()
        ' With no MP3 and no notes, output is refused with a message and no file dialog.
        Form.ToolStripButtonOutputMidi.PerformClick()
        Assert.Equal({"譜面が編集されていません。"}, Messages)

        ChooseMp3(MakeMp3(40))
        ClickCell(0, 9)
        ClickCell(1, 9)
        ClickCell(2, 9)
        ' Answering No to the three-note warning stops the output, so no file dialog follows.
        Answer(Press(DialogResult.No))
        Form.ToolStripButtonOutputMidi.PerformClick()
        Assert.Single(Messages)
        Assert.StartsWith("3つ以上の同時押しが存在します。" & vbCrLf & "(2-2列)", Messages(0))

        ' Clearing one of the three cells leaves only two notes at once, so the next attempt
        ' passes that check.
        ClickCell(2, 9)
        ' With the converter moved aside the form reports it missing. The finally block puts it
        ' back for later tests.
        File.Move(Path.Combine(ExeDirectory, "mml2mid.exe"), Path.Combine(ExeDirectory, "mml2mid.exe.away"))
        Try
            Answer(Press(DialogResult.OK))
            Form.ToolStripButtonOutputMidi.PerformClick()
            Assert.Equal({"MML2MID.exeが存在しません。mid4pan2.exeと同じフォルダにMML2MID.exeを置いてください。"}, Messages)
        Finally
            File.Move(Path.Combine(ExeDirectory, "mml2mid.exe.away"), Path.Combine(ExeDirectory, "mml2mid.exe"))
        End Try
        ' None of the refused attempts wrote the MIDI file.
        Assert.False(File.Exists(MidiFileName))
    End Sub

    <Fact>
    Public Sub Mml2MidFailureShowsTheErrorCodeAndLogsTheLine()
        ChooseMp3(MakeMp3(40))
        ClickCell(0, 0)
        ' A separate log name keeps this failure's output apart from the log checked by the
        ' success test.
        SetField("Mml2MidLogFileName", "mml2mid_test_log.txt")
        ' テンポの小数はMMLで解釈できない(3行目の t120.5)
        Form.NumericUpDownTempo.Value = 120.5D

        Answer(Choose(MidiFileName), Press(DialogResult.OK))
        Form.ToolStripMenuItemOutputMidi.PerformClick()

        Assert.StartsWith("MIDIファイルの出力に失敗しました。", Messages(0))
        ' Code 2 is what mml2mid returns when it rejects its input with an exception.
        Assert.Contains("(エラーコード: 2 )", Messages(0))
        ' The log begins with the line number of the rejected MML line.
        Assert.StartsWith("3行目:", File.ReadAllText(Path.Combine(ExeDirectory, "mml2mid_test_log.txt")))
        Assert.False(File.Exists(MidiFileName))
    End Sub

    <Fact>
    Public Sub PlayingWithNotesOnPlaysTheirMidiUntilStopped()
        ChooseMp3(MakeMp3(40))
        ' Checking this button makes Play sound the grid along with the MP3.
        Form.ToolStripButtonPlayNotes.Checked = True
        ClickCell(0, 0)
        ClickCell(3, 4)
        Form.ButtonPlay.PerformClick()

        Dim notesPlayer As ClassPlayer = DirectCast(GetField("NotesPlayer"), ClassPlayer)
        ' The notes player may take a moment to start, so the test polls for it before checking
        ' the MP3 player.
        Assert.True(WaitFor(Function() notesPlayer.IsPlaying))
        Assert.True(Player.IsPlaying)
        ' 譜面を鳴らす場合は全ての行が o3 c で、休符を入れずに曲の頭から始まる
        Dim midiFile As String = notesPlayer.PlayingFileFullPath
        ' Rows 0 and 3 both sound as note 48. Column 4 starts at 4 × 120 = 480 ticks, with nothing
        ' before column 0.
        Assert.Equal({Tuple.Create(1, 48, 0L), Tuple.Create(4, 48, 4 * 120L)}, ReadNotes(midiFile))

        Form.ButtonStop.PerformClick()
        ' Stopping removes the temporary folder that held the notes MIDI file, and the test waits
        ' for that.
        Assert.True(WaitFor(Function() Not Directory.Exists(Path.GetDirectoryName(midiFile))))
        Assert.False(notesPlayer.IsPlaying)
    End Sub

End Class
